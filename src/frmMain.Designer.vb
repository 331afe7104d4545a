<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.rvMain = New Microsoft.Reporting.WinForms.ReportViewer()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.tsMainChartSeperator = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMainBtnChart = New System.Windows.Forms.ToolStripButton()
        Me.tsMainSepPrint = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMainBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsMainBtnPrintLayout = New System.Windows.Forms.ToolStripButton()
        Me.tsMainBtnPageSetup = New System.Windows.Forms.ToolStripButton()
        Me.tsMainSepExport = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMainbtnExport = New System.Windows.Forms.ToolStripButton()
        Me.tsMainSepReportSettings = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMainbtnReportSettings = New System.Windows.Forms.ToolStripButton()
        Me.tsExtendedMain = New System.Windows.Forms.ToolStrip()
        Me.btnFirstPage = New System.Windows.Forms.ToolStripButton()
        Me.btnPreviousPage = New System.Windows.Forms.ToolStripButton()
        Me.txtCurrentPage = New System.Windows.Forms.ToolStripTextBox()
        Me.lblOf = New System.Windows.Forms.ToolStripLabel()
        Me.lblTotalPages = New System.Windows.Forms.ToolStripLabel()
        Me.btnNextPage = New System.Windows.Forms.ToolStripButton()
        Me.btnLastPage = New System.Windows.Forms.ToolStripButton()
        Me.separatorTsExMain1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnStop = New System.Windows.Forms.ToolStripButton()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.separatorTsExMain2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnPrintLayout = New System.Windows.Forms.ToolStripButton()
        Me.btnPageSetup = New System.Windows.Forms.ToolStripButton()
        Me.separatorTsExMain3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmbZoomControl = New System.Windows.Forms.ToolStripComboBox()
        Me.txtFind = New System.Windows.Forms.ToolStripTextBox()
        Me.lblFind = New System.Windows.Forms.ToolStripLabel()
        Me.separatorTsExMain4 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblFindNext = New System.Windows.Forms.ToolStripLabel()
        Me.separatorTsExMain5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReportSettings = New System.Windows.Forms.ToolStripButton()
        Me.tsMain.SuspendLayout()
        Me.tsExtendedMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'rvMain
        '
        Me.rvMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rvMain.Location = New System.Drawing.Point(-2, 0)
        Me.rvMain.Name = "rvMain"
        Me.rvMain.ShowBackButton = False
        Me.rvMain.ShowCredentialPrompts = False
        Me.rvMain.ShowDocumentMapButton = False
        Me.rvMain.ShowExportButton = False
        Me.rvMain.ShowParameterPrompts = False
        Me.rvMain.ShowPrintButton = False
        Me.rvMain.Size = New System.Drawing.Size(794, 444)
        Me.rvMain.TabIndex = 0
        '
        'tsMain
        '
        Me.tsMain.AutoSize = False
        Me.tsMain.Dock = System.Windows.Forms.DockStyle.None
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsMainChartSeperator, Me.tsMainBtnChart, Me.tsMainSepPrint, Me.tsMainBtnPrint, Me.tsMainBtnPrintLayout, Me.tsMainBtnPageSetup, Me.tsMainSepExport, Me.tsMainbtnExport, Me.tsMainSepReportSettings, Me.tsMainbtnReportSettings})
        Me.tsMain.Location = New System.Drawing.Point(500, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(306, 25)
        Me.tsMain.TabIndex = 2
        Me.tsMain.Text = "ts"
        '
        'tsMainChartSeperator
        '
        Me.tsMainChartSeperator.Name = "tsMainChartSeperator"
        Me.tsMainChartSeperator.Size = New System.Drawing.Size(6, 25)
        '
        'tsMainBtnChart
        '
        Me.tsMainBtnChart.CheckOnClick = True
        Me.tsMainBtnChart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainBtnChart.Image = CType(resources.GetObject("tsMainBtnChart.Image"), System.Drawing.Image)
        Me.tsMainBtnChart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainBtnChart.Name = "tsMainBtnChart"
        Me.tsMainBtnChart.Size = New System.Drawing.Size(23, 22)
        Me.tsMainBtnChart.Text = "Chart"
        Me.tsMainBtnChart.Visible = False
        '
        'tsMainSepPrint
        '
        Me.tsMainSepPrint.Name = "tsMainSepPrint"
        Me.tsMainSepPrint.Size = New System.Drawing.Size(6, 25)
        Me.tsMainSepPrint.Visible = False
        '
        'tsMainBtnPrint
        '
        Me.tsMainBtnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainBtnPrint.Image = CType(resources.GetObject("tsMainBtnPrint.Image"), System.Drawing.Image)
        Me.tsMainBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainBtnPrint.Name = "tsMainBtnPrint"
        Me.tsMainBtnPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsMainBtnPrint.Text = "Print"
        '
        'tsMainBtnPrintLayout
        '
        Me.tsMainBtnPrintLayout.CheckOnClick = True
        Me.tsMainBtnPrintLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainBtnPrintLayout.Image = CType(resources.GetObject("tsMainBtnPrintLayout.Image"), System.Drawing.Image)
        Me.tsMainBtnPrintLayout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainBtnPrintLayout.Name = "tsMainBtnPrintLayout"
        Me.tsMainBtnPrintLayout.Size = New System.Drawing.Size(23, 22)
        Me.tsMainBtnPrintLayout.Text = "Print Layout"
        '
        'tsMainBtnPageSetup
        '
        Me.tsMainBtnPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainBtnPageSetup.Image = CType(resources.GetObject("tsMainBtnPageSetup.Image"), System.Drawing.Image)
        Me.tsMainBtnPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainBtnPageSetup.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.tsMainBtnPageSetup.Name = "tsMainBtnPageSetup"
        Me.tsMainBtnPageSetup.Size = New System.Drawing.Size(23, 22)
        Me.tsMainBtnPageSetup.Text = "Page Setup"
        '
        'tsMainSepExport
        '
        Me.tsMainSepExport.Name = "tsMainSepExport"
        Me.tsMainSepExport.Size = New System.Drawing.Size(6, 25)
        '
        'tsMainbtnExport
        '
        Me.tsMainbtnExport.AutoSize = False
        Me.tsMainbtnExport.Image = My.Resources.Resources.Save
        Me.tsMainbtnExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainbtnExport.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.tsMainbtnExport.Name = "tsMainbtnExport"
        Me.tsMainbtnExport.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.tsMainbtnExport.Size = New System.Drawing.Size(75, 22)
        Me.tsMainbtnExport.Text = "&Export..."
        '
        'tsMainSepReportSettings
        '
        Me.tsMainSepReportSettings.Name = "tsMainSepReportSettings"
        Me.tsMainSepReportSettings.Size = New System.Drawing.Size(6, 25)
        '
        'tsMainbtnReportSettings
        '
        Me.tsMainbtnReportSettings.Image = My.Resources.Resources.ReportSettings
        Me.tsMainbtnReportSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainbtnReportSettings.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.tsMainbtnReportSettings.Name = "tsMainbtnReportSettings"
        Me.tsMainbtnReportSettings.Size = New System.Drawing.Size(78, 22)
        Me.tsMainbtnReportSettings.Text = "&Settings..."
        '
        'tsExtendedMain
        '
        Me.tsExtendedMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsExtendedMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFirstPage, Me.btnPreviousPage, Me.txtCurrentPage, Me.lblOf, Me.lblTotalPages, Me.btnNextPage, Me.btnLastPage, Me.separatorTsExMain1, Me.btnStop, Me.btnRefresh, Me.separatorTsExMain2, Me.btnPrint, Me.btnPrintLayout, Me.btnPageSetup, Me.separatorTsExMain3, Me.cmbZoomControl, Me.txtFind, Me.lblFind, Me.separatorTsExMain4, Me.lblFindNext, Me.separatorTsExMain5, Me.btnExport, Me.ToolStripSeparator1, Me.btnReportSettings})
        Me.tsExtendedMain.Location = New System.Drawing.Point(0, 0)
        Me.tsExtendedMain.Name = "tsExtendedMain"
        Me.tsExtendedMain.Size = New System.Drawing.Size(794, 27)
        Me.tsExtendedMain.TabIndex = 3
        Me.tsExtendedMain.Text = "ExtendedMainToolStrip"
        Me.tsExtendedMain.Visible = False
        '
        'btnFirstPage
        '
        Me.btnFirstPage.AutoSize = False
        Me.btnFirstPage.Image = CType(resources.GetObject("btnFirstPage.Image"), System.Drawing.Image)
        Me.btnFirstPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFirstPage.Name = "btnFirstPage"
        Me.btnFirstPage.Size = New System.Drawing.Size(24, 24)
        Me.btnFirstPage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnPreviousPage
        '
        Me.btnPreviousPage.AutoSize = False
        Me.btnPreviousPage.Image = CType(resources.GetObject("btnPreviousPage.Image"), System.Drawing.Image)
        Me.btnPreviousPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPreviousPage.Name = "btnPreviousPage"
        Me.btnPreviousPage.Size = New System.Drawing.Size(24, 24)
        Me.btnPreviousPage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'txtCurrentPage
        '
        Me.txtCurrentPage.Name = "txtCurrentPage"
        Me.txtCurrentPage.Size = New System.Drawing.Size(40, 27)
        '
        'lblOf
        '
        Me.lblOf.Name = "lblOf"
        Me.lblOf.Size = New System.Drawing.Size(17, 24)
        Me.lblOf.Text = "of"
        '
        'lblTotalPages
        '
        Me.lblTotalPages.Name = "lblTotalPages"
        Me.lblTotalPages.Size = New System.Drawing.Size(0, 24)
        '
        'btnNextPage
        '
        Me.btnNextPage.AutoSize = False
        Me.btnNextPage.Image = CType(resources.GetObject("btnNextPage.Image"), System.Drawing.Image)
        Me.btnNextPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNextPage.Name = "btnNextPage"
        Me.btnNextPage.Size = New System.Drawing.Size(24, 24)
        Me.btnNextPage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnLastPage
        '
        Me.btnLastPage.AutoSize = False
        Me.btnLastPage.Image = CType(resources.GetObject("btnLastPage.Image"), System.Drawing.Image)
        Me.btnLastPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLastPage.Name = "btnLastPage"
        Me.btnLastPage.Size = New System.Drawing.Size(24, 24)
        Me.btnLastPage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'separatorTsExMain1
        '
        Me.separatorTsExMain1.Name = "separatorTsExMain1"
        Me.separatorTsExMain1.Size = New System.Drawing.Size(6, 27)
        '
        'btnStop
        '
        Me.btnStop.AutoSize = False
        Me.btnStop.Image = CType(resources.GetObject("btnStop.Image"), System.Drawing.Image)
        Me.btnStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(24, 24)
        Me.btnStop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnRefresh
        '
        Me.btnRefresh.AutoSize = False
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(24, 24)
        Me.btnRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'separatorTsExMain2
        '
        Me.separatorTsExMain2.Name = "separatorTsExMain2"
        Me.separatorTsExMain2.Size = New System.Drawing.Size(6, 27)
        '
        'btnPrint
        '
        Me.btnPrint.AutoSize = False
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(24, 24)
        Me.btnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnPrintLayout
        '
        Me.btnPrintLayout.AutoSize = False
        Me.btnPrintLayout.CheckOnClick = True
        Me.btnPrintLayout.Image = CType(resources.GetObject("btnPrintLayout.Image"), System.Drawing.Image)
        Me.btnPrintLayout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrintLayout.Name = "btnPrintLayout"
        Me.btnPrintLayout.Size = New System.Drawing.Size(24, 24)
        Me.btnPrintLayout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnPageSetup
        '
        Me.btnPageSetup.AutoSize = False
        Me.btnPageSetup.Image = CType(resources.GetObject("btnPageSetup.Image"), System.Drawing.Image)
        Me.btnPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPageSetup.Name = "btnPageSetup"
        Me.btnPageSetup.Size = New System.Drawing.Size(24, 24)
        Me.btnPageSetup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'separatorTsExMain3
        '
        Me.separatorTsExMain3.Name = "separatorTsExMain3"
        Me.separatorTsExMain3.Size = New System.Drawing.Size(6, 27)
        '
        'cmbZoomControl
        '
        Me.cmbZoomControl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZoomControl.Margin = New System.Windows.Forms.Padding(8, 0, 1, 0)
        Me.cmbZoomControl.Name = "cmbZoomControl"
        Me.cmbZoomControl.Size = New System.Drawing.Size(88, 27)
        '
        'txtFind
        '
        Me.txtFind.Margin = New System.Windows.Forms.Padding(10, 0, 1, 0)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(75, 27)
        '
        'lblFind
        '
        Me.lblFind.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(27, 24)
        Me.lblFind.Text = "Find"
        '
        'separatorTsExMain4
        '
        Me.separatorTsExMain4.AutoSize = False
        Me.separatorTsExMain4.Name = "separatorTsExMain4"
        Me.separatorTsExMain4.Size = New System.Drawing.Size(6, 20)
        '
        'lblFindNext
        '
        Me.lblFindNext.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.lblFindNext.Name = "lblFindNext"
        Me.lblFindNext.Size = New System.Drawing.Size(30, 24)
        Me.lblFindNext.Text = "Next"
        '
        'separatorTsExMain5
        '
        Me.separatorTsExMain5.Name = "separatorTsExMain5"
        Me.separatorTsExMain5.Size = New System.Drawing.Size(6, 27)
        '
        'btnExport
        '
        Me.btnExport.AutoSize = False
        Me.btnExport.Image = My.Resources.Resources.Save
        Me.btnExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExport.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btnExport.Size = New System.Drawing.Size(75, 22)
        Me.btnExport.Text = "&Export..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'btnReportSettings
        '
        Me.btnReportSettings.Image = My.Resources.Resources.ReportSettings
        Me.btnReportSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReportSettings.Name = "btnReportSettings"
        Me.btnReportSettings.Size = New System.Drawing.Size(114, 24)
        Me.btnReportSettings.Text = "Report &Settings..."
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 448)
        Me.Controls.Add(Me.tsExtendedMain)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.rvMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.tsExtendedMain.ResumeLayout(False)
        Me.tsExtendedMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rvMain As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsMainbtnReportSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsMainSepPrint As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsMainbtnExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsMainSepReportSettings As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsExtendedMain As System.Windows.Forms.ToolStrip
    Friend WithEvents btnFirstPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPreviousPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtCurrentPage As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnNextPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLastPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents separatorTsExMain1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents separatorTsExMain2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrintLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPageSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents separatorTsExMain3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmbZoomControl As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents txtFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents lblFind As System.Windows.Forms.ToolStripLabel
    Friend WithEvents separatorTsExMain4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblFindNext As System.Windows.Forms.ToolStripLabel
    Friend WithEvents separatorTsExMain5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnReportSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblOf As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblTotalPages As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsMainBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsMainBtnPrintLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsMainBtnPageSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsMainSepExport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsMainChartSeperator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsMainBtnChart As System.Windows.Forms.ToolStripButton
End Class
