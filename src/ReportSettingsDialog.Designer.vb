<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportSettingsDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvColumns = New System.Windows.Forms.DataGridView
        Me.colColumnName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colColumnWidth = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colHideRepeatedValues = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colMergeCells = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colSortOnThisColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colSortByAscendingOrder = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.btnColumns = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblColumnSettings = New System.Windows.Forms.Label
        CType(Me.dgvColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvColumns
        '
        Me.dgvColumns.AllowUserToAddRows = False
        Me.dgvColumns.AllowUserToDeleteRows = False
        Me.dgvColumns.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvColumns.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvColumns.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colColumnName, Me.colColumnWidth, Me.colHideRepeatedValues, Me.colMergeCells, Me.colSortOnThisColumn, Me.colSortByAscendingOrder})
        Me.dgvColumns.Location = New System.Drawing.Point(2, 23)
        Me.dgvColumns.Name = "dgvColumns"
        Me.dgvColumns.RowHeadersVisible = False
        Me.dgvColumns.Size = New System.Drawing.Size(600, 214)
        Me.dgvColumns.TabIndex = 0
        '
        'colColumnName
        '
        Me.colColumnName.HeaderText = "Column"
        Me.colColumnName.Name = "colColumnName"
        Me.colColumnName.ReadOnly = True
        Me.colColumnName.Width = 130
        '
        'colColumnWidth
        '
        Me.colColumnWidth.HeaderText = "Width (in)"
        Me.colColumnWidth.Name = "colColumnWidth"
        Me.colColumnWidth.ValueType = GetType(Double)
        Me.colColumnWidth.Width = 65
        '
        'colHideRepeatedValues
        '
        Me.colHideRepeatedValues.HeaderText = "Hide repeated values"
        Me.colHideRepeatedValues.Name = "colHideRepeatedValues"
        Me.colHideRepeatedValues.Width = 125
        '
        'colMergeCells
        '
        Me.colMergeCells.HeaderText = "Merge cells"
        Me.colMergeCells.Name = "colMergeCells"
        Me.colMergeCells.Width = 75
        '
        'colSortOnThisColumn
        '
        Me.colSortOnThisColumn.HeaderText = "Sort on this column"
        Me.colSortOnThisColumn.Name = "colSortOnThisColumn"
        Me.colSortOnThisColumn.Width = 115
        '
        'colSortByAscendingOrder
        '
        Me.colSortByAscendingOrder.HeaderText = "Ascending"
        Me.colSortByAscendingOrder.Name = "colSortByAscendingOrder"
        Me.colSortByAscendingOrder.Width = 70
        '
        'btnColumns
        '
        Me.btnColumns.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnColumns.Location = New System.Drawing.Point(2, 243)
        Me.btnColumns.Name = "btnColumns"
        Me.btnColumns.Size = New System.Drawing.Size(80, 23)
        Me.btnColumns.TabIndex = 1
        Me.btnColumns.Text = "Co&lumns..."
        Me.btnColumns.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(464, 243)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(68, 23)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(534, 243)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'lblColumnSettings
        '
        Me.lblColumnSettings.AutoSize = True
        Me.lblColumnSettings.Location = New System.Drawing.Point(-1, 3)
        Me.lblColumnSettings.Name = "lblColumnSettings"
        Me.lblColumnSettings.Size = New System.Drawing.Size(89, 13)
        Me.lblColumnSettings.TabIndex = 4
        Me.lblColumnSettings.Text = "Column settings:"
        '
        'ReportSettingsDialog
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(604, 268)
        Me.Controls.Add(Me.lblColumnSettings)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnColumns)
        Me.Controls.Add(Me.dgvColumns)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReportSettingsDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report settings"
        CType(Me.dgvColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvColumns As System.Windows.Forms.DataGridView
    Friend WithEvents colColumnName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colColumnWidth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHideRepeatedValues As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colMergeCells As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colSortOnThisColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colSortByAscendingOrder As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents btnColumns As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblColumnSettings As System.Windows.Forms.Label
End Class
