' Writes HTML fragments to a caller-supplied writer, using DAO recordsets read from Access
' databases. feature_guidance_report goes through three top-level impact types for one feature.
' For each impact row it reads the matching guidance rows twice: a first pass counts the rows that
' pass the PID and LID filters, and only if some pass does a second pass write a heading and those
' rows as a list. Quessa_report_table_NEW writes one table row per type 'Q' indicator, showing
' that indicator's scaled value for one LID. Each routine opens its own database connections and
' closes them before it returns.
Imports VB = Microsoft.VisualBasic
Imports DAO

Partial Module modHTML

    ''' <summary>
    ''' Returns True as soon as any impact row exists for FID under any type, even if every guidance
    ''' row is later filtered out and nothing is written. A PID of 0 turns off the parameter filter.
    ''' A LID of 0 turns off the FV and max-selected filters and the "No guidance" message.
    ''' </summary>
    Function feature_guidance_report(ByVal writer, ByVal LID, ByVal FID, ByVal PID) As Boolean
        feature_guidance_report = False

        Dim fdb As DAO.Database
        Dim fdbe As DAO.DBEngine = New DAO.DBEngine
        fdb = fdbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Dim impacts_sql, guidance_sql As String
        Dim srs_fds As DAO.Recordset
        Dim srs_pgs As DAO.Recordset

        Dim inc_ecoserv As Integer

        ' Set to 1 once any impact writes guidance. The final check uses it to decide whether to
        ' write "No guidance".
        inc_ecoserv = 0

        Dim cnt_pg As Object
        Dim color As String
        Dim IID As Object
        Dim cnt_ptype As Object
        Dim type2 As Object
        Dim Max_n3 As Object
        Dim first_impact As Object
        Dim param_FV As Object
        Dim cnt_impact, Max_n5, count_include, cnt5, max_selected As Object

        ' Makes sure the "Notes on potential impacts" heading is written at most once across all
        ' three types, and only when PID is nonzero.
        first_impact = 0
        cnt_ptype = 0
        ' cnt_ptype takes the values 1, 2 and 3. Each value picks a heading color and is matched
        ' against both [Top impact ID] and [TID].
        Do
            cnt_ptype = cnt_ptype + 1
            color = "0, 0, 0"
            If cnt_ptype = 1 Then
                color = "0, 0, 153"
            End If
            If cnt_ptype = 2 Then
                color = "0, 153, 0"
            End If
            If cnt_ptype = 3 Then
                color = "153, 0, 0"
            End If

            ' Reset for each type, so the type's h3 heading comes just before its first printed
            ' impact and is not repeated.
            cnt_pg = 0

            impacts_sql = "SELECT * from [I01 Feature-Impact] where [Top impact ID] = " & cnt_ptype & " and [FID] = " & Val(FID)

            srs_fds = fdb.OpenRecordset(impacts_sql)

            If srs_fds.EOF = True Then
                srs_fds.Close()

            Else
                feature_guidance_report = True

                ' A DAO recordset's RecordCount covers only the rows visited so far, so it moves
                ' to the last row before reading the count and then rewinds.
                srs_fds.MoveLast()

                Max_n3 = srs_fds.RecordCount

                srs_fds.MoveFirst()

                cnt_impact = 0

                ' The loop ends by comparing its counter with Max_n3 rather than by testing EOF,
                ' so each impact row is visited exactly once.
                Do

                    cnt_impact = cnt_impact + 1

                    ' A type2 of 2 turns on the is_max_selected filter for this impact's guidance
                    ' rows.
                    type2 = srs_fds.Fields("Type").Value
                    IID = srs_fds.Fields("IID").Value

                    guidance_sql = "SELECT * from [Feature-Impact-Parameter-Guidance] where [TID] = " & cnt_ptype & " and [FID] = " & Val(FID) & " and [IID] = " & IID

                    srs_pgs = fdb.OpenRecordset(guidance_sql)

                    If srs_pgs.EOF = True Then
                        srs_pgs.Close()

                    Else

                        srs_pgs.MoveLast()

                        Max_n5 = srs_pgs.RecordCount

                        srs_pgs.MoveFirst()

                        count_include = 0

                        cnt5 = 0

                        ' First pass: writes nothing and only counts the rows that survive the
                        ' filters.
                        Do

                            cnt5 = cnt5 + 1

                            ' These filters must stay identical to the ones in the second pass. If
                            ' they differ, headings can appear over empty lists, or guidance can
                            ' appear without a heading.
                            If PID <> 0 Then
                                If srs_pgs.Fields("PID").Value <> PID Then
                                    GoTo rmi2
                                End If
                            End If
                            If LID <> 0 Then
                                param_FV = (get_parameter_FV(srs_pgs.Fields("PID").Value))
                                If param_FV = 1 Then
                                    GoTo rmi2
                                End If
                                If type2 = 2 Then
                                    max_selected = (is_max_selected(LID, FID, srs_pgs.Fields("PID").Value, cnt_ptype, IID))
                                    If max_selected = True Then
                                        GoTo rmi2
                                    End If
                                End If
                            End If

                            count_include = count_include + 1
' Rows that are skipped jump here, so cnt5 still advances and the loop still stops at Max_n5.
rmi2:
                            If cnt5 = Max_n5 Then
                                Exit Do
                            End If

                            srs_pgs.MoveNext()

                        Loop

                        ' No rows survived, so nothing is written for this impact and control goes
                        ' straight on to the next impact row.
                        If count_include = 0 Then
                            srs_pgs.Close()
                            GoTo rmi3
                        End If

                        '***guidance
                        If PID <> 0 Then
                            If first_impact = 0 Then
                                writer.WriteLine("<h2>Notes on potential impacts:</h2>")
                                first_impact = 1
                            End If
                        End If

                        inc_ecoserv = 1

                        ' For example, if type 1 has impacts A and B and both have guidance,
                        ' "Ecosystem services" is written before A only. Type 3 never gets an h3
                        ' heading.
                        If cnt_pg = 0 Then
                            If cnt_ptype = 1 Then
                                writer.WriteLine("<h3 style=" & Chr(34) & "color: rgb(" & color & ");" & Chr(34) & ">Ecosystem services</h3>")
                            End If
                            If cnt_ptype = 2 Then
                                writer.WriteLine("<h3 style=" & Chr(34) & "color: rgb(" & color & ");" & Chr(34) & ">Biodiversity</h3>")
                            End If
                            cnt_pg = 1
                        End If

                        ' The indicator name comes from field 1 of get_indicator_details and is
                        ' shown in bold in the type's color.
                        writer.WriteLine("<b style=" & Chr(34) & "color: rgb(" & color & ");" & Chr(34) & ">" & get_indicator_details(IID, 1) & "</b>")

                        writer.WriteLine("<ul>")

                        ' Rewinds for the second pass, which writes the rows the first pass
                        ' counted.
                        srs_pgs.MoveFirst()

                        cnt5 = 0

                        Do

                            cnt5 = cnt5 + 1

                            If PID <> 0 Then
                                If srs_pgs.Fields("PID").Value <> PID Then
                                    GoTo rmi1
                                End If
                            End If
                            If LID <> 0 Then
                                param_FV = (get_parameter_FV(srs_pgs.Fields("PID").Value))
                                If param_FV = 1 Then
                                    GoTo rmi1
                                End If

                                If type2 = 2 Then
                                    max_selected = (is_max_selected(LID, FID, srs_pgs.Fields("PID").Value, cnt_ptype, IID))
                                    If max_selected = True Then
                                        GoTo rmi1
                                    End If
                                End If
                            End If

                            ' The guidance text is put into the list item as stored.
                            writer.WriteLine("<li>" & srs_pgs.Fields("Guidance").Value & "</li>")

rmi1:
                            If cnt5 = Max_n5 Then
                                Exit Do
                            End If
                            srs_pgs.MoveNext()
                        Loop
                        srs_pgs.Close()

                        writer.WriteLine("</ul>")
                    End If
' Reached both after an impact is written and when it is skipped.
rmi3:
                    If cnt_impact = Max_n3 Then
                        Exit Do
                    End If

                    srs_fds.MoveNext()


                Loop

                srs_fds.Close()

            End If

            If cnt_ptype = 3 Then
                Exit Do
            End If
        Loop

        ' When LID is 0, no message is written even if nothing was printed.
        If LID = 0 Then
        Else
            If inc_ecoserv = 0 Then
                writer.WriteLine("<p>No guidance</p>")
            End If
        End If

        srs_fds = Nothing

        fdb.Close()
        fdb = Nothing

    End Function

    ''' <summary>
    ''' GIDorLID is used as the LID that filters the Impact table. A nonempty title gives an h1
    ''' heading; an empty title gives a heading table with a logo instead.
    ''' </summary>
    Sub Quessa_report_table_NEW(ByVal writer, ByVal GIDorLID, ByVal tp2, ByVal title, ByVal hyperlink, ByVal showhlink)

        If title <> "" Then
            writer.WriteLine("<h1>" & title & "</h1>")
        End If

        Dim cnt, scaled_value As Object
        Dim rs As DAO.Recordset
        Dim rs111 As DAO.Recordset
        Dim indicators_sql As String
        Dim fmdb As DAO.Database
        Dim efadb As DAO.Database
        Dim impact_sql As String
        Dim LID, Max_n4 As Object
        Dim dbe As DAO.DBEngine = New DAO.DBEngine
        ' modMain.efadb is qualified because the local efadb variable hides the module-level path
        ' of the same name. The Impact values are read from the database at current_fmdb.
        efadb = dbe.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=<password>")
        fmdb = dbe.OpenDatabase(current_fmdb)

        LID = GIDorLID

        If title = "" Then
            writer.WriteLine("<table class=heading>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>QuESSA outputs</th>")
            writer.WriteLine("<th class=close><a href=" & Chr(34) & "qqq" & Chr(34) & "><img alt=" & Chr(34) & "QuESSA Project: http://www.quessa.eu/" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 141px; height: 42px;" & Chr(34) & " src=" & Chr(34) & "graphics/logos/logo_QuESSA.jpg" & Chr(34) & "></a></th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            writer.WriteLine("</tbody>")

            writer.WriteLine("</table>")

        End If

        writer.WriteLine("<h2>Ecosystem services</h2>")

        indicators_sql = "SELECT * from [A01 Indicator List] where [Type] = 'Q'"

        rs111 = efadb.OpenRecordset(indicators_sql)

        If rs111.EOF = False Then
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")

            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Ecosystem service</th>")
            writer.WriteLine("<th>Value</th>")
            writer.WriteLine("<th>Unit</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            rs111.MoveLast()

            Max_n4 = rs111.RecordCount

            rs111.MoveFirst()

            cnt = 0

            Do


                cnt = cnt + 1

                ' Reset for each indicator, so a missing Impact row or a null Scaled value shows
                ' as 0.
                scaled_value = 0

                impact_sql = "SELECT * from [Impact] where [LID] = " & Val(LID) & " and [IID] = " & rs111.Fields("IID").Value

                rs = fmdb.OpenRecordset(impact_sql)

                If rs.EOF = True Then
                Else
                    ' Only the first matching Impact row is read.
                    If Not IsDBNull(rs.Fields("Scaled").Value) Then
                        scaled_value = scaled_value + rs.Fields("Scaled").Value
                    End If
                End If

                rs.Close()

                ' When US_CAPPestControl is 1, indicators 132 and 133 are capped at 100 before
                ' rounding. For example, 130.4 becomes 100, while 87.2 is left unchanged.
                If US_CAPPestControl = 1 Then
                    If rs111.Fields("IID").Value = 132 Or rs111.Fields("IID").Value = 133 Then
                        If scaled_value > 100 Then
                            scaled_value = 100
                        End If
                    End If
                End If

                scaled_value = Round_By_Size(scaled_value)

                writer.WriteLine("<tr>")

                If hyperlink = True Then
                    ' With hyperlink True, the name links to a file named after the IID; IID 132,
                    ' for example, links to "132.qim".
                    writer.WriteLine("<td class=s1><a href=" & rs111.Fields("IID").Value & ".qim>" & get_indicator_details(rs111.Fields("IID").Value, 1) & "</a></td>")
                Else
                    writer.WriteLine("<td class=s1>" & get_indicator_details(rs111.Fields("IID").Value, 1) & "</td>")
                End If
                writer.WriteLine("<td class=s1>" & scaled_value & "</td>")
                ' Field 6 of get_indicator_details fills the Unit column.
                writer.WriteLine("<td class=s1>" & get_indicator_details(rs111.Fields("IID").Value, 6) & "</td>")


                writer.WriteLine("</tr>")

                ' As in the guidance loops, the loop ends on a row count found by moving to the
                ' last row, not on EOF.
                If cnt = Max_n4 Then
                    Exit Do
                End If

                rs111.MoveNext()
            Loop
            rs111.Close()

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
        Else
            ' When no type 'Q' indicators exist, a "None" paragraph takes the place of the table.
            writer.WriteLine("<p>None</p>")
        End If

        rs = Nothing
        rs111 = Nothing

        ' Both databases came from the same DBEngine instance, and both are closed before the
        ' routine returns.
        fmdb.Close()
        efadb.Close()
        fmdb = Nothing
        efadb = Nothing

    End Sub

End Module
