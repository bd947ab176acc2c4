' Writes two sections of the program's welcome page as HTML, each through a writer that the caller
' passes in. Each sub emits the same shape of markup: a heading table with a 48-pixel icon and a
' title, then a horizontal rule, then a borderless table of rows. Each row holds a linked icon and
' a text cell with a title and a small description. The writer parameter has no declared type, so
' its WriteLine calls are bound at run time, and any object with a WriteLine method taking a
' string will work. Output goes straight into the caller's stream in call order, so the caller
' must place each call where the section belongs in the page.
Partial Module modHTML

    ''' <summary>
    ''' Emits the biodiversity monitoring section with six action rows, written top to bottom in the
    ''' order they appear on the page.
    ''' </summary>
    Public Sub welcome_3_biomon(ByVal writer)
        'biodiversity monitoring data

        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th class=lefticon><img title=""Biodiversity monitoring"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/animal_checklist_128.png""></th>")
        writer.WriteLine("<th>Biodiversity monitoring</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        ' The rule separates the heading from the action rows.
        writer.WriteLine("<hr>")

        ' Each row's link target is a short three-letter code, not a file path, and the image
        ' beside it is what the user clicks; changing a code changes what that row's link
        ' requests.
        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")

        ' The img48 cell holds the clickable icon and the txtspaced cell holds the label, with a
        ' line break before the small description.
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""nbd""><img title=""Create a new biodiversity monitoring data file"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/new_biomon_48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Create a new biodiversity monitoring data file<br>")
        writer.WriteLine("<small>This allows you to create a new biodiversity monitoring data file.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""obd""><img title=""Open a biodiversity monitoring data file"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/open_biomon_48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open a biodiversity monitoring data file<br>")
        writer.WriteLine("<small>This allows you to open a biodiversity monitoring data file.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""bmt""><img title=""Open the biodiversity monitoring data tool"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/bio_mon_48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the biodiversity monitoring data tool<br>")
        writer.WriteLine("<small>Use this tool to import and format biodiversity monitoring data. This can then be visualised within the mapping tool.</small></td>")
        writer.WriteLine("</tr>")

        ' The GBIF row describes an online search, unlike the other rows, which describe local
        ' files or tools.
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""gbs""><img title=""Open the GBIF map search tool"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/GBIFsearch48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the GBIF map search tool<br>")
        writer.WriteLine("<small>Use this tool to select areas on a map to then search the GBIF database online.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""bmm""><img title=""Open the biodiversity monitoring data mapping tool"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/BioMonMap48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the biodiversity monitoring data mapping tool<br>")
        writer.WriteLine("<small>Use this tool to map biodiversity monitoring data that has been imported.</small></td>")
        writer.WriteLine("</tr>")

        ' This row uses the same eee code and icon as the first row of the performance section,
        ' and only the description text differs, so both sections link to the same target.
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""eee""><img title=""Open the Indicator and Biodiversity Monitoring Methods Explorer"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/IndiExp48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the Indicator and Biodiversity Monitoring Methods Explorer<br>")
        writer.WriteLine("<small>This provides an overview of different biodiversity monitoring methods that are available for different species.</small></td>")
        writer.WriteLine("</tr>")

        ' Closes the tbody and table that were opened before the rows.
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

    ''' <summary>
    ''' Emits the performance section with four action rows, using the same heading, rule and row
    ''' layout as welcome_3_biomon.
    ''' </summary>
    Public Sub welcome_4_performance(ByVal writer)
        'performance

        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th class=lefticon><img title=""Performance"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/performance.png""></th>")
        writer.WriteLine("<th>Performance</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        writer.WriteLine("<hr>")

        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")

        ' The first row reuses the eee link from the biodiversity section but describes indicators
        ' and features.
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""eee""><img title=""Open the Indicator and Biodiversity Monitoring Methods Explorer"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/IndiExp48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the Indicator and Biodiversity Monitoring Methods Explorer<br>")
        writer.WriteLine("<small>This provides an overview of indicators that are available and the features they can be applied to.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""nfd""><img title=""Create a new feature data file"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/new_feature_48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Create a new feature data file<br>")
        writer.WriteLine("<small>This allows you to create a new feature data file.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""ofd""><img title=""Open a feature data file"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/open_feature_48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open a feature data file<br>")
        writer.WriteLine("<small>This allows you to open a feature data file.</small></td>")
        writer.WriteLine("</tr>")

        ' The link code is lll, while the visible label reads land and feature manager.
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""lll""><img title=""Open the land/feature manager"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/LandMan48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the land and feature manager<br>")
        ' The return value of definition_link("features", 2) is joined into the description as-is.
        ' Whatever it returns is written inside the small element unescaped, so it must be valid
        ' inline markup.
        writer.WriteLine("<small>Use this tool to add data and assess " & definition_link("features", 2) & " on the farm.</small></td>")
        writer.WriteLine("</tr>")

        ' Closes the row table; nothing follows it in this section.
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

End Module
