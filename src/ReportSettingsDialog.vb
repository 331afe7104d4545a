Imports System.IO
Imports System.Reflection

Partial Class ReportSettingsDialog

    ''' <summary>
    ''' The column choice made under Columns..., read by ColumnsSelectionDialog. A count of 0 means
    ''' no choice yet: every column is shown and starts checked.
    ''' </summary>
    Friend SelectedColumnNamesCount As Integer = 0
    ''' <summary>
    ''' Names chosen under Columns...; IsColumnShown reads this list only while
    ''' SelectedColumnNamesCount is not 0.
    ''' </summary>
    Friend lstCacheSelectedColumnNames As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Every column name, in the same order as _tableGenerator.lstTableProperties; it is passed to
    ''' ColumnsSelectionDialog and saved by OK as lstAllColumnNames.
    ''' </summary>
    Friend lstCacheAllColumnNames As List(Of String) = New List(Of String)

    Private _myName As String = "Pelvera RVM - ReportSettingsDialog"
    Private reportManager As Main
    ''' <summary>
    ''' Its lstTableProperties is a copy of every column, in data order, with the settings being
    ''' edited; the generator's lists are written only by OK.
    ''' </summary>
    Private _tableGenerator As TableRdlGenerator
    ''' <summary>
    ''' IsFirstRun as it stood before LoadInitialColumnDetails cleared it, kept so FormClosed can
    ''' put it back.
    ''' </summary>
    Private _wasFirstRun As Boolean

    Public Sub New(ByVal reportManager As Main)
        Try
            InitializeComponent()
            Me.reportManager = reportManager
        Catch ex As Exception
            ' The parameter is used here because the field is set only after InitializeComponent
            ' succeeds.
            reportManager.WriteToLog(_myName, "New", Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub ReportSettingsDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With reportManager.ReportGenerator
                ' Read before LoadInitialColumnDetails below, which sets IsFirstRun to False.
                _wasFirstRun = .IsFirstRun
                _tableGenerator = New TableRdlGenerator(reportManager.ReportGenerator)
                ' A new list, so entries replaced while editing leave the generator's
                ' lstTableInitialProperties list as it was until OK assigns this one.
                _tableGenerator.lstTableProperties = New List(Of ReportSettings.TableProperties)(.lstTableInitialProperties)
                ' Defaults go on first and saved settings second, so a column with saved values
                ' ends up with those values rather than the first-run defaults.
                _tableGenerator.LoadInitialColumnDetails()
                _tableGenerator.ApplyTheAvailableTableProperties()

                lstCacheAllColumnNames = New List(Of String)
                For Each properties As ReportSettings.TableProperties In _tableGenerator.lstTableProperties
                    lstCacheAllColumnNames.Add(properties.ColumnName)
                Next
                ' Copied so a selection made here reaches the generator only through OK.
                lstCacheSelectedColumnNames = New List(Of String)(.lstSelectedColumnNames)
                SelectedColumnNamesCount = lstCacheSelectedColumnNames.Count
            End With
            ' Runs after both caches are filled, because IsColumnShown reads them for each row.
            FillColumnsGrid()
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub btnColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColumns.Click
        Dim columnsDialog As ColumnsSelectionDialog = Nothing
        Try
            ' Grid edits are stored into lstTableProperties first; FillColumnsGrid rebuilds the
            ' rows from that list and would otherwise lose them.
            ReadColumnsGrid()
            columnsDialog = New ColumnsSelectionDialog(reportManager, Me, lstCacheAllColumnNames)
            If columnsDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Only OK replaces the selection. An empty returned list gives a count of 0, which
                ' shows every column again.
                lstCacheSelectedColumnNames = columnsDialog.GetSelectedFields()
                SelectedColumnNamesCount = lstCacheSelectedColumnNames.Count
                FillColumnsGrid()
            End If
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        Finally
            If columnsDialog IsNot Nothing Then
                ' Disposed whether ShowDialog returned OK, Cancel or threw.
                columnsDialog.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stores the shown columns, in data order, as the final properties with the saved column lists
    ''' parallel to them, then regenerates and shows the report as frmMain.RefreshReport does.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim rdlContent As MemoryStream = Nothing
        Try
            ' Commits pending grid edits, so the values saved below are the ones on screen.
            ReadColumnsGrid()
            With reportManager.ReportGenerator
                ' Hidden columns keep their settings here for when they are shown again.
                .lstTableInitialProperties = _tableGenerator.lstTableProperties
                .lstAllColumnNames = lstCacheAllColumnNames
                ' Every list is replaced and filled in the one loop below, so they stay parallel,
                ' as ApplyTheAvailableTableProperties needs. With columns A, B, C and selection
                ' {C, A}, each list comes out in data order A, C.
                .lstSelectedColumnNames = New List(Of String)
                .lstTableFinalProperties = New List(Of ReportSettings.TableProperties)
                .lstColumnName = New List(Of String)
                .lstColumnWidth = New List(Of Double)
                .lstHideRepeatedCells = New List(Of Boolean)
                .lstMergeCells = New List(Of Boolean)
                .lstSortOnThisColumn = New List(Of Boolean)
                .lstSortByAscendingOrder = New List(Of Boolean)
                For Each properties As ReportSettings.TableProperties In _tableGenerator.lstTableProperties
                    If IsColumnShown(properties.ColumnName) Then
                        .lstSelectedColumnNames.Add(properties.ColumnName)
                        .lstTableFinalProperties.Add(properties)
                        .lstColumnName.Add(properties.ColumnName)
                        .lstColumnWidth.Add(properties.ColumnWidth)
                        .lstHideRepeatedCells.Add(properties.IsHideRepeatedValues)
                        .lstMergeCells.Add(properties.IsMergeCells)
                        .lstSortOnThisColumn.Add(properties.IsSortOnThisColumn)
                        .lstSortByAscendingOrder.Add(properties.IsSortByAscendingOrder)
                    End If
                Next

                ' Only the shown columns are passed, so the generated table has one column per
                ' selected name.
                rdlContent = reportManager.GenerateRdl(.lstTableFinalProperties)
            End With
            reportManager.ShowReport(rdlContent, reportManager.dtProcessed)

            ' DialogResult is set before Close so FormClosed sees OK and keeps IsFirstRun False;
            ' an exception above skips both, and the dialog stays open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        Finally
            If rdlContent IsNot Nothing Then
                ' The stream is disposed once ShowReport has returned, or after a failure.
                rdlContent.Dispose()
            End If
        End Try
    End Sub

    Private Sub ReportSettingsDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Without OK the defaults of LoadInitialColumnDetails were not kept, so the next load sets
        ' them again.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK AndAlso reportManager IsNot Nothing Then
            ' The next load then applies the first-run defaults again.
            reportManager.ReportGenerator.IsFirstRun = _wasFirstRun
        End If
    End Sub

    Private Sub dgvColumns_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvColumns.DataError
        ' A width that is not a number stays in its cell until it is corrected or Esc undoes it.
        e.ThrowException = False
    End Sub

    Private Function IsColumnShown(ByVal columnName As String) As Boolean
        ' A count of 0 makes every name shown; otherwise List.Contains compares names exactly,
        ' case included.
        Return SelectedColumnNamesCount = 0 OrElse lstCacheSelectedColumnNames.Contains(columnName)
    End Function

    ''' <summary>
    ''' One row per shown column; each row's Tag is its position in _tableGenerator.lstTableProperties.
    ''' </summary>
    Private Sub FillColumnsGrid()
        Dim index As Integer
        Dim properties As ReportSettings.TableProperties

        ' Rows are rebuilt from scratch on each call, so no stale rows remain after the selection
        ' changes.
        dgvColumns.Rows.Clear()
        For index = 0 To _tableGenerator.lstTableProperties.Count - 1
            properties = _tableGenerator.lstTableProperties(index)
            If IsColumnShown(properties.ColumnName) Then
                ' Rows.Add returns the new row's index. The Tag holds the list position, not the
                ' grid row: with columns 0 and 2 shown, grid row 1 gets Tag 2.
                dgvColumns.Rows(dgvColumns.Rows.Add(properties.ColumnName, properties.ColumnWidth, properties.IsHideRepeatedValues, properties.IsMergeCells, properties.IsSortOnThisColumn, properties.IsSortByAscendingOrder)).Tag = index
            End If
        Next
    End Sub

    Private Sub ReadColumnsGrid()
        Dim properties As ReportSettings.TableProperties

        ' EndEdit commits the cell being edited, so its value is read below.
        dgvColumns.EndEdit()
        For Each row As DataGridViewRow In dgvColumns.Rows
            ' The Tag from FillColumnsGrid maps each grid row back to its entry in the full list.
            properties = _tableGenerator.lstTableProperties(row.Tag)
            ' A non-numeric width is skipped and the entry keeps its previous width; "abc" over
            ' 1.5 leaves 1.5.
            If IsNumeric(row.Cells(colColumnWidth.Index).Value) Then
                properties.ColumnWidth = row.Cells(colColumnWidth.Index).Value
            End If
            properties.IsHideRepeatedValues = row.Cells(colHideRepeatedValues.Index).Value
            properties.IsMergeCells = row.Cells(colMergeCells.Index).Value
            properties.IsSortOnThisColumn = row.Cells(colSortOnThisColumn.Index).Value
            properties.IsSortByAscendingOrder = row.Cells(colSortByAscendingOrder.Index).Value
            ' The changed copy is stored back through the indexer, as
            ' ApplyTheAvailableTableProperties does, so the list holds the new values.
            _tableGenerator.lstTableProperties(row.Tag) = properties
        Next
    End Sub

End Class
