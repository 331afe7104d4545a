Imports System.IO
Imports System.Xml
Imports Pelvera.ReportViewer.Manager
Imports Xunit

Public Class RdlTests

    ' Writes one report definition through Main.GenerateRdl, checks that nothing was logged, and
    ' returns the definition read back as XML.
    Private Function GenerateReport(ByVal setUp As Action(Of Main)) As XmlDocument
        ' Every report gets the same one-row table: Region as String and Amount as Double. setUp
        ' runs after the data is in place, so each test adds only headers or chart settings. The
        ' empty log folder shows that generation logged nothing.
        Dim reportManager As New Main()
        Dim logFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim columns As New List(Of ReportSettings.TableProperties)
        Dim document As New XmlDocument

        Directory.CreateDirectory(logFolder)
        reportManager.LogPath = logFolder
        ' The table is named "Properties", the same name the other loaders give dtProcessed.
        reportManager.dtProcessed = New DataTable("Properties")
        reportManager.dtProcessed.Columns.Add("Region", GetType(String))
        reportManager.dtProcessed.Columns.Add("Amount", GetType(Double))
        reportManager.dtProcessed.Rows.Add("North", 10.5)
        columns.Add(New ReportSettings.TableProperties(0, "Region", 1.5))
        columns.Add(New ReportSettings.TableProperties(1, "Amount", 1.5))
        setUp(reportManager)

        document.Load(reportManager.GenerateRdl(columns))
        Assert.Empty(Directory.GetFiles(logFolder))
        Return document
    End Function

    ' The text of every node at path, each step in the RDL 2005 namespace.
    Private Function Values(ByVal document As XmlDocument, ByVal path As String) As String()
        ' XPath needs a prefix to match elements in a default namespace, so every step gets "r:":
        ' "Report/Body" becomes "/r:Report/r:Body". Predicates such as [@Name='Field0'] contain no
        ' slash and stay as written.
        Dim namespaces As New XmlNamespaceManager(document.NameTable)
        Dim result As New List(Of String)
        namespaces.AddNamespace("r", "http://schemas.microsoft.com/sqlserver/reporting/2005/01/reportdefinition")
        For Each node As XmlNode In document.SelectNodes("/r:" & path.Replace("/", "/r:"), namespaces)
            result.Add(node.InnerText)
        Next
        Return result.ToArray()
    End Function

    <Fact>
    Public Sub TableChartAndInvalidChartDefinitionsHoldTheirElements()
        ' Four definitions: a table with two header pairs, a complete pie chart, a chart with no
        ' settings, and a chart with a category but no data value.
        Dim table As XmlDocument = GenerateReport(Sub(m)
                                                      m.ReportHeadersData("Report Name", "Sales")
                                                      m.ReportHeadersData("Author", "Finance")
                                                  End Sub)
        Dim chart As XmlDocument = GenerateReport(Sub(m)
                                                      m.IsChartEnabled = True
                                                      m.ChartGeneralPropertiesData("Chart1", "Sales", "Pie", "Exploded", "Pastel")
                                                      m.ChartDataValuePropertiesData("Chart1", "Amount", "=Sum(Fields!Amount.Value)")
                                                      m.ChartCategoryPropertiesData("Chart1", "Regions", "=Fields!Region.Value", "=Fields!Region.Value")
                                                  End Sub)
        Dim invalidChart As XmlDocument = GenerateReport(Sub(m) m.IsChartEnabled = True)
        Dim chartWithoutDataValue As XmlDocument = GenerateReport(Sub(m)
                                                                      m.IsChartEnabled = True
                                                                      m.ChartCategoryPropertiesData("Chart1", "Regions", "=Fields!Region.Value", "=Fields!Region.Value")
                                                                  End Sub)

        Assert.Equal({"Region", "Amount"}, Values(table, "Report/Body/ReportItems/Table/Header/TableRows/TableRow/TableCells/TableCell/ReportItems/Textbox/Value"))
        ' Data set fields are named by position (Field0, Field1) and keep the column name as
        ' DataField. The chart's "=Sum(Fields!Amount.Value)" therefore comes out as Field1.
        Assert.Equal({"Region"}, Values(table, "Report/DataSets/DataSet/Fields/Field[@Name='Field0']/DataField"))
        ' Header pairs become textboxes in the order they were added, with a colon appended to
        ' each label.
        Assert.Equal({"Report Name:", "Sales", "Author:", "Finance"}, Values(table, "Report/Body/ReportItems/Textbox/Value"))
        Assert.Equal({"Pie"}, Values(chart, "Report/Body/ReportItems/Chart/Type"))
        Assert.Equal({"=Sum(Fields!Field1.Value)"}, Values(chart, "Report/Body/ReportItems/Chart/ChartData/ChartSeries/DataPoints/DataPoint/DataValues/DataValue/Value"))
        ' Both incomplete chart settings fall back to a single textbox carrying the same message.
        Assert.Equal({"Unable to show the chart, invalid chart settings!"}, Values(invalidChart, "Report/Body/ReportItems/Textbox/Value"))
        Assert.Equal({"Unable to show the chart, invalid chart settings!"}, Values(chartWithoutDataValue, "Report/Body/ReportItems/Textbox/Value"))
    End Sub

    <Fact>
    Public Sub UnderACommaDecimalCultureSizesKeepADotAndNumbersStayReadable()
        ' The thread's culture is saved and restored in Finally, so other code on this thread is
        ' not left under de-DE.
        Dim machineCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Dim chart As XmlDocument = GenerateReport(Sub(m)
                                                          m.IsChartEnabled = True
                                                          m.ChartDataValuePropertiesData("Chart1", "Amount", "=Sum(Fields!Amount.Value)")
                                                          m.ChartCategoryPropertiesData("Chart1", "Regions", "=Fields!Region.Value", "=Fields!Region.Value")
                                                      End Sub)

            ' de-DE uses a comma decimal separator, yet sizes are written with a dot ("0.15in"),
            ' as RDL sizes require.
            Assert.Equal({"0.15in"}, Values(chart, "Report/Body/ReportItems/Chart/Left"))
            Assert.Equal({"0.4in"}, Values(chart, "Report/PageFooter/ReportItems/Line/Top"))
            ' Under de-DE, N1 would give "1.234,5". These two checks pass only if, after
            ' generation, the thread formats and parses with comma grouping and a dot decimal.
            Assert.Equal("1,234.5", (1234.5).ToString("N1"))
            Assert.Equal(1234.5, Double.Parse("1,234.5"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = machineCulture
        End Try
    End Sub

End Class
