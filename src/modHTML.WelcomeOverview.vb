' Writes the HTML for a welcome overview screen to a writer supplied by the caller. It emits a
' 300-pixel central image link, then four corner panels. Each panel is a one-row table holding a
' 128-pixel section icon, a bold heading, a short description and a row of 32-pixel tool links.
' The tool link markup is first built into local strings and then joined into the panels, so a
' tool that appears in several panels looks the same in each. The output is a fragment of div
' blocks only, with no page wrapper.
Partial Module modHTML
    ''' <summary>
    ''' The writer parameter has no declared type, so each WriteLine call is late-bound. Any object
    ''' with a WriteLine method that takes a string will work, and an unsuitable object fails only
    ''' at run time on the first write. This method never opens, flushes or closes the writer.
    ''' </summary>
    Public Sub welcome_2_overview(writer)
        ' Each link string below is built once and reused across panels. indiExplore, mapBMM and
        ' mapViewer each appear in two panels, so editing one string changes every panel that
        ' uses it.
        Dim sync As String = "<a href=""syn""><img title=""Open the biodiversity monitoring data tool"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/bio_mon_32.png""></a>"
        Dim mapBMM, importBMM As String
        ' Apart from the shared strings, each tool string is used in one panel only. gbs and sync
        ' appear only under biodiversity monitoring, landManager only under performance metrics,
        ' mapEditor and mapManager only under mapping, and report only under planning.
        Dim gbs As String = "<a href=""gbs""><img title=""Open the GBIF map search tool"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/GBIFsearch32.png""></a>"
        mapBMM = "<a href=""bmm""><img title=""Open the biodiversity monitoring data mapping tool"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/BioMonMap32.png""></a>"
        Dim indiExplore As String = "<a href=""eee""><img title=""Open the Indicator and Biodiversity Monitoring Methods Explorer"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/IndiExp32.png""></a>"
        Dim landManager As String = "<a href=""lll""><img title=""Open the land/feature manager"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/LandMan32.png""></a>"
        ' Every href here is a short token such as "syn" or "mvw", not a page path. importBMM and
        ' sync both carry "syn", so their two icons lead to the same target even though their
        ' titles and images differ. Changing one href leaves the other unchanged.
        importBMM = "<a href=""syn""><img title=""Open the data import and synchronisation tool"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/DataSync32.png""></a>"
        Dim mapManager, mapEditor As String
        Dim mapViewer As String = "<a href=""mvw""><img title=""Open the Map Viewer"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/MapViewer32.png""></a>"
        mapEditor = "<a href=""gis""><img title=""Open the Map Editor"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/MapEditor32.png""></a>"
        mapManager = "<a href=""mmn""><img title=""Open the Map Manager"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/mapscroll32.png""></a>"
        Dim report As String = "<a href=""rrr""><img title=""Open the report builder screen"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/Report32.png""></a>"

        'image map

        writer.WriteLine("<div id=""centre"">")
        ' The centre link is the only image at 300 pixels and uses its own "few" token. The panel
        ' icons below are 128 pixels and the tool icons are 32.
        writer.WriteLine("<a href=""few""><img title=""FEAST: http://tools.example/feast/"" style=""border: 0px; width: 300px; height: 300px;"" src=""graphics/centre.png""></a>")
        writer.WriteLine("</div>")
        'Biodiversity monitoring
        writer.WriteLine("<div id=""topleft"">")
        ' Each of the four panels repeats the same markup: a div, then an invis table with one row
        ' of two cells. The img128 cell holds the section link and the txtspaced cell holds the
        ' heading, the description and the tool icons.
        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        ' The section icons link to the numbered tokens 3.wel through 6.wel, in the order the
        ' panels are written: top left, top right, bottom right, bottom left.
        writer.WriteLine("<td class=img128><a href=""3.wel""><img title=""Biodiversity monitoring"" style=""border: 0px; width: 128px; height: 128px;"" src=""graphics/animal_checklist_128.png""></a></td>")
        writer.WriteLine("<td class=txtspaced><b>Biodiversity monitoring</b><br>")
        ' The icons appear in the order they are concatenated, with "&nbsp" between neighbours.
        ' Four links here (sync, gbs, mapBMM, indiExplore) give three separators.
        writer.WriteLine("<small>These tools provide facilities to add, import and manage biodiversity monitoring data. Use the Biodiversity Monitoring Data tool to add, import and manage the data and Biodiversity Monitoring Mapping tool to spatially visualise the data.</small><br>" & sync & "&nbsp" & gbs & "&nbsp" & mapBMM & "&nbsp" & indiExplore & "</td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</div>")
        'performance metrics
        writer.WriteLine("<div id=""topright"">")
        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img128><a href=""4.wel""><img title=""Performance metrics"" style=""border: 0px; width: 128px; height: 128px;"" src=""graphics/performance.png""></a></td>")
        writer.WriteLine("<td class=txtspaced><b>Performance metrics</b><br>")
        ' Only two tool links follow this text: indiExplore and then landManager.
        writer.WriteLine("<small>These tools provide facilities to assessment the performance of different landscape features or whole landscapes using a range of metrics (indicators). These include a range of ecosystem services and habitat suitability for different species. Use the Indicator and Biodiversity Monitoring Methods Explorer to view details about the metrics available; use the Land and Feature Manager to enter data about landscape features to calculate their performance; and use the Spatial Metrics tool to calculate the performance of landscapes.</small><br>" & indiExplore & "&nbsp" & landManager & "</td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</div>")
        'mapping
        writer.WriteLine("<div id=""bottomright"">")
        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img128><a href=""5.wel""><img title=""Mapping"" style=""border: 0px; width: 128px; height: 128px;"" src=""graphics/mapping128.png""></a></td>")
        writer.WriteLine("<td class=txtspaced><b>Mapping</b><br>")
        ' This panel has the most tools, five. It starts with importBMM, so a second "syn" link
        ' appears here under the import icon and title.
        writer.WriteLine("<small>These tools provide facilities to view, create, and assess spatial data within a map environment. Use the Biodiversity Monitoring Mapping tool to view and create biodiversity monitoring data map layers; use the Map Viewer to view and select spatial data; use the Spatial Metrics tool to calculate the performance of landscapes; and use the Map Editor to create and edit maps (for advanced users).</small><br>" & importBMM & "&nbsp" & mapBMM & "&nbsp" & mapViewer & "&nbsp" & mapEditor & "&nbsp" & mapManager & "</td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</div>")
        'planning & action
        writer.WriteLine("<div id=""bottomleft"">")
        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img128><a href=""6.wel""><img title=""Reports, guidance & action plans"" style=""border: 0px; width: 128px; height: 128px;"" src=""graphics/planning128.png""></a></td>")
        writer.WriteLine("<td class=txtspaced><b>Planning & guidance</b><br>")
        ' The last panel reuses mapViewer after report. After this closing div the method returns
        ' and writes nothing more.
        writer.WriteLine("<small>These tools provide facilities to support planning and implementing actions to improve farmland ecosystems. These tools are under development but are likely to include tools to build reports, create maps, access relevant guidance, and develop actions plans.</small><br>" & report & "&nbsp" & mapViewer & "</td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</div>")
    End Sub
End Module
