' Writes HTML fragments to a caller-supplied writer: a table of land sites for one group or all
' groups read from the DAO database at current_fmdb, a numbered list of recent files, a title bar
' with a close link, and the page head. land_table_html opens its own engine and database and
' closes both before returning. For each site it takes the feature name from
' Feature_Type_Name_data_dictionary and the measurements from get_land_size. General_header leaves
' html and body open, so the caller writes the other fragments after it and then closes those
' tags.
Option Strict Off
Option Explicit On

Imports System.IO
Imports DAO

Partial Module modHTML
    ''' <summary>
    ''' An sGID of 0 lists every group and adds a Group column; any other value lists only that
    ''' group. A tp of 0 turns an empty size cell into an "Enter data" link, and any other tp writes
    ''' "No data" instead.
    ''' </summary>
    Public Sub land_table_html(ByVal writer, ByVal sGID, ByVal tp)
        'Prints a table of the sites of the selected group(s)
        Dim grp_sql, land_sqlprint As String
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim printRST, grRST As DAO.Recordset
        Dim GID, fID, fname, grname As Object
        Dim f, t As Object
        Dim m, grptotal As Object
        Dim i1 As Object
        Dim s As Object
        Dim area, width, length, trees, height, distancetoSNH, arable_edge As Object

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb, False, False)
        If sGID = 0 Then
            'all groups
            grp_sql = "SELECT * from [Groups]"
        Else
            ' CLng puts the ID into the SQL text as a whole number, so a non-numeric sGID throws
            ' here before any query runs.
            grp_sql = "SELECT * from [Groups] where [GID] = " & CLng(sGID)
        End If
        grRST = db.OpenRecordset(grp_sql)
        ' With no matching group, the routine writes "None created" instead of a table and closes
        ' the recordset and database before leaving.
        If grRST.EOF Then
            writer.WriteLine("<p>None created</p>")
            grRST.Close()
            db.Close()
            grRST = Nothing
            db = Nothing
            Exit Sub
        End If
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        If sGID = 0 Then writer.WriteLine("<th>Group</th>")
        writer.WriteLine("<th>Name</th>")
        writer.WriteLine("<th>Type of feature</th>")
        writer.WriteLine("<th>Size</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        'loop over group(s)
        grRST.MoveLast(0)
        ' The preceding MoveLast makes RecordCount hold the full row total, because a DAO
        ' recordset counts only the rows it has visited; MoveFirst then rewinds to the first
        ' group.
        grptotal = grRST.RecordCount
        grRST.MoveFirst()
        ' i1 counts the groups handled, and the loop ends once it equals grptotal, after the last
        ' group's MoveNext, without testing EOF.
        i1 = 0
        Do
            i1 = i1 + 1
            GID = grRST.Fields("GID").Value
            grname = grRST.Fields("Group name").Value
            land_sqlprint = "SELECT * from [Land] where [GID] = " & CLng(GID)
            printRST = db.OpenRecordset(land_sqlprint)
            ' A group with no Land rows adds nothing to the table.
            If printRST.EOF Then
                'group has no sites
                printRST.Close()
            Else
                ' The sites use the same counting as the groups: m is the site total and f counts
                ' the rows written, ending the loop at f = m.
                printRST.MoveLast(0)
                m = printRST.RecordCount
                printRST.MoveFirst()
                f = 0
                Do
                    f = f + 1
                    t = printRST.Fields("LID").Value
                    writer.WriteLine("<tr>")
                    If sGID = 0 Then
                        ' Each link's href is a record ID followed by .grp or .fea. The group name
                        ' is repeated on every site row of that group.
                        writer.WriteLine("<td class=s1><a href=" & GID & ".grp>" & grname & "</a></td>")
                    End If
                    writer.WriteLine("<td class=s1><a href=" & t & ".fea>" & printRST.Fields("Land Name").Value & "</a></td>")
                    ' The feature type ID of this site is the key into the name dictionary below;
                    ' a missing key leaves the name empty.
                    fID = get_land_feature_ID(t)
                    ' A land whose type of feature is not chosen yet (-1) has no name, and an empty
                    ' feature-type name becomes a link to the feature page.
                    If Feature_Type_Name_data_dictionary.ContainsKey(fID) Then fname = Feature_Type_Name_data_dictionary(fID) Else fname = ""
                    If fname = "" Then
                        fname = "<a href=" & t & ".fea>Enter data</a>"
                    End If
                    writer.WriteLine("<td class=s1>" & fname & "</td>")
                    'Report the recorded sizes
                    area = Nothing : width = Nothing
                    length = Nothing : trees = Nothing
                    height = Nothing : distancetoSNH = Nothing
                    arable_edge = Nothing
                    ' Each code from -4 to -10 asks for a different measurement of this site. A
                    ' value of Nothing or 0 is left out of the size text.
                    area = get_land_size(printRST.Fields("LID").Value, -4)
                    width = get_land_size(printRST.Fields("LID").Value, -5)
                    length = get_land_size(printRST.Fields("LID").Value, -6)
                    trees = get_land_size(printRST.Fields("LID").Value, -7)
                    height = get_land_size(printRST.Fields("LID").Value, -8)
                    distancetoSNH = get_land_size(printRST.Fields("LID").Value, -9)
                    arable_edge = get_land_size(printRST.Fields("LID").Value, -10)

                    ' s joins the nonzero sizes with "; " in a fixed order: length, area, trees,
                    ' width, height, distance to SNH, then arable edge. For example, length 12 and
                    ' width 3 with the others 0 give "Length: 12m; Width: 3m".
                    s = ""
                    If Not IsNothing(length) And length <> 0 Then
                        s = s & "Length: " & length & "m"
                    End If
                    If Not IsNothing(area) And area <> 0 Then
                        If s <> "" Then
                            s = s & "; "
                        End If
                        s = s & "Area: " & area & "m²"
                    End If
                    If Not IsNothing(trees) And trees <> 0 Then
                        If s <> "" Then
                            s = s & "; "
                        End If
                        s = s & "Trees: " & trees
                    End If
                    If Not IsNothing(width) And width <> 0 Then
                        If s <> "" Then
                            s = s & "; "
                        End If
                        s = s & "Width: " & width & "m"
                    End If
                    If Not IsNothing(height) And height <> 0 Then
                        If s <> "" Then
                            s = s & "; "
                        End If
                        s = s & "Height: " & height & "m"
                    End If
                    If Not IsNothing(distancetoSNH) And distancetoSNH <> 0 Then
                        If s <> "" Then
                            s = s & "; "
                        End If
                        s = s & "Distance to SNH: " & distancetoSNH & "m"
                    End If
                    If Not IsNothing(arable_edge) And arable_edge <> 0 Then
                        If s <> "" Then
                            s = s & "; "
                        End If
                        s = s & "Length of edge adjacent to arable land: " & arable_edge & "m"
                    End If
                    ' The fallback is used only when every size is missing or zero.
                    If s = "" Then
                        If tp = 0 Then
                            s = "<a href=" & t & ".fea>Enter data</a>"
                        Else
                            s = "No data"
                        End If
                    End If
                    writer.WriteLine("<td class=s1>" & s & "</td>")
                    writer.WriteLine("</tr>")
                    printRST.MoveNext()
                    If f = m Then Exit Do
                    'Loop for each site within the group
                Loop
                printRST.Close()
            End If
            grRST.MoveNext()
            If i1 = grptotal Then Exit Do
        Loop
        ' All groups are written before the database closes; the table tags are closed afterwards.
        grRST.Close()
        grRST = Nothing
        db.Close()
        db = Nothing
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
    ''' <summary>
    ''' Reads slots 1 to 10 of recent_files and skips empty ones. Each href is the slot number plus
    ''' .fff, so it keeps the slot index even when earlier slots are empty, while the ol numbers the
    ''' shown items consecutively.
    ''' </summary>
    Public Sub recent_files_html(ByVal writer)
        Dim r As Object
        Dim j As Integer
        writer.WriteLine("<h2>Recent files:</strong></h2>")
        writer.WriteLine("<ol class=s1>")
        r = 0
        For j = 1 To 10
            If recent_files(j) <> "" Then
                r = r + 1
                ' US_RecentFilesFullPath selects the full path or the bare file name without
                ' extension as the link text. The title attribute always holds the full path.
                If US_RecentFilesFullPath Then
                    writer.WriteLine("<li><a href=" & j & ".fff title=" & QU & recent_files(j) & QU & ">" & recent_files(j) & "</a></li>")
                Else
                    writer.WriteLine("<li><a href=" & j & ".fff title=" & QU & recent_files(j) & QU & ">" & (System.IO.Path.GetFileNameWithoutExtension(recent_files(j))) & "</a></li>")
                End If
            End If
        Next
        writer.WriteLine("</ol>")
        ' r counts the non-empty slots, and "None" follows the empty list when there are none.
        If r = 0 Then
            writer.WriteLine("<p class=s1>None</p>")
        End If
    End Sub
    ''' <summary>
    ''' Writes a blue heading bar that shows the title, with a close image linking to "ccc". Both
    ''' sit inside a div of class nonPrintable.
    ''' </summary>
    Public Sub static_title(ByVal writer, ByVal title)
        writer.WriteLine("<div id=" & QU & "header" & QU & " style=" & QU & "background: #005ECE;" & QU & ">")
        writer.WriteLine("<div class=" & QU & "nonPrintable" & QU & ">")
        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th style=" & QU & "color: #FFFFFF; padding: 5px; font-size: 14px;" & QU & ">" & title & "</th>")
        writer.WriteLine("<th class=closevtop><div class=nonPrintable><a href=" & QU & "ccc" & QU & "><img title=" & QU & "Close" & QU & " style=" & QU & "border: 0px; width: 48px; height: 48px;" & QU & " src=" & QU & "graphics/close-white-48.png" & QU & "></a></div></th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</div>")
        writer.WriteLine("</div>")
    End Sub
    ''' <summary>
    ''' Writes an HTML 4.01 strict doctype, a UTF-8 meta tag, the print and screen stylesheets named
    ''' by CSS_file_print and CSS_file_screen, and the sorttable script. It ends with an open body
    ''' tag of the given class.
    ''' </summary>
    Public Sub General_header(ByVal writer, ByVal bodyclass)
        writer.WriteLine("<!DOCTYPE HTML PUBLIC " & QU & "-//W3C//DTD HTML 4.01//EN" & QU & _
            " " & QU & "http://www.w3.org/TR/html4/strict.dtd" & QU & ">")
        writer.WriteLine("<html>")
        writer.WriteLine("<head>")
        writer.WriteLine("<meta http-equiv=" & QU & "Content-Type" & QU & " content=" & QU & "text/html; charset=UTF-8" & QU & ">")
        writer.WriteLine("<link rel=" & QU & "stylesheet" & QU & " href=" & QU & CSS_file_print & QU & " type=" & QU & "text/css" & QU & " media=" & QU & "print" & QU & " />")
        writer.WriteLine("<link rel=" & QU & "stylesheet" & QU & " type=" & QU & "text/css" & QU & " href=" & QU & CSS_file_screen & QU & ">")
        writer.WriteLine("<script type=" & QU & "text/javascript" & QU & " src=" & QU & "javascript/sorttable.js" & QU & _
        "></script>")
        writer.WriteLine("</head>")
        writer.WriteLine("<body class=" & bodyclass & ">")
    End Sub
End Module
