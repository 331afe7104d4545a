''' <summary>
''' Writes a report held by Main out to one of three file formats: a Jet database, comma-separated
''' text or an HTML page, using Main's data set, its processed table and the ReportGenerator
''' settings. The database path runs through ExportAsMdb. It creates the file with CreateMDB when it
''' is missing, opens one ADO connection and picks table names through GetTableName. It then fills a
''' header table, guarded by TableExists, and a data table over that shared connection. The text and
''' HTML exporters write header lines, then column names taken from dsReportDataSet, then rows from
''' dtProcessed, kept to the lstTableFinalProperties columns when any columns are selected and
''' capped at TotalRecordCount. Each routine catches its own exceptions, logs them through
''' WriteToLog under _myName, and reports success as a Boolean.
''' </summary>
Friend Class Exporter
    ''' <summary>
    ''' These are the ADO cursor type (forward-only) and lock type (optimistic) that the
    ''' Recordset.Open calls pass.
    ''' </summary>
    Private Const AD_OPEN_FORWARD_ONLY As Integer = 0
    Private Const AD_LOCK_OPTIMISTIC As Integer = 3

    Private _reportHeaderTableName As String = "" ' Name of header table

    ''' <summary>
    ''' HEADER_NAME_COLUMN and HEADER_VALUE_COLUMN must match the column names in the header
    ''' table's Create Table text, since the recordset fields are looked up by these names.
    ''' </summary>
    Const HEADER_NAME_COLUMN As String = "Header Name"

    Const HEADER_VALUE_COLUMN As String = "Header Value"

    ''' <summary>
    ''' Passed as the source name in every WriteToLog call in this class, so log entries from the
    ''' exporter can be told apart.
    ''' </summary>
    Private _myName As String = "Pelvera RVM - Exporter"

    ''' <summary>
    ''' Creates an empty Jet database file at exportFilePath through an ADOX catalog, then closes
    ''' the catalog's connection so that ExportAsMdb can open the file with its own connection. An
    ''' empty path skips creation yet still returns True, so a caller has to test that the file
    ''' exists rather than rely on this result.
    ''' </summary>
    Private Function CreateMDB(ByVal exportFilePath As String, ByVal reportManager As Main) As Boolean
        Dim catalog As Object = Nothing
        Try
            CreateMDB = False

            If exportFilePath <> "" Then

                ' Create the catalog object instance
                catalog = CreateObject("ADOX.Catalog")

                ' Create the catalog by calling Create method of catalog object
                catalog.create("provider=Microsoft.Jet.OLEDB.4.0;data source=" & exportFilePath)

                ' Close the active connection

                catalog.ActiveConnection.Close()

            End If

            CreateMDB = True

        Catch ex As Exception
            CreateMDB = False
            ' The error number and message go to the log, and the method returns False instead of
            ' passing the exception on.
            reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Number), ex.Message)
        Finally
            ' Dropping the reference lets the COM catalog be released; the database connection it
            ' held was already closed in the Try block.
            If Not catalog Is Nothing Then
                catalog = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds a Create Table statement for dataTableName from the columns of every table in
    ''' dsReportDataSet, runs it on the open connection, then copies rows from dtProcessed into the
    ''' new table through an ADO recordset. Each dtProcessed column that passes the filter is
    ''' written to the recordset field of the same name, so that name has to be among the columns
    ''' created from dsReportDataSet.
    ''' </summary>
    Private Function CreateReportDataTable(ByVal exportFilePath As String, ByVal dataTableName As String, ByVal objConnection As Object, ByVal reportManager As Main) As Boolean
        Dim queryStr As String = ""

        Dim column As DataColumn

        Dim dataType As String

        Dim dataRow As DataRow

        Dim rowCount As Integer

        Dim dataTable As DataTable

        Dim myRecordSet As Object = Nothing

        Dim colValue As String = ""
        dataType = ""
        Try
            CreateReportDataTable = False
            ' State 1 is the ADO open state. A closed or missing connection skips both table
            ' creation and row copying, and the method returns False.
            If Not objConnection Is Nothing AndAlso objConnection.state = 1 Then
                queryStr = ""
                ' Create the table
                queryStr = "Create Table [" & dataTableName & "] ("

                ' Add the column names
                'Selected column names
                Dim count As Integer = 0
                ' count holds the number of selected columns. When it is zero every column is
                ' exported; otherwise only columns whose name matches an entry of
                ' lstTableFinalProperties are exported.
                count = reportManager.ReportGenerator.lstSelectedColumnNames.Count
                For Each dataTable In reportManager.dsReportDataSet.Tables
                    For Each column In dataTable.Columns
                        If count >= 1 Then
                            ' A column is appended once for each matching entry, so the order of
                            ' columns follows the data set, not the order of
                            ' lstTableFinalProperties.
                            For Each tableProperties As ReportSettings.TableProperties In reportManager.ReportGenerator.lstTableFinalProperties
                                If tableProperties.ColumnName.ToString = column.ToString Then
                                    dataType = LCase(column.DataType.ToString)

                                    ' Maps the .NET type name to a Jet SQL type that ends in a
                                    ' comma and space, so column definitions can be chained; for
                                    ' example, a System.Int32 column named Qty adds "[Qty]
                                    ' INTEGER, " to the statement.
                                    Select Case dataType
                                        Case "system.string"
                                            dataType = " MEMO, "
                                        Case "system.double"
                                            dataType = " DOUBLE, "
                                        Case "system.boolean"
                                            dataType = " YESNO, "
                                        Case "system.byte"
                                            dataType = " BYTE, "
                                        Case "system.int32"
                                            dataType = " INTEGER, "
                                        Case "system.int16"
                                            dataType = " SMALLINT, "
                                        Case "system.decimal"
                                            dataType = " DECIMAL, "
                                        Case "system.single"
                                            dataType = " REAL, "
                                        Case "system.datetime"
                                            dataType = " DATETIME, "
                                        Case "system.byte[]"
                                            dataType = " BINARY, "
                                        Case "system.guid"
                                            dataType = " UNIQUEIDENTIFIER, "
                                    End Select
                                    queryStr &= "[" & column.ToString & "]"
                                    queryStr &= dataType
                                End If
                            Next
                        Else
                            ' Same mapping as above, applied to every column because no columns
                            ' were selected.
                            dataType = LCase(column.DataType.ToString)

                            Select Case dataType
                                Case "system.string"
                                    dataType = " MEMO, "
                                Case "system.double"
                                    dataType = " DOUBLE, "
                                Case "system.boolean"
                                    dataType = " YESNO, "
                                Case "system.byte"
                                    dataType = " BYTE, "
                                Case "system.int32"
                                    dataType = " INTEGER, "
                                Case "system.int16"
                                    dataType = " SMALLINT, "
                                Case "system.decimal"
                                    dataType = " DECIMAL, "
                                Case "system.single"
                                    dataType = " REAL, "
                                Case "system.datetime"
                                    dataType = " DATETIME, "
                                Case "system.byte[]"
                                    dataType = " BINARY, "
                                Case "system.guid"
                                    dataType = " UNIQUEIDENTIFIER, "
                            End Select
                            queryStr &= "[" & column.ToString & "]"
                            queryStr &= dataType
                        End If
                    Next
                Next


                If queryStr <> "" Then
                    ' Drops the trailing comma and space left by the last column and closes the
                    ' list. With a string column A and a double column B, the text becomes Create
                    ' Table [T] ([A] MEMO, [B] DOUBLE).
                    queryStr = Left(queryStr, Len(queryStr) - 2) & ")"
                    objConnection.execute(queryStr)
                End If

                ' Rows are copied only when the generator reports collected data and a non-zero
                ' row count. Otherwise the table is left empty and the method still returns True.
                If reportManager.ReportGenerator.IsDataCollected AndAlso reportManager.ReportGenerator.TotalRowsCountInDataTable <> 0 Then
                    ' Create a new recordset
                    myRecordSet = CreateObject("ADODB.Recordset")
                    ' Opening the new table with an optimistic lock lets AddNew append rows to it
                    ' through this recordset.
                    myRecordSet.open("Select * from [" & dataTableName & "]", objConnection, AD_OPEN_FORWARD_ONLY, AD_LOCK_OPTIMISTIC)

                    If Not myRecordSet Is Nothing AndAlso myRecordSet.state = 1 Then
                        ' Crate rows for the recordset
                        For Each dataRow In reportManager.dtProcessed.Rows

                            ' rowCount counts rows already written, and the loop stops once it
                            ' reaches TotalRecordCount. With TotalRecordCount = 2, at most two
                            ' rows are written.
                            If reportManager.ReportGenerator.TotalRecordCount <= rowCount Then
                                Exit For
                            End If

                            ' In ADO, calling AddNew again saves the record being edited, so each
                            ' new row commits the one before it, and the Update after the loop
                            ' saves the last one.
                            myRecordSet.addnew()

                            For Each column In reportManager.dtProcessed.Columns
                                If count >= 1 Then
                                    For Each tableProperties As ReportSettings.TableProperties In reportManager.ReportGenerator.lstTableFinalProperties
                                        If tableProperties.ColumnName.ToString = column.ToString Then

                                            If IsDBNull(dataRow(column.ToString)) Then
                                                myRecordSet(column.ToString) = DBNull.Value
                                            Else
                                                ' Non-null values are assigned as their ToString
                                                ' text, which leaves ADO to convert them to the
                                                ' field's column type; null cells are stored as
                                                ' DBNull.
                                                colValue = dataRow(column.ToString).ToString
                                                myRecordSet(column.ToString) = colValue
                                            End If

                                        End If
                                    Next
                                Else
                                    If IsDBNull(dataRow(column.ToString)) Then
                                        myRecordSet(column.ToString) = DBNull.Value
                                    Else
                                        colValue = dataRow(column.ToString).ToString
                                        myRecordSet(column.ToString) = colValue
                                    End If
                                End If
                            Next

                            rowCount = rowCount + 1
                        Next

                        ' Saves the record still in edit before the recordset is closed.
                        myRecordSet.Update()
                        myRecordSet.close()
                    End If
                End If
                ' True means the Create Table statement ran and any rows that were due were
                ' written. An exception at any step goes to the catch and yields False.
                CreateReportDataTable = True
            End If

        Catch ex As Exception
            CreateReportDataTable = False
            reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Number), ex.Message)
        Finally
            If Not myRecordSet Is Nothing Then
                myRecordSet = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates a two-column name and value table and fills it with the product name, product
    ''' version and report date, then one row for each entry in lstReportHeaders. The table is
    ''' created only when TableExists finds no table of that name. If the table is already there,
    ''' nothing is written and False is returned, which ExportAsMdb passes on as a failed export.
    ''' </summary>
    Private Function CreateReportHeaderTable(ByVal exportFilePath As String, ByVal headerTableName As String, ByVal objConnection As Object, ByVal reportManager As Main) As Boolean
        Dim queryStr As String = ""
        Dim myRecordSet As Object = Nothing

        Try
            CreateReportHeaderTable = False
            ' TableExists opens its own connection from exportFilePath, so this check reads the
            ' file on disk rather than going through objConnection.
            If Not TableExists(exportFilePath, headerTableName, reportManager) Then
                queryStr = ""
                ' Create the table
                queryStr = "Create Table [" & headerTableName & "] ("

                ' Add the column names
                queryStr &= "[Header Name] Memo, [Header Value] Memo)"

                objConnection.execute(queryStr)

                myRecordSet = CreateObject("ADODB.Recordset")
                If Not myRecordSet Is Nothing Then
                    myRecordSet.open("Select * from [" & headerTableName & "]", objConnection, AD_OPEN_FORWARD_ONLY, AD_LOCK_OPTIMISTIC)
                    ' State 1 means the recordset opened. If it did not, no rows are written and
                    ' the method returns False.
                    If myRecordSet.state = 1 Then
                        myRecordSet.addnew()
                        ' The three fixed rows always come first, so a report with two custom
                        ' headers gives five rows: Product Name, Product Version, Report Date,
                        ' then the two headers in list order.
                        myRecordSet(HEADER_NAME_COLUMN) = "Product Name"
                        myRecordSet(HEADER_VALUE_COLUMN) = reportManager.ReportGenerator.ApplicationName
                        myRecordSet.addnew()
                        myRecordSet(HEADER_NAME_COLUMN) = "Product Version"
                        myRecordSet(HEADER_VALUE_COLUMN) = reportManager.ReportGenerator.ApplicationVersion
                        myRecordSet.addnew()
                        myRecordSet(HEADER_NAME_COLUMN) = "Report Date"
                        myRecordSet(HEADER_VALUE_COLUMN) = reportManager.ReportGenerator.CurrentDateTime
                        If reportManager.ReportGenerator.lstReportHeaders.Count <> 0 Then
                            Dim i As Integer
                            For i = 0 To reportManager.ReportGenerator.lstReportHeaders.Count - 1
                                myRecordSet.addnew()
                                ' Header names and values are stored as their ToString text in the
                                ' two Memo columns.
                                myRecordSet(HEADER_NAME_COLUMN) = reportManager.ReportGenerator.lstReportHeaders(i).HeaderName.ToString
                                myRecordSet(HEADER_VALUE_COLUMN) = reportManager.ReportGenerator.lstReportHeaders(i).HeaderValue.ToString
                            Next
                        End If
                        myRecordSet.Update()
                        myRecordSet.Close()
                        ' Success is set only after the rows are saved and the recordset is
                        ' closed.
                        CreateReportHeaderTable = True
                    End If
                End If
            End If
        Catch ex As Exception
            CreateReportHeaderTable = False
            reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Number), ex.Message)
        Finally
            If Not myRecordSet Is Nothing Then
                myRecordSet = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills headerTableName and dataTableName by reference, but only when reportTableName is
    ''' empty; they default to tblHeader and tblProperties. If a header named Report Name is found,
    ''' in any letter case, both names become its value with spaces and hyphens turned into
    ''' underscores, so "Monthly - Sales" becomes "Monthly___Sales". The loop does not stop at a
    ''' match, so the last matching header wins.
    ''' </summary>
    Private Sub GetTableName(ByVal reportTableName As String, ByVal reportManager As Main, _
                             ByRef headerTableName As String, ByRef dataTableName As String)
        Dim i As Integer
        Try
            If reportTableName = "" Then
                headerTableName = "tblHeader"
                dataTableName = "tblProperties"

                If reportManager.ReportGenerator.lstReportHeaders.Count <> 0 Then
                    For i = 0 To reportManager.ReportGenerator.lstReportHeaders.Count - 1
                        ' String.Compare with ignoreCase True makes "report name" or "REPORT NAME"
                        ' match as well.
                        If String.Compare(reportManager.ReportGenerator.lstReportHeaders(i).HeaderName, "Report Name", True) = 0 Then
                            reportTableName = reportManager.ReportGenerator.lstReportHeaders(i).HeaderValue.ToString
                            reportTableName = reportTableName.Replace(" ", "_")
                            reportTableName = reportTableName.Replace("-", "_")
                            headerTableName = reportTableName
                            dataTableName = reportTableName
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Errors are only logged; the outputs keep whatever values they held when the
            ' exception was raised.
            reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Number), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the report to a Jet database at exportFilePath. It creates the file if it does not
    ''' exist and adds a header table and a data table to it. A file that cannot be created or
    ''' opened gives False.
    ''' </summary>
    Friend Function ExportAsMdb(ByVal exportFilePath As String, ByVal reportTableName As String, ByVal reportManager As Main) As Boolean
        Dim dbConn As Object = Nothing
        Dim queryStr As String = ""
        Dim dataTableName As String = ""
        Try
            ExportAsMdb = False
            ' The result of CreateMDB is not used; the File.Exists check that follows decides
            ' whether the export goes on.
            If Not IO.File.Exists(exportFilePath) Then
                CreateMDB(exportFilePath, reportManager)
            End If

            If IO.File.Exists(exportFilePath) Then
                ExportAsMdb = False

                dbConn = CreateObject("ADODB.Connection")
                ' This one connection is shared by both table routines and is closed after them.
                dbConn.open("provider=Microsoft.Jet.OLEDB.4.0;data source=" & exportFilePath)

                If Not dbConn Is Nothing AndAlso dbConn.state = 1 Then
                    ' queryStr is reused here to hold the header table's name. A given
                    ' reportTableName becomes the base name of both tables; otherwise GetTableName
                    ' supplies both names.
                    If reportTableName = "" Then
                        GetTableName(reportTableName, reportManager, queryStr, dataTableName)
                    Else
                        queryStr = reportTableName
                        dataTableName = reportTableName
                    End If

                    ' The base name is cut to 44 characters before the six-character "Header"
                    ' suffix is added, so the header table name is at most 50 characters. For
                    ' example, a 60-character base becomes its first 44 characters followed by
                    ' Header.
                    If queryStr.Length > 44 Then
                        reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, "Header table name exceeded 50 characters and hence truncated.", queryStr)
                        queryStr = queryStr.Substring(0, 44)
                    End If

                    ' The suffix keeps the header table apart from the data table, since both
                    ' start from the same base name whenever reportTableName is given or a Report
                    ' Name header is found.
                    queryStr += "Header"

                    ' The data table name gets no suffix, so it is cut straight to 50 characters.
                    If dataTableName.Length > 50 Then
                        reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, "Data table name exceeded 50 characters and hence truncated.", dataTableName)
                        dataTableName = dataTableName.Substring(0, 50)
                    End If

                    ' A failed header table does not stop the export, but the result stays False.
                    If Not CreateReportHeaderTable(exportFilePath, queryStr, dbConn, reportManager) Then
                        ExportAsMdb = False
                    Else
                        ExportAsMdb = True
                    End If

                    ' The data table is attempted even when the header step failed, and its own
                    ' failure forces the result to False.
                    If Not CreateReportDataTable(exportFilePath, dataTableName, dbConn, reportManager) Then
                        ExportAsMdb = False
                    End If

                    dbConn.close()
                End If

                ' The reference is released here, and again in Finally, so the COM connection
                ' object is not held after the export.
                If Not dbConn Is Nothing Then
                    dbConn = Nothing
                End If
            End If

            ' The caller gets True only when the file exists and both tables were created and
            ' filled.
            Return ExportAsMdb AndAlso IO.File.Exists(exportFilePath)

        Catch ex As Exception
            ' Any exception, including one from opening the connection, is logged, and the export
            ' reports False.
            ExportAsMdb = False
            reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Number), ex.Message)
        Finally
            If Not dbConn Is Nothing Then
                dbConn = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes the report as comma-separated text with every field in double quotes. The file holds
    ''' a title line with the product name, version and report date, a blank line, one name and
    ''' value line per report header, a blank line, the column-name line, one line per data row, and
    ''' a closing blank line. File.CreateText overwrites any existing file at fileName.
    ''' </summary>
    Friend Function ExportAsCsv(ByVal fileName As String, ByVal reportManager As Main) As Boolean
        Dim column As DataColumn
        Dim colValue As String = ""

        Dim count As Integer
        Dim dataTable As DataTable
        Dim reportTable As IO.StreamWriter
        Dim rowCount As Integer
        Dim dataRow As DataRow
        Dim j As Integer
        Try
            ExportAsCsv = False
            reportTable = IO.File.CreateText(fileName)
            ' Produces a line such as "App 2.1","date text"; quoting each field lets names and
            ' dates hold commas without splitting the line.
            reportTable.WriteLine(DblQuotes(reportManager.ReportGenerator.ApplicationName & " " & CStr(reportManager.ReportGenerator.ApplicationVersion)) & "," & DblQuotes(reportManager.ReportGenerator.CurrentDateTime))
            ' Empty line
            reportTable.WriteLine("")
            ' Report Headers
            For j = 0 To reportManager.ReportGenerator.lstReportHeaders.Count - 1
                ' The colon goes inside the quoted name, so a header Site with value North gives
                ' "Site:","North".
                reportTable.WriteLine(Me.DblQuotes(reportManager.ReportGenerator.lstReportHeaders(j).HeaderName & ":") & "," & Me.DblQuotes(reportManager.ReportGenerator.lstReportHeaders(j).HeaderValue))
            Next
            ' Empty line
            reportTable.WriteLine("")

            ' The comma is left off the column whose running count equals selectedColumnCount, so
            ' it must match how many columns the lstTableFinalProperties filter lets through. For
            ' example, three selected columns give "A","B","C".
            Dim selectedColumnCount As Integer = 0
            selectedColumnCount = reportManager.ReportGenerator.lstSelectedColumnNames.Count

            For Each dataTable In reportManager.dsReportDataSet.Tables
                For Each column In dataTable.Columns
                    ' With no columns selected, every column is written, and the comma is dropped
                    ' after the column whose running position equals TotalColumnsCountInDataTable.
                    If selectedColumnCount >= 1 Then
                        For Each tableProperties As ReportSettings.TableProperties In reportManager.ReportGenerator.lstTableFinalProperties
                            If tableProperties.ColumnName = column.ToString Then
                                count += 1
                                If count = selectedColumnCount Then
                                    reportTable.Write(Me.DblQuotes(column.ToString))
                                Else
                                    reportTable.Write(Me.DblQuotes(column.ToString) & ",")
                                End If

                            End If
                        Next
                    Else
                        count += 1
                        If count = reportManager.ReportGenerator.TotalColumnsCountInDataTable Then
                            reportTable.Write(Me.DblQuotes(column.ToString))
                        Else
                            reportTable.Write(Me.DblQuotes(column.ToString) & ",")
                        End If
                    End If
                Next
            Next

            ' count is reset so that the row loop can reuse it to find the last cell of each row.
            count = 0
            ' Ends the column-name line, which was built with Write calls and no line break.
            reportTable.WriteLine("")
            ' Adding the records from the temporary table to report table
            If reportManager.ReportGenerator.IsDataCollected Then

                If reportManager.ReportGenerator.TotalRowsCountInDataTable <> 0 Then
                    ' Values come from dtProcessed, while the names above came from
                    ' dsReportDataSet, so the same filter is applied to keep cells under their
                    ' headings.
                    For Each dataRow In reportManager.dtProcessed.Rows

                        ' Same cap as the database export: rows stop once TotalRecordCount
                        ' have been written.
                        If reportManager.ReportGenerator.TotalRecordCount <= rowCount Then
                            Exit For
                        End If

                        For Each column In reportManager.dtProcessed.Columns

                            If selectedColumnCount >= 1 Then
                                For Each tableProperties As ReportSettings.TableProperties In reportManager.ReportGenerator.lstTableFinalProperties
                                    If tableProperties.ColumnName.ToString = column.ToString Then
                                        count += 1
                                        ' A null cell is written as an empty quoted field, "", so
                                        ' the fields after it keep their positions.
                                        If IsDBNull(dataRow(column.ToString)) Then
                                            colValue = ""
                                            If count = selectedColumnCount Then
                                                reportTable.Write(Me.DblQuotes(colValue))
                                            Else
                                                reportTable.Write(Me.DblQuotes(colValue) & ",")
                                            End If
                                        Else
                                            colValue = dataRow(column.ToString).ToString
                                            If count = selectedColumnCount Then
                                                reportTable.Write(Me.DblQuotes(colValue))
                                            Else
                                                reportTable.Write(Me.DblQuotes(colValue) & ",")
                                            End If
                                        End If
                                    End If
                                Next
                            Else
                                ' Same empty-field rule for nulls when every column is exported;
                                ' the last cell is the one whose position equals
                                ' TotalColumnsCountInDataTable.
                                If IsDBNull(dataRow(column.ToString)) Then
                                    colValue = ""
                                    count += 1
                                    If count = reportManager.ReportGenerator.TotalColumnsCountInDataTable Then
                                        reportTable.Write(Me.DblQuotes(colValue))
                                    Else
                                        reportTable.Write(Me.DblQuotes(colValue) & ",")
                                    End If
                                Else
                                    colValue = dataRow(column.ToString).ToString
                                    count += 1
                                    If count = reportManager.ReportGenerator.TotalColumnsCountInDataTable Then
                                        reportTable.Write(Me.DblQuotes(colValue))
                                    Else
                                        reportTable.Write(Me.DblQuotes(colValue) & ",")
                                    End If

                                End If
                            End If
                        Next
                        ' The row counter feeds the TotalRecordCount cap at the top of the loop.
                        rowCount = rowCount + 1
                        reportTable.WriteLine("")
                        ' Resetting count lets the next row find its last cell again.
                        count = 0
                    Next
                End If
            Else
                ' When data was not collected, the placeholder line is written only if the row
                ' count is zero; otherwise the column-name line is followed by no rows.
                If reportManager.ReportGenerator.TotalRowsCountInDataTable = 0 Then
                    reportTable.WriteLine("No data is available")
                End If
            End If

            ' End of table
            reportTable.WriteLine("")
            ' Close flushes the buffered text to the file.
            reportTable.Close()

            ExportAsCsv = True
            ' Clearing the reference after Close keeps the Finally block from closing the writer a
            ' second time.
            reportTable = Nothing

        Catch ex As Exception
            ExportAsCsv = False
            reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Number), ex.Message)
        Finally
            ' On the success path reportTable is already Nothing, so this closes the writer only
            ' after an exception left it open.
            If Not reportTable Is Nothing Then
                reportTable.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Writes the report as an HTML page. The page has a style block, a top table with the product
    ''' name, version and report date, a block of report headers, then a table with one Th per
    ''' exported column and one Tr per data row. Rows alternate between the Tr1 and Tr0 style
    ''' classes for shading, and cell text has its angle brackets escaped and CRLF pairs turned into
    ''' line breaks. CreateText overwrites any existing file.
    ''' </summary>
    Friend Function ExportAsHtml(ByVal fileName As String, ByVal reportManager As Main) As Boolean
        Dim column As DataColumn
        Dim colValue As String = ""

        Dim count As Integer
        Dim dataTable As DataTable
        Dim reportTable As IO.StreamWriter
        Dim rowCount As Long
        Dim dataRow As DataRow
        Dim j As Integer
        Try
            ExportAsHtml = False

            reportTable = IO.File.CreateText(fileName)
            reportTable.WriteLine("<Html>")
            reportTable.WriteLine(" <Head>")
            reportTable.WriteLine("  <Title>" & CStr(reportManager.ReportGenerator.ReportName) & "</Title>")
            reportTable.WriteLine(" </Head>")
            reportTable.WriteLine("  <Style>")
            reportTable.WriteLine("  <!--")
            reportTable.WriteLine("  HR     {Height:1Px;Width:100%;}")
            reportTable.WriteLine("  Table  {Width:100%;Border-Collapse:Collapse;Border:1px Outset}")
            reportTable.WriteLine("  TH     {background-color:#d4d0c8;Border:1Px Outset}")
            reportTable.WriteLine("  TR     {Text-Align:Left;Vertical-Align:Top;Font-Size:14;Font-Weight:regular}")
            reportTable.WriteLine("  TD     {Border-Right:1Px Solid;;Vertical-Align:Top;Font-Size:16;}")
            reportTable.WriteLine("  .TableNone {Width:100%;Border:0Px}")
            reportTable.WriteLine("  .TableInfo {Width:0%;Border:0Px}")
            reportTable.WriteLine("  .TdNone {Border:0Px}")
            reportTable.WriteLine("  .Tr0    {BackGround-Color:#FFFFFF}")
            reportTable.WriteLine("  .Tr1    {BackGround-Color:#EEEEEE}")
            reportTable.WriteLine("  -->")
            reportTable.WriteLine("  </Style>")
            reportTable.WriteLine(" <Body>")

            reportTable.WriteLine("  <Table Class='TableNone'Border='1'>")
            reportTable.WriteLine("    <Tr>")

            reportTable.WriteLine("    <Td Class='TdNone'><Font Size='4'><B>" & _
                                 reportManager.ReportGenerator.ApplicationName.ToString & " " & reportManager.ReportGenerator.ApplicationVersion.ToString & _
                                 "</B></Font></Td>")
            reportTable.WriteLine("    <Td Class='TdNone' Align='Right'>" & reportManager.ReportGenerator.CurrentDateTime.ToString & "</Td>")
            reportTable.WriteLine("    </Tr>")
            reportTable.WriteLine("    <Tr><Td Class='TdNone' Colspan='3'><Hr/></Td></Tr>")
            reportTable.WriteLine("    <Tr>")
            reportTable.WriteLine("    <Td Class='TdNone' ColSpan='3'>")

            ' Report headers
            reportTable.WriteLine("    <Table Border='1' Class='TableInfo'>")
            reportTable.WriteLine("    </Tr>")
            For j = 0 To reportManager.ReportGenerator.lstReportHeaders.Count - 1
                ' When there are more than three headers, a horizontal rule and a fresh inner
                ' table are started before the fourth and eighth headers, indexes 3 and 7. With
                ' ten headers, they are shown in groups of 3, 4 and 3.
                If reportManager.ReportGenerator.lstReportHeaders.Count > 3 AndAlso (j = 3 Or j = 7) Then
                    reportTable.WriteLine("  <Table Class='TableNone'>")
                    reportTable.WriteLine("   <Tr><Td Class='TdNone' Colspan='2'><Hr/></Td></Tr>")
                    reportTable.WriteLine("  </Table>")
                    reportTable.WriteLine("    <Tr>")
                    reportTable.WriteLine("    <Td Class='TdNone' ColSpan='3'>")
                    reportTable.WriteLine("    <Table Border='1' Class='TableInfo'>")
                    reportTable.WriteLine("    </Tr>")
                End If
                reportTable.WriteLine("    <Tr>")
                ' Header names are written as they are, while values on the next line have < and >
                ' replaced by &lt; and &gt;, so a value such as a<b shows literally.
                reportTable.WriteLine("    <Td Class='TdNone' VAlign='Top'><B>" & _
                                      CStr(reportManager.ReportGenerator.lstReportHeaders(j).HeaderName) & ":&nbsp;</B></Td>")
                reportTable.WriteLine("    <Td Class='TdNone'>" & reportManager.ReportGenerator.lstReportHeaders(j).HeaderValue.Replace("<", "&lt;").Replace(">", "&gt;") & "</Td>")
                reportTable.WriteLine("    </Tr>")
            Next
            reportTable.WriteLine("    </Table>")
            reportTable.WriteLine("    </Td>")
            reportTable.WriteLine("    </Table>")

            reportTable.WriteLine("   <Br>")
            reportTable.WriteLine("   <Table>")
            ' Columns Names
            reportTable.WriteLine("    <Tr>")

            count = 0
            ' In this method count holds the selected-column total throughout. Unlike in the text
            ' export it is never incremented, and the code only tests whether it is at least 1.
            count = reportManager.ReportGenerator.lstSelectedColumnNames.Count

            For Each dataTable In reportManager.dsReportDataSet.Tables
                For Each column In dataTable.Columns
                    ' Same filter as the other exporters: with selected columns, a Th is written
                    ' once for each matching lstTableFinalProperties entry.
                    If count >= 1 Then
                        For Each tableProperties As ReportSettings.TableProperties In reportManager.ReportGenerator.lstTableFinalProperties
                            If tableProperties.ColumnName = column.ToString Then
                                reportTable.WriteLine("     <Th>" & column.ToString & "</Th>")
                            End If
                        Next
                    Else
                        reportTable.WriteLine("     <Th>" & column.ToString & "</Th>")
                    End If
                Next
            Next

            reportTable.WriteLine("    </Tr>")

            ' Adding the records from the temporary table to report table
            If reportManager.ReportGenerator.IsDataCollected Then
                If reportManager.ReportGenerator.TotalRowsCountInDataTable <> 0 Then
                    For Each dataRow In reportManager.dtProcessed.Rows
                        ' rowCount is a Long here, but the same TotalRecordCount cap applies. The
                        ' first row gets (0+1) Mod 2 = 1, so class Tr1, the second gets Tr0, and
                        ' the two then alternate.
                        If reportManager.ReportGenerator.TotalRecordCount <= rowCount Then
                            Exit For
                        End If

                        ' Starting a new row
                        reportTable.WriteLine("    <Tr Class='Tr" & CStr((rowCount + 1) Mod 2) & "'>")

                        ' Reading and adding the column values
                        For Each column In reportManager.dtProcessed.Columns

                            ' Same filter as the header row, so each Td lines up under the Th for
                            ' its column as long as dtProcessed holds the filtered columns in the
                            ' same order as the data set.
                            If count >= 1 Then
                                For Each tableProperties As ReportSettings.TableProperties In reportManager.ReportGenerator.lstTableFinalProperties
                                    If tableProperties.ColumnName.ToString = column.ToString Then
                                        If IsDBNull(dataRow(column.ToString)) Then
                                            ' Replacing in an empty string yields an empty
                                            ' string, so a null cell always becomes &nbsp;.
                                            colValue = Replace(Replace(Replace("", "<", "&lt;"), ">", "&gt;"), Chr(13) & Chr(10), "<Br/>")
                                            If colValue = "" Then
                                                colValue = "&nbsp;"
                                            End If
                                            reportTable.WriteLine("     <Td>" & colValue & "</Td>")
                                        Else
                                            ' Escapes < and > and turns each CRLF into a Br tag,
                                            ' so multi-line text keeps its breaks in the cell; for
                                            ' example, "a<b" becomes "a&lt;b".
                                            colValue = Replace(Replace(Replace(dataRow(column.ToString).ToString, "<", "&lt;"), ">", "&gt;"), Chr(13) & Chr(10), "<Br/>")
                                            ' An empty value also becomes &nbsp;, so the cell is
                                            ' not left empty.
                                            If colValue = "" Then
                                                colValue = "&nbsp;"
                                            End If
                                            reportTable.WriteLine("     <Td>" & colValue & "</Td>")
                                        End If
                                    End If
                                Next
                            Else
                                ' When every column is exported, null cells get the same
                                ' non-breaking space as in the filtered branch.
                                If IsDBNull(dataRow(column.ToString)) Then
                                    colValue = Replace(Replace(Replace("", "<", "&lt;"), ">", "&gt;"), Chr(13) & Chr(10), "<Br/>")
                                    If colValue = "" Then
                                        colValue = "&nbsp;"
                                    End If
                                    reportTable.WriteLine("     <Td>" & colValue & "</Td>")
                                Else
                                    ' Same escaping and empty-cell rule as the filtered branch
                                    ' above.
                                    colValue = Replace(Replace(Replace(dataRow(column.ToString).ToString, "<", "&lt;"), ">", "&gt;"), Chr(13) & Chr(10), "<Br/>")
                                    If colValue = "" Then
                                        colValue = "&nbsp;"
                                    End If
                                    reportTable.WriteLine("     <Td>" & colValue & "</Td>")
                                End If
                            End If
                        Next
                        reportTable.WriteLine("    </Tr>")
                        rowCount = rowCount + 1
                    Next
                End If
                ' Closes the data table after the rows, whether or not any rows were written.
                reportTable.WriteLine("   </Table>")
                reportTable.WriteLine("   <Br/>")
            Else
                ' Without collected data, the table holds only the header row, and a red notice
                ' follows it whatever the row count.
                reportTable.WriteLine("   </Table>")
                reportTable.WriteLine("   <Br/>")
                reportTable.WriteLine("   <Font Color='Red'>No data is available</Font><Br><Br>")
            End If
            ' End of table
            reportTable.WriteLine("   <Br/><Font style='width:100%;background-color:#ffeee0;text-align:center'>End of report</Font>")
            reportTable.WriteLine(" </Body>")
            reportTable.WriteLine("</Html>")
            ' Close flushes the page to disk before success is reported.
            reportTable.Close()

            ExportAsHtml = True
            ' As in ExportAsCsv, clearing the reference after Close stops the Finally block from
            ' closing the writer again.
            reportTable = Nothing

        Catch ex As Exception
            ExportAsHtml = False
            reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Number), ex.Message)
        Finally
            ' Reached with an open writer only when an exception was raised after the file was
            ' created.
            If Not reportTable Is Nothing Then
                reportTable.Close()
            End If
        End Try
    End Function

    Friend Function ExportAsXml(ByVal fileName As String, ByVal reportManager As Main) As Boolean
    End Function

    ''' <summary>
    ''' Wraps the text in single quotes and doubles any single quote inside it, the form of a SQL
    ''' string literal; for example, it's becomes 'it''s'. A Nothing argument raises
    ''' NullReferenceException.
    ''' </summary>
    Public Function Quotes(ByVal data As Object) As String
        Quotes = "'" & Replace(data.ToString, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Wraps the ToString text in double quotes and doubles any double quote inside it; a Nothing
    ''' argument raises NullReferenceException.
    ''' </summary>
    Public Function DblQuotes(ByVal data As Object) As String
        ' For example, a"b becomes "a""b", which is how a CSV field holds a double quote.
        DblQuotes = """" & Replace(data.ToString, """", """""") & """"
    End Function

    ''' <summary>
    ''' Opens a separate ADO connection to the file, points an ADOX catalog at it, and scans its
    ''' tables for one of type TABLE whose name equals tableName. Entries with any other Type value
    ''' never count as a match. An empty path or any error gives False.
    ''' </summary>
    Private Function TableExists(ByVal exportFilePath As String, ByVal tableName As String, ByVal reportManager As Main) As Boolean
        TableExists = False
        Dim cat As Object = Nothing
        Dim tbl As Object = Nothing
        Dim tempCon As Object = Nothing

        Try
            cat = CreateObject("ADOX.Catalog")
            tbl = CreateObject("ADOX.Table")
            tempCon = CreateObject("ADODB.Connection")

            TableExists = False

            If Len(exportFilePath) = 0 Then
                Exit Function
            End If

            ' This connection is separate from the one ExportAsMdb holds open on the same file.
            tempCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & exportFilePath)

            If Not tempCon Is Nothing AndAlso tempCon.State = 1 Then

                If Not cat Is Nothing Then
                    cat.ActiveConnection = tempCon
                End If

                If Not tbl Is Nothing Then
                    ' The loop does not stop at the first match, and once TableExists is True it
                    ' stays True for the rest of the scan.
                    For Each tbl In cat.Tables
                        If tbl.Type = "TABLE" AndAlso tbl.Name = tableName Then
                            TableExists = True
                        End If
                    Next
                End If
                ' Closing here releases this second connection before the caller goes on using its
                ' own.
                tempCon.close()
            End If
        Catch ex As Exception
            TableExists = False
            reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Number), ex.Message)
        Finally
            ' Dropping the COM references lets the catalog, connection and table objects be
            ' released whether the check succeeded or failed.
            If Not cat Is Nothing Then
                cat = Nothing
            End If

            If Not tempCon Is Nothing Then
                tempCon = Nothing
            End If

            If Not tbl Is Nothing Then
                tbl = Nothing
            End If
        End Try
    End Function
End Class
