' Stands in for ADO's ADODB.Connection and ADODB.Recordset (COM, Jet provider), which do not exist
' here. Holds only what Exporter and Main call; the work goes to SQLite (Mono.Data.Sqlite) in the
' file that the connection string's "data source=" names.
Imports System.Data
Imports System.Data.Common
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    <ProgId("ADODB.Connection")>
    Public Class Connection
        Friend Db As SqliteConnection

        ''' <summary>1 when open, 0 when closed (ADO's adStateOpen / adStateClosed).</summary>
        Public ReadOnly Property State As Integer
            Get
                Return If(Db IsNot Nothing AndAlso Db.State = ConnectionState.Open, 1, 0)
            End Get
        End Property

        ''' <summary>Opens the existing file named by "data source="; a missing file raises.</summary>
        Public Sub Open(ByVal connectionString As String)
            Dim builder As New SqliteConnectionStringBuilder()
            builder.DataSource = DataSource(connectionString)
            builder.FailIfMissing = True
            Db = New SqliteConnection(builder.ToString())
            Db.Open()
        End Sub

        ''' <summary>
        ''' Runs a statement. Jet's MEMO is text, but SQLite gives a column declared MEMO numeric
        ''' affinity (it would keep "007" as 7), so such columns are declared TEXT.
        ''' </summary>
        Public Sub Execute(ByVal commandText As String)
            Using command As New SqliteCommand(Regex.Replace(commandText, "(\]\s+)MEMO\b", "$1TEXT", RegexOptions.IgnoreCase), Db)
                command.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            Db.Dispose()
            Db = Nothing
        End Sub

        Friend Shared Function DataSource(ByVal connectionString As String) As String
            Dim parts As New DbConnectionStringBuilder()
            parts.ConnectionString = connectionString
            Return CStr(parts("data source"))
        End Function
    End Class

    ''' <summary>
    ''' Rows of a SELECT on an open Connection. AddNew saves the row added before it, Update saves
    ''' the pending row; Fields and the default Item reach the current row.
    ''' </summary>
    <ProgId("ADODB.Recordset")>
    Public Class Recordset
        Private _adapter As SqliteDataAdapter
        Private _builder As SqliteCommandBuilder
        Friend Data As DataTable
        Friend Position As Integer

        Public ReadOnly Property State As Integer
            Get
                Return If(Data Is Nothing, 0, 1)
            End Get
        End Property

        ''' <summary>Cursor and lock types are taken as given: every open recordset can add rows.</summary>
        Public Sub Open(ByVal source As String, ByVal activeConnection As Connection, Optional ByVal cursorType As Integer = 0, Optional ByVal lockType As Integer = 1)
            _adapter = New SqliteDataAdapter(source, activeConnection.Db)
            _builder = New SqliteCommandBuilder(_adapter)
            Data = New DataTable()
            _adapter.Fill(Data)
            Position = 0
        End Sub

        Public Sub AddNew()
            _adapter.Update(Data)
            Data.Rows.Add(Data.NewRow())
            Position = Data.Rows.Count - 1
        End Sub

        Public Sub Update()
            _adapter.Update(Data)
        End Sub

        Public Sub Close()
            _builder.Dispose()
            _adapter.Dispose()
            Data = Nothing
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return Position >= Data.Rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            Position += 1
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        ''' <summary>rs("Name") reads or writes that field of the current row.</summary>
        Default Public Property Item(ByVal index As Object) As Object
            Get
                Return Fields(index).Value
            End Get
            Set(ByVal value As Object)
                Fields(index).Value = value
            End Set
        End Property
    End Class

    Public Class Fields
        Private ReadOnly _recordset As Recordset

        Friend Sub New(ByVal recordset As Recordset)
            _recordset = recordset
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _recordset.Data.Columns.Count
            End Get
        End Property

        ''' <summary>By position (from 0) or by column name.</summary>
        Default Public ReadOnly Property Item(ByVal index As Object) As Field
            Get
                If TypeOf index Is String Then
                    Return New Field(_recordset, _recordset.Data.Columns(CStr(index)))
                End If
                Return New Field(_recordset, _recordset.Data.Columns(CInt(index)))
            End Get
        End Property
    End Class

    Public Class Field
        Private ReadOnly _recordset As Recordset
        Private ReadOnly _column As DataColumn

        Friend Sub New(ByVal recordset As Recordset, ByVal column As DataColumn)
            If column Is Nothing Then
                Throw New IndexOutOfRangeException("Item cannot be found in the collection.")
            End If
            _recordset = recordset
            _column = column
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _column.ColumnName
            End Get
        End Property

        Public Property Value As Object
            Get
                Return _recordset.Data.Rows(_recordset.Position)(_column)
            End Get
            Set(ByVal value As Object)
                _recordset.Data.Rows(_recordset.Position)(_column) = If(value, DBNull.Value)
            End Set
        End Property
    End Class

End Namespace
