''' <summary>
''' Turns a source table into a report definition on the shared manager, giving every column the
''' same default width.
''' </summary>
Class DataTableReader
    ''' <summary>
    ''' This is Public and Shared, so a change made anywhere applies to every later call and to
    ''' every column.
    ''' </summary>
    Public Shared _dblDefaultColumnWidth As Double = 2
    Private Shared _myName As String = "Pelvera RVM - DataTableReader"
    ''' <summary>
    ''' Returns True only when a definition was generated. An empty result and any exception
    ''' both give False, and the reason is written to the log instead of being thrown.
    ''' </summary>
    Friend Shared Function ReadDataTable(ByVal dtSource As DataTable, ByVal reportManager As Main) As Boolean
        Dim lstTable As New List(Of ReportSettings.TableProperties)
        Try
            Dim intTableCounter As Integer

            'Force to use eval version file
            ReadDataTable = False
            ' This must run first, because it fills dtProcessed, which is checked next.
            reportManager.CreateDataTableForEvalVersion(dtSource)

            ' A Nothing here means no table could be prepared. In that case the previous data
            ' set and definition are left untouched.
            If (Not reportManager.dtProcessed Is Nothing) Then
                ' A new data set is made on each call so that tables from an earlier call do
                ' not remain. A DataTable can belong to only one DataSet, so if dtProcessed is
                ' still held by another one the Add throws, and the call returns False.
                reportManager.dsReportDataSet = New DataSet
                reportManager.dsReportDataSet.Tables.Add(reportManager.dtProcessed)

                'Set properties for the data set
                For intTableCounter = 0 To (reportManager.dsReportDataSet.Tables("Properties").Columns.Count - 1)
                    ' The lookup by the name "Properties" needs dtProcessed to carry that
                    ' table name; otherwise it finds nothing and the call fails into the
                    ' Catch. The entries keep column order, one per column. With two columns
                    ' the list gets indexes 0 and 1, both with width 2. A table with no
                    ' columns gives an empty list.
                    lstTable.Add(New ReportSettings.TableProperties(intTableCounter, reportManager.dsReportDataSet.Tables("Properties").Columns(intTableCounter).ToString, _dblDefaultColumnWidth, True, True, False, True))
                Next

                'Set it if it is first run
                If (reportManager.ReportGenerator.IsFirstRun) Then
                    ' Only the first run stores the list, so later calls keep the first
                    ' layout. The stored list is the same instance that is passed to
                    ' GenerateRdl.
                    reportManager.ReportGenerator.lstTableInitialProperties = lstTable
                End If

                'Set RDL definition
                'Dispose it to clear the memory
                If (Not reportManager.msReportDefinition Is Nothing) Then reportManager.msReportDefinition.Dispose()
                reportManager.msReportDefinition = Nothing
                ' The old stream is disposed and dropped first, so nothing may still be reading
                ' the previous definition when this runs, and none is left if generation fails.
                reportManager.msReportDefinition = reportManager.GenerateRdl(lstTable)

                'All done fine
                ReadDataTable = True
            Else
                ReadDataTable = False
                ' This branch raised no exception, so the error number logged here may not
                ' relate to this failure.
                reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name & " - After eval data table creation.", Err.Number.ToString, "Datatable creation was not successfull")
            End If
        Catch ex As Exception
            ReadDataTable = False
            ' Any exception from the steps above lands here. Logging it with the method name
            ' keeps the call from throwing to the caller.
            reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        Finally
            ' This clears only the local reference. A list handed to lstTableInitialProperties
            ' on the first run stays alive.
            If (Not lstTable Is Nothing) Then lstTable = Nothing
        End Try
    End Function
End Class
