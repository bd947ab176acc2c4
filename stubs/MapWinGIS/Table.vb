' Stands in for the Field and Table classes of the MapWinGIS ActiveX GIS library: the
' attribute table (.dbf) of a shapefile, one row per shape.
Namespace MapWinGIS

    Public Class Field
        Public Property Name As String = ""
        Public Property Type As FieldType = FieldType.STRING_FIELD
        Public Property Width As Integer = 10
        Friend Property Precision As Integer = 0

        Friend Function Copy() As Field
            Return New Field With {.Name = Name, .Type = Type, .Width = Width, .Precision = Precision}
        End Function
    End Class

    Public Class Table
        Friend owner As Shapefile
        Friend ReadOnly fields As New List(Of Field)
        Friend ReadOnly rows As New List(Of List(Of Object))

        Friend ReadOnly Property NumFields As Integer
            Get
                Return fields.Count
            End Get
        End Property

        Public ReadOnly Property Field(FieldIndex As Integer) As Field
            Get
                If FieldIndex < 0 OrElse FieldIndex >= fields.Count Then Return Nothing
                Return fields(FieldIndex)
            End Get
        End Property

        ' Field names are matched without regard to case, as the .dbf format keeps them.
        Public Function FieldIndexByName(FieldName As String) As Integer
            For i As Integer = 0 To fields.Count - 1
                If String.Equals(fields(i).Name, FieldName, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Friend ReadOnly Property CellValue(FieldIndex As Integer, RowIndex As Integer) As Object
            Get
                If FieldIndex < 0 OrElse FieldIndex >= fields.Count OrElse RowIndex < 0 OrElse RowIndex >= rows.Count Then Return Nothing
                Return rows(RowIndex)(FieldIndex)
            End Get
        End Property

        ' A value goes in as the field's type holds it.
        Friend Shared Function typed(f As Field, value As Object) As Object
            If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
            Try
                Select Case f.Type
                    Case FieldType.INTEGER_FIELD
                        If TypeOf value Is String AndAlso CStr(value).Trim() = "" Then Return Nothing
                        Return CInt(value)
                    Case FieldType.DOUBLE_FIELD
                        If TypeOf value Is String AndAlso CStr(value).Trim() = "" Then Return Nothing
                        Return CDbl(value)
                    Case Else
                        Return CStr(value)
                End Select
            Catch ex As InvalidCastException
                Return Nothing
            Catch ex As OverflowException
                Return Nothing
            End Try
        End Function

        Friend Function EditCellValue(FieldIndex As Integer, RowIndex As Integer, newVal As Object) As Boolean
            If FieldIndex < 0 OrElse FieldIndex >= fields.Count OrElse RowIndex < 0 OrElse RowIndex >= rows.Count Then Return False
            rows(RowIndex)(FieldIndex) = typed(fields(FieldIndex), newVal)
            Return True
        End Function

        Friend Function insert_field(NewField As Field, ByRef FieldIndex As Integer) As Boolean
            If NewField Is Nothing Then Return False
            If FieldIndex < 0 OrElse FieldIndex > fields.Count Then FieldIndex = fields.Count
            fields.Insert(FieldIndex, NewField)
            For Each r In rows
                r.Insert(FieldIndex, Nothing)
            Next
            Return True
        End Function

        Friend Function delete_field(FieldIndex As Integer) As Boolean
            If FieldIndex < 0 OrElse FieldIndex >= fields.Count Then Return False
            fields.RemoveAt(FieldIndex)
            For Each r In rows
                r.RemoveAt(FieldIndex)
            Next
            Return True
        End Function

        Friend Sub insert_row(RowIndex As Integer)
            Dim r As New List(Of Object)
            For i As Integer = 0 To fields.Count - 1
                r.Add(Nothing)
            Next
            rows.Insert(RowIndex, r)
        End Sub

        ' The table of a shapefile keeps one row for each shape (EditDeleteShape takes the row with
        ' the shape), so a row goes only where the table has more rows than the layer has shapes.
        Public Function EditDeleteRow(RowIndex As Integer) As Boolean
            If RowIndex < 0 OrElse RowIndex >= rows.Count Then Return False
            If owner IsNot Nothing AndAlso rows.Count <= owner.NumShapes Then Return False
            rows.RemoveAt(RowIndex)
            Return True
        End Function

        ' Runs a query of the forms the program writes, [Field] = 'text' or [Field] = number (also
        ' <>, <, >, <=, >=), or several of them joined by AND, and hands back the indices of the rows
        ' that meet it. True when at least one row does.
        Public Function Query(Expression As String, ByRef result As Object, ByRef ErrorString As String) As Boolean
            result = Nothing
            ErrorString = ""
            Dim found = rows_matching(Expression, ErrorString)
            If found Is Nothing OrElse found.Count = 0 Then Return False
            result = found.ToArray()
            Return True
        End Function

        Friend Function rows_matching(Expression As String, ByRef ErrorString As String) As List(Of Integer)
            Dim conditions As New List(Of Func(Of List(Of Object), Boolean))
            For Each part In System.Text.RegularExpressions.Regex.Split(If(Expression, ""), "\s+AND\s+(?=(?:[^']*'[^']*')*[^']*$)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim c = condition(part, ErrorString)
                If c Is Nothing Then Return Nothing
                conditions.Add(c)
            Next
            Dim found As New List(Of Integer)
            For r As Integer = 0 To rows.Count - 1
                Dim row = rows(r)
                If conditions.All(Function(c) c(row)) Then found.Add(r)
            Next
            Return found
        End Function

        ' One comparison as a test on a row.
        Private Function condition(text As String, ByRef ErrorString As String) As Func(Of List(Of Object), Boolean)
            Dim m = System.Text.RegularExpressions.Regex.Match(text, "^\s*\[([^\]]+)\]\s*(<>|<=|>=|=|<|>)\s*(.+?)\s*$")
            If Not m.Success Then
                ErrorString = "Invalid expression: " & text
                Return Nothing
            End If
            Dim fi As Integer = FieldIndexByName(m.Groups(1).Value)
            If fi < 0 Then
                ErrorString = "Field not found: " & m.Groups(1).Value
                Return Nothing
            End If
            Dim op As String = m.Groups(2).Value
            Dim literal As String = m.Groups(3).Value
            Dim text_value As String = Nothing
            Dim number_value As Double
            If literal.Length >= 2 AndAlso literal.StartsWith("'") AndAlso literal.EndsWith("'") Then
                text_value = literal.Substring(1, literal.Length - 2).Replace("''", "'")
            ElseIf Not Double.TryParse(literal, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, number_value) Then
                ErrorString = "Invalid value: " & literal
                Return Nothing
            End If
            Return Function(row As List(Of Object)) As Boolean
                       Dim v = row(fi)
                       If v Is Nothing Then Return False
                       Dim c As Integer
                       If text_value IsNot Nothing Then
                           c = String.Compare(CStr(v), text_value, StringComparison.Ordinal)
                       ElseIf TypeOf v Is String Then
                           Dim d As Double
                           If Not Double.TryParse(CStr(v), Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, d) Then Return False
                           c = d.CompareTo(number_value)
                       Else
                           c = Convert.ToDouble(v).CompareTo(number_value)
                       End If
                       Select Case op
                           Case "=" : Return c = 0
                           Case "<>" : Return c <> 0
                           Case "<" : Return c < 0
                           Case ">" : Return c > 0
                           Case "<=" : Return c <= 0
                           Case Else : Return c >= 0
                       End Select
                   End Function
        End Function

    End Class

End Namespace
