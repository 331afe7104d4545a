Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Pelvera.ReportViewer.Manager
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The viewer window as Main opens it, without the modal loop; run under xvfb-run.
''' </summary>
Public Class ViewerTests
    Implements IDisposable

    ''' <summary>
    ''' A new instance per test gives each test its own folder, which holds both the log and
    ''' fruit.csv.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly _reportManager As New Main()
    Private ReadOnly _viewer As frmMain

    Public Sub New()
        Directory.CreateDirectory(_folder)
        _reportManager.LogPath = _folder
        _reportManager.ReportHeadersData("Report Name", "Fruit")
        ' The file starts with the line Fruit, then Product,Amount and three rows; the first test
        ' expects Product and Amount as columns and Apples 3, Pears 4, Plums 5 in that order.
        File.WriteAllLines(Path.Combine(_folder, "fruit.csv"), {"Fruit", "Product,Amount", "Apples,3", "Pears,4", "Plums,5"})
        _reportManager.GenereateReportDefinitionUsingCsvFile(Path.Combine(_folder, "fruit.csv"))
        _viewer = New frmMain(_reportManager)
        _reportManager.ViewerForm = _viewer
        _reportManager.ShowReport(_reportManager.msReportDefinition, _reportManager.dtProcessed)
        ' The form is shown without a modal loop so the constructor returns, and DoEvents handles
        ' the queued messages before a test reads the rendered text.
        _viewer.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the viewer after each test keeps it out of Application.OpenForms when later
        ' tests scan for dialogs.
        _viewer.Dispose()
    End Sub

    Private Function Shown() As String
        Return _viewer.rvMain.Controls.OfType(Of TextBox)().First().Text
    End Function

    ''' <summary>
    ''' Runs action while a timer hands each new dialog to answer; returns the dialogs' texts.
    ''' </summary>
    Private Function WithDialogs(ByVal action As Action, ByVal answer As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        ' The Using block disposes the timer as soon as the action returns, so no ticks follow.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       ' OpenForms is copied with ToList because answer may close
                                       ' a form, which would change the collection during the
                                       ' loop.
                                       For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           ' Every visible form other than the viewer is recorded
                                           ' on every tick, so a single entry means answer
                                           ' dismissed the dialog before the next tick.
                                           If dialog IsNot _viewer AndAlso dialog.Visible Then
                                               seen.Add(dialog.Text & ": " & String.Join(" ", dialog.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                               answer(dialog)
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    <Fact>
    Public Sub ViewerShowsHeadersColumnsRowsAndPageHeaderAndFooter()
        Dim text As String = Shown()
        Assert.Contains("Report Name: Fruit", text)
        Assert.Matches("Product\s+Amount", text)
        Assert.Matches("Apples\s+3(.|\s)*Pears\s+4(.|\s)*Plums\s+5", text)
        Assert.Contains(_reportManager.ApplicationName, text)
        Assert.Matches("Page\s+1\s+of\s+1", text)
    End Sub

    <Fact>
    Public Sub F5AndTheViewersRefreshRegenerateTheReport()
        _reportManager.ReportHeadersData("Season", "Winter")
        ' OnKeyDown is protected and is invoked by reflection to send F5 to the form without a
        ' real keystroke.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_viewer, {New KeyEventArgs(Keys.F5)})
        Assert.Contains("Season: Winter", Shown())

        _reportManager.ReportHeadersData("Shop", "Corner")
        ' The test clicks the first item of rvMain's own ToolStrip as the viewer's refresh button.
        _viewer.rvMain.Controls.OfType(Of ToolStrip)().First().Items(0).PerformClick()
        Assert.Contains("Shop: Corner", Shown())
    End Sub

    <Fact>
    Public Sub PrintInEvaluationModeShowsTheMessageAndNoPrintDialog()
        Dim printCancelled As Boolean = False
        ' The Print event's Cancel flag is captured so the test can check that printing was
        ' cancelled.
        AddHandler _viewer.rvMain.Print, Sub(sender, e) printCancelled = e.Cancel
        Dim dialogs As List(Of String) = WithDialogs(Sub() _viewer.tsMainBtnPrint.PerformClick(), Sub(dialog) dialog.Close())

        Assert.True(printCancelled)
        Assert.Equal(1, dialogs.Count)
        ' The single dialog recorded must be titled with the generator's ComponentName, which
        ' shows that the message appeared and no print dialog did.
        Assert.StartsWith(_reportManager.ReportGenerator.ComponentName & ":", dialogs(0))
    End Sub

    <Fact>
    Public Sub PrintLayoutRegeneratesInPageLayoutAtFullSize()
        _reportManager.ReportHeadersData("Season", "Winter")
        ' Setting Checked regenerates the report straight away, so the page-layout footer and the
        ' new header can be checked at once.
        _viewer.tsMainBtnPrintLayout.Checked = True
        Assert.Contains("- Page 1 of 1 -", Shown())
        Assert.Contains("Season: Winter", Shown())
        Assert.Equal(100, _viewer.rvMain.ZoomPercent)

        _viewer.tsMainBtnPrintLayout.Checked = False
        Assert.DoesNotContain("- Page 1 of 1 -", Shown())
    End Sub

    <Fact>
    Public Sub PageSetupOkWritesTheSettingsBackAndRegenerates()
        With _reportManager.ReportGenerator
            ' The margins are in inches and become 100, 75, 60 and 40 hundredths of an inch in
            ' Margins.
            .PageMarginLeft = 1 : .PageMarginRight = 0.75 : .PageMarginTop = 0.6 : .PageMarginBottom = 0.4
        End With
        Dim dialogs As List(Of String) = WithDialogs(Sub() _viewer.tsMainBtnPageSetup.PerformClick(),
                                                     Sub(dialog)
                                                         ' Setting DialogResult on a modal form closes it
                                                         ' with that result, just as pressing OK would.
                                                         dialog.DialogResult = DialogResult.OK
                                                     End Sub)

        Assert.Equal(1, dialogs.Count)
        Dim margins As Drawing.Printing.Margins = _viewer.rvMain.LocalReport.GetDefaultPageSettings().Margins
        Assert.Equal({100, 75, 60, 40}, {margins.Left, margins.Right, margins.Top, margins.Bottom})
        ' 850 hundredths of an inch is an 8.5-inch paper width.
        Assert.Equal(850, _viewer.rvMain.LocalReport.GetDefaultPageSettings().PaperSize.Width)
        ' An empty log shows that writing the settings back and regenerating raised no error.
        Assert.Equal("", ErrorLog.ReadText(_folder))
    End Sub

    <Fact>
    Public Sub DefinitionTheViewerCannotReadIsLogged()
        ' Bytes that are not a report definition are sent to ShowReport; the test expects the
        ' failure to be logged under that title rather than thrown.
        _reportManager.ShowReport(New MemoryStream(Text.Encoding.UTF8.GetBytes("not a report")), _reportManager.dtProcessed)
        Assert.Contains("Pelvera RVM - Report Error", ErrorLog.ReadText(_folder))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowRunsTheFinalCleanup()
        ' Closing a form that was shown without a modal loop disposes it, and the test expects
        ' Main's definition stream and table to be cleared to Nothing.
        _viewer.Close()
        Assert.True(_viewer.IsDisposed)
        Assert.Null(_reportManager.msReportDefinition)
        Assert.Null(_reportManager.dtProcessed)
    End Sub

End Class
