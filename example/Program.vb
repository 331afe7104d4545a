''' <summary>
''' A short calling program: makes a report of the CSV or XML file it is given, by its extension.
''' </summary>
Module Program
    <STAThread()>
    Sub Main(ByVal args As String())
        Dim reportManager As New Pelvera.ReportViewer.Manager.Main()
        Dim sourceFilePath As String = If(args.Length > 0, args(0), "sample.csv")
        reportManager.ReportHeadersData("Report Name", "Sales by fruit")
        If IO.Path.GetExtension(sourceFilePath).ToLower() = ".xml" Then
            reportManager.CreateReportUsingXmlFile(sourceFilePath)
        Else
            reportManager.CreateReportUsingCsvFile(sourceFilePath)
        End If
    End Sub
End Module
