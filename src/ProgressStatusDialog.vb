''' <summary>
''' Runs one report-definition generation on the Main report manager when the form is first shown,
''' then closes the form. The constructor records which generation to run, named by a caller method
''' name, and the source it needs. That source is a record set, a file path shared by the CSV and
''' XML cases, or a DataTable. The Shown handler compares the name with four known names and passes
''' the matching stored source. A name matching none runs nothing and leaves the form open. Failures
''' in construction or generation are sent to the manager's WriteToLog.
''' </summary>
Friend Class ProgressStatusDialog

    Private _reportManager As Main = Nothing

    Private Declare Function LockWindowUpdate Lib "user32" Alias _
            "LockWindowUpdate" (ByVal hwndLock As Integer) As Long

    Private _callingMethodName As String = ""
    Private _sourceRecordSet As Object = Nothing
    Private _sourceDataTable As DataTable = Nothing
    Private _sourceFilePath As String = ""

    Private _myName As String = "Pelvera RVM - ProgressStatusDialog"

    ''' <summary>
    ''' Refresh paints the wait label before generation starts. Generation runs synchronously on the
    ''' UI thread and blocks repainting until it returns. The name is matched case-insensitively and
    ''' at most one branch matches. The dialog closes once that generation returns, or after an
    ''' exception from it is logged.
    ''' </summary>
    Private Sub ProgressStatusDialog_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.Refresh()

        Try
            If String.Compare(Me._callingMethodName, "CreateReportUsingRecordSet", True) = 0 Then
                Me._reportManager.GenereateReportDefinitionUsingRecordSet(Me._sourceRecordSet)
                Me.Close()
            End If

            If String.Compare(Me._callingMethodName, "CreateReportUsingCsvFile", True) = 0 Then
                Me._reportManager.GenereateReportDefinitionUsingCsvFile(Me._sourceFilePath)
                Me.Close()
            End If

            If String.Compare(Me._callingMethodName, "CreateReportUsingXmlFile", True) = 0 Then
                Me._reportManager.GenereateReportDefinitionUsingXmlFile(Me._sourceFilePath)
                Me.Close()
            End If

            If String.Compare(Me._callingMethodName, "CreateReportUsingDataTable", True) = 0 Then
                Me._reportManager.GenereateReportDefinitionUsingDataTable(Me._sourceDataTable)
                Me.Close()
            End If

        Catch ex As Exception
            Me._reportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
            Me.Close()
        End Try

    End Sub


    Public Sub New(ByVal reportManager As Main, ByVal callingMethodName As String, Optional ByVal sourceRecordSet As Object = Nothing, Optional ByVal sourceFilePathName As String = "", Optional ByVal sourceDataTable As DataTable = Nothing)

        Try
            InitializeComponent()

            Me._reportManager = reportManager
            Me._callingMethodName = callingMethodName

            ' Only the source matching callingMethodName is read later; the others keep their
            ' defaults of Nothing or an empty path.
            Me._sourceRecordSet = sourceRecordSet
            Me._sourceFilePath = sourceFilePathName
            Me._sourceDataTable = sourceDataTable

        Catch ex As Exception
            Me._reportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
        End Try

    End Sub

End Class
