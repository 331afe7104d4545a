Imports System.IO
Imports System.Reflection

''' <summary>
''' The component's class: a calling program hands it a CSV file, an XML file, a DataTable or an ADO
''' record set, and it writes the report definition and shows it in the viewer window. This build has
''' no licence, so it always runs in evaluation mode.
''' </summary>
Public Class Main

    ''' <summary>
    ''' Passed as the source of every log line this class writes, so its entries can be told apart
    ''' from those of other classes in the shared error log.
    ''' </summary>
    Private _myName As String = "Pelvera RVM - Main"

    ''' <summary>
    ''' Holds every setting and list the report definition is built from; the properties and ...Data
    ''' methods below only write into it, and GenerateRdl reads it back.
    ''' </summary>
    Friend ReportGenerator As RdlGenerator
    ''' <summary>
    ''' Filled only by the XML path here, with dtProcessed as its one table; FinalCleanup disposes
    ''' it.
    ''' </summary>
    Friend dsReportDataSet As DataSet = Nothing
    ''' <summary>
    ''' The table the report shows; CreateDataTableForEvalVersion sets it to a capped copy named
    ''' "Properties", and ShowReport gives it to the viewer.
    ''' </summary>
    Friend dtProcessed As DataTable = Nothing
    ''' <summary>
    ''' The definition CreateReport shows; if it is still Nothing once the progress dialog closes,
    ''' no viewer opens.
    ''' </summary>
    Friend msReportDefinition As MemoryStream = Nothing
    ''' <summary>
    ''' The viewer window of the report being shown; ShowReport loads into its rvMain.
    ''' </summary>
    Friend ViewerForm As frmMain = Nothing

    Public Sub New()
        ' Created first because every property and ...Data method below forwards to it, and the
        ' With block that follows needs it.
        ReportGenerator = New RdlGenerator(Me)
        ' GetEntryAssembly gives Nothing when the process has no managed entry assembly; this
        ' component's own assembly then stands in for the name and version.
        Dim callingProgram As Assembly = If(Assembly.GetEntryAssembly(), Assembly.GetExecutingAssembly())
        Dim callingProgramInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(callingProgram.Location)
        With ReportGenerator
            ' The assembly's name and version are used only when the file's version resource gives
            ' Nothing; an empty ProductName is kept, because If only replaces Nothing.
            .ApplicationName = If(callingProgramInfo.ProductName, callingProgram.GetName().Name)
            .ApplicationVersion = If(callingProgramInfo.ProductVersion, callingProgram.GetName().Version.ToString())
            .ComponentName = "Pelvera Report Viewer Manager"
            .CurrentDateTime = DateTime.Now
            .LogPath = Path.GetTempPath()
            .IsFirstRun = True
            .IsShowGUI = True
            .PaperName = "Letter"
            ' Copied from the generator's page size at this moment; a later change to PageWidth or
            ' PageHeight does not carry over into these.
            .PaperSizeWidth = .PageWidth
            .PaperSizeHeight = .PageHeight
            .IsEval = True
            .MaxEvalRecordCounts = 100
            ' The count is built into the text now, so changing MaxEvalRecordCounts afterwards
            ' leaves the message saying 100.
            .EvalMessage = "This is an evaluation version: reports show at most " & .MaxEvalRecordCounts & " records and cannot be printed."
        End With
        ' Replaces the culture of the thread that created this object, so every later
        ' culture-dependent formatting and parsing on that thread, the caller's included, goes
        ' through the CustomCultureInfo built from the current culture's name.
        Threading.Thread.CurrentThread.CurrentCulture = New CustomCultureInfo(Me, Threading.Thread.CurrentThread.CurrentCulture.Name, _myName)
    End Sub

#Region "Caller's settings"

    ''' <summary>
    ''' This property and the four after it hold no value of their own; each reads and writes the
    ''' same-named member of ReportGenerator.
    ''' </summary>
    Public Property ApplicationName() As String
        Get
            Return ReportGenerator.ApplicationName
        End Get
        Set(ByVal value As String)
            ReportGenerator.ApplicationName = value
        End Set
    End Property

    Public Property ApplicationVersion() As String
        Get
            Return ReportGenerator.ApplicationVersion
        End Get
        Set(ByVal value As String)
            ReportGenerator.ApplicationVersion = value
        End Set
    End Property

    Public Property ReportName() As String
        Get
            Return ReportGenerator.ReportName
        End Get
        Set(ByVal value As String)
            ReportGenerator.ReportName = value
        End Set
    End Property

    ''' <summary>
    ''' The folder of the error log file.
    ''' </summary>
    Public Property LogPath() As String
        Get
            Return ReportGenerator.LogPath
        End Get
        Set(ByVal value As String)
            ReportGenerator.LogPath = value
        End Set
    End Property

    Public Property IsChartEnabled() As Boolean
        Get
            Return ReportGenerator.IsChartEnabled
        End Get
        Set(ByVal value As Boolean)
            ReportGenerator.IsChartEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Adds a report header line, shown as "headerName:" and its value; at most ten are shown.
    ''' </summary>
    Public Sub ReportHeadersData(ByVal headerName As String, ByVal headerValue As String)
        ' Each call appends, and nothing here removes or merges entries, so the same header name
        ' given twice yields two lines.
        ReportGenerator.lstReportHeaders.Add(New ReportSettings.ReportHeaders(headerName, headerValue))
    End Sub

    Public Sub ChartGeneralPropertiesData(ByVal chartName As String, ByVal chartTitle As String, ByVal chartTypeName As String, ByVal chartSubTypeName As String, ByVal chartPaletteTypeName As String)
        ' Entries accumulate across calls; the data value, category and legend methods also take a
        ' chartName, while ChartDataLabelPropertiesData takes none.
        ReportGenerator.lstChartGeneralProperties.Add(New ReportSettings.ChartGeneralProperties(chartName, chartTitle, chartTypeName, chartSubTypeName, chartPaletteTypeName))
    End Sub

    ''' <summary>
    ''' Expressions name the columns, as in "=Sum(Fields!Amount.Value)".
    ''' </summary>
    Public Sub ChartDataValuePropertiesData(ByVal chartName As String, ByVal staticSeriesLabelName As String, ByVal dataValueExternalExpressionName As String)
        ' Only the external expression is stored now; GenerateRdl derives the internal one later,
        ' once the shown column list is known.
        ReportGenerator.lstChartDataValueProperties.Add(New ReportSettings.ChartDataValueProperties(chartName, staticSeriesLabelName, dataValueExternalExpressionName))
    End Sub

    Public Sub ChartCategoryPropertiesData(ByVal chartName As String, ByVal groupName As String, ByVal groupExternalExpressionName As String, ByVal labelExternalExpressionName As String)
        ReportGenerator.lstChartCategoryProperties.Add(New ReportSettings.ChartCategoryProperties(chartName, groupName, groupExternalExpressionName, labelExternalExpressionName))
    End Sub

    Public Sub ChartDataLabelPropertiesData(ByVal isDataLabelVisible As Boolean, ByVal dataLabelValueExternalExpressionName As String, ByVal dataLabelFormatCode As String, ByVal isDataLabelAutoPositionable As Boolean, ByVal dataLabelRotation As Int32, ByVal dataLabelPosition As String)
        ReportGenerator.lstChartDataLabelProperties.Add(New ReportSettings.ChartDataLabelProperties(isDataLabelVisible, dataLabelValueExternalExpressionName, dataLabelFormatCode, isDataLabelAutoPositionable, dataLabelRotation, dataLabelPosition))
    End Sub

    Public Sub ChartLegendPropertiesData(ByVal chartName As String, ByVal isShowLegend As Boolean, ByVal legendLayoutName As String, ByVal legendPositionName As String)
        ReportGenerator.lstChartLegendProperties.Add(New ReportSettings.ChartLegendProperties(chartName, isShowLegend, legendLayoutName, legendPositionName))
    End Sub

#End Region

#Region "Caller's entry points"

    Public Sub CreateReportUsingCsvFile(ByVal sourceFilePath As String)
        ' The named argument fills only the source this entry point has; the other optional
        ' parameters keep Nothing or an empty path.
        CreateReport("CreateReportUsingCsvFile", sourceFilePathName:=sourceFilePath)
    End Sub

    Public Sub CreateReportUsingXmlFile(ByVal sourceFilePath As String)
        CreateReport("CreateReportUsingXmlFile", sourceFilePathName:=sourceFilePath)
    End Sub

    Public Sub CreateReportUsingDataTable(ByVal sourceDataTable As DataTable)
        CreateReport("CreateReportUsingDataTable", sourceDataTable:=sourceDataTable)
    End Sub

    Public Sub CreateReportUsingRecordSet(ByVal sourceRecordSet As Object)
        CreateReport("CreateReportUsingRecordSet", sourceRecordSet:=sourceRecordSet)
    End Sub

    ''' <summary>
    ''' The progress dialog runs the matching Genereate... method; then the viewer shows the report,
    ''' modal, until the user closes it.
    ''' </summary>
    Private Sub CreateReport(ByVal callingMethodName As String, Optional ByVal sourceRecordSet As Object = Nothing, Optional ByVal sourceFilePathName As String = "", Optional ByVal sourceDataTable As DataTable = Nothing)
        Try
            ' ShowDialog blocks until the dialog closes, and Using disposes the dialog before the
            ' viewer opens, even when generation failed.
            Using progressDialog As New ProgressStatusDialog(Me, callingMethodName, sourceRecordSet, sourceFilePathName, sourceDataTable)
                progressDialog.ShowDialog()
            End Using
            If msReportDefinition Is Nothing Then Exit Sub
            ' A new viewer for each report; ShowReport reaches the viewer control only through
            ' this field, so it must be set before ShowReport runs.
            ViewerForm = New frmMain(Me)
            ' Set before the report is loaded, so the viewer takes its interface texts from
            ' CustomReportViewerMessages from the first render.
            ViewerForm.rvMain.Messages = New CustomReportViewerMessages()
            ShowReport(msReportDefinition, dtProcessed)
            ViewerForm.ShowDialog()
        Catch ex As Exception
            WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        Finally
            ' Runs on success and on failure alike, so after CreateReport returns the field is
            ' always Nothing and never refers to a disposed form.
            If ViewerForm IsNot Nothing Then ViewerForm.Dispose()
            ViewerForm = Nothing
        End Try
    End Sub

#End Region

#Region "Report generation, display and logging"

    Friend Sub GenereateReportDefinitionUsingCsvFile(ByVal sourceFilePath As String)
        CsvDataReader.ReadCsvFile(sourceFilePath, Me)
        ' IsDataCollected records only whether the reader left a table in dtProcessed; an empty
        ' table still counts as collected.
        ReportGenerator.IsDataCollected = dtProcessed IsNot Nothing
    End Sub

    Friend Sub GenereateReportDefinitionUsingXmlFile(ByVal sourceFilePath As String)
        XmlDataReader.ProcessXmlFile(sourceFilePath, Me)
        ' The XML reader loads every record; the evaluation limit applies to the table it made.
        CreateDataTableForEvalVersion(dtProcessed)
        dsReportDataSet = New DataSet
        ' dtProcessed was just cloned, so it belongs to no other DataSet; adding a table that one
        ' already owns would throw.
        If dtProcessed IsNot Nothing Then dsReportDataSet.Tables.Add(dtProcessed)
        ReportGenerator.IsDataCollected = dtProcessed IsNot Nothing
    End Sub

    Friend Sub GenereateReportDefinitionUsingDataTable(ByVal sourceDataTable As DataTable)
        DataTableReader.ReadDataTable(sourceDataTable, Me)
        ReportGenerator.IsDataCollected = dtProcessed IsNot Nothing
    End Sub

    ''' <summary>
    ''' Copies the record set's rows into a DataTable, column types taken from the first record.
    ''' </summary>
    Friend Sub GenereateReportDefinitionUsingRecordSet(ByVal sourceRecordSet As Object)
        Dim sourceTable As New DataTable
        Dim sourceRow As DataRow
        Dim i As Integer
        Try
            ' Column types come from the current record only: for an empty record set, or where
            ' that record's value is DBNull, the column is String. For example, a first Amount of
            ' 12.5 makes a Double column; a later row whose Amount cannot convert to Double then
            ' throws, the error is logged and no table is passed on.
            For i = 0 To sourceRecordSet.Fields.Count - 1
                If sourceRecordSet.EOF OrElse IsDBNull(sourceRecordSet.Fields(i).Value) Then
                    sourceTable.Columns.Add(sourceRecordSet.Fields(i).Name, GetType(String))
                Else
                    sourceTable.Columns.Add(sourceRecordSet.Fields(i).Name, sourceRecordSet.Fields(i).Value.GetType())
                End If
            Next
            ' Reads from the record set's current position, not its first record, and leaves it at
            ' EOF, so the caller's record set is consumed.
            While Not sourceRecordSet.EOF
                sourceRow = sourceTable.NewRow()
                For i = 0 To sourceTable.Columns.Count - 1
                    ' Fields are matched to columns by position, so the order of Fields decides
                    ' which column each value lands in.
                    sourceRow(i) = sourceRecordSet.Fields(i).Value
                Next
                sourceTable.Rows.Add(sourceRow)
                sourceRecordSet.MoveNext()
            End While
            GenereateReportDefinitionUsingDataTable(sourceTable)
        Catch ex As Exception
            WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' dtProcessed becomes a table named "Properties" with the source's columns and rows, at most
    ''' MaxEvalRecordCounts rows in evaluation mode. Nothing in gives Nothing.
    ''' </summary>
    Friend Sub CreateDataTableForEvalVersion(ByVal sourceDataTable As DataTable)
        Try
            If sourceDataTable Is Nothing Then
                dtProcessed = Nothing
                Exit Sub
            End If
            ' Clone copies the columns, their types and constraints, but no rows.
            dtProcessed = sourceDataTable.Clone()
            dtProcessed.TableName = "Properties"
            For Each sourceRow As DataRow In sourceDataTable.Rows
                ' The check comes before the import, so exactly MaxEvalRecordCounts rows are kept:
                ' 250 source rows with a limit of 100 give 100, and with IsEval False all 250 are
                ' kept.
                If ReportGenerator.IsEval AndAlso dtProcessed.Rows.Count >= ReportGenerator.MaxEvalRecordCounts Then Exit For
                dtProcessed.ImportRow(sourceRow)
            Next
            ' These counts are taken after the cap, so in the example above they report 100 rows,
            ' not 250.
            ReportGenerator.TotalRecordCount = dtProcessed.Rows.Count
            ReportGenerator.TotalRowsCountInDataTable = dtProcessed.Rows.Count
            ReportGenerator.TotalColumnsCountInDataTable = dtProcessed.Columns.Count
        Catch ex As Exception
            WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the report definition for these columns into a new stream, rewound. The chart's
    ''' expressions name columns; here each shown column's name becomes its field, FieldN.
    ''' </summary>
    Friend Function GenerateRdl(ByVal lstTableProperties As List(Of ReportSettings.TableProperties)) As MemoryStream
        ' Created before the Try so that it is returned even when writing fails; it then holds
        ' whatever was written and is not rewound.
        Dim rdlStream As New MemoryStream
        Dim i As Integer
        Try
            ReportGenerator.lstTableProperties = lstTableProperties
            With ReportGenerator
                ' Cleared so that a second call does not keep the parameters of an earlier column
                ' list.
                .lstChartDataParameters.Clear()
                For i = 0 To lstTableProperties.Count - 1
                    ' Each entry maps a column's name to its position i. The trailing dot in both
                    ' forms keeps "Fields!Amount." from matching inside "Fields!AmountDue.Value".
                    ' The type name is empty when dtProcessed lacks the column.
                    .lstChartDataParameters.Add(New ReportSettings.ChartDataParameters(i, lstTableProperties(i).ColumnName,
                        If(dtProcessed IsNot Nothing AndAlso dtProcessed.Columns.Contains(lstTableProperties(i).ColumnName), dtProcessed.Columns(lstTableProperties(i).ColumnName).DataType.Name, ""),
                        "Fields!" & RdlGenerator.FIELD_NAME & i & ".", "Fields!" & lstTableProperties(i).ColumnName & "."))
                Next
                ' Internal expressions are rebuilt from the stored external ones on every call, so
                ' a new column list renumbers them. Reading each entry, setting it and storing it
                ' back works whether the entry type is a structure or a class.
                For i = 0 To .lstChartDataValueProperties.Count - 1
                    Dim dataValue As ReportSettings.ChartDataValueProperties = .lstChartDataValueProperties(i)
                    dataValue.DataValueInternalExpressionName = ToInternalExpression(dataValue.DataValueExternalExpressionName)
                    .lstChartDataValueProperties(i) = dataValue
                Next
                For i = 0 To .lstChartCategoryProperties.Count - 1
                    Dim category As ReportSettings.ChartCategoryProperties = .lstChartCategoryProperties(i)
                    category.CategoryGroupInternalExpressionName = ToInternalExpression(category.CategoryGroupExternalExpressionName)
                    category.CategoryLabelInternalExpressionName = ToInternalExpression(category.CategoryLabelExternalExpressionName)
                    .lstChartCategoryProperties(i) = category
                Next
                For i = 0 To .lstChartDataLabelProperties.Count - 1
                    Dim dataLabel As ReportSettings.ChartDataLabelProperties = .lstChartDataLabelProperties(i)
                    dataLabel.DataLabelValueInternalExpressionName = ToInternalExpression(dataLabel.DataLabelValueExternalExpressionName)
                    .lstChartDataLabelProperties(i) = dataLabel
                Next
            End With
            ' The loops above run first so that the generator holds the internal expressions when
            ' it writes.
            ReportGenerator.WriteXml(rdlStream)
            ' Rewound so that LoadReportDefinition in ShowReportWithoutRefresh reads from the
            ' start.
            rdlStream.Position = 0
        Catch ex As Exception
            WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
        Return rdlStream
    End Function

    Private Function ToInternalExpression(ByVal externalExpression As String) As String
        Dim internalExpression As String = externalExpression
        For Each dataParameter As ReportSettings.ChartDataParameters In ReportGenerator.lstChartDataParameters
            ' Matches case-insensitively and replaces every occurrence. With shown columns Fruit
            ' then Amount, "=sum(fields!amount.Value)" becomes "=sum(Fields!" followed by
            ' FIELD_NAME and "1.Value)". An expression that names no shown column comes back
            ' unchanged.
            internalExpression = Replace(internalExpression, dataParameter.ExternalExpression, dataParameter.InternalExpression, , , CompareMethod.Text)
        Next
        Return internalExpression
    End Function

    ''' <summary>
    ''' Loads the definition and the table into the viewer and renders it.
    ''' </summary>
    Friend Sub ShowReport(ByVal rdlDefinition As Stream, ByVal dataTable As DataTable)
        ShowReportWithoutRefresh(rdlDefinition, dataTable)
        ' Rendering happens only here; ShowReportWithoutRefresh leaves it to its caller.
        ViewerForm.rvMain.RefreshReport()
    End Sub

    Friend Sub ShowReportWithoutRefresh(ByVal rdlDefinition As Stream, ByVal dataTable As DataTable)
        With ViewerForm.rvMain
            ' Needs ViewerForm to be set, as CreateReport does before it calls ShowReport.
            .LocalReport.LoadReportDefinition(rdlDefinition)
            ' Cleared first so only this table backs the report; the name it is added under must
            ' match the data set name used in the definition.
            .LocalReport.DataSources.Clear()
            .LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource(ReportGenerator.DatasetName, dataTable))
        End With
    End Sub

    ''' <summary>
    ''' Appends one dated line to the error log file in LogPath.
    ''' </summary>
    Friend Sub WriteToLog(ByVal source As String, ByVal methodName As String, ByVal errorNumber As String, ByVal message As String)
        Try
            ' AppendAllText creates the file if it is missing. Each line holds the time, the
            ' source, the method name and "Error" with the number and message, separated by two
            ' spaces, and ends with a line break.
            File.AppendAllText(Path.Combine(LogPath, ERRLOG_PREFIX_NAME & "Error Log.txt"),
                String.Format("{0:yyyy-MM-dd HH:mm:ss}  {1}  {2}  Error {3}: {4}{5}", DateTime.Now, source, methodName, errorNumber, message, Environment.NewLine))
        Catch
            ' There is no other place to report a log that cannot be written.
        End Try
    End Sub

    Friend Sub FinalCleanup()
        Try
            ' Each field is disposed and then set to Nothing, so a second FinalCleanup call does
            ' nothing more, and CreateReport's Nothing check sees no stale definition.
            If msReportDefinition IsNot Nothing Then msReportDefinition.Dispose()
            msReportDefinition = Nothing
            If dsReportDataSet IsNot Nothing Then dsReportDataSet.Dispose()
            dsReportDataSet = Nothing
            If dtProcessed IsNot Nothing Then dtProcessed.Dispose()
            dtProcessed = Nothing
        Catch ex As Exception
            WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

#End Region

End Class
