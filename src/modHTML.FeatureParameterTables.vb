''' <summary>
''' Writes HTML tables of parameter rows read from the DAO database named by current_fmdb: one table
''' for the records matching a single LID, and one for every row of the Whole Farm Parameters table.
''' Each sub opens its own database. It then writes either a two-column Parameter/Value table or a
''' "No ... parameters" paragraph when the recordset is empty, and finally closes the recordset and
''' the database. The sign of PID decides how a row is labelled. Positive IDs go through
''' get_parameter_name_fromID and parameter_class_from_ID. Zero and negative IDs go through
''' get_data_item_details and use the stored Value column, except that PID -2 in the whole-farm
''' table is shown by its CID instead.
''' </summary>
Module modHTML
    ''' <summary>
    ''' Rows are written for PID 0, for PIDs -3 through -16, and for positive PIDs that have a
    ''' non-null Value ID; every other record is skipped.
    ''' </summary>
    Public Sub feature_parameters_table(ByVal writer, ByVal LID)

        Dim tempdb As DAO.Database
        Dim Param_rec As DAO.Recordset
        Dim Param_qd As DAO.QueryDef
        Dim tempsql As String
        Dim totrows As Object
        Dim row_counter As Object
        Dim PID As Object
        Dim Param As Object
        Dim value As Object

        Dim DBEngine As New DAO.DBEngine
        tempdb = DBEngine.OpenDatabase(current_fmdb, False, False)
        tempsql = "SELECT * from [Data] where [LID] = [pLID]"
        Param_qd = tempdb.CreateQueryDef("", tempsql)
        ' The LID is bound as a query parameter instead of being concatenated into the SQL text.
        Param_qd.Parameters("pLID").Value = LID
        Param_rec = Param_qd.OpenRecordset()

        If Param_rec.EOF = True Then
            writer.WriteLine("<p>No parameters</p>")
            Param_rec.Close()
        Else
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Parameter</th>")
            writer.WriteLine("<th>Value</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            ' On a dynaset, DAO's RecordCount only counts the rows visited so far, so moving to
            ' the last row first makes totrows the full count; without this the loop could stop
            ' after the first record.
            Param_rec.MoveLast()
            totrows = Param_rec.RecordCount
            Param_rec.MoveFirst()
            row_counter = 0
            ' The loop ends when row_counter reaches totrows rather than by checking EOF. Skipped
            ' records still pass through skiprecordnext, so they are counted too. For example,
            ' with PIDs 5, -1 and -4, the counter reaches 3 on the -4 row, which is written, and
            ' the loop exits without moving past the end.
            Do
                row_counter = row_counter + 1
                PID = Param_rec("PID").Value
                value = Nothing
                If PID > 0 Then
                    ' For a positive PID, Value ID becomes the value passed to
                    ' parameter_class_from_ID; if it is null, the whole row is dropped before any
                    ' cell is written.
                    If Not IsDBNull(Param_rec("Value ID").Value) Then value = Param_rec("Value ID").Value Else GoTo skiprecordnext
                End If
                If PID < -16 Then
                    GoTo skiprecordnext
                ElseIf PID = -1 Or PID = -2 Then
                    GoTo skiprecordnext
                ElseIf PID > 0 Then
                    Param = get_parameter_name_fromID(PID)
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>" & Param & "</td>")
                    Param = parameter_class_from_ID(PID, value, 1)
                    writer.WriteLine("<td class=s1>" & Param & "</td>")

                    writer.WriteLine("</tr>")
                Else
                    ' PID 0 and PIDs -3 through -16 reach this branch, and the raw Value column is
                    ' printed as it is stored.
                    Param = get_data_item_details(PID, 1)
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>" & Param & "</td>")
                    Param = Param_rec("Value").Value
                    writer.WriteLine("<td class=s1>" & Param & "</td>")
                    writer.WriteLine("</tr>")
                End If

skiprecordnext:
                If row_counter = totrows Then Exit Do
                Param_rec.MoveNext()
            Loop
            Param_rec.Close()
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
        End If
        Param_rec = Nothing
        tempdb.Close()
        tempdb = Nothing
    End Sub

    ''' <summary>
    ''' Unlike the feature table, this writes a row for every record and skips none; CID is passed
    ''' as the value for positive PIDs.
    ''' </summary>
    Public Sub whole_farm_parameters_table(ByVal writer)
        Dim tempdb As DAO.Database
        Dim Param_rec As DAO.Recordset
        Dim tempsql As String
        Dim totrows As Object
        Dim row_counter As Object
        Dim PID As Object
        Dim Param As Object
        Dim value As Object
        Dim CID As Object

        Dim DBEngine As New DAO.DBEngine
        tempdb = DBEngine.OpenDatabase(current_fmdb, False, False)
        tempsql = "SELECT * from [Whole Farm Parameters]"
        Param_rec = tempdb.OpenRecordset(tempsql)

        If Param_rec.EOF = True Then
            writer.WriteLine("<p>No whole farm parameters</p>")
            Param_rec.Close()
        Else
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Parameter</th>")
            writer.WriteLine("<th>Value</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            Param_rec.MoveLast()
            totrows = Param_rec.RecordCount
            Param_rec.MoveFirst()
            row_counter = 0
            Do
                row_counter = row_counter + 1
                writer.WriteLine("<tr>")
                PID = Param_rec("PID").Value
                CID = Param_rec("CID").Value
                value = Nothing
                If PID > 0 Then
                    Param = get_parameter_name_fromID(PID)
                    writer.WriteLine("<td class=s1>" & Param & "</td>")
                    Param = parameter_class_from_ID(PID, CID, 1)
                    writer.WriteLine("<td class=s1>" & Param & "</td>")
                Else
                    Param = get_data_item_details(PID, 1)
                    writer.WriteLine("<td class=s1>" & Param & "</td>")
                    ' For PID -2, CID 1 is shown as "Existing" and CID 2 as "New"; any other CID
                    ' leaves value as Nothing, which gives an empty cell.
                    If PID = -2 Then
                        If CID = 1 Then value = "Existing"
                        If CID = 2 Then value = "New"
                        writer.WriteLine("<td class=s1>" & value & "</td>")
                    Else
                        writer.WriteLine("<td class=s1>" & Param_rec("Value").Value & "</td>")
                    End If
                End If
                writer.WriteLine("</tr>")
                If row_counter = totrows Then Exit Do
                Param_rec.MoveNext()
            Loop
            Param_rec.Close()
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
        End If
        ' The recordset reference is released before the database is closed.
        Param_rec = Nothing
        tempdb.Close()
        tempdb = Nothing
    End Sub

End Module
