Imports System.IO
Imports System.Windows.Forms
Imports Pelvera.ReportViewer.Manager
Imports Xunit

''' <summary>
''' Export runs through the ExportOptions dialog as the viewer's Export button opens it; the message
''' box it shows is answered by a timer. Run under xvfb-run.
''' </summary>
Public Class ExportTests

    ''' <summary>
    ''' Each test instance gets its own random temp folder. It is both the export target and the
    ''' component's log folder, so a check on the folder's files sees exports and any error log
    ''' together.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly _reportManager As New Main()
    ''' <summary>
    ''' Counts the message boxes the timer closed; each test expects exactly one message per export
    ''' attempt.
    ''' </summary>
    Private _messageCount As Integer = 0

    ''' <summary>
    ''' xUnit builds a new instance for every Fact, so each test starts with a fresh folder and a
    ''' fresh manager. The three rows hold an embedded pair of double quotes and an apostrophe, so
    ''' each format's quoting is exercised.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(_folder)
        _reportManager.LogPath = _folder
        _reportManager.ApplicationName = "Fruit App"
        _reportManager.ApplicationVersion = "2.1"
        _reportManager.ReportHeadersData("Report Name", "Fruit - Sales")
        Dim source As New DataTable("Sales")
        source.Columns.Add("Product", GetType(String))
        source.Columns.Add("Amount", GetType(Integer))
        ' The second product's text is Pears "Conference" with real quote characters; the doubled
        ' quotes are only VB string escaping.
        source.Rows.Add("Apples", 3) : source.Rows.Add("Pears ""Conference""", 4) : source.Rows.Add("O'Neil plums", 5)
        _reportManager.GenereateReportDefinitionUsingDataTable(source)
    End Sub

    ''' <summary>
    ''' Drives the dialog as a user would: pick the format, type the path, click Export. Any format
    ''' other than HTML or MDB unchecks both radio buttons, and the CSV tests rely on that to get a
    ''' CSV file.
    ''' </summary>
    Private Function Export(ByVal format As String, ByVal fileName As String) As ExportOptions
        Dim dialog As New ExportOptions(_reportManager)
        ' A Windows Forms timer ticks on the UI thread, so it still fires while the export's
        ' message box runs its own modal loop. Any other open form with the dialog's caption is
        ' treated as that box.
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    ' ToList snapshots the open forms first, because closing a
                                    ' form changes Application.OpenForms while it is being
                                    ' enumerated.
                                    For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot dialog AndAlso f.Text = dialog.Text).ToList()
                                        _messageCount += 1
                                        box.Close()
                                    Next
                                End Sub
        dialog.rbHtml.Checked = (format = "HTML")
        dialog.rbMdb.Checked = (format = "MDB")
        ' An empty fileName leaves the path box empty, which the refusal test needs; otherwise the
        ' file lands in the test folder.
        dialog.txtFilePath.Text = If(fileName = "", "", Path.Combine(_folder, fileName))
        answer.Start()
        dialog.Show()
        ' PerformClick runs the whole export synchronously and returns only once the message box
        ' has been closed.
        dialog.btnExport.PerformClick()
        ' Disposing stops the timer, so it cannot close forms belonging to later steps.
        answer.Dispose()
        Return dialog
    End Function

    ''' <summary>
    ''' Late-bound ADODB reads the first two fields of every row, joined by "|" (e.g. "Apples|3").
    ''' The name is bracketed because report names contain spaces and punctuation.
    ''' </summary>
    Private Function ReadTable(ByVal fileName As String, ByVal tableName As String) As List(Of String)
        Dim rows As New List(Of String)
        Dim connection As Object = CreateObject("ADODB.Connection")
        Dim recordSet As Object = CreateObject("ADODB.Recordset")
        connection.Open("data source=" & Path.Combine(_folder, fileName))
        recordSet.Open("Select * from [" & tableName & "]", connection)
        While Not recordSet.EOF
            rows.Add(recordSet.Fields(0).Value & "|" & recordSet.Fields(1).Value)
            recordSet.MoveNext()
        End While
        recordSet.Close()
        connection.Close()
        Return rows
    End Function

    <Fact>
    Public Sub CsvHoldsProductLineHeaderColumnNamesAndRows()
        Dim dialog As ExportOptions = Export("CSV", "sales.csv")

        Dim lines As String() = File.ReadAllLines(Path.Combine(_folder, "sales.csv"))
        Assert.Equal(DialogResult.OK, dialog.DialogResult)
        Assert.Equal(1, _messageCount)
        Assert.StartsWith("""Fruit App 2.1"",""", lines(0))
        Assert.Equal({"", """Report Name:"",""Fruit - Sales""", "", """Product"",""Amount""", """Apples"",""3""", """Pears """"Conference"""""",""4""", """O'Neil plums"",""5"""}, lines.Skip(1).Take(7).ToArray())
    End Sub

    <Fact>
    Public Sub HtmlShowsHeaderColumnNamesAndRowsInTables()
        Export("HTML", "sales.html")

        Dim page As String = File.ReadAllText(Path.Combine(_folder, "sales.html"))
        Assert.Contains("<B>Fruit App 2.1</B>", page)
        Assert.Contains("<B>Report Name:&nbsp;</B></Td>", page)
        Assert.Contains("<Th>Product</Th>", page)
        Assert.Contains("<Td>O'Neil plums</Td>", page)
        ' Splitting on "<Td>" yields one more piece than there are occurrences, so subtracting one
        ' counts the plain "<Td>" cells exactly.
        Assert.Equal(6, page.Split({"<Td>"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub MdbHoldsHeaderTableAndDataTableNamedAfterTheReport()
        Export("MDB", "sales.mdb")

        ' The table names show that "Fruit - Sales" becomes "Fruit___Sales": the space, hyphen and
        ' space each turn into an underscore.
        Dim header As List(Of String) = ReadTable("sales.mdb", "Fruit___SalesHeader")
        Assert.Equal({"Product Name|Fruit App", "Product Version|2.1"}, header.Take(2).ToArray())
        ' The report date varies between runs, so only its label is checked. It sits between the
        ' version row and the Report Name row.
        Assert.StartsWith("Report Date|", header(2))
        Assert.Equal("Report Name|Fruit - Sales", header(3))
        Assert.Equal({"Apples|3", "Pears ""Conference""|4", "O'Neil plums|5"}, ReadTable("sales.mdb", "Fruit___Sales").ToArray())
        Assert.Equal("", ErrorLog.ReadText(_folder))
    End Sub

    <Fact>
    Public Sub SecondMdbExportFindsTheHeaderTableAndLeavesIt()
        ' A second export into the same file, after adding a Region header pair, must report
        ' failure. The header table keeps its four rows, because the new pair is not added to the
        ' table that already exists.
        Export("MDB", "sales.mdb")
        _reportManager.ReportHeadersData("Region", "North")

        Assert.False(New Exporter().ExportAsMdb(Path.Combine(_folder, "sales.mdb"), "", _reportManager))

        Assert.Equal(4, ReadTable("sales.mdb", "Fruit___SalesHeader").Count)
        Assert.Equal(3, ReadTable("sales.mdb", "Fruit___Sales").Count)
        ' The data table is not checked for; only its Create Table fails.
        Assert.DoesNotContain("CreateReportHeaderTable", ErrorLog.ReadText(_folder))
        Assert.Contains("CreateReportDataTable", ErrorLog.ReadText(_folder))
    End Sub

    <Fact>
    Public Sub EmptyPathIsRefusedAndTheDialogStaysOpen()
        ' An empty path is refused with one message. The dialog keeps DialogResult.None and stays
        ' visible, and neither an export nor an error log reaches the folder.
        Dim dialog As ExportOptions = Export("CSV", "")

        Assert.Equal(1, _messageCount)
        Assert.Equal(DialogResult.None, dialog.DialogResult)
        Assert.True(dialog.Visible)
        Assert.Empty(Directory.GetFiles(_folder))
        ' The dialog was opened with Show, not ShowDialog, so the test closes it itself.
        dialog.Close()
    End Sub

End Class
