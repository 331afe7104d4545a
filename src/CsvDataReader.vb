Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Loads a comma-separated file into reportManager.dtProcessed, a table named "Properties" inside a
''' new dsReportDataSet. The first record is skipped, the second gives the column names, and every
''' later record is a data row. The file is opened three times, so it must not change between
''' passes.
''' </summary>
Class CsvDataReader
    Private Shared _myName As String = "Pelvera RVM - CsvDataReader"

    Friend Shared Sub ReadCsvFile(ByVal sourceFilePath As String, ByVal reportManager As Main)
        Dim i, j, columnPosition As Integer
        Dim source As String
        Dim QuotedData As String() = Nothing
        source = Nothing
        Dim initialProperties As List(Of ReportSettings.TableProperties)   'For Selecting all the fields while generating RDL
        Dim columns As List(Of String)
        Dim CsvRow As DataRow = Nothing
        Dim counter, lastRowIndex As Integer
        Dim totalRows As Integer = 0

        counter = 0
        columnPosition = 0
        columns = New List(Of String)()
        initialProperties = New List(Of ReportSettings.TableProperties)()

        Try
            reportManager.dsReportDataSet = New DataSet
            reportManager.dtProcessed = New DataTable("Properties")
            Try
                ' This pass only counts records, header records included. If it fails, totalRows
                ' keeps the count reached so far, and that smaller number limits the rows loaded
                ' below.
                Using reader As New TextFieldParser(sourceFilePath)
                    reader.TextFieldType = FieldType.Delimited
                    reader.SetDelimiters(",")
                    While reader.EndOfData = False
                        QuotedData = reader.ReadFields
                        totalRows += 1
                    End While
                End Using
            Catch ex As Exception
                reportManager.WriteToLog(_myName, System.Reflection.MethodInfo.GetCurrentMethod.Name & " - Find total rows", Err.Number.ToString(), ex.Message)
            End Try

            'This try..catch block contains the code which reads the complete fields names and stores them in a DataTable to process in continuing segments   
            Try
                Using csvReader As New TextFieldParser(sourceFilePath)
                    csvReader.TextFieldType = FieldType.Delimited
                    csvReader.SetDelimiters(",")
                    QuotedData = csvReader.ReadFields 'avoiding the first blank line
                    If Not (QuotedData Is Nothing) Then
                        QuotedData = csvReader.ReadFields 'avoiding the first line in  TXT file which gives Report Name
                        If Not (QuotedData Is Nothing) Then
                            ' Every header cell keeps its place, so the i-th value of a data row
                            ' pairs with the i-th name; a place with an empty name gets no column.
                            For Each source In QuotedData
                                columns.Add(source)
                            Next
                            source = ""
                            QuotedData = csvReader.ReadFields
                            If Not QuotedData Is Nothing Then
                                j = 0
                                i = 0
                                ' Column types come from the first data row alone: a date that is
                                ' not a number gives DateTime ("120.5" also parses as a date), a
                                ' number gives Double, and anything else gives String.
                                ' Values past the last name are ignored.
                                For Each source In QuotedData
                                    If i < columns.Count AndAlso columns(i) <> Nothing Then
                                        If IsDate(source) = True AndAlso IsNumeric(source) = False Then
                                            reportManager.dtProcessed.Columns.Add(columns(i).ToString(), System.Type.GetType("System.DateTime"))
                                        ElseIf IsNumeric(source) = True Then
                                            reportManager.dtProcessed.Columns.Add(columns(i).ToString(), System.Type.GetType("System.Double"))
                                        Else
                                            reportManager.dtProcessed.Columns.Add(columns(i).ToString())
                                        End If
                                        initialProperties.Add(New ReportSettings.TableProperties(j, columns(i).ToString(), DataTableReader._dblDefaultColumnWidth, True, True, False, True))
                                        j += 1
                                    End If
                                    i += 1
                                Next

                                ' The table is added here only when a first data row exists; the
                                ' check further down adds it otherwise.
                                reportManager.dsReportDataSet.Tables.Add(reportManager.dtProcessed)
                            End If
                        End If
                    End If
                End Using
            Catch ex As Exception
                reportManager.WriteToLog(_myName, System.Reflection.MethodInfo.GetCurrentMethod.Name & " -  Store Column Names", Err.Number.ToString(), ex.Message)
            End Try

            Try
                columnPosition = 0
                Using reader As New TextFieldParser(sourceFilePath)
                    reader.TextFieldType = FieldType.Delimited
                    reader.SetDelimiters(",")
                    QuotedData = reader.ReadFields 'avoiding the first blank line
                    If Not (QuotedData Is Nothing) Then
                        QuotedData = reader.ReadFields 'avoiding the first line in  TXT file which gives Report Name
                        If Not (QuotedData Is Nothing) Then
                            QuotedData = reader.ReadFields ' avoiding the second line in CSV file which gives Column names
                            If Not (QuotedData Is Nothing) Then
                                ' totalRows includes two header records, so TotalRecordCount ends
                                ' up one more than the number of data rows. With 12 records,
                                ' lastRowIndex is 10 and TotalRecordCount is 11; the eleventh pass
                                ' finds no record and adds nothing, which leaves 10 rows. In
                                ' evaluation mode with MaxEvalRecordCounts 5, five rows are
                                ' loaded.
                                lastRowIndex = totalRows - 2
                                If reportManager.ReportGenerator.IsEval = True Then
                                    If reportManager.ReportGenerator.MaxEvalRecordCounts < lastRowIndex Then
                                        reportManager.ReportGenerator.TotalRecordCount = reportManager.ReportGenerator.MaxEvalRecordCounts
                                    Else
                                        reportManager.ReportGenerator.TotalRecordCount = lastRowIndex + 1
                                    End If
                                Else
                                    reportManager.ReportGenerator.TotalRecordCount = lastRowIndex + 1
                                End If

                                For counter = 0 To reportManager.ReportGenerator.TotalRecordCount - 1
                                    CsvRow = reportManager.dtProcessed.NewRow()
                                    If Not QuotedData Is Nothing Then
                                        For Each source In QuotedData
                                            If columnPosition < columns.Count Then
                                                ' The value is converted to the column's type when
                                                ' it is assigned. A value that does not convert, such
                                                ' as an empty cell or text in a number column, leaves
                                                ' the cell empty; text is logged.
                                                If columns(columnPosition) <> Nothing Then
                                                    Try
                                                        CsvRow.Item(columns(columnPosition)) = source
                                                    Catch ex As ArgumentException
                                                        If source <> "" Then reportManager.WriteToLog(_myName, System.Reflection.MethodInfo.GetCurrentMethod.Name & " - Add value in DataTable", Err.Number.ToString(), ex.Message)
                                                    End Try
                                                End If
                                                columnPosition += 1
                                            End If
                                        Next
                                        columnPosition = 0
                                        ' The next record is read before this row is added. At end
                                        ' of file it returns Nothing, so any remaining passes add
                                        ' no rows.
                                        QuotedData = reader.ReadFields
                                        reportManager.dtProcessed.Rows.Add(CsvRow)
                                    End If
                                Next
                            End If
                        End If
                    End If
                End Using

                ' This is the number of rows actually added, which can be one less than
                ' TotalRecordCount.
                reportManager.ReportGenerator.TotalRowsCountInDataTable = reportManager.dtProcessed.Rows.Count
                reportManager.ReportGenerator.TotalColumnsCountInDataTable = reportManager.dtProcessed.Columns.Count
            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                reportManager.WriteToLog(_myName, System.Reflection.MethodInfo.GetCurrentMethod.Name & " - Add rows in DataTable", Err.Number.ToString(), ex.Message)
            End Try

            If reportManager.dsReportDataSet.Tables.Contains(reportManager.dtProcessed.ToString) = False Then
                reportManager.dsReportDataSet.Tables.Add(reportManager.dtProcessed)
            End If

            ' On later runs lstTableInitialProperties keeps its earlier value, while the
            ' definition below is built from this load's columns.
            If reportManager.ReportGenerator.IsFirstRun = True Then
                reportManager.ReportGenerator.lstTableInitialProperties = initialProperties
            End If

            ' The previous definition is disposed and dropped before it is replaced, so none is
            ' left if generation below fails.
            If Not (reportManager.msReportDefinition Is Nothing) Then
                reportManager.msReportDefinition.Dispose()
                reportManager.msReportDefinition = Nothing
            End If

            Try
                reportManager.msReportDefinition = reportManager.GenerateRdl(initialProperties)
            Catch ex As Exception
                reportManager.WriteToLog(_myName, System.Reflection.MethodInfo.GetCurrentMethod.Name & "- Generate report definition", Err.Number.ToString(), ex.Message)
            End Try

        Catch ex As Exception
            reportManager.WriteToLog(_myName, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        Finally
            If Not (initialProperties Is Nothing) Then
                initialProperties = Nothing
            End If
            If Not (columns Is Nothing) Then
                columns = Nothing
            End If
        End Try
    End Sub

End Class
