' Stands in for DAO (the Access database engine) over SQLite: recordsets, their fields and the
' fields of table definitions.

Imports Mono.Data.Sqlite

Namespace DAO

    ''' <summary>
    ''' The rows of a table or query, read when it is opened. A recordset on one table
    ''' (a table name, or SELECT * FROM one table) can be edited: AddNew, Edit, Update and Delete
    ''' write the row back to the table at once.
    ''' </summary>
    Public Class Recordset

        Private db As Database
        Friend columns As New List(Of Field)
        Private rows As New List(Of Object())
        Private rowids As New List(Of Long)
        ' The table rows are written back to; Nothing when the recordset cannot be edited.
        Private base_table As String
        ' Opened on a table by its name: RecordCount is the whole table from the start.
        Private table_type As Boolean
        Private pos As Integer
        ' Rows reached so far, which is what a dynaset's RecordCount gives.
        Private visited As Integer
        ' The current row was deleted: it stays current (and unreadable) until the next move.
        Private deleted_current As Boolean
        ' 0 none, 1 Edit, 2 AddNew.
        Private edit_mode As Integer
        Private buffer As Object()
        Private changed As Boolean()
        Private ReadOnly field_list As Fields

        Friend Sub New(ByVal db As Database, ByVal source As String, ByVal params As Parameters)
            Me.db = db
            ' The parameter names a caller has set; translate keeps those the SQL uses.
            Dim names As New List(Of String)
            If params IsNot Nothing Then names.AddRange(params.list.Select(Function(x) x.Name))
            Dim sql As String
            If AccessSql.is_table_name(source) Then
                table_type = True
                base_table = source.Trim()
                If base_table.StartsWith("[") AndAlso base_table.EndsWith("]") Then base_table = base_table.Substring(1, base_table.Length - 2)
                sql = "SELECT * FROM " & AccessSql.quote(base_table)
                If db.dbase_folder IsNot Nothing Then AccessSql.load_dbase_tables(db, sql)
            Else
                sql = AccessSql.translate(source, names, db.dbase_folder IsNot Nothing)
                If db.dbase_folder IsNot Nothing Then AccessSql.load_dbase_tables(db, sql)
                base_table = AccessSql.single_table(sql)
            End If
            If db.dbase_folder IsNot Nothing Then base_table = Nothing
            If base_table IsNot Nothing Then sql = AccessSql.with_rowid(sql)
            Using cmd = db.command(sql)
                For Each n In names
                    Dim p As Parameter = Nothing
                    If params IsNot Nothing Then p = params.list.Find(Function(x) String.Equals(x.Name, n, StringComparison.OrdinalIgnoreCase))
                    Dim v As Object = DBNull.Value
                    If p IsNot Nothing Then v = AccessSql.parameter_value(p)
                    cmd.Parameters.Add(New SqliteParameter("@" & n, v))
                Next
                Using rd = cmd.ExecuteReader()
                    read_columns(rd)
                    Dim first As Integer = If(base_table IsNot Nothing, 1, 0)
                    While rd.Read()
                        Dim row(columns.Count - 1) As Object
                        For i = 0 To columns.Count - 1
                            row(i) = AccessSql.from_db(rd.GetValue(i + first), columns(i).Type)
                        Next
                        rows.Add(row)
                        If base_table IsNot Nothing Then rowids.Add(CLng(rd.GetValue(0)))
                    End While
                End Using
            End Using
            For Each c In columns
                If c.Type = 0 Then c.Type = AccessSql.type_of_values(rows, c.ordinal)
            Next
            If rows.Count > 0 Then visited = 1
            field_list = New Fields(Nothing, columns)
        End Sub

        Private Sub read_columns(ByVal rd As SqliteDataReader)
            Dim first As Integer = If(base_table IsNot Nothing, 1, 0)
            Dim table_fields As List(Of Field) = Nothing
            If base_table IsNot Nothing Then table_fields = AccessSql.table_fields(db, base_table)
            For i = first To rd.FieldCount - 1
                Dim f As Field = Nothing
                Dim col_name As String = rd.GetName(i)
                If table_fields IsNot Nothing Then f = table_fields.Find(Function(x) String.Equals(x.Name, col_name, StringComparison.OrdinalIgnoreCase))
                If f Is Nothing Then
                    f = New Field()
                    AccessSql.set_type(f, rd.GetDataTypeName(i))
                End If
                f.Name = col_name
                f.rs = Me
                f.ordinal = i - first
                columns.Add(f)
            Next
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return field_list
            End Get
        End Property

        ''' <summary>rs("name") is rs.Fields("name").</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return field_list(Index)
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return pos >= rows.Count AndAlso Not deleted_current
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return pos < 0 OrElse rows.Count = 0
            End Get
        End Property

        ''' <summary>
        ''' As DAO gives it: the whole table for a table opened by name, otherwise the rows
        ''' reached so far (all of them after MoveLast).
        ''' </summary>
        Public ReadOnly Property RecordCount As Integer
            Get
                If table_type Then Return rows.Count
                Return Math.Min(visited, rows.Count)
            End Get
        End Property

        Private Sub reached()
            If pos + 1 > visited Then visited = pos + 1
        End Sub

        Private Sub no_pending_edit()
            edit_mode = 0
            buffer = Nothing
            deleted_current = False
        End Sub

        Public Sub MoveFirst()
            If rows.Count = 0 Then Throw New InvalidOperationException("No current record.")
            no_pending_edit()
            pos = 0
            reached()
        End Sub

        Public Sub MoveLast(Optional ByVal Options As Integer = 0)
            If rows.Count = 0 Then Throw New InvalidOperationException("No current record.")
            no_pending_edit()
            pos = rows.Count - 1
            reached()
        End Sub

        Public Sub MoveNext()
            If deleted_current Then
                ' The rows after a deleted row have moved up into its place.
                no_pending_edit()
                reached()
                Return
            End If
            If pos >= rows.Count Then Throw New InvalidOperationException("No current record.")
            no_pending_edit()
            pos += 1
            If pos < rows.Count Then reached()
        End Sub

        Public Sub MovePrevious()
            If pos < 0 Then Throw New InvalidOperationException("No current record.")
            no_pending_edit()
            pos -= 1
        End Sub

        Private Sub need_current()
            If deleted_current Then Throw New InvalidOperationException("Record is deleted.")
            If pos < 0 OrElse pos >= rows.Count Then Throw New InvalidOperationException("No current record.")
        End Sub

        Private Sub need_updatable()
            If base_table Is Nothing Then Throw New InvalidOperationException("Database or object is read-only.")
        End Sub

        Public Sub AddNew()
            need_updatable()
            edit_mode = 2
            ReDim buffer(columns.Count - 1)
            For i = 0 To columns.Count - 1
                buffer(i) = DBNull.Value
            Next
            ReDim changed(columns.Count - 1)
        End Sub

        Public Sub Edit()
            need_updatable()
            need_current()
            edit_mode = 1
            buffer = CType(rows(pos).Clone(), Object())
            ReDim changed(columns.Count - 1)
        End Sub

        ''' <summary>
        ''' Writes the new or edited row to the table. A new row is added at the end of the
        ''' recordset and the current row stays the one before AddNew, so MoveLast reaches the new
        ''' row with its AutoNumber.
        ''' </summary>
        Public Sub Update(Optional ByVal UpdateType As Integer = 1, Optional ByVal Force As Boolean = False)
            If edit_mode = 0 Then Throw New InvalidOperationException("Update or CancelUpdate without AddNew or Edit.")
            Dim set_cols As New List(Of Integer)
            For i = 0 To columns.Count - 1
                If changed(i) Then set_cols.Add(i)
            Next
            Dim rowid As Long
            If edit_mode = 2 Then
                Dim sql As String
                If set_cols.Count = 0 Then
                    sql = "INSERT INTO " & AccessSql.quote(base_table) & " DEFAULT VALUES"
                Else
                    Dim names As New List(Of String), values As New List(Of String)
                    For Each i In set_cols
                        names.Add(AccessSql.quote(columns(i).Name))
                        values.Add("@v" & i)
                    Next
                    sql = "INSERT INTO " & AccessSql.quote(base_table) & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", values) & ")"
                End If
                Using cmd = db.command(sql)
                    For Each i In set_cols
                        cmd.Parameters.Add(New SqliteParameter("@v" & i, AccessSql.to_db(buffer(i), columns(i).Type)))
                    Next
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd = db.command("SELECT last_insert_rowid()")
                    rowid = CLng(cmd.ExecuteScalar())
                End Using
                rows.Add(read_row(rowid))
                rowids.Add(rowid)
                visited += 1
            Else
                rowid = rowids(pos)
                If set_cols.Count > 0 Then
                    Dim sets As New List(Of String)
                    For Each i In set_cols
                        sets.Add(AccessSql.quote(columns(i).Name) & " = @v" & i)
                    Next
                    Using cmd = db.command("UPDATE " & AccessSql.quote(base_table) & " SET " & String.Join(", ", sets) & " WHERE rowid = @rowid")
                        For Each i In set_cols
                            cmd.Parameters.Add(New SqliteParameter("@v" & i, AccessSql.to_db(buffer(i), columns(i).Type)))
                        Next
                        cmd.Parameters.Add(New SqliteParameter("@rowid", rowid))
                        cmd.ExecuteNonQuery()
                    End Using
                End If
                rows(pos) = read_row(rowid)
            End If
            edit_mode = 0
            buffer = Nothing
        End Sub

        ''' <summary>Drops the row AddNew or Edit began; the table keeps what it held.</summary>
        Public Sub CancelUpdate(Optional ByVal UpdateType As Integer = 1)
            If edit_mode = 0 Then Throw New InvalidOperationException("Update or CancelUpdate without AddNew or Edit.")
            edit_mode = 0
            buffer = Nothing
        End Sub

        ' The row as the table now holds it (AutoNumber and defaults filled in).
        Private Function read_row(ByVal rowid As Long) As Object()
            Dim row(columns.Count - 1) As Object
            Using cmd = db.command("SELECT * FROM " & AccessSql.quote(base_table) & " WHERE rowid = @rowid")
                cmd.Parameters.Add(New SqliteParameter("@rowid", rowid))
                Using rd = cmd.ExecuteReader()
                    If Not rd.Read() Then Throw New InvalidOperationException("Record is deleted.")
                    For i = 0 To columns.Count - 1
                        row(i) = AccessSql.from_db(rd.GetValue(rd.GetOrdinal(columns(i).Name)), columns(i).Type)
                    Next
                End Using
            End Using
            Return row
        End Function

        ''' <summary>Deletes the current row from the table; it stays current until the next move.</summary>
        Public Sub Delete()
            need_updatable()
            need_current()
            Using cmd = db.command("DELETE FROM " & AccessSql.quote(base_table) & " WHERE rowid = @rowid")
                cmd.Parameters.Add(New SqliteParameter("@rowid", rowids(pos)))
                cmd.ExecuteNonQuery()
            End Using
            rows.RemoveAt(pos)
            rowids.RemoveAt(pos)
            If visited > 0 Then visited -= 1
            edit_mode = 0
            buffer = Nothing
            deleted_current = True
        End Sub

        Public Sub Close()
            rows.Clear()
            rowids.Clear()
            pos = 0
            edit_mode = 0
            deleted_current = False
        End Sub

        Friend Function get_value(ByVal i As Integer) As Object
            If edit_mode <> 0 Then Return buffer(i)
            need_current()
            Return rows(pos)(i)
        End Function

        Friend Sub set_value(ByVal i As Integer, ByVal v As Object)
            If edit_mode = 0 Then Throw New InvalidOperationException("Update or CancelUpdate without AddNew or Edit.")
            ' Converted to the field's type now, so a value that does not fit fails here as in DAO.
            Dim t As Integer = columns(i).Type
            buffer(i) = If(t = 0, If(IsNothing(v), DBNull.Value, v), AccessSql.from_db(AccessSql.to_db(v, t), t))
            changed(i) = True
        End Sub

    End Class

    Public Class Fields
        Implements IEnumerable(Of Field)

        ' The table definition these fields belong to; Nothing for a recordset's fields.
        Private ReadOnly owner As TableDef
        Private ReadOnly items As List(Of Field)

        Friend Sub New(ByVal owner As TableDef, ByVal items As List(Of Field))
            Me.owner = owner
            Me.items = items
        End Sub

        ''' <summary>A field by its name (any case) or by its position.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    Dim n As String = CStr(Index)
                    For Each f In items
                        If String.Equals(f.Name, n, StringComparison.OrdinalIgnoreCase) Then Return f
                    Next
                    Throw New ArgumentException("Item not found in this collection.")
                End If
                Dim i As Integer = CInt(Index)
                If i < 0 OrElse i >= items.Count Then Throw New ArgumentException("Item not found in this collection.")
                Return items(i)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public Sub Append(ByVal [Object] As Field)
            If owner Is Nothing Then Throw New InvalidOperationException("Operation is not supported for this type of object.")
            owner.append_field([Object])
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Field) Implements IEnumerable(Of Field).GetEnumerator
            Return items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

    ''' <summary>
    ''' A column: of a table definition (Name, Type, Size, Attributes, AllowZeroLength) or of a
    ''' recordset, where Value is the current row's value (DBNull for Null).
    ''' </summary>
    Public Class Field

        Friend rs As Recordset
        Friend ordinal As Integer

        Public Property Name As String
        Public Property Type As Integer
        Public Property Size As Integer
        Public Property Attributes As Integer
        Public Property AllowZeroLength As Boolean

        Public Property Value As Object
            Get
                If rs Is Nothing Then Throw New InvalidOperationException("Invalid operation.")
                Return rs.get_value(ordinal)
            End Get
            Set(ByVal v As Object)
                If rs Is Nothing Then Throw New InvalidOperationException("Invalid operation.")
                rs.set_value(ordinal, v)
            End Set
        End Property

    End Class

End Namespace
