' Hosts a report viewer (rvMain) that shows reports built by the Main object given to the
' constructor, with two toolstrips that hide, replace or extend the viewer's own toolbar. Button,
' key and viewer event handlers pass work to private helpers, and every regeneration goes through
' RefreshReport: it asks the manager for RDL built from the final property list if that list has
' entries, and from the initial list otherwise, then hands the stream and dtProcessed back to the
' manager to display. Page setup moves margins and paper size between ReportGenerator and a
' PageSetupDialog, multiplying by 100 on the way in and dividing by 100 on the way out, and
' regenerates the report on OK. Navigation, zoom and find act directly on the viewer, and paging
' is bounded by the page count cached in TotalNumberOfPages. The Load handler creates the page
' setup dialog, so it must run before PageSetup is used. Most failures are logged through the
' manager or shown in a message box, and are not rethrown.
Imports System.IO
Imports System.Reflection

Friend Class frmMain

#Region "Public Variables"

    ''' <summary>
    ''' Filled by InitializeExtendedToolStrip from the local report's default page settings.
    ''' </summary>
    Public ReportPageSettings As Microsoft.Reporting.WinForms.ReportPageSettings
    ''' <summary>
    ''' Created by ReplaceRvPrintWithCustomPrint during Load, and again by
    ''' InitializeExtendedToolStrip. PageSetup reads and writes it, so it must exist before
    ''' PageSetup runs.
    ''' </summary>
    Public PageSetupDialog As PageSetupDialog
    ''' <summary>
    ''' Built from the page setup dialog's printer settings each time that dialog is recreated.
    ''' </summary>
    Public PageSettings As Drawing.Printing.PageSettings
    ''' <summary>
    ''' Page count read from the local report by InitializeExtendedToolStrip or
    ''' GetTotalNumberOfPages. MoveToNextPage and MoveToLastPage use it as the upper page bound, and
    ''' ShowCurrentPageNumber prints it, so it stays stale until it is read again.
    ''' </summary>
    Public TotalNumberOfPages As Integer = 0
    ''' <summary>
    ''' The four margins hold ReportGenerator values already multiplied by 100 by
    ''' GetReportPageSetupSettings, which puts them in the units the page setup dialog's Margins
    ''' use.
    ''' </summary>
    Public PageLeftMargin As Double = 0
    Public PageRightMargin As Double = 0
    Public PageTopMargin As Double = 0
    Public PageBottomMargin As Double = 0
    ''' <summary>
    ''' Paper height and width, also multiplied by 100 by GetReportPageSetupSettings, and later
    ''' passed to a PaperSize for the dialog.
    ''' </summary>
    Public PaperHeightSize As Double = 0
    Public PaperWidthSize As Double = 0
    Public PaperName As String = ""
    Public IsLandscapeMode As Boolean = False
#End Region

#Region "Private Variables"

    ''' <summary>
    ''' Source name passed to WriteToLog by nearly every handler in this form.
    ''' </summary>
    Private _myName As String = "Pelvera RVM - frmMain"
    ''' <summary>
    ''' Supplies the ReportGenerator settings, RDL generation, report display, cleanup and logging
    ''' used throughout the form.
    ''' </summary>
    Private reportManager As Main

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Stores the manager only after InitializeComponent succeeds.
    ''' </summary>
    Public Sub New(ByVal reportManager As Main)
        Try
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            Me.reportManager = reportManager
        Catch ex As Exception
            ' Inside the constructor the name reportManager means the parameter, not the field, so
            ' logging still works when the field was never assigned.
            reportManager.WriteToLog(_myName, "Main", Err.Number.ToString(), ex.Message)
        End Try
    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Stops any render still in progress before the window closes. Passing -1 tells the viewer to
    ''' wait with no timeout for the cancel to finish.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            'If report is rendering then cancel rendering
            If rvMain IsNot Nothing Then
                rvMain.CancelRendering(-1)
            End If
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name & " - Cancel Rendering", Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the viewer, shows the window only if ReportGenerator asks for a GUI, and enables
    ''' the chart button only if a chart is enabled at load time.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Bring Controls to the required position
            frmMain_Resize(sender, e)

            'If any feature is enabled then show the report window
            Me.Visible = reportManager.ReportGenerator.IsShowGUI

            rvMain.ShowToolBar = True

            tsMain.Visible = True

            'Disable the chart option if chart is not present
            If reportManager.ReportGenerator.IsChartEnabled Then
                tsMainBtnChart.Enabled = True
            Else
                tsMainBtnChart.Enabled = False
            End If

            ' Hides the viewer's own print button and creates the page setup dialog that PageSetup
            ' depends on.
            ReplaceRvPrintWithCustomPrint()

        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the viewer 5 pixels narrower and 28 pixels shorter than the form. Load calls this
    ''' directly so the first layout matches the starting form size.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        rvMain.Width = Me.Width - 5
        rvMain.Height = Me.Height - 28
    End Sub

    ''' <summary>
    ''' Disposal also triggers the manager's final cleanup through CleanupReportViewer.
    ''' </summary>
    Private Sub frmMain_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Try
            Me.CleanupReportViewer()
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only F5 is handled here; it is forwarded to SetFunctionKeysRole, which regenerates the
    ''' report, and marked handled so it is not processed further.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            If e.KeyValue = Keys.F5 Then
                Me.SetFunctionKeysRole(e.KeyValue)
                e.Handled = True
            End If
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

#End Region

#Region "Report Events"

    Private Sub rvMain_PageNavigation(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.PageNavigationEventArgs) Handles rvMain.PageNavigation

    End Sub

    ''' <summary>
    ''' In eval mode, setting e.Cancel blocks the viewer's print and shows the generator's eval
    ''' message instead; in any other mode printing goes ahead untouched.
    ''' </summary>
    Private Sub rvMain_Print(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles rvMain.Print
        Try
            If reportManager.ReportGenerator.IsEval Then
                Me.Cursor = Cursors.WaitCursor
                ' Stops the report from being printed
                e.Cancel = True
                Me.Cursor = Cursors.Default
                MessageBox.Show(reportManager.ReportGenerator.EvalMessage, reportManager.ReportGenerator.ComponentName.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub rvMain_RenderingBegin(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles rvMain.RenderingBegin

    End Sub

    Private Sub rvMain_RenderingComplete(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.RenderingCompleteEventArgs) Handles rvMain.RenderingComplete

    End Sub

    ''' <summary>
    ''' Logs the exception message and every inner exception message, joined by spaces. The logged
    ''' source is always "Pelvera RVM - Report Error", whatever the exception sources were.
    ''' </summary>
    Private Sub rvMain_ReportError(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.ReportErrorEventArgs) Handles rvMain.ReportError
        ' Each inner exception appends its message after a space, so an outer "A" wrapping an
        ' inner "B" is logged as "A B".
        Dim errorMessage As String = ""
        Dim errorSource As String = ""
        Try
            errorMessage = ""
            errorSource = ""
            errorMessage = e.Exception.Message
            errorSource = e.Exception.Source
            Dim innerException As Exception = e.Exception.InnerException
            Do While innerException IsNot Nothing
                errorMessage = errorMessage & " " & innerException.Message
                errorSource = innerException.Source
                innerException = innerException.InnerException
            Loop
            errorSource = "Report Error"
            reportManager.WriteToLog(ERRLOG_PREFIX_NAME & errorSource, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), errorMessage)
        Catch ex As Exception
            ' Any failure while logging is rethrown as a new exception, with the original kept as
            ' its inner exception.
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The viewer's own refresh request is met by rebuilding the RDL through RefreshReport, so
    ''' current generator settings take effect.
    ''' </summary>
    Private Sub rvMain_ReportRefresh(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles rvMain.ReportRefresh
        Try
            Me.RefreshReport()
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub rvMain_Sort(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.SortEventArgs) Handles rvMain.Sort

    End Sub

    Private Sub rvMain_ZoomChange(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.ZoomChangeEventArgs) Handles rvMain.ZoomChange

    End Sub

#End Region

#Region "Report Controls Events"

    Private Sub tsMainBtnPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainBtnPageSetup.Click
        Me.PageSetup()
    End Sub

    Private Sub tsMainBtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainBtnPrint.Click
        Me.PrintReport()
    End Sub

    Private Sub tsMainBtnPrintLayout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainBtnPrintLayout.CheckedChanged
        Me.PrintLayoutReport()
    End Sub

    ''' <summary>
    ''' The wait cursor covers only the dialog's construction and is reset before the modal dialog
    ''' opens. Finally disposes the dialog whether it was shown or construction failed.
    ''' </summary>
    Private Sub tsMainbtnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainbtnExport.Click
        Dim exportOptionsDialog As ExportOptions = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            exportOptionsDialog = New ExportOptions(reportManager)
            Me.Cursor = Cursors.Default
            exportOptionsDialog.ShowDialog(Me.Parent)
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        Finally
            If exportOptionsDialog IsNot Nothing Then
                exportOptionsDialog.Dispose()
                exportOptionsDialog = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the export button: wait cursor during construction, a modal
    ''' dialog, then disposal in Finally.
    ''' </summary>
    Private Sub tsMainbtnReportSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainbtnReportSettings.Click
        Dim reportSettingsDialog As ReportSettingsDialog = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            reportSettingsDialog = New ReportSettingsDialog(reportManager)
            Me.Cursor = Cursors.Default
            reportSettingsDialog.ShowDialog(Me.Parent)
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        Finally
            If reportSettingsDialog IsNot Nothing Then
                reportSettingsDialog.Dispose()
                reportSettingsDialog = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Toggling the chart flag does not change the current view by itself. The report is
    ''' regenerated so the new RDL includes or leaves out the chart.
    ''' </summary>
    Private Sub tsMainBtnChart_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tsMainBtnChart.CheckedChanged
        If tsMainBtnChart.Checked Then
            'show chart
            reportManager.ReportGenerator.IsChartEnabled = True
            Me.RefreshReport()
        Else
            'hide chart
            reportManager.ReportGenerator.IsChartEnabled = False
            Me.RefreshReport()
        End If
    End Sub

#End Region


#Region "Extended ToolStrip Events"

    ''' <summary>
    ''' Each navigation button moves the viewer's page and then rewrites the "current/total" text
    ''' box.
    ''' </summary>
    Private Sub btnFirstPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirstPage.Click
        Me.MoveToFirstPage()
        Me.ShowCurrentPageNumber()
    End Sub

    Private Sub btnPreviousPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviousPage.Click
        Me.MoveToPreviousPage()
        Me.ShowCurrentPageNumber()
    End Sub

    Private Sub btnNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextPage.Click
        Me.MoveToNextPage()
        Me.ShowCurrentPageNumber()
    End Sub

    Private Sub btnLastPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastPage.Click
        Me.MoveToLastPage()
        Me.ShowCurrentPageNumber()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            Me.RefreshReport()
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        Me.StopReport()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Me.PrintReport()
    End Sub

    Private Sub btnPrintLayout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintLayout.CheckedChanged
        Me.PrintLayoutReport()
    End Sub

    Private Sub btnPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageSetup.Click
        Me.PageSetup()
    End Sub

    ''' <summary>
    ''' The selected index maps straight to a zoom level through SetZoom, so the item order in
    ''' PopulateZoomItems must match the cases there.
    ''' </summary>
    Private Sub cmbZoomControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbZoomControl.SelectedIndexChanged
        Me.SetZoom(cmbZoomControl.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Find is clickable only while there is text to search for. Clearing the box also disables
    ''' Find Next, because no search is then active.
    ''' </summary>
    Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        Try
            If Me.txtFind.Text.Length > 0 Then
                lblFind.Enabled = True
            Else
                lblFind.Enabled = False
                lblFindNext.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub lblFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFind.Click
        Me.Find()
    End Sub

    Private Sub lblFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFindNext.Click
        Me.FindNext()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim exportOptionsDialog As ExportOptions = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            exportOptionsDialog = New ExportOptions(reportManager)
            Me.Cursor = Cursors.Default
            exportOptionsDialog.ShowDialog(Me.Parent)
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        Finally
            If exportOptionsDialog IsNot Nothing Then
                exportOptionsDialog.Dispose()
                exportOptionsDialog = Nothing
            End If
        End Try
    End Sub

    Private Sub btnReportSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReportSettings.Click
        Dim reportSettingsDialog As ReportSettingsDialog = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            reportSettingsDialog = New ReportSettingsDialog(reportManager)
            Me.Cursor = Cursors.Default
            reportSettingsDialog.ShowDialog(Me.Parent)
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        Finally
            If reportSettingsDialog IsNot Nothing Then
                reportSettingsDialog.Dispose()
                reportSettingsDialog = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Maps a function key to its action. Only F5, which regenerates the report, is handled; any
    ''' other key does nothing.
    ''' </summary>
    Private Sub SetFunctionKeysRole(ByVal value As Keys)
        Try
            Select Case value
                Case Keys.F5
                    Me.RefreshReport()
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only if every step succeeds. The page setup dialog gets fresh printer settings
    ''' and blank page settings; PageSetup fills in the real values each time it opens the dialog.
    ''' </summary>
    Private Function ReplaceRvPrintWithCustomPrint() As Boolean
        Try
            ReplaceRvPrintWithCustomPrint = False
            rvMain.ShowPrintButton = False
            btnPrintLayout.Checked = False
            PageSetupDialog = New PageSetupDialog()
            PageSetupDialog.PrinterSettings = New System.Drawing.Printing.PrinterSettings()
            PageSettings = New System.Drawing.Printing.PageSettings(PageSetupDialog.PrinterSettings)
            PageSetupDialog.PageSettings = New System.Drawing.Printing.PageSettings()
            ReplaceRvPrintWithCustomPrint = True
        Catch ex As Exception
            ReplaceRvPrintWithCustomPrint = False
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' ReportGenerator values are multiplied by 100 to match the dialog's units, which are
    ''' hundredths of an inch. For example, a stored margin of 0.5 becomes 50, which the dialog
    ''' reads as half an inch. Returns False and shows a message if any read fails.
    ''' </summary>
    Private Function GetReportPageSetupSettings() As Boolean
        Try
            GetReportPageSetupSettings = False
            PageBottomMargin = reportManager.ReportGenerator.PageMarginBottom
            PageTopMargin = reportManager.ReportGenerator.PageMarginTop
            PageLeftMargin = reportManager.ReportGenerator.PageMarginLeft
            PageRightMargin = reportManager.ReportGenerator.PageMarginRight
            PageBottomMargin = (PageBottomMargin * 100)
            PageTopMargin = (PageTopMargin * 100)
            PageLeftMargin = (PageLeftMargin * 100)
            PageRightMargin = (PageRightMargin * 100)
            PaperHeightSize = reportManager.ReportGenerator.PaperSizeHeight
            PaperWidthSize = reportManager.ReportGenerator.PaperSizeWidth
            PaperName = reportManager.ReportGenerator.PaperName.ToString()
            PaperHeightSize = (PaperHeightSize * 100)
            PaperWidthSize = (PaperWidthSize * 100)
            IsLandscapeMode = reportManager.ReportGenerator.IsLandscapeMode
            GetReportPageSetupSettings = True
        Catch ex As Exception
            GetReportPageSetupSettings = False
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Reverses the scaling in GetReportPageSetupSettings. The / operator divides as floating point
    ''' here, so a dialog margin of 75 is stored as 0.75, not truncated to 0. The argument order
    ''' (bottom, top, left, right, height, width) must match the call in PageSetup.
    ''' </summary>
    Private Function SetReportPageSetupSettings(ByVal pageMarginBottom As Integer, ByVal pageMarginTop As Integer, ByVal pageMarginLeft As Integer, ByVal pageMarginRight As Integer, ByVal paperSizeHeight As Integer, ByVal paperSizeWidth As Integer, ByVal paperName As String, ByVal isLandscapeMode As Boolean) As Boolean
        Try
            SetReportPageSetupSettings = False
            reportManager.ReportGenerator.PageMarginBottom = pageMarginBottom / 100
            reportManager.ReportGenerator.PageMarginTop = pageMarginTop / 100
            reportManager.ReportGenerator.PageMarginLeft = pageMarginLeft / 100
            reportManager.ReportGenerator.PageMarginRight = pageMarginRight / 100
            reportManager.ReportGenerator.PaperSizeHeight = paperSizeHeight / 100
            reportManager.ReportGenerator.PaperSizeWidth = paperSizeWidth / 100
            reportManager.ReportGenerator.PaperName = paperName
            reportManager.ReportGenerator.IsLandscapeMode = isLandscapeMode
            SetReportPageSetupSettings = True
        Catch ex As Exception
            SetReportPageSetupSettings = False
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Walks three levels of the viewer's child controls to find the control named "reportToolBar",
    ''' then its "toolStrip1" strip, and hides the item named "pageSetup". If those names are
    ''' absent, nothing is hidden and the function still returns True.
    ''' </summary>
    Private Function ReconstructReportViewerToolStrip() As Boolean
        Try
            ReconstructReportViewerToolStrip = False
            For Each toolbarContainer As Control In Me.rvMain.Controls
                For Each innerContainer As Control In toolbarContainer.Controls
                    For Each reportToolBar As Control In innerContainer.Controls
                        If reportToolBar.Name = "reportToolBar" Then
                            For Each toolbarControl As Control In reportToolBar.Controls
                                If toolbarControl.Name = "toolStrip1" Then
                                    Dim toolbar = CType(toolbarControl, ToolStrip)
                                    For Each tsiItem As ToolStripItem In toolbar.Items
                                        If tsiItem.Name = "pageSetup" Then
                                            tsiItem.Visible = False
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                Next
            Next
            ReconstructReportViewerToolStrip = True
        Catch ex As Exception
            ReconstructReportViewerToolStrip = False
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Switches from the viewer's own toolbar and tsMain to tsExtendedMain and resets the find
    ''' controls. It caches the page count, seeds the page setup dialog with the report's default
    ''' margins and paper size, and fills the zoom list.
    ''' </summary>
    Private Function InitializeExtendedToolStrip() As Boolean
        Try
            InitializeExtendedToolStrip = False
            tsExtendedMain.Visible = True
            rvMain.ShowToolBar = False
            tsMain.Visible = False
            btnPrintLayout.Checked = False
            txtFind.Text = ""
            lblFind.Enabled = False
            lblFindNext.Enabled = False
            Me.TotalNumberOfPages = rvMain.LocalReport.GetTotalPages()
            Me.ShowCurrentPageNumber()
            Me.ReportPageSettings = rvMain.LocalReport.GetDefaultPageSettings()
            PageSetupDialog = New PageSetupDialog()
            PageSetupDialog.PrinterSettings = New System.Drawing.Printing.PrinterSettings()
            PageSettings = New System.Drawing.Printing.PageSettings(PageSetupDialog.PrinterSettings)
            PageSetupDialog.PageSettings = New System.Drawing.Printing.PageSettings()
            PageSetupDialog.PageSettings.Margins = rvMain.LocalReport.GetDefaultPageSettings().Margins
            PageSetupDialog.PageSettings.PaperSize = rvMain.LocalReport.GetDefaultPageSettings().PaperSize
            ' Setting SelectedIndex inside PopulateZoomItems raises SelectedIndexChanged, which
            ' applies 100% zoom through SetZoom.
            Me.PopulateZoomItems()
            InitializeExtendedToolStrip = True
        Catch ex As Exception
            InitializeExtendedToolStrip = False
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' True puts the strip in its rendering state, with only Stop enabled. False reverses every
    ''' listed control. The ElseIf covers every remaining value, so it behaves like a plain Else.
    ''' </summary>
    Private Function ControlToolStripButtonsAppearance(Optional ByVal EnableStopAndDisableAll As Boolean = True) As Boolean
        Try
            ControlToolStripButtonsAppearance = False
            If EnableStopAndDisableAll Then
                btnStop.Enabled = True
                btnFirstPage.Enabled = False
                btnPreviousPage.Enabled = False
                txtCurrentPage.Enabled = False
                btnNextPage.Enabled = False
                btnLastPage.Enabled = False
                btnRefresh.Enabled = False
                btnPrint.Enabled = False
                btnPrintLayout.Enabled = False
                btnPageSetup.Enabled = False
                cmbZoomControl.Enabled = False
                btnExport.Enabled = False
                btnReportSettings.Enabled = False
            ElseIf Not EnableStopAndDisableAll Then
                btnStop.Enabled = False
                btnFirstPage.Enabled = True
                btnPreviousPage.Enabled = True
                txtCurrentPage.Enabled = True
                btnNextPage.Enabled = True
                btnLastPage.Enabled = True
                btnRefresh.Enabled = True
                btnPrint.Enabled = True
                btnPrintLayout.Enabled = True
                btnPageSetup.Enabled = True
                cmbZoomControl.Enabled = True
                btnExport.Enabled = True
                btnReportSettings.Enabled = True
            End If
            ControlToolStripButtonsAppearance = True
        Catch ex As Exception
            ControlToolStripButtonsAppearance = False
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Sub MoveToFirstPage()
        Try
            rvMain.CurrentPage = 1
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The page is incremented first and then clamped. With 5 pages and page 5 showing, the viewer
    ''' is set to 6 and then set back to 5.
    ''' </summary>
    Private Sub MoveToNextPage()
        Try
            rvMain.CurrentPage += 1
            If rvMain.CurrentPage >= TotalNumberOfPages Then
                rvMain.CurrentPage = TotalNumberOfPages
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub MoveToLastPage()
        Try
            rvMain.CurrentPage = TotalNumberOfPages
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The guard keeps the page from going below 1.
    ''' </summary>
    Private Sub MoveToPreviousPage()
        Try
            If rvMain.CurrentPage > 1 Then
                rvMain.CurrentPage -= 1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' CancelRendering(-1) waits with no timeout until the current render has stopped.
    ''' </summary>
    Private Function StopReport() As Boolean
        Try
            rvMain.CancelRendering(-1)
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' The final property list is used as soon as it has one entry; otherwise the initial list
    ''' builds the RDL. The stream is disposed in Finally once ShowReport returns, so the display
    ''' step must finish reading it before then. Failures are logged only, with no message box.
    ''' </summary>
    Private Sub RefreshReport()
        Dim rdlContent As MemoryStream = Nothing
        Try
            'Generates the Report
            If reportManager.ReportGenerator.lstTableFinalProperties.Count >= 1 Then
                rdlContent = reportManager.GenerateRdl(reportManager.ReportGenerator.lstTableFinalProperties)
            Else
                rdlContent = reportManager.GenerateRdl(reportManager.ReportGenerator.lstTableInitialProperties)
            End If

            'Displays the Report
            reportManager.ShowReport(rdlContent, reportManager.dtProcessed)
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        Finally
            If rdlContent IsNot Nothing Then
                rdlContent.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The wait cursor is reset before the viewer's print dialog opens, so the cursor is normal
    ''' while the dialog is shown.
    ''' </summary>
    Private Sub PrintReport()
        'Starts the printing
        Me.Cursor = Cursors.WaitCursor
        Try
            Me.Cursor = Cursors.Default
            rvMain.PrintDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by the CheckedChanged of either print layout button. Entering print layout cancels
    ''' any render without waiting, regenerates the RDL, and shows it without a refresh before
    ''' changing the display mode. Both branches finish at 100% through SetZoom(3). The DoEvents
    ''' calls let the viewer process pending messages between the mode and zoom changes.
    ''' </summary>
    Private Sub PrintLayoutReport()
        Me.Cursor = Cursors.WaitCursor
        Dim rdlContent As MemoryStream = Nothing
        Try
            'Changes the Display Mode when Print Layout and normal mode
            If btnPrintLayout.Checked Or tsMainBtnPrintLayout.Checked Then
                rvMain.CancelRendering(0)

                'Re Generates the Report For Print Layout
                If reportManager.ReportGenerator.lstTableFinalProperties.Count >= 1 Then
                    rdlContent = reportManager.GenerateRdl(reportManager.ReportGenerator.lstTableFinalProperties)
                Else
                    rdlContent = reportManager.GenerateRdl(reportManager.ReportGenerator.lstTableInitialProperties)
                End If
                'Displays the NewLy Generated Report For Print Layout
                reportManager.ShowReportWithoutRefresh(rdlContent, reportManager.dtProcessed)

                rvMain.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
                rvMain.ZoomPercent = 100
                Application.DoEvents()
                SetZoom(3)
                Application.DoEvents()
            Else
                rvMain.CancelRendering(0)
                rvMain.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.Normal)
                rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
                rvMain.ZoomPercent = 100
                Application.DoEvents()
                SetZoom(3)
                Application.DoEvents()
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If rdlContent IsNot Nothing Then
                rdlContent.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the stored settings, pushes the scaled margins, a custom PaperSize and the orientation
    ''' into the dialog, and on OK writes the dialog values back and regenerates. Convert.ToInt32
    ''' rounds half to even, so 12.5 becomes 12. Cancelling the dialog leaves ReportGenerator
    ''' unchanged.
    ''' </summary>
    Private Function PageSetup() As Boolean
        Me.Cursor = Cursors.WaitCursor
        Try
            GetReportPageSetupSettings()
            PageSetupDialog.PageSettings.Margins.Left = Convert.ToInt32(Me.PageLeftMargin)
            PageSetupDialog.PageSettings.Margins.Right = Convert.ToInt32(Me.PageRightMargin)
            PageSetupDialog.PageSettings.Margins.Top = Convert.ToInt32(Me.PageTopMargin)
            PageSetupDialog.PageSettings.Margins.Bottom = Convert.ToInt32(Me.PageBottomMargin)
            Dim result As DialogResult
            Dim customPaperSize As Drawing.Printing.PaperSize = New Drawing.Printing.PaperSize(Me.PaperName, Convert.ToInt32(Me.PaperWidthSize), Convert.ToInt32(Me.PaperHeightSize))
            PageSetupDialog.PageSettings.PaperSize = customPaperSize
            PageSetupDialog.PageSettings.Landscape = Me.IsLandscapeMode
            result = PageSetupDialog.ShowDialog()
            Me.Cursor = Cursors.Default
            If result = DialogResult.OK Then
                SetReportPageSetupSettings(PageSetupDialog.PageSettings.Margins.Bottom, PageSetupDialog.PageSettings.Margins.Top, PageSetupDialog.PageSettings.Margins.Left, PageSetupDialog.PageSettings.Margins.Right, PageSetupDialog.PageSettings.PaperSize.Height, PageSetupDialog.PageSettings.PaperSize.Width, PageSetupDialog.PageSettings.PaperSize.PaperName, PageSetupDialog.PageSettings.Landscape)
                Me.RefreshReport()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' The search starts at page 1. A result above 0 is the page where the text was found, and it
    ''' enables Find Next; 0 means no match.
    ''' </summary>
    Private Sub Find()
        Try
            Dim pageNumber As Integer
            pageNumber = rvMain.Find(txtFind.Text, 1)
            If pageNumber > 0 Then
                lblFindNext.Enabled = True
            Else
                MessageBox.Show("Searched string not found.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
                lblFindNext.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Continues from the last Find. A page number below 1 means there are no further matches.
    ''' </summary>
    Private Sub FindNext()
        Try
            Dim pageNumber As Integer
            pageNumber = rvMain.FindNext()
            If pageNumber < 1 Then
                MessageBox.Show("Searched string not found.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the manager to run its final cleanup and then closes the form; failures are logged.
    ''' </summary>
    Private Sub CleanupReportViewer()
        Try
            reportManager.FinalCleanup()
            Me.Close()
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Passing Nothing disables every control listed on the extended strip. Passing a control only
    ''' enables that control and leaves the others as they are, so to have just one control enabled,
    ''' call first with Nothing and then with that control.
    ''' </summary>
    Private Function EnableOnlyThisControl(Optional ByVal controlName As Control = Nothing) As Boolean
        Try
            'if the controlName is empty disable all controls
            If controlName Is Nothing Then
                btnFirstPage.Enabled = False
                btnPreviousPage.Enabled = False
                btnNextPage.Enabled = False
                btnLastPage.Enabled = False
                btnStop.Enabled = False
                btnRefresh.Enabled = False
                btnPrint.Enabled = False
                btnPrintLayout.Enabled = False
                btnPageSetup.Enabled = False
                cmbZoomControl.Enabled = False
                txtFind.Enabled = False
                lblFind.Enabled = False
                lblFindNext.Enabled = False
                btnExport.Enabled = False
                btnReportSettings.Enabled = False
            Else
                'if it has a reference then only that control will be enabled
                controlName.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Shows the page as "current/total", for example "3/10", using the cached TotalNumberOfPages.
    ''' </summary>
    Private Sub ShowCurrentPageNumber()
        Try
            Me.txtCurrentPage.Text = rvMain.CurrentPage.ToString() & "/" & TotalNumberOfPages.ToString()
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub GetTotalNumberOfPages()
        Try
            TotalNumberOfPages = rvMain.LocalReport.GetTotalPages()
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' AddRange appends to the existing items, and the order here defines the indexes SetZoom
    ''' expects: 0–6 are percentages, 7 is whole page and 8 is page width.
    ''' </summary>
    Private Sub PopulateZoomItems()
        Try
            Dim zoomItems() As String = {"25%", "50%", "75%", "100%", "150%", "200%", "500%", "Whole Page", "Page Width"}
            cmbZoomControl.Items.AddRange(zoomItems)
            cmbZoomControl.Text = "100%"
            cmbZoomControl.SelectedIndex = 3
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Indexes 0–6 set percent zoom; 7 and 8 switch to full page and page width modes. Any other
    ''' index, such as -1 when nothing is selected, leaves the zoom unchanged.
    ''' </summary>
    Private Sub SetZoom(ByVal zoomIndex As Integer)
        Try
            Select Case zoomIndex
                Case 0
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
                    rvMain.ZoomPercent = 25
                Case 1
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
                    rvMain.ZoomPercent = 50
                Case 2
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
                    rvMain.ZoomPercent = 75
                Case 3
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
                    rvMain.ZoomPercent = 100
                Case 4
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
                    rvMain.ZoomPercent = 150
                Case 5
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
                    rvMain.ZoomPercent = 200
                Case 6
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.Percent
                    rvMain.ZoomPercent = 500
                Case 7
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.FullPage
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.FullPage
                Case 8
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
                    rvMain.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Inverse of the percent cases in SetZoom: 150 gives 4. A percentage not in the list, such as
    ''' 120, falls through to the default 0, which is the 25% entry.
    ''' </summary>
    Private Function GetZoomPercentIndex(ByVal Percent As Integer) As Integer
        GetZoomPercentIndex = 0
        Try
            Select Case Percent
                Case 25
                    GetZoomPercentIndex = 0
                Case 50
                    GetZoomPercentIndex = 1
                Case 75
                    GetZoomPercentIndex = 2
                Case 100
                    GetZoomPercentIndex = 3
                Case 150
                    GetZoomPercentIndex = 4
                Case 200
                    GetZoomPercentIndex = 5
                Case 500
                    GetZoomPercentIndex = 6
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Splits on "\" and rebuilds the directory from every part but the last. For
    ''' "C:\Out\report.pdf" the parts are "C:", "Out" and "report.pdf", giving a directory of
    ''' "C:\Out", a file name of "report" and a type of "pdf". Parts are appended to whatever
    ''' directoryPath already holds, so pass it in empty. An empty path leaves all three outputs
    ''' unchanged.
    ''' </summary>
    Private Sub SplitFilePathInfo(ByVal exportPath As String, ByRef directoryPath As String, ByRef fileName As String, ByRef fileTypeName As String)
        Try
            Dim i As Integer = 0
            Dim pathPart As String
            Dim fullFileName As String
            '-- Get Directory Path
            If exportPath <> "" Then
                Dim pathParts() As String = Split(exportPath, "\", -1, CompareMethod.Text)
                For Each pathPart In pathParts
                    If i < pathParts.Length - 1 Then
                        If i = pathParts.Length - 2 Then
                            directoryPath = directoryPath & pathPart
                        Else
                            directoryPath = directoryPath & pathPart & "\"
                        End If
                        i += 1
                    End If
                Next
                fullFileName = pathParts.GetValue(pathParts.Length - 1).ToString
                '-- Get FileName and File Type
                Dim fileNameParts() As String = Split(fullFileName, ".", -1, CompareMethod.Text)
                ' Only the piece just before the last dot becomes the name, so "a.b.pdf" gives
                ' "b". A name with no dot makes this index -1, which throws; the exception is
                ' caught and logged.
                fileName = fileNameParts.GetValue(fileNameParts.Length - 2).ToString()
                fileTypeName = fileNameParts.GetValue(fileNameParts.Length - 1).ToString()
            End If
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

#End Region

End Class
