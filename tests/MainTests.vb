Imports System.IO
Imports Pelvera.ReportViewer.Manager
Imports Xunit

Public Class MainTests

    ''' <summary>
    ''' A random temp folder per test instance, used as the log path, so each test reads only its
    ''' own error log.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    Private Function NewManager() As Main
        Dim reportManager As New Main()
        reportManager.LogPath = _folder
        Return reportManager
    End Function

    Private Function WriteFile(ByVal name As String, ByVal lines As IEnumerable(Of String)) As String
        Dim filePath As String = Path.Combine(_folder, name)
        File.WriteAllLines(filePath, lines)
        Return filePath
    End Function

    ''' <summary>
    ''' Builds a title line, a column-name line, then one row per item. The day digit is i Mod 9 +
    ''' 1, always 1 to 9, so prefixing "0" keeps two digits: i=8 gives 9 and i=9 gives 1. Amounts
    ''' like "3.5" make the column numeric.
    ''' </summary>
    Private Function CsvLines(ByVal rows As Integer) As List(Of String)
        Dim lines As New List(Of String) From {"Fruit sales", "Product,Amount,Sold On"}
        For i As Integer = 1 To rows
            lines.Add("Item" & i & "," & i & ".5,2026-01-0" & (i Mod 9 + 1))
        Next
        Return lines
    End Function

    ''' <summary>
    ''' One Properties element per product, each holding a Product and an Amount property; Amount is
    ''' always 1.
    ''' </summary>
    Private Function XmlLines(ByVal ParamArray products As String()) As List(Of String)
        Dim lines As New List(Of String) From {"<Report>"}
        For Each product As String In products
            lines.Add("<Properties><Property><Name>Product</Name><Value>" & product & "</Value></Property><Property><Name>Amount</Name><Value>1</Value></Property></Properties>")
        Next
        lines.Add("</Report>")
        Return lines
    End Function

    <Fact>
    Public Sub CsvFileGivesTypedColumnsAndEveryRow()
        Dim reportManager As Main = NewManager()
        reportManager.GenereateReportDefinitionUsingCsvFile(WriteFile("sales.csv", CsvLines(3)))

        ' Column types are inferred from the text: "1.5" gives Double and the date text gives
        ' DateTime. A column name containing a space stays unchanged as the RDL DataField.
        Assert.Equal({"Item1", "Item2", "Item3"}, reportManager.dtProcessed.AsEnumerable().Select(Function(r) CStr(r("Product"))).ToArray())
        Assert.Equal(GetType(Double), reportManager.dtProcessed.Columns("Amount").DataType)
        Assert.Equal(GetType(DateTime), reportManager.dtProcessed.Columns("Sold On").DataType)
        Assert.Contains("<DataField>Sold On</DataField>", New StreamReader(reportManager.msReportDefinition).ReadToEnd())
        Assert.True(reportManager.ReportGenerator.IsDataCollected)
        Assert.Equal("", ErrorLog.ReadText(_folder))
    End Sub

    <Fact>
    Public Sub CsvRowsWithAnEmptyOrTextCellInANumberColumnAreAllLoaded()
        Dim reportManager As Main = NewManager()
        reportManager.GenereateReportDefinitionUsingCsvFile(WriteFile("gaps.csv", {"Fruit sales", "Product,Amount", "Apples,3", "Pears,", "Plums,many", "Figs,4"}))

        ' An empty cell and the text "many" in the numeric Amount column both end up empty, yet
        ' all four rows load. The log names the bad text "<many>" but holds no "<>" entry for the
        ' empty cell.
        Assert.Equal({"3", "", "", "4"}, reportManager.dtProcessed.AsEnumerable().Select(Function(r) r("Amount").ToString()).ToArray())
        Assert.Equal(4, reportManager.ReportGenerator.TotalRowsCountInDataTable)
        Assert.Contains("<DataField>Amount</DataField>", New StreamReader(reportManager.msReportDefinition).ReadToEnd())
        Assert.Contains("<many>", ErrorLog.ReadText(_folder))
        Assert.DoesNotContain("<>", ErrorLog.ReadText(_folder))
    End Sub

    <Fact>
    Public Sub XmlReportsMadeOneAfterTheOtherShowOnlyTheirOwnRows()
        Dim reportManager As Main = NewManager()
        reportManager.GenereateReportDefinitionUsingXmlFile(WriteFile("first.xml", XmlLines("Apples", "Pears")))
        reportManager.GenereateReportDefinitionUsingXmlFile(WriteFile("second.xml", XmlLines("Plums")))

        Assert.Equal({"Plums"}, reportManager.dtProcessed.AsEnumerable().Select(Function(r) CStr(r("Product"))).ToArray())
        Assert.Same(reportManager.dtProcessed, reportManager.dsReportDataSet.Tables("Properties"))
        Assert.Equal(1, reportManager.ReportGenerator.TotalRowsCountInDataTable)
    End Sub

    <Fact>
    Public Sub DataTableGivesAReportOfItsRowsAndLeavesTheSourceAlone()
        ' The manager reports on a table renamed "Properties", while the caller's table keeps its
        ' name "Sales".
        Dim reportManager As Main = NewManager()
        Dim source As New DataTable("Sales")
        source.Columns.Add("Product", GetType(String))
        source.Columns.Add("Amount", GetType(Integer))
        source.Rows.Add("Apples", 3) : source.Rows.Add("Pears", 4) : source.Rows.Add("Plums", 5)
        reportManager.GenereateReportDefinitionUsingDataTable(source)

        Assert.Equal(3, reportManager.dtProcessed.Rows.Count)
        Assert.Equal("Properties", reportManager.dtProcessed.TableName)
        Assert.Equal("Sales", source.TableName)
        Assert.Equal(3, reportManager.ReportGenerator.TotalRecordCount)
        Assert.Contains("<DataField>Amount</DataField>", New StreamReader(reportManager.msReportDefinition).ReadToEnd())
    End Sub

    <Fact>
    Public Sub RecordSetGivesAReportOfItsRows()
        ' ADOX creates an Access file with a MEMO and a DOUBLE column and fills three rows. The
        ' recordset is then reopened, so the manager reads from the first row.
        Dim catalog As Object = CreateObject("ADOX.Catalog")
        Dim recordSet As Object = CreateObject("ADODB.Recordset")
        catalog.Create("data source=" & Path.Combine(_folder, "fruit.mdb"))
        catalog.ActiveConnection.Execute("Create Table Fruit ([Product] MEMO, [Amount] DOUBLE)")
        recordSet.Open("Select * from Fruit", catalog.ActiveConnection)
        For Each product As String In {"Apples", "Pears", "Plums"}
            recordSet.AddNew()
            recordSet("Product") = product
            recordSet("Amount") = 2.5
            recordSet.Update()
        Next
        recordSet.Close()
        recordSet.Open("Select * from Fruit", catalog.ActiveConnection)
        Dim reportManager As Main = NewManager()
        reportManager.GenereateReportDefinitionUsingRecordSet(recordSet)

        Assert.Equal({"Apples", "Pears", "Plums"}, reportManager.dtProcessed.AsEnumerable().Select(Function(r) CStr(r("Product"))).ToArray())
        ' The DOUBLE column arrives in dtProcessed as Double.
        Assert.Equal(GetType(Double), reportManager.dtProcessed.Columns("Amount").DataType)
        Assert.Equal(3, reportManager.ReportGenerator.TotalRowsCountInDataTable)
        Assert.Equal("", ErrorLog.ReadText(_folder))
    End Sub

    <Fact>
    Public Sub EvaluationModeShowsAtMostOneHundredRowsFromEverySource()
        Dim table As New DataTable
        table.Columns.Add("Product")
        For i As Integer = 1 To 150
            table.Rows.Add("Item" & i)
        Next
        Dim csv As Main = NewManager(), xml As Main = NewManager(), dataTable As Main = NewManager()
        csv.GenereateReportDefinitionUsingCsvFile(WriteFile("big.csv", CsvLines(150)))
        xml.GenereateReportDefinitionUsingXmlFile(WriteFile("big.xml", XmlLines(Enumerable.Range(1, 150).Select(Function(i) "Item" & i).ToArray())))
        dataTable.GenereateReportDefinitionUsingDataTable(table)

        Assert.True(csv.ReportGenerator.IsEval)
        Assert.Equal(100, csv.dtProcessed.Rows.Count)
        Assert.Equal(100, xml.dtProcessed.Rows.Count)
        Assert.Equal(100, xml.ReportGenerator.TotalRowsCountInDataTable)
        Assert.Equal(100, dataTable.dtProcessed.Rows.Count)
    End Sub

    <Fact>
    Public Sub MissingFileIsLoggedAndNoViewerOpens()
        ' A missing CSV is logged under ReadCsvFile with the file's name, and no definition stream
        ' is created.
        Dim reportManager As Main = NewManager()
        reportManager.CreateReportUsingCsvFile(Path.Combine(_folder, "missing.csv"))

        Assert.Contains("ReadCsvFile", ErrorLog.ReadText(_folder))
        Assert.Contains("missing.csv", ErrorLog.ReadText(_folder))
        Assert.Null(reportManager.msReportDefinition)
    End Sub

End Class
