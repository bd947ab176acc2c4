Imports FEAST.modMain
Imports System.IO
Partial Module modHTML
    ''' <summary>
    ''' Writes one icon with bars for each type 1 or 2 impact of a single LID, followed by links to
    ''' the icon key. The title heading is written only when a title is given.
    ''' </summary>
    Public Sub icon_report_from_db_NEW(writer, GIDorLID, tp2, title, hyperlink, showhlink)
        'creates icon reports (from the Impacts table) - and puts the appropriate icons in.
        'used in current, future etc not comparative
        Dim d2, size, lf, lid
        Dim iid, itype, i, num, neg_value, pos_value
        Dim dbe As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sql As String

        If title <> "" Then
            writer.WriteLine("<h1>" & title & "</h1>")
        End If

        'get the type for the particular LID

        size = 0
        neg_value = 0
        pos_value = 0
        lid = GIDorLID
        pos_value = get_land_details(lid, -4)

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb, False, False)
        ' CLng puts the LID into the SQL as a whole number. A value that cannot be converted
        ' raises an error before the query runs.
        sql = "SELECT * from [Impact] where [LID] = " & CLng(lid)
        rs = db.OpenRecordset(sql)

        If rs.EOF = True Then
            'in the highly unlikely event of no findings
            writer.WriteLine("<p>No impacts have been determined for this feature</p>")
            ' This flag is set only when the feature has no impact records. This routine never
            ' clears it.
            no_impacts_flag = True
            'it could be grassland or arable land, where impact profiles have not yet been prepared
            If tp2 = 1 Then
                lf = get_land_feature_ID(lid)
                If lf = 26 Then writer.WriteLine("<p>Grassland has only been recently added to the software. Impact data has yet to be calculated. It will be provided in an update in the future.</p>")
                If lf = 27 Then writer.WriteLine("<p>Arable land has only been recently added to the software. Impact data has yet to be calculated. It will be provided in an update in the future.</p>")
            End If

            rs.Close()
        Else
            writer.WriteLine("<table class=invis>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<td>")

            'set a counter for the number of boxes shown
            num = 0
            ' DAO reports only the records reached so far in RecordCount, so moving to the last
            ' record first makes d2 the full count before the loop goes back to the start.
            rs.MoveLast()
            d2 = rs.RecordCount
            rs.MoveFirst()


            For i = 1 To d2

                itype = rs.Fields("IType").Value
                ' Only types 1 and 2 get an icon. Records of other types are still stepped over.
                If itype & "" = "1" Or itype & "" = "2" Then 'need an icon for this ecosystem service

                    'need to get the impact ID and the value
                    iid = rs.Fields("IID").Value
                    size = 100

                    num = num + 1
                    'If the value is less than zero then it is a reduction
                    If rs.Fields("Value").Value < 0 Then
                        neg_value = rs.Fields("Value").Value
                        pos_value = 0

                    Else
                        neg_value = 0
                        pos_value = rs.Fields("Value").Value
                    End If

                    itype = rs.Fields("IType").Value 'get the impact category
                    'display the icon in ES or BD for each
                    Call html_icon_with_bars(writer, itype, iid, neg_value, pos_value, size, 1, True, hyperlink)


                End If
                ' Leaves the loop on the last record instead of calling MoveNext after it.
                If i = d2 Then Exit For
                rs.MoveNext()

            Next i

            rs.Close()

            writer.WriteLine("</td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            writer.WriteLine("</p>")

            writer.WriteLine("<div class=nonPrintable>")
            writer.WriteLine("<p>" & definition_link("Click here for an explanation/defintion of the impact icons", 4) & "</p>")
            writer.WriteLine("<p><a href=icon.key>Click here to view icon key</a></p>")
            writer.WriteLine("</div>")

            If showhlink = True Then
                writer.WriteLine("<div class=nonPrintable>")
                writer.WriteLine("<p><a href=hierarchy.hhh>Click here to view icons using the impact hierarchy (in the report builder)</a></p>")
                writer.WriteLine("<p>")
                writer.WriteLine("</div>")

            End If

        End If
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Builds one table for each impact type from the comparison grid, showing total, existing and
    ''' new bars for each indicator.
    ''' </summary>
    Public Sub impact_compare_table(ByVal writer As StreamWriter, ByVal cgrid As DataGridView, ByVal hyperlink As Boolean)
        'uses the datagrid to get the data
        'groups the impacts under each ES and BD
        Dim tp, a, IName, itype, iid, num
        Dim eicon
        Dim tot, ValN, ValP, ValEN, ValEP, ValNN, ValNP As Object
        Dim size_current As Object

        ' An empty grid produces no headings or tables at all.
        If cgrid.Rows.Count = 0 Then Exit Sub

        size_current = get_unweighted_size_group(0, 0) 'the max width of all possible boxes

        'First time around we need to get ES headers - second time BD, third time MG.
        'It then writes a row out with the ES and BD icon and name + the results in 3 columns
        For tp = 1 To 3
            ' Type 3 gets no heading but still gets its own table.
            If tp = 1 Then writer.WriteLine("<h2>Ecosystem Services</h2>")
            If tp = 2 Then writer.WriteLine("<h2>Biodiversity</h2>")
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            'Add the headings
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th></th>")
            writer.WriteLine("<th>Name</th>")
            writer.WriteLine("<th>Total</th>")
            writer.WriteLine("<th>Existing</th>")
            writer.WriteLine("<th>New</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            For a = 0 To cgrid.Rows.Count - 1
                itype = cgrid.Rows(a).Cells.Item("TID").Value
                ' The grid is scanned once for each type, so the output is grouped by type
                ' whatever the row order in the grid is.
                If itype <> tp Then GoTo NextA

                iid = cgrid.Rows.Item(a).Cells("IID").Value

                ' Every bar in all three columns and all rows is scaled against this single width,
                ' so their lengths can be compared. For example, a size_current of 2 gives a scale
                ' of 200.
                tot = size_current * 100
                ValN = cgrid.Rows.Item(a).Cells("Total neg").Value
                ValP = cgrid.Rows.Item(a).Cells("Total pos").Value
                ValEN = cgrid.Rows.Item(a).Cells("ETot neg").Value
                ValEP = cgrid.Rows.Item(a).Cells("ETot pos").Value
                ValNN = cgrid.Rows.Item(a).Cells("NTot neg").Value
                ValNP = cgrid.Rows.Item(a).Cells("NTot pos").Value

                writer.WriteLine("<tr>")
                IName = get_indicator_details(iid, 1)
                ' An ampersand in the name would start an HTML entity in both the alt text and the
                ' name cell.
                IName = Replace(IName, "&", "and")

                'ICON Settings
                eicon = "impact_"
                If tp = 1 Then 'ES
                    eicon = eicon & "ES_"
                End If
                If tp = 2 Then 'BD
                    eicon = eicon & "BD_"
                End If
                If tp = 3 Then 'MG
                    eicon = eicon & "MG_"
                End If


                eicon = eicon & iid
                ' For example, type 2 with IID 5 gives graphics/impact_BD_5.png.
                eicon = "graphics/" & eicon & ".png"

                If hyperlink = True Then
                    ' The link target carries both the indicator and its type, e.g. 5.ii2.
                    num = tp
                    writer.WriteLine("<td class=s1 style=" & Chr(34) & "width: " & US_IconSize & "px; text-align: center; height: " & US_IconSize & "px;" & Chr(34) & "><a href=" & iid & ".ii" & num & "><img alt=" & Chr(34) & IName & Chr(34) & " style=" & Chr(34) & "border: 0px; width: " & US_IconSize & "px; height: " & US_IconSize & "px;" & Chr(34) & " src=" & Chr(34) & eicon & Chr(34) & "></a></td>")
                Else
                    writer.WriteLine("<td class=s1 style=" & Chr(34) & "width: " & US_IconSize & "px; text-align: center; height: " & US_IconSize & "px;" & Chr(34) & "><img alt=" & Chr(34) & IName & Chr(34) & " style=" & Chr(34) & "border: 0px; width: " & US_IconSize & "px; height: " & US_IconSize & "px;" & Chr(34) & " src=" & Chr(34) & eicon & Chr(34) & "></td>")
                End If

                'Add the name
                writer.WriteLine("<td class=s1>" & IName & "</td>")

                'And the actual results

                '1. Total (no comparison)

                'head of cell defines size
                writer.WriteLine("<td class=s1 style=" & Chr(34) & "width: " & US_IconSize * 1.5 & "px; text-align: center; " & Chr(34) & ">")
                html_impact_horizontal_bars(writer, ValN, ValP, tot)
                writer.WriteLine("</td>")

                '2. Existing
                writer.WriteLine("<td class=s1 style=" & Chr(34) & "width: " & US_IconSize * 1.5 & "px; text-align: center; " & Chr(34) & ">")
                html_impact_horizontal_bars(writer, ValEN, ValEP, tot)
                writer.WriteLine("</td>")


                '3. New
                writer.WriteLine("<td class=s1 style=" & Chr(34) & "width: " & US_IconSize * 1.5 & "px; text-align: center; " & Chr(34) & ">")
                html_impact_horizontal_bars(writer, ValNN, ValNP, tot)
                writer.WriteLine("</td>")


                writer.WriteLine("</tr>")
NextA:

                If a = cgrid.Rows.Count - 1 Then Exit For
            Next

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            If tp = 3 Then Exit For
        Next
    End Sub


End Module
