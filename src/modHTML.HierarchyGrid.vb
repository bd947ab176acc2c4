' Writes an HTML table that draws a tree: the root item's icon at the top, then one band of table
' rows per grid row, each holding icons for that row's cells and black connector lines down to the
' cells in the next grid row. The grid is read by position, with row 0 holding the first level
' under the root and each later row holding the next level. Cells with the same id side by side
' are joined by one horizontal line. Icons and impact bars come from get_aggregated_impact and
' html_icon_with_bars, and all line widths are derived from US_IconSize.
Imports System.IO

Partial Module modHTML

    ''' <summary>
    ''' The writer must already be open, since the table is written straight into it; imp_max_value
    ''' is scaled by 100 before it is passed on as the bar maximum for every icon.
    ''' </summary>
    Public Sub html_hierarchy_grid(ByVal writer As StreamWriter, ByVal dgv As DataGridView, ByVal imp_max_value As Double, ByVal TID As Integer, ByVal GIDorLID As Integer, ByVal tp2 As Integer)

        'this sub creates a grid using html cell merging to display an definition hierarchy

        Dim TID2, TID3, TID4, value1, value2, max_value As Object
        ' The horizontal margin on each side of an icon. Any icon size other than 32, 48 or 64
        ' keeps the default of 5.
        Dim iMargin As Object = 5
        writer.WriteLine("<table class=invis2>")
        writer.WriteLine("<tbody>")

        If US_IconSize = 32 Then iMargin = 5
        If US_IconSize = 48 Then iMargin = 10
        If US_IconSize = 64 Then iMargin = 15

        ' Counts grid rows whose first cell is non-empty. A blank cell compares equal to Nothing,
        ' so a blank cell is not counted either.
        Dim filled_rows As Object = 0
        For iRow As Integer = 0 To dgv.Rows.Count - 1
            TID2 = CStr(dgv.Rows(iRow).Cells(0).Value)
            If TID2 <> Nothing Then filled_rows += 1
        Next

        ' With no filled rows, only the empty table wrapper is written.
        If filled_rows = 0 Then

        Else

            writer.WriteLine("<tr>")

            Dim i, j, k, m, q, last_row As Object
            i = -1
            Do
                i += 1
                ' Column 0 of the header row gets the root icon, drawn from the root id with level
                ' 0, and every other column gets an empty cell. This keeps the header row as wide
                ' as the grid.
                If i = 0 Then
                    'top row has no grouping
                    value1 = get_aggregated_impact(GIDorLID, tp2, TID, TID, 0, 0)
                    value2 = get_aggregated_impact(GIDorLID, tp2, TID, TID, 0, 1)
                    max_value = imp_max_value * 100
                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>")
                    html_icon_with_bars(writer, TID, TID, value1, value2, max_value, 0, False, True)
                    writer.WriteLine("</td>")
                Else
                    TID2 = ""
                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & TID2 & "</td>")
                End If
                ' The loop runs once for each grid column, from index 0 to Columns.Count - 1.
                If i = dgv.Columns.Count - 1 Then
                    Exit Do
                End If
            Loop

            writer.WriteLine("</tr>")

            'next row has trunk points
            writer.WriteLine("<tr>")
            ' This row holds a single 2x10 px vertical stub under the root icon.
            writer.WriteLine("<td style=""text-align: center; vertical-align: top; height: 10px;"" class=s1>")
            writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;""" & " src=""graphics/black.png"">")
            writer.WriteLine("</td>")
            writer.WriteLine("</tr>")

            'next row has a trunk line and branches for all L1 categories. So, find index of last L1 category
            Dim indexL1 As Object = 0
            ' Column 0 is skipped, so indexL1 ends as the highest column above 0 whose row-0 cell
            ' is non-empty. It stays 0 when only column 0 is filled.
            i = -1
            Do
                i += 1
                If i > 0 Then
                    TID2 = CStr(dgv.Rows(0).Cells(i).value)
                    If TID2 <> Nothing Then indexL1 = i
                End If
                If i = dgv.Columns.Count - 1 Then Exit Do
            Loop

            ' With one first-level item, the connector row is just another vertical stub.
            ' Otherwise a horizontal line runs from the centre of column 0 to the centre of column
            ' indexL1.
            writer.WriteLine("<tr>")
            'top row has no grouping, unless it only has one cell
            If indexL1 = 0 Then
                writer.WriteLine("<td style=""text-align: center; vertical-align: top; height: 10px;"" class=s1>")
                writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;""" & " src=""graphics/black.png"">")
                writer.WriteLine("</td>")
            Else
                i = -1
                Do
                    i += 1
                    If i = 0 Then
                        writer.WriteLine("<td style=""text-align: right; vertical-align: middle;  height: 2px"" class=s1>")
                        ' The end cells get half the cell width and the middle cells get the full
                        ' width, so the line spans centre to centre. For example, with a 48 px
                        ' icon and a 10 px margin, the half width is (48+20)/2 = 34 px and the
                        ' full width is 68 px.
                        writer.WriteLine("<img style=""border: 0px; width: " & ((US_IconSize + (iMargin * 2)) / 2) & "px; height: 2px;""" & " src=""graphics/black.png"">")
                        writer.WriteLine("</td>")
                    ElseIf i = indexL1 Then
                        writer.WriteLine("<td style=""text-align: left; vertical-align: middle; height: 2px"" class=s1>")
                        writer.WriteLine("<img style=""border: 0px; width: " & ((US_IconSize + (iMargin * 2)) / 2) & "px; height: 2px;""" & " src=""graphics/black.png"">")
                        writer.WriteLine("</td>")
                    Else
                        writer.WriteLine("<td style=""text-align: center; vertical-align: middle; height: 2px"" class=s1>")
                        writer.WriteLine("<img style=""border: 0px; width: " & US_IconSize + (iMargin * 2) & "px; height: 2px;""" & " src=""graphics/black.png"">")
                        writer.WriteLine("</td>")
                    End If
                    If i = indexL1 Then Exit Do
                Loop
            End If
            writer.WriteLine("</tr>")

            writer.WriteLine("<tr>")
            'next row has a trunk point for each L1
            i = -1
            ' Puts a vertical stub above each non-empty row-0 cell, so each first-level icon hangs
            ' from the horizontal line above it.
            Do
                i += 1
                TID2 = CStr(dgv.Rows(0).Cells(i).value)
                If TID2 <> Nothing Then
                    writer.WriteLine("<td style=""text-align: center; vertical-align: top; height: 10px;"" class=s1>")
                    writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;""" & " src=""graphics/black.png"">")
                    writer.WriteLine("</td>")
                Else
                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & TID2 & "</td>")
                End If
                If i = dgv.Columns.Count - 1 Then Exit Do
            Loop

            writer.WriteLine("</tr>")

            'find last row index
            last_row = dgv.Rows.Count - 1
            ' Jumps straight to the closing tags when the grid has no rows.
            If last_row = -1 Then GoTo EndTable

            ' For each grid row r, up to four table rows are written: u=1 holds the icons, u=2 a
            ' stub under each parent, u=3 the join lines, and u=4 a stub above each child.
            Dim r As Object = -1
            Do
                r += 1
                Dim u As Object = 0
                Do
                    u += 1
                    ' When r is 3, only the icon row is written, so no connector rows follow the
                    ' fourth grid row.
                    If u > 1 And r = 3 Then
                        'skip an extra row after the 4th row
                    Else
                        writer.WriteLine("<tr>")
                        If u = 1 Then
                            i = -1
                            Do
                                i += 1
                                '1st row of the rest of table will have either a value or a colored bar in row 2 colored according to the type of the level in the hierarchy of the value that it holds
                                TID2 = CStr(dgv.Rows(r).Cells(i).value)
                                If TID2 = "" Then
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & TID2 & "</td>")
                                Else
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>")
                                    TID3 = TID2
                                    value1 = 0
                                    value2 = 0
                                    ' A grid row r is passed as level r+1, because the root used
                                    ' level 0. The bar row index given to html_icon_with_bars is
                                    ' r-1.
                                    value1 = get_aggregated_impact(GIDorLID, tp2, TID, TID3, r + 1, 0)
                                    value2 = get_aggregated_impact(GIDorLID, tp2, TID, TID3, r + 1, 1)
                                    max_value = imp_max_value * 100
                                    q = r - 1
                                    html_icon_with_bars(writer, TID, TID3, value1, value2, max_value, q, False, True)
                                    writer.WriteLine("</td>")
                                End If
                                If i = dgv.Columns.Count - 1 Then Exit Do
                            Loop
                        ElseIf u = 2 Then
                            i = -1
                            Do
                                i += 1
                                'second row of the rest of table is empty pixels
                                If CStr(dgv.Rows(r).Cells(i).value) = "" Or CStr(dgv.Rows(r + 1).Cells(i).value) = "" Then
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1></td>")
                                Else
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top; height: 10px;"" class=s1>")
                                    writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;""" & " src=""graphics/black.png"">")
                                    writer.WriteLine("</td>")
                                End If
                                If i = dgv.Columns.Count - 1 Then Exit Do
                            Loop
                        ElseIf u = 3 Then
                            'third row of the rest of table is often blank, if no values or subs below it
                            'or it is part of a section the join boxes for each L1 if joined
                            i = -1
                            Do
                                i += 1
                                Dim value3 As Object = ""
                                Dim value4 As Object = ""
                                Dim value5 As Object = ""
                                Dim TIDv As Object = 0
                                Dim TIDvs As Object = 0
                                Dim value8 As Object

                                ' Per column, value3 is the parent cell, value4 is the child cell
                                ' below it, and value5 is the parent cell to the right. TIDv and
                                ' TIDvs are reset for each column, so a blank parent compares as
                                ' 0.
                                value3 = CStr(dgv.Rows(r).Cells(i).value)
                                value4 = CStr(dgv.Rows(r + 1).Cells(i).value)
                                If i = dgv.Columns.Count - 1 Then
                                    value5 = ""
                                Else
                                    value5 = CStr(dgv.Rows(r).Cells(i + 1).value)
                                End If

                                ' A column with no child below gets a blank cell and consumes only
                                ' itself.
                                If value4 = "" Then
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1></td>")
                                Else
                                    If value3 <> "" Then
                                        TIDv = CInt(dgv.Rows(r).Cells(i).value)
                                    End If
                                    If value5 <> "" Then
                                        TIDvs = CInt(dgv.Rows(r).Cells(i + 1).value)
                                    End If
                                    ' k counts how many columns this join line covers, starting
                                    ' with the current column. Non-empty ids are converted with
                                    ' CInt, so they must be integers.
                                    k = 1
                                    If value5 <> "" Then
                                        If TIDv <> TIDvs Then
                                            ' If the next column has a different parent id, the
                                            ' span ends here, and with k=1 only a single vertical
                                            ' stub is drawn.
                                            GoTo WriteJoin
                                        End If
                                    End If
                                    ' A filled row-0 cell in the next column starts another
                                    ' first-level branch, so spans never run into it.
                                    If i <> dgv.Columns.Count - 1 Then

                                        Dim value7 As Object = ""
                                        value7 = CStr(dgv.Rows(0).Cells(i + 1).value)
                                        If value7 <> "" Then GoTo WriteJoin

                                    End If

                                    ' Extends the span to the right. A child whose parent cell is
                                    ' blank or matches TIDv joins the span. A different parent
                                    ' stops it, and so does a column with no child when it is the
                                    ' last column or the next parent cell is filled.
                                    For j = i + 1 To dgv.Columns.Count - 1 Step 1
                                        value4 = CStr(dgv.Rows(r + 1).Cells(j).value)

                                        ' Example: with parents [5,"","",7] and children
                                        ' [8,9,"",10], column 0 spans columns 0 and 1 (k=2). The
                                        ' scan stops at column 2 because the parent in column 3 is
                                        ' filled.
                                        If value4 <> "" Then
                                            value3 = CStr(dgv.Rows(r).Cells(j).value)
                                            If value3 <> "" Then
                                                If TIDv <> CInt(dgv.Rows(r).Cells(j).value) Then
                                                    Exit For
                                                End If
                                            End If
                                        Else
                                            If j = dgv.Columns.Count - 1 Then
                                                Exit For
                                            Else
                                                value8 = CStr(dgv.Rows(r).Cells(j + 1).value)
                                                If value8 <> "" Then Exit For
                                            End If
                                        End If
                                        k += 1
                                    Next j

WriteJoin:
                                    ' Draws either one stub for an unjoined child or k cells of
                                    ' horizontal line. Those cells use the same half/full/half
                                    ' widths as the first-level connector row.
                                    If k = 1 Then
                                        writer.WriteLine("<td style=""text-align: center; vertical-align: top;  height: 10px"" class=s1>")
                                        writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;""" & " src=""graphics/black.png"">")
                                        writer.WriteLine("</td>")
                                    Else
                                        For m = 1 To k Step +1
                                            If m = 1 Then
                                                writer.WriteLine("<td style=""text-align: right; vertical-align: middle;  height: 2px"" class=s1>")
                                                writer.WriteLine("<img style=""border: 0px; width: " & ((US_IconSize + (iMargin * 2)) / 2) & "px; height: 2px;""" & " src=""graphics/black.png"">")
                                                writer.WriteLine("</td>")
                                            ElseIf m = k Then
                                                writer.WriteLine("<td style=""text-align: left; vertical-align: middle; height: 2px"" class=s1>")
                                                writer.WriteLine("<img style=""border: 0px; width: " & ((US_IconSize + (iMargin * 2)) / 2) & "px; height: 2px;""" & " src=""graphics/black.png"">")
                                                writer.WriteLine("</td>")
                                            Else
                                                writer.WriteLine("<td style=""text-align: center; vertical-align: middle; height: 2px"" class=s1>")
                                                writer.WriteLine("<img style=""border: 0px; width: " & US_IconSize + (iMargin * 2) & "px; height: 2px;""" & " src=""graphics/black.png"">")
                                                writer.WriteLine("</td>")
                                            End If
                                        Next m
                                    End If
                                    ' Skips the columns the span already drew, so each grid column
                                    ' gets exactly one cell in this table row.
                                    i = i + k - 1

                                End If

                                ' Uses >= because the skip in the span step can move i to the last
                                ' column or beyond.
                                If i >= dgv.Columns.Count - 1 Then Exit Do
                            Loop
                        ElseIf u = 4 Then

                            'fourth row of the rest of table will always have something in it
                            i = -1
                            Do
                                i += 1
                                ' Puts a stub above each filled cell of the next grid row, linking
                                ' the join line to the icon row written for r+1.
                                TID4 = CStr(dgv.Rows(r + 1).Cells(i).value)
                                If TID4 <> "" Then
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;  height: 10px"" class=s1>")
                                    writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;""" & " src=""graphics/black.png"">")
                                    writer.WriteLine("</td>")
                                Else
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & TID4 & "</td>")
                                End If
                                If i = dgv.Columns.Count - 1 Then Exit Do
                            Loop

                        End If

                        writer.WriteLine("</tr>")
                    End If

                    ' u=4 is the last of the four table rows for this grid row.
                    If u = 4 Then Exit Do

                Loop

                ' The band loop ends after the band for the last grid row.
                If r = last_row Then Exit Do

            Loop

        End If

EndTable:
        ' Both the empty path and the filled path meet here, so the table is always closed.
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

End Module
