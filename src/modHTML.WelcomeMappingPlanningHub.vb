' Writes HTML fragments for the application's start pages to a late-bound writer, one WriteLine
' call per markup line. The two section routines each write a heading table with an icon and
' title, then a borderless table of icon links whose href values are short codes. welcome_html and
' getting_started_hub first pick two column percentages from US_RecentFilesFullPath and pass them
' to home_page_banner. They then lay out a single table row whose cells are filled by other
' page-building routines. None of these routines writes page-level html or body tags.
Partial Module modHTML
    ''' <summary>
    ''' Writes the Mapping section. Because writer is declared As Object, each WriteLine call is
    ''' resolved at run time, so any object with a WriteLine method that accepts a string will work.
    ''' </summary>
    Sub welcome_5_mapping(ByVal writer As Object)
        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th class=lefticon><img title=""Mapping"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/mapping128.png""></th>")
        writer.WriteLine("<th>Mapping</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("<hr>")


        ' Each row pairs a 48px icon, linked to a short href code, with a caption and a small
        ' description. The codes are written exactly as shown, so whatever handles navigation must
        ' recognise these exact strings.
        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""syn""><img title=""Open the data import and synchronisation tool"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/DataSync48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the data import and synchronisation tool<br>")
        writer.WriteLine("<small>Use this tool to import data and manage/synchronise the data on land and features with mapped elements.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""bmm""><img title=""Open the biodiversity monitoring data mapping tool"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/BioMonMap48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the biodiversity monitoring data mapping tool<br>")
        writer.WriteLine("<small>Use this tool to map biodiversity monitoring data that has been imported.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""mvw""><img title=""Open the Map Viewer"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/MapViewer48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the Map Viewer tool<br>")
        writer.WriteLine("<small>This tool can be used for spatial data visualisation and selection.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""gis""><img title=""Open the Map Editor"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/MapEditor48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the Map Editor<br>")
        ' The description is built by concatenation so that definition_link can insert its own
        ' markup for the word features. The value 2 is passed to it unchanged.
        writer.WriteLine("<small>Use this tool to create, assess and visualise " & definition_link("features", 2) & " on the farm in a mapping environment.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""mmn""><img title=""Open the Map Manager"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/mapscroll48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the Map Manager<br>")
        writer.WriteLine("<small>Use this tool to manage (open & delete) maps that you have created using the Map editor.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
    ''' <summary>
    ''' Writes the Planning and guidance section in the same two-table layout as the Mapping
    ''' section. Its Map Viewer row repeats the one in the Mapping section, with the same mvw
    ''' target.
    ''' </summary>
    Sub welcome_6_planning(ByVal writer As Object)
        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th class=lefticon><img title=""Planning and guidance"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/planning128.png""></th>")
        writer.WriteLine("<th>Planning and guidance</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("<hr>")

        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""rrr""><img title=""Open the report builder screen"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/Report48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the report builder screen<br>")
        writer.WriteLine("<small>Use this tool to create reports using the data you have entered and to also view further analysis on the potential impact of the features.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""mvw""><img title=""Open the Map Viewer"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/MapViewer48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the Map Viewer tool<br>")
        writer.WriteLine("<small>This tool can be used for spatial data visualisation and selection.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
    Sub welcome_html(ByVal writer As Object)
        '================================ TABLE, SHELF STYLE
        Dim left_text_width As Object : Dim right_text_width As Object
        ' The two values are percentages for the columns below, and they are also given to
        ' home_page_banner. With full recent-file paths the split is 50/50; otherwise it is 30/70,
        ' which gives style="width: 30%" on the left cell. The values are held as Object and
        ' joined with &, so 30 becomes the text "30".
        If US_RecentFilesFullPath = True Then
            left_text_width = 50 : right_text_width = 50
        Else
            left_text_width = 30 : right_text_width = 70
        End If

        home_page_banner(writer, left_text_width, right_text_width)

        writer.WriteLine("<table class=invis>")

        'titles start
        writer.WriteLine("<tbody>")

        writer.WriteLine("<tr>")

        'one text column
        writer.WriteLine("<td class=txtspaced style=""width: " & left_text_width & "%""" & ">")
        writer.WriteLine("<br>")
        recent_files_html(writer)
        ' When the navigation key is shown, the updates follow the recent-files list in the left
        ' cell, because FEAST_core_functions_welcome takes the right cell. Otherwise the updates
        ' fill the right cell on their own, so updates_html runs exactly once in either case.
        If US_ShowNavKey = True Then updates_html(writer)
        writer.WriteLine("</td>")

        'one text column
        If US_ShowNavKey = True Then
            ' This right-hand cell uses class txt instead of txtspaced, unlike the other text
            ' cells on this page.
            writer.WriteLine("<td class=txt style=""width: " & right_text_width & "%""" & ">")
            writer.WriteLine("<br>")
            FEAST_core_functions_welcome(writer)
            writer.WriteLine("</td>")
        Else
            writer.WriteLine("<td class=txtspaced style=""width: " & right_text_width & "%""" & ">")
            writer.WriteLine("<br>")
            updates_html(writer)
            writer.WriteLine("</td>")
        End If

        writer.WriteLine("</tr>")

        'titles end
        writer.WriteLine("</tbody>")

        writer.WriteLine("</table>")


    End Sub
    ''' <summary>
    ''' Builds the getting-started page with the same width choice and banner as welcome_html. Its
    ''' body, however, is one cell with no width set, so the percentages affect only the banner.
    ''' </summary>
    Sub getting_started_hub(ByVal writer As Object)
        Dim left_text_width As Object : Dim right_text_width As Object
        If US_RecentFilesFullPath = True Then
            left_text_width = 50 : right_text_width = 50
        Else
            left_text_width = 30 : right_text_width = 70
        End If
        home_page_banner(writer, left_text_width, right_text_width)
        writer.WriteLine("<table class=invis>")
        'titles start
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        'one text column
        writer.WriteLine("<td class=txtspaced >")
        writer.WriteLine("<br>")
        ' getting_started_html supplies all of the body content inside this single cell.
        getting_started_html(writer)
        writer.WriteLine("</td>")
        writer.WriteLine("</tr>")
        'titles end
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
End Module
