' Stand-in for the Jet OLE DB provider behind System.Data.OleDb, whose classes Mono does not
' implement. Only the members that the Chemical List calls; the work is handed to SQLite through
' Mono.Data.Sqlite, so the file named as the Data Source is an SQLite file.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Sqlite = New SqliteConnection(ToSqlite(connectionString))
        End Sub

        ''' <summary>
        ''' Keeps only the Data Source of an OLE DB connection string. Its backslashes become the
        ''' system's separators, since the native library gets the path as it is.
        ''' </summary>
        Friend Shared Function ToSqlite(ByVal connectionString As String) As String
            For Each strPart As String In connectionString.Split(";"c)
                Dim intEquals As Integer = strPart.IndexOf("="c)
                If intEquals > 0 AndAlso strPart.Substring(0, intEquals).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return "Data Source=" & strPart.Substring(intEquals + 1).Trim().Replace("\"c, IO.Path.DirectorySeparatorChar)
                End If
            Next
            Throw New ArgumentException("No Data Source in the connection string.")
        End Function

        Public ReadOnly Property State As ConnectionState
            Get
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Sqlite.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly command As SqliteCommand

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            command = New SqliteCommand(commandText, connection.Sqlite)
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(command.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return command.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            command.Dispose()
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.reader = reader
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property

        Public ReadOnly Property HasRows As Boolean
            Get
                Return reader.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Public Sub Close()
            reader.Close()
        End Sub
    End Class

    ''' <summary>
    ''' Fill and TableMappings are the framework's own; they run the select through SQLite.
    ''' </summary>
    Public Class OleDbDataAdapter
        Inherits Common.DbDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            SelectCommand = New SqliteCommand(selectCommandText, New SqliteConnection(OleDbConnection.ToSqlite(selectConnectionString)))
        End Sub
    End Class

End Namespace
