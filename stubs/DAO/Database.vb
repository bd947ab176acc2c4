' Stands in for DAO (the Access database engine) over SQLite: an open data file, its table
' definitions and its query definitions.

Imports System.IO
Imports Mono.Data.Sqlite

Namespace DAO

    Public Class Database

        Friend conn As SqliteConnection
        ' The folder of a database opened with a "dBASE" connect string; its .dbf files are read
        ' into an in-memory SQLite database as the queries name them.
        Friend dbase_folder As String

        Friend Sub New(ByVal name As String, ByVal file_path As String, ByVal read_only As Boolean)
            Dim cs As String = "Data Source=" & file_path & ";Version=3;Pooling=False;Default Timeout=30"
            If read_only Then cs &= ";Read Only=True"
            conn = New SqliteConnection(cs)
            conn.Open()
        End Sub

        Friend Sub New(ByVal name As String, ByVal folder As String)
            dbase_folder = folder
            conn = New SqliteConnection("Data Source=:memory:;Version=3")
            conn.Open()
        End Sub

        ' The files build paths with backslashes; SQLite is handed the path with this system's
        ' separator.
        Friend Shared Function local_path(ByVal name As String) As String
            If Path.DirectorySeparatorChar = "/"c Then Return name.Replace("\"c, "/"c)
            Return name
        End Function

        ''' <summary>
        ''' Opens a recordset on a table (by its name) or on an SQL statement in Access's dialect.
        ''' Type, Options and LockEdit are accepted; the rows are read at once.
        ''' </summary>
        Public Function OpenRecordset(ByVal Name As String, Optional ByVal Type As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal LockEdit As Object = Nothing) As Recordset
            Return New Recordset(Me, Name, Nothing)
        End Function

        ''' <summary>
        ''' Runs an action or DDL statement. Options (dbFailOnError) is accepted: a failing
        ''' statement always raises an error.
        ''' </summary>
        Public Sub Execute(ByVal Query As String, Optional ByVal Options As Object = Nothing)
            Dim names As New List(Of String)
            Dim sql As String = AccessSql.translate(Query, names, dbase_folder IsNot Nothing)
            Using cmd As New SqliteCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Function CreateTableDef(Optional ByVal Name As Object = Nothing, Optional ByVal Attributes As Object = Nothing, Optional ByVal SourceTableName As Object = Nothing, Optional ByVal Connect As Object = Nothing) As TableDef
            Dim td As New TableDef(Me, False)
            If Not IsNothing(Name) Then td.Name = CStr(Name)
            Return td
        End Function

        Public Function CreateQueryDef(Optional ByVal Name As Object = Nothing, Optional ByVal SQLText As Object = Nothing) As QueryDef
            Return New QueryDef(Me, If(IsNothing(SQLText), "", CStr(SQLText)))
        End Function

        Public ReadOnly Property TableDefs As TableDefs
            Get
                Return New TableDefs(Me)
            End Get
        End Property

        Public Sub Close()
            If conn IsNot Nothing Then
                conn.Close()
                conn.Dispose()
                conn = Nothing
            End If
        End Sub

        Friend Function command(ByVal sql As String) As SqliteCommand
            If conn Is Nothing Then Throw New InvalidOperationException("Object invalid or no longer set.")
            Return New SqliteCommand(sql, conn)
        End Function

        ' The names of the user tables, in the order they were made.
        Friend Function table_names() As List(Of String)
            Dim names As New List(Of String)
            Using cmd = command("SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite\_%' ESCAPE '\' ORDER BY rowid")
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        names.Add(rd.GetString(0))
                    End While
                End Using
            End Using
            Return names
        End Function

    End Class

    Public Class TableDefs
        Implements IEnumerable(Of TableDef)

        Private ReadOnly db As Database

        Friend Sub New(ByVal db As Database)
            Me.db = db
        End Sub

        Private Function all() As List(Of TableDef)
            Dim list As New List(Of TableDef)
            For Each n As String In db.table_names()
                Dim td As New TableDef(db, True)
                td.Name = n
                list.Add(td)
            Next
            Return list
        End Function

        ''' <summary>A table definition by its name (any case) or by its position.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As TableDef
            Get
                Dim list = all()
                If TypeOf Index Is String Then
                    For Each td In list
                        If String.Equals(td.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return td
                    Next
                Else
                    Dim i As Integer = CInt(Index)
                    If i >= 0 AndAlso i < list.Count Then Return list(i)
                End If
                Throw New ArgumentException("Item not found in this collection.")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return db.table_names().Count
            End Get
        End Property

        ''' <summary>Creates the table from a new TableDef and the fields appended to it.</summary>
        Public Sub Append(ByVal [Object] As TableDef)
            [Object].create_table()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of TableDef) Implements IEnumerable(Of TableDef).GetEnumerator
            Return all().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

    Public Class TableDef

        Private ReadOnly db As Database
        ' True once the table is in the database: fields appended then are added to it at once.
        Friend exists As Boolean
        Private new_fields As New List(Of Field)

        Public Property Name As String

        Friend Sub New(ByVal db As Database, ByVal exists As Boolean)
            Me.db = db
            Me.exists = exists
        End Sub

        Public Function CreateField(Optional ByVal Name As Object = Nothing, Optional ByVal Type As Object = Nothing, Optional ByVal Size As Object = Nothing) As Field
            Dim f As New Field()
            If Not IsNothing(Name) Then f.Name = CStr(Name)
            If Not IsNothing(Type) Then f.Type = CInt(Type)
            If Not IsNothing(Size) Then f.Size = CInt(Size)
            Return f
        End Function

        Public ReadOnly Property Fields As Fields
            Get
                If Not exists Then Return New Fields(Me, new_fields)
                Return New Fields(Me, AccessSql.table_fields(db, Name))
            End Get
        End Property

        ' Fields.Append on this table: kept for the CREATE TABLE, or added to the existing table.
        Friend Sub append_field(ByVal f As Field)
            If Not exists Then
                new_fields.Add(f)
                Return
            End If
            If (f.Attributes And FieldAttributeEnum.dbAutoIncrField) <> 0 Then
                Throw New InvalidOperationException("An AutoNumber field cannot be added to the existing table '" & Name & "'.")
            End If
            Using cmd = db.command("ALTER TABLE " & AccessSql.quote(Name) & " ADD COLUMN " & AccessSql.column_definition(f))
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Friend Sub create_table()
            If exists Then Throw New InvalidOperationException("Table '" & Name & "' already exists.")
            If new_fields.Count = 0 Then Throw New InvalidOperationException("No field defined--cannot append TableDef or Index.")
            Dim cols As New List(Of String)
            For Each f In new_fields
                cols.Add(AccessSql.column_definition(f))
            Next
            Using cmd = db.command("CREATE TABLE " & AccessSql.quote(Name) & " (" & String.Join(", ", cols) & ")")
                cmd.ExecuteNonQuery()
            End Using
            exists = True
            new_fields.Clear()
        End Sub

    End Class

    Public Class QueryDef

        Private ReadOnly db As Database
        Friend ReadOnly sql_text As String
        Private ReadOnly params As Parameters

        Friend Sub New(ByVal db As Database, ByVal sql_text As String)
            Me.db = db
            Me.sql_text = sql_text
            params = New Parameters(sql_text)
        End Sub

        Public ReadOnly Property Parameters As Parameters
            Get
                Return params
            End Get
        End Property

        Public Function OpenRecordset(Optional ByVal Type As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal LockEdit As Object = Nothing) As Recordset
            Return New Recordset(db, sql_text, params)
        End Function

        Public Sub Close()
        End Sub

    End Class

    ''' <summary>
    ''' The parameters of a query: those its PARAMETERS clause declares and, as Access takes
    ''' them, the other names in the SQL that a caller sets.
    ''' </summary>
    Public Class Parameters

        Private ReadOnly sql_text As String
        Friend ReadOnly list As New List(Of Parameter)

        Friend Sub New(ByVal sql_text As String)
            Me.sql_text = sql_text
            For Each d In AccessSql.declared_parameters(sql_text)
                list.Add(New Parameter With {.Name = d.Key, .type_name = d.Value})
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Parameter
            Get
                If Not TypeOf Index Is String Then Return list(CInt(Index))
                Dim n As String = CStr(Index)
                For Each p In list
                    If String.Equals(p.Name, n, StringComparison.OrdinalIgnoreCase) Then Return p
                Next
                If AccessSql.mentions_name(sql_text, n) Then
                    Dim p As New Parameter With {.Name = n, .type_name = ""}
                    list.Add(p)
                    Return p
                End If
                Throw New ArgumentException("Item not found in this collection.")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

    End Class

    Public Class Parameter
        Public Property Name As String
        Public Property Value As Object
        Friend type_name As String
    End Class

End Namespace
