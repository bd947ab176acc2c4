' Writes HTML fragments for explorer pages to a writer: heading tables for an ecosystem service
' group or species group, bulleted indicator lists, and method classification and description
' sections. The heading and list routines fill in text from lookup helpers and from the caller's
' ListBox. The feature and criteria routines read from the Access database at efadb through DAO.
' The feature routine first adds matching indicators to the caller's ListBox and then writes the
' whole list, so items already there are kept and written too.
Partial Module modHTML

    Sub indi_explore_es_header(writer, ByVal ESID)
        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        ' An ESID of 0 gives a generic heading; the second, empty cell keeps the same two-column
        ' layout as the icon row.
        If ESID = 0 Then
            writer.WriteLine("<th>All Ecosystem Services</th>") 'write table heading
            writer.WriteLine("<th class=close></th>")
        Else
            ' Detail 3 supplies the icon code and detail 2 the heading text; for example, a code
            ' of 5 makes the file name impact_ES_5.png.
            Dim icon_code = get_es_group_details(ESID, 3)
            Dim icon_file = "impact_ES_" & icon_code & ".png"
            Dim heading = get_es_group_details(ESID, 2)
            ' The icon is linked only if the file exists under LAD_path\graphics; otherwise an
            ' empty cell is written instead.
            Dim image_exists = IO.File.Exists(LAD_path & "\graphics\" & icon_file)
            writer.WriteLine("<th>" & heading & "</th>")
            If image_exists = True Then
                writer.WriteLine("<th class=close><img title=""" & heading & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" _
                                     & " src=" & """" & "graphics/" & icon_file & """" & "></th>")
            Else
                writer.WriteLine("<th class=close></th>")
            End If
        End If
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        writer.WriteLine("<hr>")
    End Sub

    Sub indi_explore_species_group_header(writer, ByVal SGID)
        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        ' Mirrors the ecosystem service header, but uses species group detail 2 for the icon code
        ' and detail 1 for the heading.
        If SGID = 0 Then
            writer.WriteLine("<th>All Species</th>") 'write table heading
            writer.WriteLine("<th class=close></th>")
        Else
            Dim icon_code = get_species_group_info(SGID, 2)
            Dim icon_file = "impact_BD_" & icon_code & ".png"
            Dim heading = get_species_group_info(SGID, 1)
            Dim image_exists = IO.File.Exists(LAD_path & "\graphics\" & icon_file)
            writer.WriteLine("<th>" & heading & "</th>")
            If image_exists = True Then
                writer.WriteLine("<th class=close><img title=""" & heading & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" _
                                     & " src=" & """" & "graphics/" & icon_file & """" & "></th>")
            Else
                writer.WriteLine("<th class=close></th>")
            End If
        End If
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        writer.WriteLine("<hr>")
    End Sub

    Sub indi_explore_indicators(writer As IO.StreamWriter, lst As ListBox, hyperlink As Boolean)
        If lst.Items.Count > 0 Then
            writer.WriteLine("<ul>")
            ' Each item must be a clsItemData, whose ItemData becomes the link target, e.g. 42
            ' gives href=42.iid, while the item's ToString gives the visible text.
            For indi As Object = 0 To lst.Items.Count - 1
                Dim iid = CInt(CType(lst.Items(indi), clsItemData).ItemData)
                If hyperlink = True Then
                    writer.WriteLine("<li><a href=" & iid & ".iid>" & lst.Items(indi).ToString & "</a></li>")
                Else
                    writer.WriteLine("<li>" & lst.Items(indi).ToString & "</li>")
                End If
            Next
            writer.WriteLine("</ul>")
        Else
            ' An empty list still produces output, so the section is never blank.
            writer.WriteLine("<p>None</p>")
        End If
    End Sub

    Sub indi_explore_feature_indicators(writer As IO.StreamWriter, FID As Integer, lst As ListBox, hyperlink As Boolean)
        writer.WriteLine("<h2>Relevant indicators</h2>")

        Dim sql As String
        Dim pos
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim indi
        Dim rs As DAO.Recordset

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [I01 Feature-Impact] where [FID] = " & FID
        rs = db.OpenRecordset(sql)

        ' MoveLast runs before RecordCount is read so the count covers every matched row, and
        ' MoveFirst returns to the start for the loop.
        If Not rs.EOF Then
            rs.MoveLast()
            Dim total = rs.RecordCount
            rs.MoveFirst()
            For indi = 1 To total
                ' An indicator whose IID is already in the list is skipped, so repeat rows or
                ' earlier calls never add duplicates.
                If lst.Items.Count <> 0 Then
                    For pos = 0 To lst.Items.Count - 1
                        Dim listed_iid = CType(lst.Items(pos), clsItemData).ItemData
                        If rs.Fields("IID").Value = listed_iid Then GoTo next_record
                    Next
                End If
                ' Only indicators whose detail 11 is "Y" are added, labelled with detail 1 and
                ' keyed by IID as a Long.
                Dim listed = get_indicator_details(rs.Fields("IID").Value, 11)
                If listed = "Y" Then lst.Items.Add(New clsItemData(CStr(get_indicator_details(rs.Fields("IID").Value, 1)), CLng(rs.Fields("IID").Value)))
next_record:
                ' Leaving the loop on the last record means MoveNext is never called past the
                ' final row.
                If indi = total Then Exit For
                rs.MoveNext()
            Next
        End If
        rs.Close()

        ' Writes the combined list, including items the caller put in before this call, in the
        ' same format as indi_explore_indicators.
        If lst.Items.Count > 0 Then
            writer.WriteLine("<ul>")
            For indi = 0 To lst.Items.Count - 1
                Dim iid = CInt(CType(lst.Items(indi), clsItemData).ItemData)
                If hyperlink = True Then
                    writer.WriteLine("<li><a href=" & iid & ".iid>" & lst.Items(indi).ToString & "</a></li>")
                Else
                    writer.WriteLine("<li>" & lst.Items(indi).ToString & "</li>")
                End If
            Next
            writer.WriteLine("</ul>")
        Else
            writer.WriteLine("<p>None</p>")
        End If

        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

    Sub method_explore_criteria_html(writer, MethID)
        writer.WriteLine("<h2>Method classification</h2>")

        Dim dbe As New DAO.DBEngine
        Dim db As DAO.Database = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Only the first returned row is read, so this MethID is expected to match a record.
        Dim sql As String = "SELECT * from [M01 Methods] where [MethID] = " & CLng(MethID)

        Dim rs As DAO.Recordset = db.OpenRecordset(sql)

        Dim row
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")

        writer.WriteLine("<th>Criterion</th>")
        writer.WriteLine("<th>Classification</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        Dim field
        Dim fname

        ' Each of the 11 rows pairs a column of [M01 Methods] with its display label, e.g. row 5
        ' reads Cost1 under "Cost: Materials".
        For row = 1 To 11
            field = ""
            fname = ""
            If row = 1 Then
                field = "Effort"
                fname = "Effort required: Survey effort"
            End If
            If row = 2 Then
                field = "Ease1"
                fname = "Ease of Use: Identification effort"
            End If
            If row = 3 Then
                field = "Ease2"
                fname = "Ease of use: Expertise required"
            End If
            If row = 4 Then
                field = "Accuracy"
                fname = "Accuracy: Proportion of observations or specimens identified"
            End If
            If row = 5 Then
                field = "Cost1"
                fname = "Cost: Materials"
            End If
            If row = 6 Then
                field = "Cost2"
                fname = "Cost: Labour"
            End If
            If row = 7 Then
                field = "Scale1"
                fname = "Scale: Temporal"
            End If
            If row = 8 Then
                field = "Scale2"
                fname = "Scale: Spatial"
            End If
            If row = 9 Then
                field = "Scale3"
                fname = "Scale: Technological"
            End If
            If row = 10 Then
                field = "Environment1"
                fname = "Environmental Impact: Disturbance"
            End If
            If row = 11 Then
                field = "Environment2"
                fname = "Environmental Impact: Sustainability of materials"
            End If

            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=s1>" & fname & "</td>")
            ' The stored value is converted to Integer and turned into display text by
            ' get_bio_mon_method_criteria_class, together with the column name.
            writer.WriteLine("<td class=s1>" & get_bio_mon_method_criteria_class(CStr(field), CInt(rs.Fields(field).Value)) & "</td>")
            writer.WriteLine("</tr>")

            If row = 11 Then Exit For
        Next
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing
    End Sub

    Sub method_explore_desc_html(writer, MethID)
        writer.WriteLine("<h2>Description</h2>")

        ' Detail 2 of the method is shown as its indicator type.
        Dim t_indi = get_method_details(MethID, 2)
        writer.WriteLine("<p>Indicator type: " & t_indi & "</p>")

    End Sub


End Module
