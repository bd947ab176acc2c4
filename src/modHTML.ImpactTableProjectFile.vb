' Writes HTML lines to a writer the caller supplies: a sortable table of feature impacts taken
' from a DataGridView, a pair of export links, and a page listing the files and maps recorded in
' the current project database. Links are written as short codes made from a number or ID and a
' suffix such as .srt, .fea, .lmv, .fnd, .map, .csv or .xls. The impact table computes a scale
' value and hands each bar cell to html_impact_horizontal_bars. The project page opens the DAO
' database named by current_project and closes it before passing on to current_file_html when
' current_fmdb is not empty. No routine here closes the writer.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module modHTML

    ''' <summary>
    ''' Reads the grid columns LID, LIDName, Ftype, USize, Scaled and Value by name, so the grid
    ''' must have every one of them or the Cells lookups fail.
    ''' </summary>
    Public Sub impact_LID_html(ByVal writer As System.IO.StreamWriter, ByVal ILIDGrid As System.Windows.Forms.DataGridView)

        '***************************************************************
        'Purpose: To write the impact grid of the features as an html table
        '***************************************************************

        Dim lid, FT, I, Max, Max2, value_pos, scaled_neg, scaled_pos, U, USize, value_neg As Object

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")

        'write the table header
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        ' Each header gets a sort link unless ImpactLIDGrid_SortFlag already holds that column's
        ' code, so the active sort column shows plain text. The codes are 0 Feature, 4 Type, 3
        ' Size, 1 Impact and 2 Impact/ha, and a code becomes the href, e.g. 3.srt.
        If ImpactLIDGrid_SortFlag <> 0 Then
            writer.WriteLine("<th>Feature <a href=0.srt><img alt=" & Chr(34) & "Sort table (A to Z)" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 16px; height: 16px;" & Chr(34) & " src=" & Chr(34) & "graphics/sortatoz.png" & Chr(34) & "></a></th>")
        Else
            writer.WriteLine("<th>Feature</th>")
        End If
        If ImpactLIDGrid_SortFlag <> 4 Then
            writer.WriteLine("<th>Type of feature <a href=4.srt><img alt=" & Chr(34) & "Sort table (A to Z)" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 16px; height: 16px;" & Chr(34) & " src=" & Chr(34) & "graphics/sortatoz.png" & Chr(34) & "></a></th>")
        Else
            writer.WriteLine("<th>Type of feature</th>")
        End If
        If ImpactLIDGrid_SortFlag <> 3 Then
            writer.WriteLine("<th>Size <a href=3.srt><img alt=" & Chr(34) & "Sort table (high to low)" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 16px; height: 16px;" & Chr(34) & " src=" & Chr(34) & "graphics/sorted_down.gif" & Chr(34) & "></a></th>")
        Else
            writer.WriteLine("<th>Size</th>")
        End If
        If ImpactLIDGrid_SortFlag <> 1 Then
            writer.WriteLine("<th>Impact <a href=1.srt><img alt=" & Chr(34) & "Sort table (high to low)" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 16px; height: 16px;" & Chr(34) & " src=" & Chr(34) & "graphics/sorted_down.gif" & Chr(34) & "></a></th>")
        Else
            writer.WriteLine("<th>Impact</th>")
        End If
        If ImpactLIDGrid_SortFlag <> 2 Then
            writer.WriteLine("<th>Impact/ha <a href=2.srt><img alt=" & Chr(34) & "Sort table (high to low)" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 16px; height: 16px;" & Chr(34) & " src=" & Chr(34) & "graphics/sorted_down.gif" & Chr(34) & "></a></th>")
        Else
            writer.WriteLine("<th>Impact/ha</th>")
        End If
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        'get the expansion factors for the horizontal bar lengths
        Max = 0
        Max2 = 0
        ' This guard matters because both Do loops run their body before testing the exit, so an
        ' empty grid would otherwise index row 0.
        If ILIDGrid.Rows.Count > 0 Then
            ' The first pass only finds the largest USize. Max starts at 0, so if every USize is
            ' zero or negative it stays 0.
            I = -1
            Do
                I = I + 1
                lid = ILIDGrid.Rows.Item(I).Cells("LID").Value
                U = ILIDGrid.Rows.Item(I).Cells("USize").Value
                ' With Option Strict Off this is a late-bound comparison between the cell value
                ' and the current maximum.
                If U > Max Then Max = U
                If I = ILIDGrid.Rows.Count - 1 Then Exit Do
            Loop
            ' Worked example: USize values 2.5, 8 and 4 give Max 8, which is passed on as 800 for
            ' the Scaled bars, while the Value bars always get a fixed 100.
            Max = Max * 100
            Max2 = 100
            I = -1
            Do
                I = I + 1
                writer.WriteLine("<tr>")
                lid = ILIDGrid.Rows.Item(I).Cells("LID").Value
                USize = CDbl(ILIDGrid.Rows.Item(I).Cells("USize").Value)
                ' Splits the signed Scaled value into the negative and positive arguments the bar
                ' routine takes: -0.3 gives -0.3 and 0, and 0.5 gives 0 and 0.5. Exactly 0 takes
                ' this first branch, so both arguments are 0.
                If ILIDGrid.Rows.Item(I).Cells("Scaled").Value <= 0 Then
                    scaled_neg = ILIDGrid.Rows.Item(I).Cells("Scaled").Value
                    scaled_pos = 0
                Else
                    scaled_neg = 0
                    scaled_pos = ILIDGrid.Rows.Item(I).Cells("Scaled").Value
                End If
                ' The link text is the feature name and the href is the LID value plus .fea.
                ' Values are written into the HTML as they are, without escaping.
                writer.WriteLine("<td class=s1><a href=" & lid & ".fea>" & ILIDGrid.Rows.Item(I).Cells("LIDName").Value & "</a></td>")
                FT = ILIDGrid.Rows.Item(I).Cells("Ftype").Value
                writer.WriteLine("<td class=s1>" & FT & "</td>")
                ' Rounding only changes what is displayed. With .NET's default midpoint rounding
                ' to even, 2.5 shows as 2.
                writer.WriteLine("<td class=s1>" & Math.Round(USize, 0) & "</td>")
                writer.WriteLine("<td class=s1>")
                Call html_impact_horizontal_bars(writer, scaled_neg, scaled_pos, Max)
                writer.WriteLine("</td>")
                ' Same split as for Scaled, but the Value bars are drawn against the fixed scale
                ' of 100.
                If ILIDGrid.Rows.Item(I).Cells("Value").Value <= 0 Then
                    value_neg = ILIDGrid.Rows.Item(I).Cells("Value").Value
                    value_pos = 0
                Else
                    value_neg = 0
                    value_pos = ILIDGrid.Rows.Item(I).Cells("Value").Value
                End If
                writer.WriteLine("<td class=s1>")
                Call html_impact_horizontal_bars(writer, value_neg, value_pos, Max2)
                writer.WriteLine("</td>")
                writer.WriteLine("</tr>")

                ' Leaves after the last row, since the loop has no test of its own.
                If I = ILIDGrid.Rows.Count - 1 Then Exit Do
            Loop
        End If

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

    ''' <summary>
    ''' writer and tp are late-bound, so any object with a WriteLine method will do. tp is the base
    ''' name for both links: tp "impact" gives impact.csv and impact.xls.
    ''' </summary>
    Public Sub export_options_html(ByVal writer As Object, ByVal tp As Object)

        '***************************************************************
        'Purpose: To write the export options as an html table
        '***************************************************************

        writer.WriteLine("<div class=nonPrintable>")
        writer.WriteLine("<p>Export options:<br>")
        ' The href is quoted with Chr(34), so a tp containing spaces still forms one attribute
        ' value.
        writer.WriteLine("<a href=" & Chr(34) & tp & ".csv" & Chr(34) & ">" & "<img alt=" & Chr(34) & "Export to CSV file (csv)" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/export_csv.png" & Chr(34) & "></a>")
        writer.WriteLine("<a href=" & Chr(34) & tp & ".xls" & Chr(34) & ">" & "<img alt=" & Chr(34) & "Export to Excel file (.xlsx)" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/export_xlsx.png" & Chr(34) & "></a>")
        writer.WriteLine("</p>")
        writer.WriteLine("</div>")

    End Sub
    ''' <summary>
    ''' display_close adds a close-file link to the heading. display_navkey and
    ''' display_indi_select_link are only passed through to current_file_html.
    ''' </summary>
    Public Sub current_project_file_html(ByVal writer As StreamWriter, ByVal display_navkey As Boolean, ByVal display_close As Boolean, ByVal display_indi_select_link As Boolean)

        '***************************************************************
        'Purpose: To write the current project file as an html
        '***************************************************************

        Dim Dbe As DAO.DBEngine
        Dim DB As DAO.Database
        Dim FileFound, I, K, NR, file_ID As Object
        Dim RSK As DAO.Recordset
        Dim sql As String
        Dim Fn, file_name As Object

        'get the name of the currently selected file
        Fn = System.IO.Path.GetFileNameWithoutExtension(current_project)

        'write the page heading
        writer.WriteLine("<div class=nonPrintable><div id=main>")    'the hidden page heading - used for navigation
        writer.WriteLine("</div></div>")
        ' This container stays open until the end of the sub, after current_file_html has written,
        ' so that output lands inside it.
        writer.WriteLine("<div id=" & Chr(34) & "maincontent" & Chr(34) & " style=" & Chr(34) & "top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;" & Chr(34) & ">") 'start the main container

        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>" & "Project file: " & Fn & "</th>")
        If display_close Then
            ' The close link's href is the fixed code "ccc".
            writer.WriteLine("<th class=close>" & "<div class=nonPrintable>" & "<a href=" & Chr(34) & "ccc" & Chr(34) & ">" & "<img alt=" & Chr(34) & "Close file" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/" & "close.png" & Chr(34) & ">" & "</a>" & "</div>" & "</th>") ' close file symbol
        End If
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        writer.WriteLine("<hr>")    'the line under the heading

        writer.WriteLine("<div class=nonPrintable><p></p></div>") 'add some space to the hmtml text

        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>" & "Files" & "</th>")
        writer.WriteLine("<th class=close>" & "<div class=nonPrintable>" & "<img title=" & Chr(34) & "FEAST Project Files" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/feast_project_file_256.png" & Chr(34) & ">" & "</div>" & "</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        ' The two False arguments open the database shared and read-write. It stays open until
        ' both the file and map sections have been read.
        Dbe = New DAO.DBEngine()
        DB = Dbe.OpenDatabase(current_project, False, False)

        'start with the data files

        sql = "SELECT * from [A01 Project files]"

        ' This unfiltered query only tests whether any file rows exist. It is closed at once, and
        ' the rows are read again by type below.
        RSK = DB.OpenRecordset(sql)
        If RSK.EOF Then
            writer.WriteLine("<p>" & "None added" & "</p>")
            RSK.Close()
        Else
            RSK.Close()
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>" & "File" & "</th>")
            writer.WriteLine("<th>" & "Type" & "</th>")
            writer.WriteLine("<th>" & "Status" & "</th>")
            writer.WriteLine("<th>" & "Action" & "</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            ' list the files of the project by type
            K = 0
            ' Three passes, K = 1 to 3, list Data, then BioMonData, then Layer rows. Rows of any
            ' other Type pass the existence test above but are not listed, so a project holding
            ' only such rows gets a table with a header and no body rows.
            Do

                K = K + 1
                If K = 1 Then sql = "SELECT * from [A01 Project files] where Type = 'Data'"
                If K = 2 Then sql = "SELECT * from [A01 Project files] where Type = 'BioMonData'"
                If K = 3 Then sql = "SELECT * from [A01 Project files] where Type = 'Layer'"

                RSK = DB.OpenRecordset(sql)

                If Not RSK.EOF Then
                    ' MoveLast before reading RecordCount makes DAO count every row, and MoveFirst
                    ' then returns to the start. NR drives the exit test, so the loop stops on the
                    ' last row instead of stepping onto EOF.
                    RSK.MoveLast()
                    NR = RSK.RecordCount
                    RSK.MoveFirst()
                    I = 0
                    Do
                        I = I + 1
                        file_name = RSK.Fields("File name").Value
                        file_ID = RSK.Fields("FileID").Value
                        ' File.Exists checks the stored path as given, so a relative path resolves
                        ' against the process's current directory.
                        FileFound = System.IO.File.Exists(file_name)
                        writer.WriteLine("<tr>")
                        writer.WriteLine("<td class=s1>" & RSK.Fields("File name").Value & "</td>")
                        ' For example, a Data row with Current "Y" and Baseline "Y" shows "Data
                        ' (Current) (Baseline)". Null is tested first, so DBNull never reaches the
                        ' comparison with "Y".
                        If RSK.Fields("Type").Value = "Data" Or RSK.Fields("Type").Value = "BioMonData" Then 'add an indication that the file is the current file
                            Dim ct As Object
                            ct = RSK.Fields("Type").Value
                            If Not IsDBNull(RSK.Fields("Current").Value) Then
                                If RSK.Fields("Current").Value = "Y" Then ct = ct & " (Current)"
                            End If
                            If Not IsDBNull(RSK.Fields("Baseline").Value) Then
                                If RSK.Fields("Baseline").Value = "Y" Then ct = ct & " (Baseline)"
                            End If
                            writer.WriteLine("<td class=s1>" & ct & "</td>") ' type
                        Else
                            writer.WriteLine("<td class=s1>" & RSK.Fields("Type").Value & "</td>") ' type
                        End If
                        ' For files that exist, Data and BioMonData rows get an empty action cell.
                        ' Layer rows get a View link built from FileID plus .lmv.
                        If FileFound = True Then
                            Dim file_status, action_text As Object
                            If RSK.Fields("Type").Value = "Data" Or RSK.Fields("Type").Value = "BioMonData" Then
                                file_status = "Exists"
                                action_text = ""
                            Else
                                action_text = "Open"
                                file_status = "Exists"
                            End If
                            writer.WriteLine("<td class=s1>" & file_status & "</td>") 'exists
                            If RSK.Fields("Type").Value = "Data" Or RSK.Fields("Type").Value = "BioMonData" Then
                                If action_text = "" Then
                                    writer.WriteLine("<td class=s1>" & action_text & "</td>")    'no action - just view the summary
                                ElseIf action_text = "Delete" Then
                                    writer.WriteLine("<td class=s1>" & "<a href=" & Chr(34) & "del" & Chr(34) & ">" & action_text & "</a>" & "</td>")    'delete the file
                                End If
                            Else
                                writer.WriteLine("<td class=s1>" & "<a href=" & Chr(34) & file_ID & ".lmv" & Chr(34) & ">" & "View" & "</a>" & "</td>")
                            End If
                        Else
                            ' A missing file shows "File not found" and a Find file link built
                            ' from FileID plus .fnd, whatever its type.
                            writer.WriteLine("<td class=s1>" & "File not found" & "</td>")
                            writer.WriteLine("<td class=s1>" & "<a href=" & Chr(34) & file_ID & ".fnd" & Chr(34) & ">" & "Find file" & "</a>" & "</td>")
                        End If
                        writer.WriteLine("</tr>")
                        If I = NR Then Exit Do
                        RSK.MoveNext()
                    Loop
                End If
                ' Each pass closes its recordset before the next query reuses RSK.
                RSK.Close()
                If K = 3 Then Exit Do
            Loop
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
        End If

        'Now the map files
        writer.WriteLine("<h2>Maps</h2>") 'show files by category

        sql = "SELECT * from [M01 Maps]"

        ' Maps use the same pattern: one row per map with its dates as stored and a link of MapID
        ' plus .map.
        RSK = DB.OpenRecordset(sql)
        If RSK.EOF Then
            writer.WriteLine("<p>" & "None created" & "</p>")
            RSK.Close()
        Else
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>" & "Name" & "</th>")
            writer.WriteLine("<th>" & "Date created" & "</th>")
            writer.WriteLine("<th>" & "Date modified" & "</th>")
            writer.WriteLine("<th>" & "Action" & "</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            ' As with the files, the count is read after MoveLast so the exit test sees every row.
            RSK.MoveLast()
            NR = RSK.RecordCount
            RSK.MoveFirst()
            I = 0
            Do
                I = I + 1
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>" & RSK.Fields("Map name").Value & "</td>")
                writer.WriteLine("<td class=s1>" & RSK.Fields("Date created").Value & "</td>")
                writer.WriteLine("<td class=s1>" & RSK.Fields("Date modified").Value & "</td>")
                writer.WriteLine("<td class=s1>" & "<a href=" & Chr(34) & RSK.Fields("MapID").Value & ".map" & Chr(34) & ">" & "Open in Map Viewer" & "</a>" & "</td>")
                writer.WriteLine("</tr>")
                If I = NR Then Exit Do
                RSK.MoveNext()
            Loop

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            RSK.Close()
        End If
        ' The database is closed only after every recordset opened from it has been closed.
        RSK = Nothing
        DB.Close()
        DB = Nothing

        ' The current file section is added only when current_fmdb is not empty. Its first
        ' argument is always False here.
        If current_fmdb <> "" Then Call current_file_html(writer, False, display_navkey, display_close, display_indi_select_link)

        writer.WriteLine("</div>") 'end the main container

    End Sub

End Module
