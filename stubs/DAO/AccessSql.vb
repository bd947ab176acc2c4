' Stands in for DAO (the Access database engine) over SQLite: the Access SQL forms the program
' passes that SQLite reads otherwise, the Access type names used as SQLite declared types, the
' conversion of values between the two, and the dBASE tables of a folder opened as a database.

Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace DAO

    Friend Module AccessSql

        Private ReadOnly inv As CultureInfo = CultureInfo.InvariantCulture
        Private ReadOnly parameters_clause As New Regex("^\s*PARAMETERS\s+(.*?);\s*", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        Friend Function quote(ByVal name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        ''' <summary>A table name rather than an SQL statement.</summary>
        Friend Function is_table_name(ByVal source As String) As Boolean
            Return Not Regex.IsMatch(source, "^\s*(SELECT|PARAMETERS|TRANSFORM)\b", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>The names and types a PARAMETERS clause declares, e.g. "PARAMETERS [pMapID] Long, pMetric Text(255);".</summary>
        Friend Function declared_parameters(ByVal sql As String) As List(Of KeyValuePair(Of String, String))
            Dim list As New List(Of KeyValuePair(Of String, String))
            Dim m = parameters_clause.Match(sql)
            If Not m.Success Then Return list
            For Each decl In Regex.Split(m.Groups(1).Value, ",(?![^(]*\))")
                Dim d = Regex.Match(decl.Trim(), "^(?:\[([^\]]+)\]|(\S+))\s*(.*)$")
                If Not d.Success Then Continue For
                Dim name = If(d.Groups(1).Success, d.Groups(1).Value, d.Groups(2).Value)
                list.Add(New KeyValuePair(Of String, String)(name, d.Groups(3).Value.Trim()))
            Next
            Return list
        End Function

        ''' <summary>Whether the SQL names n as [n] or as a bare word, as an undeclared parameter is named.</summary>
        Friend Function mentions_name(ByVal sql As String, ByVal n As String) As Boolean
            Return Regex.IsMatch(sql, "\[" & Regex.Escape(n) & "\]|(?<![\w\[.])" & Regex.Escape(n) & "(?![\w\]])", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' Turns the Access SQL the program passes into SQLite's. Only these forms differ and are
        ''' changed: a PARAMETERS clause is dropped and its names (and the other parameter names
        ''' given in names) become @name; the * and ? wildcards of LIKE patterns become % and _;
        ''' &amp; joining strings becomes ||; True and False become -1 and 0; with a dBASE folder, a
        ''' table named like demo.dbf is bracketed. Everything else, [bracketed] names included,
        ''' is passed on as it is. On return names holds the parameter names the SQL uses.
        ''' </summary>
        Friend Function translate(ByVal sql As String, ByVal names As List(Of String), ByVal dbase As Boolean) As String
            Dim known As New List(Of String)(names)
            For Each d In declared_parameters(sql)
                known.Add(d.Key)
            Next
            names.Clear()
            Dim body As String = parameters_clause.Replace(sql, "", 1)
            If dbase Then body = Regex.Replace(body, "(\bFROM\s+)([^\s\[\]\(\),;]+\.dbf)\b", "$1[$2]", RegexOptions.IgnoreCase)
            Dim is_param = Function(w As String) known.Exists(Function(k) String.Equals(k, w, StringComparison.OrdinalIgnoreCase))
            Dim use_param = Function(w As String) As String
                                Dim k = known.Find(Function(x) String.Equals(x, w, StringComparison.OrdinalIgnoreCase))
                                If Not names.Contains(k) Then names.Add(k)
                                Return "@" & k
                            End Function
            Dim sb As New StringBuilder()
            Dim like_pattern As Boolean = False
            Dim i As Integer = 0
            Dim n As Integer = body.Length
            While i < n
                Dim c As Char = body(i)
                If c = "'"c OrElse c = """"c Then
                    ' A string literal ('it''s'); inside a LIKE pattern its wildcards change.
                    Dim j As Integer = i + 1
                    While j < n
                        If body(j) = c Then
                            If j + 1 < n AndAlso body(j + 1) = c Then
                                j += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        j += 1
                    End While
                    Dim lit As String = body.Substring(i, Math.Min(j, n - 1) - i + 1)
                    If like_pattern Then lit = lit.Replace("*"c, "%"c).Replace("?"c, "_"c)
                    sb.Append(lit)
                    i = j + 1
                ElseIf c = "["c Then
                    Dim j As Integer = body.IndexOf("]"c, i)
                    If j < 0 Then j = n - 1
                    Dim w As String = body.Substring(i + 1, j - i - 1)
                    If is_param(w) Then sb.Append(use_param(w)) Else sb.Append(body, i, j - i + 1)
                    i = j + 1
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim j As Integer = i
                    While j < n AndAlso (Char.IsLetterOrDigit(body(j)) OrElse body(j) = "_"c)
                        j += 1
                    End While
                    Dim w As String = body.Substring(i, j - i)
                    Dim after_dot As Boolean = i > 0 AndAlso body(i - 1) = "."c
                    If Not after_dot AndAlso is_param(w) Then
                        sb.Append(use_param(w))
                    ElseIf String.Equals(w, "True", StringComparison.OrdinalIgnoreCase) Then
                        sb.Append("-1")
                        like_pattern = False
                    ElseIf String.Equals(w, "False", StringComparison.OrdinalIgnoreCase) Then
                        sb.Append("0")
                        like_pattern = False
                    Else
                        sb.Append(w)
                        like_pattern = String.Equals(w, "LIKE", StringComparison.OrdinalIgnoreCase)
                    End If
                    i = j
                ElseIf Char.IsDigit(c) Then
                    Dim j As Integer = i
                    While j < n AndAlso (Char.IsLetterOrDigit(body(j)) OrElse body(j) = "."c)
                        j += 1
                    End While
                    sb.Append(body, i, j - i)
                    i = j
                ElseIf c = "&"c Then
                    sb.Append("||")
                    i += 1
                Else
                    If c = ")"c OrElse c = ","c OrElse c = ";"c OrElse c = "="c OrElse c = "<"c OrElse c = ">"c Then like_pattern = False
                    sb.Append(c)
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        ''' <summary>The one table of SELECT * FROM [table] [WHERE …], whose rows can be edited.</summary>
        Friend Function single_table(ByVal sql As String) As String
            Dim m = Regex.Match(sql, "^\s*SELECT\s+\*\s+FROM\s+(?:\[([^\]]+)\]|""([^""]+)""|([A-Za-z_]\w*))\s*(?:(?:WHERE|ORDER\s+BY)\b.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Return Nothing
            For g = 1 To 3
                If m.Groups(g).Success Then Return m.Groups(g).Value
            Next
            Return Nothing
        End Function

        ' Reads each row's rowid first, so an edited row can be written back.
        Friend Function with_rowid(ByVal sql As String) As String
            Return Regex.Replace(sql, "^\s*SELECT\s+\*", "SELECT rowid AS __dao_rowid, *", RegexOptions.IgnoreCase)
        End Function

        Friend Function parameter_value(ByVal p As Parameter) As Object
            Dim v As Object = p.Value
            If IsNothing(v) OrElse IsDBNull(v) Then Return DBNull.Value
            Dim t As String = p.type_name.ToUpperInvariant()
            If t.StartsWith("TEXT") OrElse t.StartsWith("CHAR") OrElse t.StartsWith("MEMO") Then Return CStr(v)
            If t.StartsWith("LONG") OrElse t.StartsWith("INT") Then Return CInt(v)
            If t.StartsWith("SHORT") Then Return CShort(v)
            If t.StartsWith("DOUBLE") OrElse t.StartsWith("IEEEDOUBLE") OrElse t.StartsWith("FLOAT") OrElse t.StartsWith("REAL") Then Return CDbl(v)
            If t.StartsWith("SINGLE") OrElse t.StartsWith("IEEESINGLE") Then Return CSng(v)
            If t.StartsWith("DATE") Then Return to_db(v, DataTypeEnum.dbDate)
            If t.StartsWith("BIT") OrElse t.StartsWith("YESNO") Then Return to_db(v, DataTypeEnum.dbBoolean)
            If TypeOf v Is Boolean Then Return If(CBool(v), -1, 0)
            If TypeOf v Is Date Then Return to_db(v, DataTypeEnum.dbDate)
            Return v
        End Function

        ''' <summary>
        ''' The DataTypeEnum (and text size) of an Access type name used as a declared type:
        ''' TEXT(n), MEMO, LONG, INTEGER, COUNTER, DOUBLE, REAL, FLOAT, SINGLE, DATETIME, YESNO, BIT,
        ''' BYTE, INTEGER2, SHORT, CURRENCY (and LONGTEXT for Memo). COUNTER is an AutoNumber.
        ''' </summary>
        Friend Sub set_type(ByVal f As Field, ByVal decl As String)
            Dim d As String = If(decl, "").Trim().ToUpperInvariant()
            Dim m = Regex.Match(d, "^(\w+)\s*(?:\(\s*(\d+)\s*\))?")
            Dim base As String = If(m.Success, m.Groups(1).Value, "")
            Select Case base
                Case "TEXT", "VARCHAR", "CHAR"
                    f.Type = DataTypeEnum.dbText
                    f.Size = If(m.Groups(2).Success, CInt(m.Groups(2).Value), 255)
                Case "MEMO", "LONGTEXT"
                    f.Type = DataTypeEnum.dbMemo
                Case "LONG", "INTEGER", "INT"
                    f.Type = DataTypeEnum.dbLong
                    f.Size = 4
                Case "COUNTER", "AUTOINCREMENT"
                    f.Type = DataTypeEnum.dbLong
                    f.Size = 4
                    f.Attributes = f.Attributes Or FieldAttributeEnum.dbAutoIncrField
                Case "DOUBLE", "REAL", "FLOAT"
                    f.Type = DataTypeEnum.dbDouble
                    f.Size = 8
                Case "SINGLE"
                    f.Type = DataTypeEnum.dbSingle
                    f.Size = 4
                Case "DATETIME", "DATE"
                    f.Type = DataTypeEnum.dbDate
                    f.Size = 8
                Case "YESNO", "BIT"
                    f.Type = DataTypeEnum.dbBoolean
                    f.Size = 1
                Case "BYTE"
                    f.Type = DataTypeEnum.dbByte
                    f.Size = 1
                Case "INTEGER2", "SHORT"
                    f.Type = DataTypeEnum.dbInteger
                    f.Size = 2
                Case "CURRENCY"
                    f.Type = DataTypeEnum.dbCurrency
                    f.Size = 8
                Case Else
                    f.Type = 0
            End Select
        End Sub

        ''' <summary>
        ''' The SQLite column definition of a new field, with its Access type name. A Memo field
        ''' is declared LONGTEXT (Access's other name for Memo): SQLite gives a column declared
        ''' MEMO numeric affinity, which would store text such as "007" or "1.50" as a number.
        ''' </summary>
        Friend Function column_definition(ByVal f As Field) As String
            If (f.Attributes And FieldAttributeEnum.dbAutoIncrField) <> 0 Then Return quote(f.Name) & " INTEGER PRIMARY KEY AUTOINCREMENT"
            Dim decl As String
            Select Case f.Type
                Case DataTypeEnum.dbText : decl = "TEXT(" & If(f.Size > 0, f.Size, 255) & ")"
                Case DataTypeEnum.dbMemo : decl = "LONGTEXT"
                Case DataTypeEnum.dbLong : decl = "LONG"
                Case DataTypeEnum.dbDouble : decl = "DOUBLE"
                Case DataTypeEnum.dbSingle : decl = "SINGLE"
                Case DataTypeEnum.dbDate : decl = "DATETIME"
                Case DataTypeEnum.dbBoolean : decl = "YESNO"
                Case DataTypeEnum.dbByte : decl = "BYTE"
                Case DataTypeEnum.dbInteger : decl = "SHORT"
                Case DataTypeEnum.dbCurrency : decl = "CURRENCY"
                Case Else : Throw New ArgumentException("Invalid field data type.")
            End Select
            Return quote(f.Name) & " " & decl
        End Function

        ''' <summary>The fields of a table in the database, from its declared column types.</summary>
        Friend Function table_fields(ByVal db As Database, ByVal table As String) As List(Of Field)
            Dim list As New List(Of Field)
            Dim pks As New List(Of Field)
            Using cmd = db.command("PRAGMA table_info(" & quote(table) & ")")
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        Dim f As New Field()
                        f.Name = CStr(rd("name"))
                        Dim decl As String = If(IsDBNull(rd("type")), "", CStr(rd("type")))
                        set_type(f, decl)
                        list.Add(f)
                        If CLng(rd("pk")) > 0 Then
                            pks.Add(f)
                            If decl.Trim().ToUpperInvariant() <> "INTEGER" Then pks.Add(Nothing)
                        End If
                    End While
                End Using
            End Using
            If list.Count = 0 Then Throw New ArgumentException("Item not found in this collection.")
            ' An INTEGER PRIMARY KEY takes the next number by itself: it is the table's AutoNumber.
            If pks.Count = 1 Then pks(0).Attributes = pks(0).Attributes Or FieldAttributeEnum.dbAutoIncrField
            Return list
        End Function

        ' A value read from SQLite as the field type gives it in DAO (Null as DBNull).
        Friend Function from_db(ByVal v As Object, ByVal t As Integer) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            Select Case t
                Case DataTypeEnum.dbText, DataTypeEnum.dbMemo
                    If TypeOf v Is Double Then Return CDbl(v).ToString("R", inv)
                    If TypeOf v Is Date Then Return CDate(v).ToString()
                    Return Convert.ToString(v, inv)
                Case DataTypeEnum.dbBoolean
                    If TypeOf v Is String Then Return Double.Parse(CStr(v), inv) <> 0
                    Return Convert.ToDouble(v) <> 0
                Case DataTypeEnum.dbDate
                    If TypeOf v Is Date Then Return v
                    If TypeOf v Is String Then Return Date.Parse(CStr(v), inv)
                    Return Date.FromOADate(Convert.ToDouble(v))
                Case DataTypeEnum.dbLong, DataTypeEnum.dbInteger, DataTypeEnum.dbByte, DataTypeEnum.dbSingle, DataTypeEnum.dbDouble, DataTypeEnum.dbCurrency
                    Dim x As Object = v
                    If TypeOf x Is String Then x = Double.Parse(CStr(x), NumberStyles.Float, inv)
                    If TypeOf x Is Boolean Then x = If(CBool(x), -1, 0)
                    Select Case t
                        Case DataTypeEnum.dbLong : Return Convert.ToInt32(x)
                        Case DataTypeEnum.dbInteger : Return Convert.ToInt16(x)
                        Case DataTypeEnum.dbByte : Return Convert.ToByte(x)
                        Case DataTypeEnum.dbSingle : Return Convert.ToSingle(x)
                        Case DataTypeEnum.dbDouble : Return Convert.ToDouble(x)
                        Case Else : Return Convert.ToDecimal(x)
                    End Select
                Case Else
                    ' A computed column: whole numbers as Long (Int32) where they fit.
                    If TypeOf v Is Long AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then Return CInt(v)
                    Return v
            End Select
        End Function

        ' A value the program assigns, converted to the field's type for SQLite (as DAO converts
        ' it, failing where it does not fit). Yes/No is stored as -1/0, dates as ISO text.
        Friend Function to_db(ByVal v As Object, ByVal t As Integer) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            Select Case t
                Case DataTypeEnum.dbText, DataTypeEnum.dbMemo : Return CStr(v)
                Case DataTypeEnum.dbLong : Return CInt(v)
                Case DataTypeEnum.dbInteger : Return CShort(v)
                Case DataTypeEnum.dbByte : Return CByte(v)
                Case DataTypeEnum.dbSingle : Return CSng(v)
                Case DataTypeEnum.dbDouble : Return CDbl(v)
                Case DataTypeEnum.dbCurrency : Return CDbl(CDec(v))
                Case DataTypeEnum.dbDate : Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", inv)
                Case DataTypeEnum.dbBoolean : Return If(CBool(v), -1, 0)
                Case Else
                    If TypeOf v Is Boolean Then Return If(CBool(v), -1, 0)
                    Return v
            End Select
        End Function

        ' The type of a computed column, from the values it holds.
        Friend Function type_of_values(ByVal rows As List(Of Object()), ByVal i As Integer) As Integer
            For Each r In rows
                Dim v = r(i)
                If IsDBNull(v) Then Continue For
                If TypeOf v Is Integer OrElse TypeOf v Is Long Then Return DataTypeEnum.dbLong
                If TypeOf v Is Double OrElse TypeOf v Is Decimal Then Return DataTypeEnum.dbDouble
                If TypeOf v Is Single Then Return DataTypeEnum.dbSingle
                If TypeOf v Is Boolean Then Return DataTypeEnum.dbBoolean
                If TypeOf v Is Date Then Return DataTypeEnum.dbDate
                Return DataTypeEnum.dbText
            Next
            Return DataTypeEnum.dbText
        End Function

        ''' <summary>
        ''' With a folder opened as a dBASE database, reads each .dbf file the SQL names into an
        ''' in-memory table of that name (read-only: the program only reads them this way).
        ''' </summary>
        Friend Sub load_dbase_tables(ByVal db As Database, ByVal sql As String)
            For Each m As Match In Regex.Matches(sql, "[\[""]([^\]""]+\.dbf)[\]""]", RegexOptions.IgnoreCase)
                Dim table As String = m.Groups(1).Value
                If db.table_names().Exists(Function(x) String.Equals(x, table, StringComparison.OrdinalIgnoreCase)) Then Continue For
                Dim file As String = Path.Combine(db.dbase_folder, table)
                If Not IO.File.Exists(file) Then
                    Dim found = Directory.GetFiles(db.dbase_folder).FirstOrDefault(Function(x) String.Equals(Path.GetFileName(x), table, StringComparison.OrdinalIgnoreCase))
                    If found Is Nothing Then Throw New FileNotFoundException("Could not find file '" & file & "'.", file)
                    file = found
                End If
                read_dbf(db, table, file)
            Next
        End Sub

        Private Sub read_dbf(ByVal db As Database, ByVal table As String, ByVal file As String)
            Dim data As Byte() = IO.File.ReadAllBytes(file)
            Dim enc As Encoding = Encoding.GetEncoding(28591)
            Dim cpg As String = Path.ChangeExtension(file, ".cpg")
            If IO.File.Exists(cpg) AndAlso IO.File.ReadAllText(cpg).Trim().ToUpperInvariant().Contains("UTF") Then enc = Encoding.UTF8
            Dim n_records As Integer = BitConverter.ToInt32(data, 4)
            Dim header_len As Integer = BitConverter.ToInt16(data, 8)
            Dim record_len As Integer = BitConverter.ToInt16(data, 10)
            Dim names As New List(Of String), kinds As New List(Of Char), lens As New List(Of Integer), decs As New List(Of Integer)
            Dim p As Integer = 32
            While p + 32 <= header_len AndAlso data(p) <> &HD
                Dim raw As String = Encoding.ASCII.GetString(data, p, 11)
                Dim z = raw.IndexOf(ChrW(0))
                names.Add(If(z >= 0, raw.Substring(0, z), raw).Trim())
                kinds.Add(Char.ToUpperInvariant(ChrW(data(p + 11))))
                lens.Add(data(p + 16))
                decs.Add(data(p + 17))
                p += 32
            End While
            Dim cols As New List(Of String)
            For k = 0 To names.Count - 1
                Dim decl As String
                Select Case kinds(k)
                    Case "N"c, "F"c : decl = "DOUBLE"
                    Case "D"c : decl = "DATETIME"
                    Case "L"c : decl = "YESNO"
                    Case Else : decl = "TEXT(" & lens(k) & ")"
                End Select
                cols.Add(quote(names(k)) & " " & decl)
            Next
            Using cmd = db.command("CREATE TABLE " & quote(table) & " (" & String.Join(", ", cols) & ")")
                cmd.ExecuteNonQuery()
            End Using
            Using tr = db.conn.BeginTransaction()
                Dim marks As New List(Of String)
                For k = 0 To names.Count - 1
                    marks.Add("@c" & k)
                Next
                Using cmd = db.command("INSERT INTO " & quote(table) & " VALUES (" & String.Join(", ", marks) & ")")
                    For r = 0 To n_records - 1
                        Dim start As Integer = header_len + r * record_len
                        If start + record_len > data.Length Then Exit For
                        If data(start) = AscW("*"c) Then Continue For
                        cmd.Parameters.Clear()
                        Dim off As Integer = start + 1
                        For k = 0 To names.Count - 1
                            Dim s As String = enc.GetString(data, off, lens(k))
                            off += lens(k)
                            Dim v As Object = DBNull.Value
                            Select Case kinds(k)
                                Case "N"c, "F"c
                                    Dim d As Double
                                    If Double.TryParse(s.Trim(), NumberStyles.Float, inv, d) Then v = d
                                Case "D"c
                                    Dim d As Date
                                    If Date.TryParseExact(s.Trim(), "yyyyMMdd", inv, DateTimeStyles.None, d) Then v = d.ToString("yyyy-MM-dd HH:mm:ss", inv)
                                Case "L"c
                                    Dim ch = s.Trim().ToUpperInvariant()
                                    If ch = "T" OrElse ch = "Y" Then v = -1
                                    If ch = "F" OrElse ch = "N" Then v = 0
                                Case Else
                                    v = s.TrimEnd(" "c, ChrW(0))
                            End Select
                            cmd.Parameters.Add(New SqliteParameter("@c" & k, v))
                        Next
                        cmd.ExecuteNonQuery()
                    Next
                End Using
                tr.Commit()
            End Using
        End Sub

    End Module

End Namespace
