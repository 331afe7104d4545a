<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpFormat = New System.Windows.Forms.GroupBox
        Me.rbCsv = New System.Windows.Forms.RadioButton
        Me.rbHtml = New System.Windows.Forms.RadioButton
        Me.rbMdb = New System.Windows.Forms.RadioButton
        Me.lblFilePath = New System.Windows.Forms.Label
        Me.txtFilePath = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblTableName = New System.Windows.Forms.Label
        Me.txtTableName = New System.Windows.Forms.TextBox
        Me.btnExport = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.dlgSaveFile = New System.Windows.Forms.SaveFileDialog
        Me.grpFormat.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpFormat
        '
        Me.grpFormat.Controls.Add(Me.rbCsv)
        Me.grpFormat.Controls.Add(Me.rbHtml)
        Me.grpFormat.Controls.Add(Me.rbMdb)
        Me.grpFormat.Location = New System.Drawing.Point(12, 12)
        Me.grpFormat.Name = "grpFormat"
        Me.grpFormat.Size = New System.Drawing.Size(370, 48)
        Me.grpFormat.TabIndex = 0
        Me.grpFormat.TabStop = False
        Me.grpFormat.Text = "Export format"
        '
        'rbCsv
        '
        Me.rbCsv.AutoSize = True
        Me.rbCsv.Checked = True
        Me.rbCsv.Location = New System.Drawing.Point(12, 20)
        Me.rbCsv.Name = "rbCsv"
        Me.rbCsv.Size = New System.Drawing.Size(46, 17)
        Me.rbCsv.TabIndex = 0
        Me.rbCsv.TabStop = True
        Me.rbCsv.Text = "&CSV"
        Me.rbCsv.UseVisualStyleBackColor = True
        '
        'rbHtml
        '
        Me.rbHtml.AutoSize = True
        Me.rbHtml.Location = New System.Drawing.Point(100, 20)
        Me.rbHtml.Name = "rbHtml"
        Me.rbHtml.Size = New System.Drawing.Size(55, 17)
        Me.rbHtml.TabIndex = 1
        Me.rbHtml.Text = "&HTML"
        Me.rbHtml.UseVisualStyleBackColor = True
        '
        'rbMdb
        '
        Me.rbMdb.AutoSize = True
        Me.rbMdb.Location = New System.Drawing.Point(190, 20)
        Me.rbMdb.Name = "rbMdb"
        Me.rbMdb.Size = New System.Drawing.Size(49, 17)
        Me.rbMdb.TabIndex = 2
        Me.rbMdb.Text = "&MDB"
        Me.rbMdb.UseVisualStyleBackColor = True
        '
        'lblFilePath
        '
        Me.lblFilePath.AutoSize = True
        Me.lblFilePath.Location = New System.Drawing.Point(12, 75)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(51, 13)
        Me.lblFilePath.TabIndex = 1
        Me.lblFilePath.Text = "&File path:"
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(90, 72)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(210, 20)
        Me.txtFilePath.TabIndex = 2
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(306, 70)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(76, 23)
        Me.btnBrowse.TabIndex = 3
        Me.btnBrowse.Text = "&Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblTableName
        '
        Me.lblTableName.AutoSize = True
        Me.lblTableName.Enabled = False
        Me.lblTableName.Location = New System.Drawing.Point(12, 105)
        Me.lblTableName.Name = "lblTableName"
        Me.lblTableName.Size = New System.Drawing.Size(66, 13)
        Me.lblTableName.TabIndex = 4
        Me.lblTableName.Text = "&Table name:"
        '
        'txtTableName
        '
        Me.txtTableName.Enabled = False
        Me.txtTableName.Location = New System.Drawing.Point(90, 102)
        Me.txtTableName.Name = "txtTableName"
        Me.txtTableName.Size = New System.Drawing.Size(210, 20)
        Me.txtTableName.TabIndex = 5
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(232, 138)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(72, 23)
        Me.btnExport.TabIndex = 6
        Me.btnExport.Text = "&Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(310, 138)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'dlgSaveFile
        '
        Me.dlgSaveFile.Title = "Export file"
        '
        'ExportOptions
        '
        Me.AcceptButton = Me.btnExport
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(394, 173)
        Me.Controls.Add(Me.grpFormat)
        Me.Controls.Add(Me.lblFilePath)
        Me.Controls.Add(Me.txtFilePath)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.lblTableName)
        Me.Controls.Add(Me.txtTableName)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export"
        Me.grpFormat.ResumeLayout(False)
        Me.grpFormat.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpFormat As System.Windows.Forms.GroupBox
    Friend WithEvents rbCsv As System.Windows.Forms.RadioButton
    Friend WithEvents rbHtml As System.Windows.Forms.RadioButton
    Friend WithEvents rbMdb As System.Windows.Forms.RadioButton
    Friend WithEvents lblFilePath As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblTableName As System.Windows.Forms.Label
    Friend WithEvents txtTableName As System.Windows.Forms.TextBox
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dlgSaveFile As System.Windows.Forms.SaveFileDialog
End Class
