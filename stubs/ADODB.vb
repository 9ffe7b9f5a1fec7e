' Stand-in for the ADODB library (ActiveX Data Objects), which needs COM. Only the members that
' the Chemical List calls: a connection to the file of an OLE DB connection string and a command
' whose ? parameters are bound in order, both run through SQLite (Mono.Data.Sqlite).
Imports Mono.Data.Sqlite

Namespace Global.ADODB

    Public Enum DataTypeEnum
        adVarWChar = 202
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    Public Class Connection
        Friend Sqlite As SqliteConnection

        Public Sub Open(ByVal connectionString As String)
            Sqlite = New SqliteConnection(System.Data.OleDb.OleDbConnection.ToSqlite(connectionString))
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    ''' <summary>
    ''' SQLite takes the value as it is, so only the name and value are kept.
    ''' </summary>
    Public Class Parameter
        Public Name As String
        Public Value As Object
    End Class

    Public Class Parameters
        Friend ReadOnly List As New List(Of Parameter)

        Public Sub Append(ByVal parameter As Parameter)
            List.Add(parameter)
        End Sub
    End Class

    Public Class Command
        Public ActiveConnection As Connection
        Public CommandText As String
        Public ReadOnly Parameters As New Parameters

        Public Function CreateParameter(ByVal name As String, ByVal type As DataTypeEnum, ByVal direction As ParameterDirectionEnum, ByVal size As Integer, ByVal value As Object) As Parameter
            Return New Parameter With {.Name = name, .Value = value}
        End Function

        Public Function Execute() As Integer
            Using cmd As New SqliteCommand(CommandText, ActiveConnection.Sqlite)
                For Each p As Parameter In Parameters.List
                    cmd.Parameters.Add(New SqliteParameter(p.Name, p.Value))
                Next
                Return cmd.ExecuteNonQuery()
            End Using
        End Function
    End Class

End Namespace
