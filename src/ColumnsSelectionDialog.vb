' Lets the user pick which report columns to keep from a check list filled with every column name.
' On construction all names are listed. If the settings dialog reports earlier selections, only
' those cached names are checked; otherwise every name starts checked. Select All and Clear All
' toggle every item, and OK closes with an OK result only when at least one item is checked.
' GetSelectedFields returns the checked names, and each handler catches errors and writes them to
' the report manager's log under this dialog's name.
Imports System.Collections.Generic

Partial Class ColumnsSelectionDialog

    Private _reportManager As Main
    Private _settingsDialog As ReportSettingsDialog
    Private _myName As String = "Pelvera RVM - ColumnsSelectionDialog"

    ''' <summary>
    ''' An empty selection keeps the dialog open, so an OK result always comes with at least one
    ''' checked column.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            If chklstAllColumns.CheckedItems.Count = 0 Then
                MessageBox.Show("At least one column must be selected", "Report columns selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            _reportManager.WriteToLog(_myName, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            Dim i As Integer
            For i = 0 To chklstAllColumns.Items.Count - 1
                chklstAllColumns.SetItemChecked(i, True)
            Next
        Catch ex As Exception
            _reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        Try
            Dim i As Integer
            For i = 0 To chklstAllColumns.Items.Count - 1
                chklstAllColumns.SetItemChecked(i, False)
            Next
        Catch ex As Exception
            _reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    Public Sub New(ByVal reportManager As Main, ByVal settingsDialog As ReportSettingsDialog, ByVal lstAllColumnNames As List(Of String))

        Dim column As String = ""
        Dim i As Integer
        Dim j As Integer

        Try
            InitializeComponent()
            _reportManager = reportManager
            _settingsDialog = settingsDialog

            chklstAllColumns.Items.Clear()
            For Each column In lstAllColumnNames
                chklstAllColumns.Items.Add(column)
            Next

            ' Items just added start unchecked. With earlier selections present they are cleared
            ' here, and CompareCheckedColumnNamesWithAllColumnNames then rechecks only the cached
            ' names; that method does nothing when the count is zero.
            If settingsDialog.SelectedColumnNamesCount >= 1 Then
                For i = 0 To chklstAllColumns.Items.Count - 1
                    chklstAllColumns.SetItemChecked(i, False)
                Next
            Else
                For j = 0 To chklstAllColumns.Items.Count - 1
                    chklstAllColumns.SetItemChecked(j, True)
                Next
            End If
            CompareCheckedColumnNamesWithAllColumnNames()
        Catch ex As Exception
            _reportManager.WriteToLog(_myName, "New", Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedItems keeps list order, so with columns A, B, C and cached selection C, A the result
    ''' is A, C, not the cache order.
    ''' </summary>
    Friend Function GetSelectedFields() As List(Of String)

        Dim lstSelectedFields As New List(Of String)
        Dim ilCount As Integer

        Try
            For ilCount = 0 To chklstAllColumns.CheckedItems.Count - 1
                lstSelectedFields.Add(chklstAllColumns.CheckedItems.Item(ilCount).ToString)
            Next
        Catch ex As Exception
            _reportManager.WriteToLog(_myName, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try

        Return lstSelectedFields
    End Function

    Private Sub CompareCheckedColumnNamesWithAllColumnNames()
        Dim i As Integer
        Dim j As Integer

        Try
            If _settingsDialog.SelectedColumnNamesCount >= 1 Then
                ' Each cached name is compared with each item position up to the cached full
                ' list's count, so the check list is expected to hold that list's names at the
                ' same indexes. Every equal item is checked, duplicates included, and cached names
                ' with no match are ignored.
                For i = 0 To _settingsDialog.lstCacheSelectedColumnNames.Count - 1
                    For j = 0 To _settingsDialog.lstCacheAllColumnNames.Count - 1
                        If chklstAllColumns.Items(j).ToString = _settingsDialog.lstCacheSelectedColumnNames(i).ToString Then
                            chklstAllColumns.SetItemChecked(j, True)
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            _reportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

End Class
