' Stands in for ADOX's ADOX.Catalog and ADOX.Table (COM, Jet provider), which do not exist here.
' Holds only what Exporter calls; a catalog is a SQLite file (Mono.Data.Sqlite) and its tables.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports Mono.Data.Sqlite

Namespace ADOX

    <ProgId("ADOX.Catalog")>
    Public Class Catalog
        Public Property ActiveConnection As Object

        ''' <summary>Creates a new, empty database file and leaves ActiveConnection open on it.</summary>
        Public Function Create(ByVal connectionString As String) As Object
            Dim path As String = ADODB.Connection.DataSource(connectionString)
            If File.Exists(path) Then
                Throw New IOException("Database already exists.")
            End If
            SqliteConnection.CreateFile(path)
            Dim connection As New ADODB.Connection()
            connection.Open(connectionString)
            ActiveConnection = connection
            Return connection
        End Function

        ''' <summary>Tables and views of the file; SQLite's own tables are SYSTEM TABLE.</summary>
        Public ReadOnly Property Tables As List(Of Table)
            Get
                Dim result As New List(Of Table)
                Using command As New SqliteCommand("SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view')", CType(ActiveConnection, ADODB.Connection).Db)
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        While reader.Read()
                            Dim table As New Table()
                            table.Name = reader.GetString(0)
                            If reader.GetString(1) = "view" Then
                                table.TableType = "VIEW"
                            ElseIf table.Name.StartsWith("sqlite_") Then
                                table.TableType = "SYSTEM TABLE"
                            Else
                                table.TableType = "TABLE"
                            End If
                            result.Add(table)
                        End While
                    End Using
                End Using
                Return result
            End Get
        End Property
    End Class

    <ProgId("ADOX.Table")>
    Public Class Table
        Friend TableType As String = ""

        Public Property Name As String = ""

        Public ReadOnly Property Type As String
            Get
                Return TableType
            End Get
        End Property
    End Class

End Namespace
