' Writes a fixed HTML fragment for the startup page: a heading, then a borderless table of six
' rows, each pairing a 48-pixel icon link with a caption and a smaller description. The writer is
' typed as Object, so each WriteLine call is late-bound and any object with a WriteLine(String)
' method works. No html or body tags are written, so the caller must put this output inside a page
' it opens and closes itself.
Partial Module modHTML

#Region "Generate ancillary pages"

    ''' <summary>
    ''' Writes a short description of the central FEAST tools to display within the FEAST startup page.
    ''' </summary>
    ''' <param name="writer">The writer object.</param>
    Public Sub welcome_1_key(ByVal writer As Object)

        writer.WriteLine("<h2>Central tools:</strong></h2>")
        ' The table is opened and closed within this one method, so the fragment stays balanced
        ' wherever the caller places it among other sections.
        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")

        writer.WriteLine("<tr>")
        ' Each link target is a bare three-letter token rather than a page path, and all six
        ' tokens differ. The image source is relative, so it resolves against the page's base
        ' location.
        writer.WriteLine("<td class=img48><a href=""nfp""><img title=""New FEAST project"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/New48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Create a new FEAST project<br>")
        writer.WriteLine("<small>This will create a new FEAST project. FEAST project files (.feast) manage all the files for your project including biodiversity monitoring data, land and feature data and map layers.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""ofp""><img title=""Open a FEAST project"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/Open48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Open a FEAST project<br>")
        writer.WriteLine("<small>Select a previous created FEAST project file to open.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        ' Every row keeps the same two-cell shape, icon cell then text cell, so a tool is added by
        ' copying a whole row block with a new token, image and caption.
        writer.WriteLine("<td class=img48><a href=""zip""><img title=""Zip up project files"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/Zip48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Zip up project files<br>")
        writer.WriteLine("<small>Use this tool to place all your project files in a single zip file. This zip file can then be transfered to other computers and then unzipped within the FEAST application.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        ' The description below refers to "the tool above", so this row must stay directly after
        ' the zip row.
        writer.WriteLine("<td class=img48><a href=""uzp""><img title=""Extract zipped project files"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/Extract48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Extract zipped project files<br>")
        writer.WriteLine("<small>Use this tool to extract project files that have been zipped up using the tool above.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""pex""><img title=""Project explorer"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/ProjectExp48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Project explorer<br>")
        writer.WriteLine("<small>Use this tool to explore the files contained within a project and/or add and remove files.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img48><a href=""sss""><img title=""Options and settings"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/Settings48.png""></a></td>")
        writer.WriteLine("<td class=txtspaced>Options and settings<br>")
        writer.WriteLine("<small>This allows you to adjust the software settings and customise them to your requirements.</small></td>")
        writer.WriteLine("</tr>")

        ' Closes in the reverse order of opening so the markup nests correctly.
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

#End Region

End Module
