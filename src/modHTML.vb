' Builds HTML fragments for a map report. It links bibliography terms inside display text and
' collects their citations in a list box. It also writes a table of the marked map layers, and
' builds colour-key tables with an optional area-distribution chart. The module-level ChartCounter
' is set to 0 by map_print_layers and raised by map_print_key for each charted key, so chart ids
' count up from the last time map_print_layers ran. map_print_key also leaves its latest chart
' HTML in KeyChartHTMLStore.
Option Strict Off
Option Explicit On

Imports MapWinGIS
Imports AxMapWinGIS
Imports System.IO

Partial Module modHTML
    ''' <summary>
    ''' Visits every row of B02_Biblio_Terms_Links. A term counts as found when it occurs in
    ''' st_full, not in st_display. For each found term, its occurrences in the display text are
    ''' linked, and a citation entry is added to lst unless an item with the same RID is already
    ''' there. The list box is changed in place, and the linked display text is returned.
    ''' </summary>
    Public Function insert_guidance_hyperlinks(ByVal st_display As String, ByVal st_full As String, ByVal opennewwindow As Boolean, ByVal lst As ListBox)
        Dim terms_sql As String, st_display_final, ix, insert_param_link, comma_count, cit_text, biblioID, ch_data
        st_display_final = st_display
        Dim efaDbE As New DAO.DBEngine
        Dim efaDatabase As DAO.Database
        efaDatabase = efaDbE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        terms_sql = "SELECT * from [B02_Biblio_Terms_Links]"
        Dim Rs As DAO.Recordset
        Rs = efaDatabase.OpenRecordset(terms_sql)
        ' MoveLast before RecordCount makes DAO report the full row count. The loop below then
        ' stops after ict rows instead of testing EOF.
        Rs.MoveLast()
        Dim ict As Object
        ict = Rs.RecordCount()
        Rs.MoveFirst()
        Dim st_temp
        st_temp = st_display
        Dim i, ix2, ix3
        i = 0
        Do
            i = i + 1
            ' InStr uses binary comparison by default here, so term matching is case-sensitive.
            ix = InStr(st_full, Rs.Fields("Term").Value)
            If (ix <> 0) Then
                biblioID = Rs.Fields("RID").Value
                cit_text = get_biblio_details(biblioID, 6)
                If (IsNothing(cit_text) = False) Then
                    ' Only rows flagged "Y" are embedded, and only when field 6 of the citation is
                    ' not Nothing. That field becomes the href. st_temp carries over from earlier
                    ' rows, and replace_outside_links skips existing anchors, so a term already
                    ' inside an earlier link stays unlinked.
                    If (Rs.Fields("Embed in text").Value = "Y") Then
                        If (opennewwindow) Then
                            ' Chr(34) supplies the double quotes around attribute values. The
                            ' visible link text is the term itself.
                            insert_param_link = "<a target=" & Chr(34) & "_blank" & Chr(34) & " href=" & Chr(34) & cit_text & Chr(34) & ">" & Rs.Fields("Term").Value & "</a>"
                        Else
                            insert_param_link = "<a href=" & Chr(34) & cit_text & Chr(34) & ">" & Rs.Fields("Term").Value & "</a>"
                        End If
                        ' Links every occurrence of the term in the display text that is not already
                        ' inside a link, not just the first.
                        st_temp = replace_outside_links(st_temp, Rs.Fields("Term").Value, insert_param_link)
                    End If
                End If
                ' Linear search of lst by ItemData. A match jumps to skip, so each RID is listed
                ' at most once, including entries that were in the list before this call.
                If (lst.Items.Count > 0) Then
                    ix2 = -1
                    Do
                        ix2 = ix2 + 1
                        ix3 = CType(lst.Items(ix2), clsItemData).ItemData
                        If (ix3 = biblioID) Then
                            GoTo skip
                        End If
                        ' The loop exits on the last index, because the Do header has no bound.
                        If (ix2 = lst.Items.Count - 1) Then
                            Exit Do
                        End If
                    Loop
                End If

                ' Builds the entry text as field 2, a joiner, field 4, then field 3 in brackets.
                ' If field 4 is "A, B" (one comma), the entry is "X & A, B (Z)". If it is "A, B,
                ' C" (two commas), the entry is "X, A, B, C (Z)". A Nothing or DBNull field 4
                ' gives "X (Z)".
                ch_data = ""
                Dim s1
                s1 = get_biblio_details(biblioID, 4)
                If (Not IsNothing(s1) And Not IsDBNull(s1)) Then
                    comma_count = s1.Split(",").Length - 1
                    If (comma_count > 1) Then
                        ch_data = ch_data & get_biblio_details(biblioID, 2) & ", " & s1
                    Else
                        ch_data = ch_data & get_biblio_details(biblioID, 2) & " & " & s1
                    End If
                Else
                    ch_data = ch_data & get_biblio_details(biblioID, 2)
                End If
                ch_data = ch_data & " (" & get_biblio_details(biblioID, 3) & ")"
                ' clsItemData pairs the shown text with biblioID, which the duplicate check reads
                ' back through ItemData.
                lst.Items.Add(New clsItemData(ch_data, biblioID))
skip:
            End If
            If (i = ict) Then
                Exit Do
            End If
            Rs.MoveNext()
        Loop
        ' Closes the recordset and database before returning, so each call opens its own
        ' connection.
        st_display_final = st_temp
        Rs.Close()
        Rs = Nothing
        efaDatabase.Close()
        efaDatabase = Nothing
        Return st_display_final
    End Function
    ''' <summary>
    ''' Walks txt from pos, copying each "&lt;a ...&lt;/a&gt;" span unchanged and applying Replace
    ''' only to the text between spans. For example, "x &lt;a href=q&gt;x&lt;/a&gt; x" with term "x"
    ''' becomes "L &lt;a href=q&gt;x&lt;/a&gt; L". If an opening "&lt;a " has no closing tag,
    ''' everything from it to the end is copied unchanged. Tag search ignores case, but term
    ''' replacement does not.
    ''' </summary>
    Private Function replace_outside_links(ByVal txt As String, ByVal term As String, ByVal link As String) As String
        Dim result As String = ""
        Dim pos As Integer = 0
        Dim a_start As Integer, a_end As Integer
        If (txt Is Nothing) Then Return txt
        Do
            a_start = txt.IndexOf("<a ", pos, StringComparison.OrdinalIgnoreCase)
            If (a_start < 0) Then
                Return result & Replace(txt.Substring(pos), term, link)
            End If
            a_end = txt.IndexOf("</a>", a_start, StringComparison.OrdinalIgnoreCase)
            If (a_end < 0) Then
                Return result & Replace(txt.Substring(pos, a_start - pos), term, link) & txt.Substring(a_start)
            End If
            ' Adding 4 moves past "</a>", so the closing tag is copied with its span and the next
            ' search starts after it.
            a_end = a_end + 4
            result = result & Replace(txt.Substring(pos, a_start - pos), term, link) & txt.Substring(a_start, a_end - a_start)
            pos = a_end
        Loop
    End Function
    ''' <summary>
    ''' Writes a "Layers" heading and table for the grid rows whose column 1 holds "X". Each row
    ''' shows column 3's value in that cell's back and fore colours, then column 2's text.
    ''' </summary>
    Public Sub map_print_layers(ByVal writer As StreamWriter, ByVal LayerGrid As DataGridView)
        Dim bk
        Dim tx
        Dim i, nx
        Dim fg
        ChartCounter = 0
        ' The first pass only counts marked rows, so the heading and table are left out entirely
        ' when none is marked.
        nx = 0
        i = -1
        Do
            i = i + 1
            If (LayerGrid.Rows.Item(i).Cells.Item(1).Value = "X") Then
                nx = nx + 1
            End If
            If (i = LayerGrid.Rows.Count - 1) Then
                Exit Do
            End If
        Loop
        If (nx > 0) Then
            tx = "Layers"
            writer.WriteLine("<h2>" & tx & ":</h2>")
            writer.WriteLine("<p><table style=" & Chr(34) & "width: 100%;" & Chr(34) & " cellpadding=" & Chr(34) & "4" & Chr(34) & " cellspacing=" & Chr(34) & "2" & Chr(34) & ">")

            writer.WriteLine("<tbody>")
            i = -1
            Do
                i = i + 1
                If (LayerGrid.Rows.Item(i).Cells.Item(1).Value = "X") Then
                    writer.WriteLine("<tr>")
                    ' ColorTranslator.ToHtml turns the cell colours into CSS-usable values, either
                    ' "#RRGGBB" or a known colour name.
                    bk = ColorTranslator.ToHtml(LayerGrid.Rows.Item(i).Cells.Item(3).Style.BackColor)
                    fg = ColorTranslator.ToHtml(LayerGrid.Rows.Item(i).Cells.Item(3).Style.ForeColor)
                    writer.WriteLine("<td style=" & Chr(34) & _
                                    "background-color: " & bk & "; color: " & fg & _
                                    "; width: 20px; text-align: center;" & _
                                    Chr(34) & ">" & "<b>" & _
                                    LayerGrid.Rows.Item(i).Cells.Item(3).Value & _
                                    "</b></td>")
                    writer.WriteLine("<td>" & LayerGrid.Rows.Item(i).Cells.Item(2).Value & "</td>")
                    writer.WriteLine("</tr>")
                End If
                If (i = LayerGrid.Rows.Count - 1) Then
                    Exit Do
                End If
            Loop
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table></p>")
        End If
    End Sub
    ''' <summary>
    ''' Returns a key table with one row per KeyGrid row. The "Colour" column value is used as the
    ''' CSS background as-is, and the namefield column supplies the label. st starts as Nothing,
    ''' which &amp; concatenation treats as an empty string.
    ''' </summary>
    Public Function chart_key(ByVal KeyGrid As DataGridView, ByVal namefield As String)
        Dim i, bk, st
        st = Nothing
        st = st & "<p><table style=" & Chr(34) & "width: 100%; border-collapse: collapse" & Chr(34) & " cellpadding=" & Chr(34) & "4" & Chr(34) & " cellspacing=" & Chr(34) & "2" & Chr(34) & ">"
        st = st & "<tbody>"
        i = -1
        Do
            i = i + 1
            bk = KeyGrid.Rows.Item(i).Cells("Colour").Value
            st = st & "<tr>"
            st = st & "<td style=" & Chr(34) & "background-color: " & bk & "; width: 20px; border: 1px solid black;" & Chr(34) & ">" & "" & "</td>"
            st = st & "<td>" & KeyGrid.Rows.Item(i).Cells(namefield).Value & "</td>"
            st = st & "</tr>"
            If (i = KeyGrid.Rows.Count - 1) Then
                Exit Do
            End If
        Loop
        st = st & "</tbody>"
        st = st & "</table></p>"
        Return st
    End Function

    ''' <summary>
    ''' Clears and rebuilds ChartData, then builds the key table from column 0's back colour and
    ''' column 1's label. When SFT = 1, each colour cell is numbered with its row index, an area
    ''' value for each labelled range is collected into ChartData, and the chart HTML is appended.
    ''' That chart HTML is also kept in KeyChartHTMLStore.
    ''' </summary>
    Public Function map_print_key(ByVal Axmap1 As AxMap, ByVal KeyGrid As DataGridView, ByVal ChartData As DataGridView, ByVal impact_title As String, ByVal cat_IID As Integer, ByVal cat_exclude As Integer, ByVal SFT As Integer, ByVal dindex As Integer, ByVal sfile As String)
        Dim bk, st, cr, range_lower, range_upper, chart_data_row, iCount
        Dim width, height, charttype, tp, cids


        st = ""
        ChartData.Rows.Clear()
        ChartData.Columns.Clear()
        ChartData.Columns.Add("Item", "Item")
        ChartData.Columns.Add("Value", "Value")

        st = st & "<h2>" & impact_title & ":</h2>"
        st = st & "<p><table style=" & Chr(34) & "width: 100%; border-collapse: collapse" & Chr(34) & " cellpadding=" & Chr(34) & "4" & Chr(34) & " cellspacing=" & Chr(34) & "2" & Chr(34) & ">"
        st = st & "<tbody>"
        If (SFT = 1) Then
            ' ChartCounter is raised once per charted key, before the rows are built, and later
            ' passed as the chart id cids.
            ChartCounter = ChartCounter + 1
        End If
        iCount = -1
        Do
            iCount = iCount + 1
            st = st & "<tr>"
            bk = ColorTranslator.ToHtml(KeyGrid.Rows.Item(iCount).Cells.Item(0).Style.BackColor)
            If (SFT = 1) Then
                cr = iCount
            Else
                cr = Nothing
            End If
            st = st & "<td style=" & Chr(34) & "background-color: " & bk & "; width: 20px; border: 1px solid black;" & Chr(34) & ">" & cr & "</td>"
            st = st & "<td>" & KeyGrid.Rows.Item(iCount).Cells.Item(1).Value & "</td>"
            st = st & "</tr>"
            If (SFT = 1) Then
                ' "Not applicable" rows stay in the table but get no chart row.
                If (CStr(KeyGrid.Rows.Item(iCount).Cells.Item(1).Value) <> "Not applicable") Then
                    ChartData.Rows.Add()
                    chart_data_row = ChartData.Rows.Count() - 1
                    ChartData.Rows.Item(chart_data_row).Cells.Item("Item").Value = iCount
                    range_lower = get_lower_and_upper_from_KeyGrid(CStr(KeyGrid.Rows.Item(iCount).Cells.Item(1).Value), 1)
                    range_upper = get_lower_and_upper_from_KeyGrid(CStr(KeyGrid.Rows.Item(iCount).Cells.Item(1).Value), 2)
                    ' When both bounds are zero, the value is set to 0 without running a query.
                    If (range_lower = 0 And range_upper = 0) Then
                        ChartData.Rows.Item(chart_data_row).Cells.Item("Value").Value = 0
                    Else
                        ' A negative cat_IID selects the map-layer query using dindex and Axmap1.
                        ' Otherwise the indicator query runs with cat_IID.
                        If (cat_IID < 0) Then
                            ChartData.Rows.Item(chart_data_row).Cells.Item("Value").Value = get_area_data_for_in_value_range_from_map_layer(dindex, range_lower, range_upper, cat_exclude, Axmap1)
                        Else
                            ChartData.Rows.Item(chart_data_row).Cells.Item("Value").Value = get_area_data_for_indicator_in_value_range(cat_IID, range_lower, range_upper, cat_exclude)
                        End If
                    End If
                End If
            End If
            If (iCount = KeyGrid.Rows.Count - 1) Then
                Exit Do
            End If
        Loop
        st = st & "</tbody>"
        st = st & "</table></p>"
        If (SFT = 1) Then
            ' Only warns; the chart is still built afterwards.
            If (current_fmdb = "") Then
                MsgBox("The data file for the map is missing, so unable to create area distribution chart for the map key", MsgBoxStyle.Exclamation, "Missing data file")
            End If
            st = st & "<h2>Chart</h2>"
            width = 100
            height = 2000
            charttype = "Area distribution"
            tp = impact_title
            cids = CStr(ChartCounter)
            KeyChartHTMLStore = chart_map_key_chartjs(ChartData, width, height, charttype, tp, cids)
            st = st & KeyChartHTMLStore
        End If
        Return st
    End Function
    ''' <summary>
    ''' Parses a key label into one numeric bound: tp = 1 asks for the lower bound, any other value
    ''' for the upper. "Less than 5" gives Nothing and 5. "Greater than 30" gives 30.000001 and
    ''' Nothing. "10 to 20" gives 10.000001 and 20. A plain "7" gives 7 for both.
    ''' </summary>
    Public Function get_lower_and_upper_from_KeyGrid(ByVal gtxt, ByVal tp)
        Dim ix, new_bound, result
        result = Nothing
        ix = InStr(gtxt, "Less than ")
        If (ix <> 0) Then
            If (tp = 1) Then
                result = Nothing
                Return result
            Else
                new_bound = Replace(gtxt, "Less than ", "")
            End If
        Else
            ix = InStr(gtxt, "Greater than ")
            If (ix <> 0) Then
                If (tp = 1) Then
                    new_bound = Replace(gtxt, "Greater than ", "")
                Else
                    result = Nothing
                    Return result
                End If
            Else
                ix = InStr(gtxt, " to ")
                If (ix <> 0) Then
                    If (tp = 1) Then
                        ' InStr is 1-based, so substring(0, ix) keeps the text up to and including
                        ' the space before "to". For "10 to 20", ix is 3, so the lower bound comes
                        ' from "10 " (CDbl accepts the trailing space). The upper bound is
                        ' substring(6, 2), which is "20".
                        new_bound = gtxt.substring(0, ix)
                    Else
                        new_bound = gtxt.substring(ix + 3, gtxt.length() - (ix + 3))
                    End If
                Else
                    ' A label with no recognised wording must convert with CDbl. It is returned
                    ' unchanged for either tp, with no offset.
                    new_bound = gtxt
                    result = CDbl(new_bound)
                    Return result
                End If
            End If
        End If
        If (tp = 1) Then
            ' Lower bounds from "to" and "Greater than" labels are raised by 0.000001 after
            ' conversion. Upper bounds are returned as converted.
            result = CDbl(new_bound) + 0.000001
            Return result
        Else
            result = CDbl(new_bound)
            Return result
        End If
    End Function

End Module
