' Loads an XML file into a shared source DataSet, turns its "Properties" records into a table of
' string columns on the given Main instance, and has Main build a new report definition from the
' resulting field list. ProcessXmlFile resets the target tables and the shared DataSet, reads the
' file, then calls GetAvailableFieldsAndPrepareDataTable, which needs that DataSet to already hold
' the parsed file. Both methods catch exceptions and write them to Main's log instead of throwing,
' so a failure can leave a partly filled table.
Option Explicit On

Imports System.Data
Imports System.IO

Friend Class XmlDataReader
    Dim _myName As String = "Pelvera RVM - XmlDataReader"
    ''' <summary>
    ''' Reassigned on each ProcessXmlFile run and read by the helper, so the file must be loaded
    ''' into it before the helper is called.
    ''' </summary>
    Private Shared _dsSourceDataSet As New DataSet

    Friend Shared Sub ProcessXmlFile(ByVal sourceXMLFilePath As String, ByVal reportManager As Main)

        Dim lstFields As List(Of ReportSettings.TableProperties) = Nothing

        Try
            reportManager.dsReportDataSet = New DataSet
            reportManager.dtProcessed = New DataTable
            _dsSourceDataSet = New DataSet

            _dsSourceDataSet.ReadXml(sourceXMLFilePath)

            lstFields = GetAvailableFieldsAndPrepareDataTable(reportManager)

            If Not reportManager.dsReportDataSet.Tables.Contains(_dsSourceDataSet.ToString) Then
                reportManager.dsReportDataSet.Tables.Add(reportManager.dtProcessed)
            End If

            ' The initial field layout is stored only on the first run, so later files do not
            ' replace it.
            If reportManager.ReportGenerator.IsFirstRun Then
                reportManager.ReportGenerator.lstTableInitialProperties = lstFields
            End If

            ' The old definition is disposed and dropped before it is replaced.
            If Not reportManager.msReportDefinition Is Nothing Then
                reportManager.msReportDefinition.Dispose()
                reportManager.msReportDefinition = Nothing
            End If

            reportManager.msReportDefinition = reportManager.GenerateRdl(lstFields)
        Catch ex As Exception
            reportManager.WriteToLog(Err.Source, Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        Finally
            If Not lstFields Is Nothing Then
                lstFields = Nothing
            End If
            If Not _dsSourceDataSet Is Nothing Then
                _dsSourceDataSet.Dispose()
            End If
        End Try
    End Sub

    Private Shared Function GetAvailableFieldsAndPrepareDataTable(ByVal reportManager As Main) As List(Of ReportSettings.TableProperties)

        Dim lstFields As New List(Of ReportSettings.TableProperties)
        Dim dr, drow As DataRow
        Dim i As Integer = 0
        Dim j As Integer
        Try
            ' Columns come only from the first Properties record's children: each child's "Name"
            ' becomes a String column, and i records its position, so children A and B give fields
            ' 0 and 1. A repeated name makes Columns.Add throw, and only the fields added before
            ' it are returned.
            For Each dr In _dsSourceDataSet.Tables("Properties").Rows(0).GetChildRows("Properties_Property")
                reportManager.dtProcessed.Columns.Add(dr("Name").ToString, GetType(String))
                lstFields.Add(New ReportSettings.TableProperties(i, dr("Name").ToString, DataTableReader._dblDefaultColumnWidth, True, True, False, True))
                i += 1
            Next

            ' Every Properties record, including the first, becomes one row of the processed
            ' table.
            For j = 0 To _dsSourceDataSet.Tables("Properties").Rows.Count - 1
                drow = reportManager.dtProcessed.NewRow()
                For Each dr In _dsSourceDataSet.Tables("Properties").Rows(j).GetChildRows("Properties_Property")
                    ' Each child's first field names the column and its second is the value;
                    ' a field name the first record lacks has no column, and its value is skipped.
                    If reportManager.dtProcessed.Columns.Contains(dr(0).ToString) Then drow(dr(0).ToString) = dr(1)
                Next
                reportManager.dtProcessed.Rows.Add(drow)
            Next
        Catch ex As Exception
            ' A missing "Properties" table gets an extra structure message before the general
            ' error entry.
            If Not _dsSourceDataSet.Tables.Contains("Properties") Then
                reportManager.WriteToLog(Err.Source, Reflection.MethodBase.GetCurrentMethod.Name & " - Invalid Data Source", Err.Number.ToString, "The data source file structure is not valid")
            End If
            reportManager.WriteToLog(Err.Source, Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
        ' Holds whatever fields were collected before any failure; it is empty if the first loop
        ' never ran.
        Return lstFields
    End Function

End Class
