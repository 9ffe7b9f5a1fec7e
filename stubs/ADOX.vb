' Stand-in for the ADOX library (ADO Extensions for DDL), which needs COM. Only the members that
' the Chemical List calls: Catalog.Create makes the file of an OLE DB connection string and opens
' its ActiveConnection, on which Tables.Append writes a table with its columns, through SQLite
' (Mono.Data.Sqlite). The AutoIncrement property counts when it is set before the table is
' appended; a property set afterwards, such as Default, stays on the object only, since SQLite
' cannot change a column of a written table.
Imports Mono.Data.Sqlite

Namespace Global.ADOX

    Public Enum DataTypeEnum
        adInteger = 3
        adVarWChar = 202
    End Enum

    Public Class [Property]
        Public Value As Object
    End Class

    Public Class Properties
        Private ReadOnly items As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal name As String) As [Property]
            Get
                If Not items.ContainsKey(name) Then items(name) = New [Property]
                Return items(name)
            End Get
        End Property
    End Class

    Public Class Column
        Public Name As String
        Public Type As DataTypeEnum
        Public DefinedSize As Integer
        Public ParentCatalog As Catalog
        Public ReadOnly Properties As New Properties

        ''' <summary>
        ''' The column as SQL: an autoincrement column is SQLite's INTEGER PRIMARY KEY AUTOINCREMENT.
        ''' </summary>
        Friend Function Definition() As String
            Dim strDef As String = "[" & Name & "] "
            If Type = DataTypeEnum.adInteger Then
                strDef &= "INTEGER"
                If True.Equals(Properties("AutoIncrement").Value) Then strDef &= " PRIMARY KEY AUTOINCREMENT"
            Else
                strDef &= "NVARCHAR(" & DefinedSize & ")"
            End If
            Return strDef
        End Function
    End Class

    Public Class Columns
        Friend ReadOnly List As New List(Of Column)

        ''' <summary>
        ''' Takes a Column, whose own type and size count, or a column name with a type and size.
        ''' </summary>
        Public Sub Append(ByVal item As Object, ByVal type As DataTypeEnum, ByVal definedSize As Integer)
            Dim col As Column = TryCast(item, Column)
            If col Is Nothing Then col = New Column With {.Name = CStr(item), .Type = type, .DefinedSize = definedSize}
            List.Add(col)
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                Return List.Find(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class Table
        Public Name As String
        Public ParentCatalog As Catalog
        Public ReadOnly Columns As New Columns
    End Class

    Public Class Tables
        Private ReadOnly catalog As Catalog
        Private ReadOnly list As New List(Of Table)

        Friend Sub New(ByVal catalog As Catalog)
            Me.catalog = catalog
        End Sub

        Public Sub Append(ByVal table As Table)
            Dim strColumns As New List(Of String)
            For Each c As Column In table.Columns.List
                strColumns.Add(c.Definition())
            Next
            Using cmd As New SqliteCommand("CREATE TABLE [" & table.Name & "] (" & String.Join(", ", strColumns) & ")", CType(catalog.ActiveConnection, ADODB.Connection).Sqlite)
                cmd.ExecuteNonQuery()
            End Using
            list.Add(table)
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Table
            Get
                Return list.Find(Function(t) String.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class Catalog
        Public ActiveConnection As Object
        Public ReadOnly Tables As Tables

        Public Sub New()
            Tables = New Tables(Me)
        End Sub

        ''' <summary>
        ''' Makes a new, empty file; like the Jet catalog, it fails when the file already exists.
        ''' </summary>
        Public Function Create(ByVal connectionString As String) As Object
            Dim strFile As String = System.Data.OleDb.OleDbConnection.ToSqlite(connectionString).Substring("Data Source=".Length)
            If IO.File.Exists(strFile) Then Throw New InvalidOperationException("Database already exists: " & strFile)
            SqliteConnection.CreateFile(strFile)
            Dim cnn As New ADODB.Connection
            cnn.Open(connectionString)
            ActiveConnection = cnn
            Return cnn
        End Function
    End Class

End Namespace
