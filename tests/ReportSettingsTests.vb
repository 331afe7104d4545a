Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Pelvera.ReportViewer.Manager
Imports Xunit

Public Class ReportSettingsTests

    ''' <summary>
    ''' Each test gets a new class instance, so every test has its own random folder under the temp
    ''' path, which serves as the log path and as the target of the CSV export.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ''' <summary>A report of Region, Colour and Amount shown in its viewer window, as Main shows one.</summary>
    Private Function ShownReportManager() As Main
        ' The rows go in as North 3, South 1, East 2, so a descending sort on Amount gives North,
        ' East, South, which puts Coral ahead of Amber as the sort test checks.
        Dim source As New DataTable("Sales")
        source.Columns.Add("Region", GetType(String))
        source.Columns.Add("Colour", GetType(String))
        source.Columns.Add("Amount", GetType(Double))
        source.Rows.Add("North", "Teal", 3) : source.Rows.Add("South", "Amber", 1) : source.Rows.Add("East", "Coral", 2)
        ' The folder is created before it is handed to Main as LogPath and before the export
        ' writes into it.
        Directory.CreateDirectory(_folder)
        Dim reportManager As New Main()
        reportManager.LogPath = _folder
        reportManager.GenereateReportDefinitionUsingDataTable(source)
        ' The viewer form is attached before ShowReport so the rendered report lands in its
        ' rvMain, which ShownReport reads.
        reportManager.ViewerForm = New frmMain(reportManager)
        reportManager.ShowReport(reportManager.msReportDefinition, reportManager.dtProcessed)
        Return reportManager
    End Function

    Private Function ShownReport(ByVal reportManager As Main) As String
        ' The rendered report is read as the text of the first TextBox inside rvMain, and the
        ' assertions search that text for column names and values.
        Return reportManager.ViewerForm.rvMain.Controls.OfType(Of TextBox)().First().Text
    End Function

    ''' <summary>Runs action on the first open form that fits, once the modal loop that shows it runs.</summary>
    Private Sub WhenOpen(ByVal fits As Func(Of Form, Boolean), ByVal action As Action(Of Form))
        ' A WinForms timer ticks on the UI thread, so it still fires while a button click is
        ' blocked in a modal dialog's loop; polling every 50 ms finds the form once it is open.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim form As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(fits)
                                   If form IsNot Nothing Then
                                       ' The timer stops before the action runs, so a nested modal
                                       ' loop started by the action cannot hand the same form to
                                       ' the action a second time.
                                       timer.Stop()
                                       action(form)
                                   End If
                               End Sub
        timer.Start()
    End Sub

    Private Function IsColumnsDialog(ByVal form As Form) As Boolean
        Return TypeOf form Is ColumnsSelectionDialog
    End Function

    <Fact>
    Public Sub ColumnUncheckedUnderColumnsLeavesTheShownReportAndTheCsvExport()
        Dim reportManager As Main = ShownReportManager()
        Using dialog As New ReportSettingsDialog(reportManager)
            dialog.Show()
            WhenOpen(AddressOf IsColumnsDialog, Sub(form)
                                                    Dim columns As ColumnsSelectionDialog = form
                                                    ' Item 1 is Colour, the second of Region, Colour and
                                                    ' Amount, so unchecking it leaves two columns.
                                                    columns.chklstAllColumns.SetItemChecked(1, False)
                                                    columns.btnOk.PerformClick()
                                                End Sub)
            ' The click returns only after the timer callback has pressed OK in the columns
            ' dialog, so the row count below already reflects the new choice.
            dialog.btnColumns.PerformClick()
            Assert.Equal(2, dialog.dgvColumns.Rows.Count)
            dialog.btnOk.PerformClick()
        End Using

        ' Checking both the header and the value Teal shows that the whole column left the
        ' regenerated report, not just its title.
        Assert.DoesNotContain("Colour", ShownReport(reportManager))
        Assert.DoesNotContain("Teal", ShownReport(reportManager))
        Assert.Contains("Amount", ShownReport(reportManager))
        Dim csvFile As String = Path.Combine(_folder, "export.csv")
        Assert.True(New Exporter().ExportAsCsv(csvFile, reportManager))
        Dim csv As String = File.ReadAllText(csvFile)
        ' LF becomes CRLF and any resulting CR CRLF becomes CRLF again, so the file matches
        ' whichever line ending it uses, with the header "Region","Amount" followed directly by
        ' the North row.
        Assert.Contains("""Region"",""Amount""" & vbCrLf & """North"",""3""", csv.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
        Assert.DoesNotContain("Teal", csv)
    End Sub

    <Fact>
    Public Sub WidthAndSortSetInTheGridReachTheRegeneratedReport()
        Dim reportManager As Main = ShownReportManager()
        Using dialog As New ReportSettingsDialog(reportManager)
            dialog.Show()
            ' Row 2 is Amount; it gets a width of 3.25, is marked for sorting, and is set to
            ' descending order.
            With dialog.dgvColumns.Rows(2)
                .Cells(dialog.colColumnWidth.Index).Value = 3.25
                .Cells(dialog.colSortOnThisColumn.Index).Value = True
                .Cells(dialog.colSortByAscendingOrder.Index).Value = False
            End With
            dialog.btnOk.PerformClick()
        End Using

        Dim shown As String = ShownReport(reportManager)
        ' With Amount descending, East (2) comes before South (1), so Coral must appear before
        ' Amber; the shown text is passed as the failure message.
        Assert.True(shown.IndexOf("Coral") < shown.IndexOf("Amber"), shown)
        Dim rdl As XDocument = XDocument.Load(reportManager.GenerateRdl(reportManager.ReportGenerator.lstTableFinalProperties))
        ' Elements are matched by LocalName, so the RDL namespace never has to be named.
        Dim widths = rdl.Descendants().Where(Function(e) e.Name.LocalName = "TableColumn").Select(Function(e) e.Value).ToArray()
        Assert.Equal("3.25in", widths(2))
        Dim sortBy As XElement = rdl.Descendants().First(Function(e) e.Name.LocalName = "SortBy")
        ' The third column, which was set to sort above, appears in SortBy as Field2 followed by
        ' its direction.
        Assert.Equal("=Fields!Field2.ValueDescending", sortBy.Value)
    End Sub

    <Fact>
    Public Sub NoColumnCheckedIsRefusedAndTheChoiceStays()
        Dim reportManager As Main = ShownReportManager()
        Dim message As String = Nothing
        Dim stayedOpen As Boolean = False
        Using dialog As New ReportSettingsDialog(reportManager)
            dialog.Show()
            WhenOpen(AddressOf IsColumnsDialog, Sub(form)
                                                    Dim columns As ColumnsSelectionDialog = form
                                                    ' Clear all unchecks every column, so the OK click
                                                    ' that follows should be refused.
                                                    columns.btnClearAll.PerformClick()
                                                    ' The refusal is a modal box: close it when it shows, then give up.
                                                    WhenOpen(Function(f) Not IsColumnsDialog(f) AndAlso f IsNot dialog AndAlso f.Modal, Sub(box)
                                                                                                                                            message = box.Text
                                                                                                                                            box.Close()
                                                                                                                                        End Sub)
                                                    columns.btnOk.PerformClick()
                                                    ' This is read after the box has been closed, so
                                                    ' True means the refusal kept the columns dialog
                                                    ' open.
                                                    stayedOpen = columns.Visible
                                                    ' Cancel closes the dialog so that the btnColumns
                                                    ' click in the test body can return.
                                                    columns.btnCancel.PerformClick()
                                                End Sub)
            dialog.btnColumns.PerformClick()
            ' After the cancel the grid still holds all three rows, and the selected-name count is
            ' zero.
            Assert.Equal(3, dialog.dgvColumns.Rows.Count)
            Assert.Equal(0, dialog.SelectedColumnNamesCount)
        End Using
        Assert.Equal("Report columns selection", message)
        Assert.True(stayedOpen)
    End Sub

End Class
