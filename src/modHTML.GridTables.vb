Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports System.Data.OleDb
Imports System.Security
Imports System.IO
Imports System
Imports Microsoft.Office
Imports MapWinGIS
Imports Microsoft.Office.Interop
Partial Module modHTML
    ''' <summary>
    ''' Draws a diverging bar for biodiversity impact in three cells: the negative bar on the left,
    ''' a fixed icon in the middle and the positive bar on the right. i_Neg and i_Pos are counts and
    ''' MV is the total they are measured against. A zero count skips the division, so MV is only
    ''' used when a count is non-zero.
    ''' </summary>
    Public Sub bd_impact_html(ByVal writer, ByVal i_Neg, ByVal i_Pos, ByVal MV)
        Dim foreColor
        Dim pos_percent
        Dim neg_percent
        Dim i_neutral
        ' Recalculate the percentages (rather than using ratings) 
        If i_Neg = 0 Then
            neg_percent = 0
        Else
            neg_percent = (i_Neg / MV) * 100
        End If
        If i_Pos = 0 Then
            pos_percent = 0
        Else
            pos_percent = (i_Pos / MV) * 100
        End If
        ' This value is always overwritten below before use.
        i_neutral = 100
        ' Begin by printing the table
        writer.WriteLine("<table style=" & Chr(34) & "text-align: centre; width: 100%; height: 15px;" & Chr(34) & " cellpadding=" & Chr(34) & "0" & Chr(34) & " cellspacing=" & Chr(34) & "1" & Chr(34) & ">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        ' Write out the left side cell
        writer.WriteLine("<td style=" & Chr(34) & "width: 45%; text-align: center" & Chr(34) & ">")
        writer.WriteLine("<table style=" & Chr(34) & "text-align: centre; width: 100%; height: 15px;" & Chr(34) & " cellpadding=" & Chr(34) & "0" & Chr(34) & " cellspacing=" & Chr(34) & "0" & Chr(34) & ">")
        writer.WriteLine("<tbody>")
        ' Try to get the colour customised..
        foreColor = GetSetting(Application.ProductName, "Settings", "ColourRight", "#FF0000")
        ' i_Neg is reused here, changing from a count to a bar width. Percentages are scaled onto
        ' 90 so the spacer cell always keeps at least 10%. For example, a count of 3 with MV 12
        ' gives 25%, and Math.Round(22.5) rounds half to even, giving 22. The spacer then gets 78.
        i_Neg = Math.Round((neg_percent / 100) * 90, 0)
        i_Neutral = Math.Round(100 - (i_Neg), 0)
        ' The spacer is written before the coloured cell, so the red bar sits against the middle
        ' icon and grows leftwards.
        writer.WriteLine("<td style=" & Chr(34) & "width: " & (i_Neutral) & "%;" & Chr(34) & "></td>")
        writer.WriteLine("<td style=" & Chr(34) & "background-color: " & foreColor & "; width: " & (i_Neg) & "%;" & Chr(34) & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")
        ' The middle cell takes the remaining 10% and shows a 48px icon loaded from the graphics
        ' folder relative to the page.
        writer.WriteLine("<td style=" & Chr(34) & "width: 10%; text-align: center" & Chr(34) & "><img alt=" & Chr(34) & "Impact on Biodiversity" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/bd_48.png" & Chr(34) & "></td>")
        writer.WriteLine("<td style=" & Chr(34) & "width: 45%; text-align: center" & Chr(34) & ">")
        writer.WriteLine("<table style=" & Chr(34) & "text-align: centre; width: 100%; height: 15px;" & Chr(34) & " cellpadding=" & Chr(34) & "0" & Chr(34) & " cellspacing=" & Chr(34) & "0" & Chr(34) & ">")
        writer.WriteLine("<tbody>")
        ' Try to get the colour customised..
        foreColor = GetSetting(Application.ProductName, "Settings", "ColourLeft", "#228B22")
        ' This uses the same 0–90 scaling as the negative side. Here the coloured cell comes
        ' first, so the bar grows rightwards from the icon.
        i_pos = Math.Round((pos_percent / 100) * 90, 0)
        i_Neutral = Math.Round(100 - (i_pos), 0)
        writer.WriteLine("<td style=" & Chr(34) & "background-color: " & foreColor & "; width: " & (i_pos) & "%; text-align: center;" & Chr(34) & "></td>")
        writer.WriteLine("<td style=" & Chr(34) & "width: " & (i_Neutral) & "%;" & Chr(34) & "></td>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
    ''' <summary>
    ''' Looks up one row of the definitions table by DID and writes it as a standalone page,
    ''' definition.htm, in LAD_path. An existing file of that name is replaced. DID is placed into
    ''' the query unquoted, so it is matched as a number.
    ''' </summary>
    Public Sub definition_html(ByVal DID)
        Dim sql As String
        Dim appdbengine As dao.DBEngine
        Dim db As dao.Database
        Dim rs As dao.Recordset
        Dim thislink As String
        appdbengine = New DAO.DBEngine
        db = appdbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [D01 Definitions] where [DID] = " & DID
        rs = db.OpenRecordset(sql)
        ' The Finally block closes the recordset and the database even when building the page
        ' throws.
        Try
        ' Start the writing. Filename = definition.htm
        thislink = LAD_path & "\definition.htm"
        ' The Using block disposes the writer before Finally closes the database.
        Using writer As New StreamWriter(thislink)
            ' General_header is called before any body text and Endrep after it, so the page
            ' content sits between them.
            Call General_header(writer, "report")
            writer.WriteLine("<h1>Definition</h1>")
            ' Only the current record, which is the first match, is used. Any further rows with
            ' the same DID are ignored.
            writer.WriteLine("<h2>" & rs.Fields("Term").Value & "</h2>")
            writer.WriteLine("<p>" & rs.Fields("Definition").Value & "</p>")
            ' The Image field is optional. A null value leaves out the picture, and any other
            ' value is treated as a file name under the graphics folder.
            If Not IsDBNull(rs.Fields("Image").Value) Then
                writer.WriteLine("<p><img src=" & Chr(34) & "graphics/" & rs.Fields("Image").Value & Chr(34) & "></p>")
            End If
            Call Endrep(writer)
        End Using
        Finally
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes every row and column of the grid as an HTML table. Cells under the "Species" header
    ''' become GBIF links, and cells under "Com name" can carry a tooltip. Both cases read the cells
    ''' named "nubKey" and "Species" by column name, so those columns must exist whenever those
    ''' headers appear.
    ''' </summary>
    Public Sub html_grid_species(ByVal writer As System.IO.StreamWriter, ByVal dgv As System.Windows.Forms.DataGridView) ' This is for the species lists which includes the nub species name.
        Dim last_row As Object
        Dim d, p As Object
        Dim j As Integer
        Dim cellcontents As Object
        Dim thiscell As Object
        Dim nubKey As Object
        Dim cname As Object
        Dim gbifstring As Object
        Dim species As Object
        ' Start the table
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        ' Cycle through the columns and write the headers (first column is the serial) 
        For j = 0 To dgv.Columns.Count - 1
            writer.WriteLine("<th>" & dgv.Columns(j).HeaderText & "</th>")
        Next
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        ' Cycle through the rows and write the data
        last_row = dgv.Rows.Count - 1
        If last_row = -1 Then
            ' No rows to write
        Else
            ' Both loops test their exit condition after the body, so indexes start one below the
            ' first index and are incremented before use. The empty-grid check above stops the
            ' outer loop from reading row 0 of an empty grid. The inner loop expects at least one
            ' column.
            p = -1
            Do
                p = p + 1
                writer.WriteLine("<tr>")
                d = -1
                Do
                    d = d + 1
                    cellcontents = dgv.Rows(p).Cells.Item(d).value
                    thiscell = ""
                    ' Insert a check for those values with an nubKey and convert these to hyperlinks to the GBIF page
                    ' But only for the species or common names in the first two columns
                    ' Now we also add tooltips for species with more than one common name.
                    If (dgv.Columns.Item(d).headertext = "Species") Then
                        nubKey = dgv.Rows(p).Cells("nubKey").Value
                        If IsNumeric(nubKey) Then
                            gbifstring = "https://www.gbif.org/species/" & nubKey
                        Else
                            gbifstring = "https://www.gbif.org/taxon/" & nubKey
                        End If
                        ' An empty key leaves the name as plain text, without a link.
                        If nubKey <> "" Then
                            thiscell = "<a href=" & gbifstring & ">" & cellcontents & "</a>"
                        Else
                            thiscell = cellcontents
                        End If
                    ElseIf (dgv.Columns.Item(d).headertext = "Com name") Then
                        nubKey = dgv.Rows(p).Cells("nubKey").Value
                        species = dgv.Rows(p).Cells("Species").Value
                        ' A non-empty result from this helper is shown as hover text over the
                        ' common name. An empty result leaves the name plain.
                        cname = are_there_multiple_common_names(nubKey, species)
                        If cname <> "" Then
                            '   The following only works for MSIE and Google Chrome ...
                            thiscell = "<div class=" & Chr(34) & "tooltip" & Chr(34) & ">" & cellcontents & "<span class=" & Chr(34) & "tooltiptext" & Chr(34) & ">" & cname & "</span></div>"
                        Else
                            thiscell = cellcontents
                        End If
                    Else ' not one of the species columns
                        thiscell = cellcontents
                    End If
                    writer.WriteLine("<td class=s1>" & thiscell & "</td>")
                    ' The loop exits after writing the last column, so each row gets exactly one
                    ' cell per column.
                    If d = dgv.Columns.Count - 1 Then Exit Do
                Loop
                writer.WriteLine("</tr>")
                If p = last_row Then Exit Do
            Loop
        End If
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
    ''' <summary>
    ''' Same table layout as the species version, but every cell is written unchanged, with no links
    ''' or tooltips, and the first column is included.
    ''' </summary>
    Public Sub html_grid(ByVal writer As System.IO.StreamWriter, ByVal dgv As System.Windows.Forms.DataGridView) ' This is non-species lists
        Dim last_row As Object
        Dim d, p As Object
        Dim j As Integer
        Dim cellcontents As Object
        ' Start the table
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        For j = 0 To dgv.Columns.Count - 1
            writer.WriteLine("<th>" & dgv.Columns(j).HeaderText & "</th>")
        Next
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        ' Cycle through the rows and write the data
        last_row = dgv.Rows.Count - 1
        If last_row = -1 Then
            ' No rows to write
        Else
            p = -1
            Do
                p = p + 1
                writer.WriteLine("<tr>")
                d = -1
                Do
                    d = d + 1
                    cellcontents = ""
                    cellcontents = dgv.Rows(p).Cells.Item(d).value
                    writer.WriteLine("<td class=s1>" & cellcontents & "</td>")
                    If d = dgv.Columns.Count - 1 Then Exit Do
                Loop
                writer.WriteLine("</tr>")
                If p = last_row Then Exit Do
            Loop
        End If
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
    ''' <summary>
    ''' Same table layout as html_grid, but column 0 is left out of both the header and the body,
    ''' and rows hidden in the grid are not written.
    ''' </summary>
    Public Sub html_grid_feature_parameters(ByVal writer As System.IO.StreamWriter, ByVal dgv As System.Windows.Forms.DataGridView) ' This is non-species lists, but only works for the feature parameters table
        ' where the first column (serial) is not required.
        Dim last_row As Object
        Dim d, p As Object
        Dim j As Integer
        Dim cellcontents As Object
        ' Start the table
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        ' Starting at 1 drops the first column's header so the headers line up with the body cells
        ' below.
        For j = 1 To dgv.Columns.Count - 1
            writer.WriteLine("<th>" & dgv.Columns(j).HeaderText & "</th>")
        Next
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        ' Cycle through the rows and write the data
        last_row = dgv.Rows.Count - 1
        If last_row = -1 Then
            ' No rows to write
        Else
            p = -1
            Do
                p = p + 1
                ' Hidden rows are skipped but still counted. The last_row test below is still
                ' reached for them, so a hidden final row still ends the loop.
                If dgv.Rows(p).Visible = True Then
                    writer.WriteLine("<tr>")
                    ' Starting at 0 makes the first cell read index 1, which matches the header.
                    ' This loop expects the grid to have at least two columns.
                    d = 0
                    Do
                        d = d + 1
                        cellcontents = ""
                        cellcontents = dgv.Rows(p).Cells.Item(d).value
                        writer.WriteLine("<td class=s1>" & cellcontents & "</td>")
                        If d = dgv.Columns.Count - 1 Then Exit Do
                    Loop
                    writer.WriteLine("</tr>")
                End If
                If p = last_row Then Exit Do
            Loop
        End If
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
End Module
