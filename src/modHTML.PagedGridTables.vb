' Writes the contents of a DataGridView to a StreamWriter as HTML in three forms: a full sortable
' table with optional links on one column, a paragraph of page links built from a grid of page
' ranges, and a table of a chosen row range from a species grid with links to GBIF and Google Maps
' and tooltips for extra common names. Header and cell text goes through html_text before it is
' written, and each URL is built whole and then encoded as an attribute value. Each routine writes
' its own opening and closing tags, so the caller supplies only an open writer.
Imports System.IO
Imports System.Net


Partial Module modHTML

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string, so every cell value yields
    ''' text, and HtmlEncode escapes &lt;, &gt;, &amp; and quotes so the text cannot break the
    ''' markup or an href attribute.
    ''' </summary>
    Private Function html_text(v As Object) As String
        Return WebUtility.HtmlEncode(Convert.ToString(v))
    End Function

    ''' <summary>
    ''' A header is written for every column, visible or not. When both flags are set, linktoLID
    ''' takes priority and the IID branch is never reached.
    ''' </summary>
    Public Sub html_grid_sortable(writer As StreamWriter, dgv As DataGridView, linktoLID As Boolean, linktoIID As Boolean)
        '-------------------------------------------------------------------------------

        writer.WriteLine("<table class=""sortable"">")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        For x = 0 To dgv.Columns.Count - 1
            writer.WriteLine("<th>" & html_text(dgv.Columns(x).HeaderText) & "</th>")
        Next
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("<tbody>")
        ' An empty grid gives -1 here, so the row loop is skipped and an empty tbody is written.
        Dim last_row As Object = dgv.Rows.Count - 1
        If last_row = -1 Then
        Else
            Dim j As Object = -1
            While 1
                j = j + 1
                writer.WriteLine("<tr>")
                Dim toLID As Object = 0
                Dim toIID As Object = 0
                If linktoLID Then
                    ' The link target comes from the column named "LID", so the grid must have
                    ' that column whenever linktoLID is set. For example, LID 42 links to
                    ' "42.fea".
                    toLID = dgv.Rows(j).Cells("LID").Value
                End If
                If linktoIID Then
                    toIID = dgv.Rows(j).Cells("IID").Value
                End If
                Dim k As Object = -1
                While 1
                    k = k + 1
                    Dim value As Object = ""
                    If linktoLID Then
                        ' The match is on the column Name, not its header text.
                        If (dgv.Columns.Item(k).name = "Land name") Then
                            value = dgv.Rows(j).Cells.Item(k).value
                            writer.WriteLine("<td class=s1><a href=""" & html_text(toLID & ".fea") & """>" & html_text(value) & "</a></td>")
                        Else
                            value = dgv.Rows(j).Cells.Item(k).value
                            writer.WriteLine("<td class=s1>" & html_text(value) & "</td>")
                        End If
                    ElseIf linktoIID Then
                        ' The same pattern applies for impacts: IID 7 links to "7.iii" from the
                        ' "Impact" column.
                        If (dgv.Columns.Item(k).name = "Impact") Then
                            value = dgv.Rows(j).Cells.Item(k).value
                            writer.WriteLine("<td class=s1><a href=""" & html_text(toIID & ".iii") & """>" & html_text(value) & "</a></td>")
                        Else
                            value = dgv.Rows(j).Cells.Item(k).value
                            writer.WriteLine("<td class=s1>" & html_text(value) & "</td>")
                        End If
                    Else
                        value = dgv.Rows(j).Cells.Item(k).value
                        writer.WriteLine("<td class=s1>" & html_text(value) & "</td>")
                    End If
                    If (k = dgv.Columns.Count - 1) Then
                        Exit While
                    End If
                End While
                If (j = last_row) Then
                    Exit While
                End If
            End While
        End If
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

    ''' <summary>
    ''' Writes one link per row, separated by " | ". For example, Page 3, Rowstart 101 and Rowend
    ''' 150 give &lt;a href="3.nav"&gt;101 to 150&lt;/a&gt;. The loop writes a row before it checks
    ''' for the end, so the grid needs at least one row.
    ''' </summary>
    Public Sub html_grid_page_nav(writer As StreamWriter, dgv As DataGridView)
        '-------------------------------------------------------------------------------

        writer.WriteLine("<div class=nonPrintable>")
        writer.WriteLine("<p>")
        Dim j As Object = -1
        While 1
            j = j + 1
            Dim ln As Object = ""
            If (j > 0) Then
                ln = ln & " | "
            End If
            ln = ln & "<a href=""" & html_text(dgv.Rows(j).Cells("Page").Value & ".nav") & """>" & html_text(dgv.Rows(j).Cells("Rowstart").Value) & " to " & html_text(dgv.Rows(j).Cells("Rowend").Value) & "</a>"
            writer.WriteLine(ln)
            If (j = dgv.Rows.Count - 1) Then
                Exit While
            End If
        End While
        writer.WriteLine("</p>")
        writer.WriteLine("</div>")
    End Sub

    ''' <summary>
    ''' rowstart is an inclusive zero-based index and rowend is exclusive, so rowstart 0 and rowend
    ''' 50 write rows 0 to 49. Hidden columns are skipped in both the header and the body, which
    ''' keeps cells aligned with their headers.
    ''' </summary>
    Public Sub html_grid_specific_rows(writer As StreamWriter, dgv As DataGridView, rowstart As Integer, rowend As Integer)
        '-------------------------------------------------------------------------------

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        Dim i As Object = -1
        While 1
            i = i + 1
            If dgv.Columns.Item(i).visible = True Then
                writer.WriteLine("<th>" & html_text(dgv.Columns.Item(i).HeaderText) & "</th>")
            End If
            If (i = dgv.Columns.Count - 1) Then
                Exit While
            End If
        End While
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("<tbody>")
        Dim nubKey As Object
        Dim species As Object
        Dim indx As Object
        Dim url As Object
        Dim value As Object
        Dim j As Object = rowstart - 1
        While 1
            j = j + 1
            ' nubKey and Species are read from named columns whether or not those columns are
            ' visible. They feed the Species link and the common-name lookup.
            nubKey = dgv.Rows(j).Cells("nubKey").Value
            species = dgv.Rows(j).Cells("Species").Value
            writer.WriteLine("<tr>")
            i = -1
            While 1
                i = i + 1
                If dgv.Columns.Item(i).visible = True Then
                    value = ""
                    Dim cell_value As Object = dgv.Rows(j).Cells.Item(i).value
                    value = ""
                    If (dgv.Columns.Item(i).headertext = "Species") Then
                        ' A numeric key links under /species/ and any other key under /taxon/. No
                        ' link is made when the key is empty.
                        If IsNumeric(nubKey) Then
                            url = "https://www.gbif.org/species/" & nubKey
                        Else
                            url = "https://www.gbif.org/taxon/" & nubKey
                        End If
                        If (nubKey <> "") Then
                            value = "<a href=""" & html_text(url) & """>" & html_text(cell_value) & "</a>"
                        Else
                            value = html_text(cell_value)
                        End If
                    Else
                        ' Both coordinate cells link to the same map query "latitude,longitude",
                        ' for example q=51.5,-0.12.
                        If ((dgv.Columns.Item(i).headertext = "Latitude") Or (dgv.Columns.Item(i).headertext = "Longitude")) Then
                            url = "https://maps.google.com/?q=" & dgv.Rows(j).Cells("Latitude").Value & "," & dgv.Rows(j).Cells("Longitude").Value
                            value = "<a href=""" & html_text(url) & """>" & html_text(cell_value) & "</a>"
                        Else
                            If (dgv.Columns.Item(i).headertext = "Common name") Then
                                Dim comname As Object = are_there_multiple_common_names(nubKey, species)
                                ' When the lookup returns text, the cell shows only the part
                                ' before the first semicolon and puts the returned text in a
                                ' tooltip. For example, "Robin;Redbreast" displays "Robin". This
                                ' expects the cell to contain a semicolon.
                                If (comname <> "") Then
                                    indx = InStr(cell_value, ";", CompareMethod.Binary)
                                    Dim substr As Object = cell_value.substring(0, indx - 1)
                                    value = "<div class=""tooltip"">" & html_text(substr) & "<span class=" & """" & "tooltiptext" & """" & ">" & html_text(comname) & "</span></div>"
                                Else
                                    value = html_text(cell_value)
                                End If
                            Else
                                value = html_text(cell_value)
                            End If
                        End If
                    End If
                    ' value is written without further encoding because each branch above has
                    ' already encoded its pieces.
                    writer.WriteLine("<td class=s1>" & value & "</td>")
                End If
                If (i = dgv.Columns.Count - 1) Then
                    Exit While
                End If
            End While
            writer.WriteLine("</tr>")
            ' The check comes after the row is written, so the last row output is rowend - 1.
            If (j = rowend - 1) Then
                Exit While
            End If
        End While
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

End Module
