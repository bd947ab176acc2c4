' Writes HTML fragments about a user map to a caller-supplied writer, called late-bound under
' Option Strict Off: a table of the map's layers read from the project database, a block of map
' properties, and a summary of one layer's shapefile set. Each link it writes is an ID followed by
' ".map", ".fnd" or ".lmv" instead of a page address, so whatever shows the page must act on those
' hrefs. The two routines that take display_header wrap their output in a "maincontent" div and
' heading table only when that flag is True.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module modHTML

    ''' <summary>
    ''' Builds the layer table in two passes: one query counts the map's rows, then one query per
    ''' row fetches the layer whose Order equals the row index.
    ''' </summary>
    Public Sub user_map_details_report(ByVal writer As Object, ByVal MapID As Object)
        'writes a list view of spatial files (layers)
        Dim rs As DAO.Recordset
        Dim dbs As DAO.Database
        Dim DBE As New DAO.DBEngine
        dbs = DBE.OpenDatabase(current_project)
        Dim strSQL As String = ""
        Dim qdf As DAO.QueryDef
        ' MapID goes in as a typed parameter, so it is never pasted into the SQL text.
        strSQL = "PARAMETERS [pMapID] Long; SELECT * from [M02 Map details] where [MapID] = [pMapID]"
        qdf = dbs.CreateQueryDef("", strSQL)
        qdf.Parameters("pMapID").Value = MapID
        rs = qdf.OpenRecordset()

        writer.WriteLine("<h2>Map layers</h2>")

        If rs.EOF = True Then
            writer.WriteLine("<p>None added</p>")
            rs.Close()
        Else
            ' A DAO RecordCount only counts rows visited so far, so the cursor moves to the end
            ' first to make it the full total, for example 3 for a map with three layers.
            rs.MoveLast()
            Dim count_rows = rs.RecordCount
            rs.Close()
            'start a table
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>File</th>")
            writer.WriteLine("<th>Type</th>")
            writer.WriteLine("<th>Status</th>")
            writer.WriteLine("<th>Action</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            Dim imrow = 0
            ' The loop runs exactly count_rows times and reads Order 0, 1, 2 and so on, so it
            ' expects the map's layers to be numbered from 0 upward; with three layers it stops
            ' once imrow reaches 3.
            While True
                imrow = imrow + 1
                strSQL = "PARAMETERS [pMapID] Long, [pOrder] Long; SELECT * from [M02 Map details] where [MapID] = [pMapID] and [Order] = [pOrder]"
                qdf = dbs.CreateQueryDef("", strSQL)
                qdf.Parameters("pMapID").Value = MapID
                qdf.Parameters("pOrder").Value = imrow - 1
                rs = qdf.OpenRecordset()
                Dim filename = rs.Fields("File name").Value
                Dim FileID = rs.Fields("FileID").Value
                Dim GIStype = rs.Fields("GIS Type").Value
                ' Whether the file is on disk decides both the Status cell and which link goes in
                ' the Action cell.
                Dim file_exists = System.IO.File.Exists(filename)
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>" & rs.Fields("File name").Value & "</td>")
                ' Only GIS Type 1 is shown as feature data; any other value, null included, is
                ' labelled as monitoring data.
                If GIStype = 1 Then
                    writer.WriteLine("<td class=s1>Landscape feature data</td>")
                Else
                    writer.WriteLine("<td class=s1>Biodiversity monitoring data</td>")
                End If
                If file_exists = True Then
                    Dim status = "Exists"
                    writer.WriteLine("<td class=s1>" & status & "</td>")
                    ' The View link opens the whole map, not this layer: MapID 7 gives href
                    ' "7.map".
                    writer.WriteLine("<td class=s1><a href=" & Chr(34) & MapID & ".map" & Chr(34) & ">View" & "</a></td>")
                Else
                    writer.WriteLine("<td class=s1>" & "File not found" & "</td>")
                    ' A missing file gets a link keyed by its FileID, so FileID 12 gives "12.fnd".
                    writer.WriteLine("<td class=s1><a href=" & Chr(34) & FileID & ".fnd" & Chr(34) & ">" & "Find file" & "</a></td>")
                End If
                writer.WriteLine("</tr>")
                If imrow = count_rows Then
                    Exit While
                End If
            End While
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
        End If
        rs = Nothing
        dbs.Close()
        dbs = Nothing
    End Sub

    ''' <summary>
    ''' Writes an optional heading with the map name, then the created and modified values and a
    ''' link to open the map; get_current_user_map_properties is called with index 1, 2 and 3 for
    ''' the name, creation and modification values.
    ''' </summary>
    Public Sub user_map_properties_report(ByVal writer As Object, ByVal display_header As Object, ByVal display_close As Object, ByVal MapID As Object)
        Dim map_name
        If display_header = True Then
            map_name = get_current_user_map_properties(MapID, 1)
            writer.WriteLine("<div class=nonPrintable><div id=main>")
            writer.WriteLine("</div></div>")
            writer.WriteLine("<div id=" & Chr(34) & "maincontent" & Chr(34) & " style=" & Chr(34) & "top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;" & Chr(34) & ">")
            writer.WriteLine("<table class=heading>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Map: " & map_name & "</th>")
            writer.WriteLine("<th class=close><div class=nonPrintable><img title=" & Chr(34) & "Map" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/mapscroll48.png" & Chr(34) & "></div></th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            writer.WriteLine("<hr>")
            writer.WriteLine("<div class=nonPrintable><p></p></div>")
        End If

        writer.WriteLine("<h2>Map properties</h2>")
        writer.WriteLine("<p>Date created: " & get_current_user_map_properties(MapID, 2) & "<br>")
        writer.WriteLine("Date modified: " & get_current_user_map_properties(MapID, 3) & "</p>")
        writer.WriteLine("<p><a href=" & Chr(34) & MapID & ".map" & Chr(34) & ">Open map in Map Viewer</a></p>")
    End Sub
    ''' <summary>
    ''' Writes a summary of one shapefile layer: an optional heading whose icon depends on
    ''' layertype, the list of its companion files, and a link to open it in the map viewer.
    ''' </summary>
    Public Sub maplayer_file_html(ByVal writer As Object, ByVal display_header As Object, ByVal display_close As Object, ByVal layerfile As Object, layertype As Object)
        Dim file_name_no_ext = Path.GetFileNameWithoutExtension(layerfile)
        If display_header = True Then

            writer.WriteLine("<div class=nonPrintable><div id=main>")
            writer.WriteLine("</div></div>")
            writer.WriteLine("<div id=" & Chr(34) & "maincontent" & Chr(34) & " style=" & Chr(34) & "top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;" & Chr(34) & ">")
            writer.WriteLine("<table class=heading>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>" & file_name_no_ext & " - " & "Data summary</th>")
            ' Type 1 gets the feature icon, type 2 the biodiversity icon, and every other value
            ' falls to the habitat complementation icon.
            If layertype = 1 Then
                writer.WriteLine("<th class=close><div class=nonPrintable><img title=" & Chr(34) & "Map feature layer file" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/map48_D.png" & Chr(34) & "></div></th>")
            ElseIf layertype = 2 Then
                writer.WriteLine("<th class=close><div class=nonPrintable><img title=" & Chr(34) & "Map biodiversity monitoring data layer file" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/map48_B.png" & Chr(34) & "></div></th>")
            Else
                writer.WriteLine("<th class=close><div class=nonPrintable><img title=" & Chr(34) & "Map habitat complementation layer file" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/map48_HC.png" & Chr(34) & "></div></th>")
            End If
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            writer.WriteLine("<hr>")
            writer.WriteLine("<div class=nonPrintable><p></p></div>")
        End If

        Dim FileNameWithoutExtension = System.IO.Path.GetFileNameWithoutExtension(layerfile)
        Dim FolderPath = System.IO.Path.GetDirectoryName((layerfile))
        writer.WriteLine("<p>Files:</p>")
        writer.WriteLine("<ul>")
        ' The companion files are derived only by changing the extension, so C:\data\roads.shp
        ' lists C:\data\roads.shp, .dbf, .shx and .prj; none of them is checked on disk.
        writer.WriteLine("<li>" & FolderPath & "\" & FileNameWithoutExtension & ".shp</li>")
        writer.WriteLine("<li>" & FolderPath & "\" & FileNameWithoutExtension & ".dbf</li>")
        writer.WriteLine("<li>" & FolderPath & "\" & FileNameWithoutExtension & ".shx</li>")
        writer.WriteLine("<li>" & FolderPath & "\" & FileNameWithoutExtension & ".prj</li>")
        writer.WriteLine("</ul>")
        ' The layer's database ID is looked up from its full path and becomes the ".lmv" link, so
        ' ID 5 gives "5.lmv".
        Dim General_layer_ID = get_layer_dbid_from_filename(layerfile)
        writer.WriteLine("<p>" & "<a href=" & Chr(34) & General_layer_ID & ".lmv" & Chr(34) & ">Open layer in map viewer</a></p>")

        ' Closes the "maincontent" div, which is opened only when the heading was written.
        If display_header = True Then
            writer.WriteLine("</div>")
        End If
    End Sub

End Module
