Imports System.Reflection

''' <summary>
''' The export dialog: the user picks CSV, HTML or MDB and a file, and Export hands the shown data
''' to Exporter. The table name is used for MDB only; left empty, Exporter takes it from the
''' "Report Name" header.
''' </summary>
Friend Class ExportOptions

    Private _reportManager As Main = Nothing
    Private _myName As String = "Pelvera RVM - ExportOptions"

    Public Sub New(ByVal reportManager As Main)
        Try
            InitializeComponent()
            _reportManager = reportManager
        Catch ex As Exception
            reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub rbMdb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMdb.CheckedChanged
        lblTableName.Enabled = rbMdb.Checked
        txtTableName.Enabled = rbMdb.Checked
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            If rbCsv.Checked Then
                dlgSaveFile.Filter = "CSV files (*.csv)|*.csv"
            ElseIf rbHtml.Checked Then
                dlgSaveFile.Filter = "HTML files (*.html;*.htm)|*.html;*.htm"
            Else
                dlgSaveFile.Filter = "MDB files (*.mdb)|*.mdb"
            End If
            ' An MDB export adds its tables to an existing file instead of replacing it.
            dlgSaveFile.OverwritePrompt = Not rbMdb.Checked
            If dlgSaveFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtFilePath.Text = dlgSaveFile.FileName
            End If
        Catch ex As Exception
            _reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' With no path the dialog stays open. Otherwise the chosen export runs, the user is told
    ''' whether the file was written, and the dialog closes.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim fileExporter As Exporter = Nothing
        Dim isExported As Boolean = False
        Try
            If txtFilePath.Text.Trim() = "" Then
                MessageBox.Show("Please enter the path of the file to export to.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtFilePath.Focus()
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            fileExporter = New Exporter
            If rbCsv.Checked Then
                isExported = fileExporter.ExportAsCsv(txtFilePath.Text, _reportManager)
            ElseIf rbHtml.Checked Then
                isExported = fileExporter.ExportAsHtml(txtFilePath.Text, _reportManager)
            Else
                isExported = fileExporter.ExportAsMdb(txtFilePath.Text, txtTableName.Text.Trim(), _reportManager)
            End If
            Me.Cursor = Cursors.Default

            If isExported Then
                MessageBox.Show("The report was exported to " & txtFilePath.Text, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("The report could not be exported to " & txtFilePath.Text & ". See the error log for details.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            _reportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

End Class
