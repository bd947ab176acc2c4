Partial Module modHTML
    Public Sub splash_html3(ByVal writer As Object, ByVal sp As Object, ByVal form_height As Object)

        Dim show_splash As Object
        ' Division of the late-bound Object gives a Double, and CInt rounds it to an integer pixel
        ' value; for example a form_height of 700 gives 77.78, which becomes 78. This caps the
        ' height of every logo in the right column.
        Dim logo_height As Object = CInt(form_height / 9)

        'links:
        If True Then

            ' The div ids splashtop, splashleft, splashright and footer are written in this order,
            ' and each block closes its own div before the next one opens.
            writer.WriteLine("<div id=""splashtop"" style=""background: #FFFFFF"">")

            writer.WriteLine("<table class=heading style=""width: 100%;"">")
            writer.WriteLine("<tbody>")

            'the top heading
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            ' The heading text is the assembly title, so renaming the application changes this
            ' heading and the title repeated in the left column.
            writer.WriteLine("<th style=""color: #FFFFFF; padding: 4px; font-size: 16px; background: #00843B"">" & My.Application.Info.Title & "</th>")
            ' The close icon links to the code "ccc" rather than to a page.
            writer.WriteLine("<td class=close style=""background: #00843B; text-align: top"" class=close><a href=""ccc""><img title=""Close"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/close-white-32.png""></a></td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

            writer.WriteLine("</div>")

        End If

        'left column, program info:
        If True Then

            writer.WriteLine("<div id=""splashleft"" style=""background: #FFFFFF"">")

            ' The table is declared at half width, which leaves the left column narrower than the
            ' full dialog.
            writer.WriteLine("<p><table class=heading style=""width: 50%"">")

            writer.WriteLine("<tbody>")

            writer.WriteLine("<tr>")
            writer.WriteLine("<td style=""vertical-align: top; text-align: center; width: 160px; padding: 2px""><img style=""border: 0px; width: 150px; height: 150px;"" src=""graphics/newlogo1.png""></td>")
            writer.WriteLine("<td style=""vertical-align: top;"">" & My.Application.Info.Title & "<br><br>")
            ' dev_version is placed before the word "Version", and the assembly version is
            ' appended in its full dotted form.
            writer.WriteLine(dev_version & " Version: " & My.Application.Info.Version.ToString & "<br>")
            writer.WriteLine("<hr>")
            ' The two database version strings are printed as they are, with no formatting or
            ' checks applied here.
            writer.WriteLine("<small>Impact database: " & impactdb_version & "<br>")
            writer.WriteLine("FEAST species database: " & FEAST_species_version & "<br>")
            writer.WriteLine("<hr>")
            writer.WriteLine("FEAST website: <a href=""000"">https://www.farmland-tools.example/feast/</a></small></td>")
            writer.WriteLine("</tr>")

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table></p>")

            writer.WriteLine("</div>")

        End If

        'right column, project logos:
        If True Then

            writer.WriteLine("<div id=""splashright"" style=""background: #FFFFFF"">")

            writer.WriteLine("<p><table class=heading style=""width: 50%;"">")

            writer.WriteLine("<tbody>")

            'research project logos:
            writer.WriteLine("<tr>")
            ' The quote pieces close the style attribute and open the src attribute. With
            ' logo_height 78 the output is style="border: 0px; max-height: 78px;"
            ' src="graphics/logos/logo_framework.png", so only the height is capped and the width
            ' keeps the image's aspect ratio.
            writer.WriteLine("<td style=""width: 400px; padding: 8px;""" & "><a href=""frm""><img title=""Framework Project: https://www.framework-biodiversity.eu/"" style=""border: 0px; max-height: " & logo_height & "px;" & """" & " src=" & """" & "graphics/logos/logo_framework.png" & """" & "></a></td>")
            writer.WriteLine("</tr>")

            writer.WriteLine("<tr>")
            ' This cell is not closed on this line, because a second logo is written into the same
            ' cell and the closing td comes on the next line.
            writer.WriteLine("<td style=""width: 400px; padding: 8px;""" & "><a href=""qqq""><img title=""QuESSA Project: https://cordis.europa.eu/project/id/311879"" style=""border: 0px; max-height: " & logo_height & "px;" & """" & " src=" & """" & "graphics/logos/logo_QuESSA.jpg" & """" & "></a>")
            writer.WriteLine("<a href=""777""><img title=""EU 7th Framework Programme: https://ec.europa.eu/research/fp7/"" style=""border: 0px; max-height: " & logo_height & "px;" & """" & " src=" & """" & "graphics/logos/logo_7th_prog.png" & """" & "></a></td>")
            writer.WriteLine("</tr>")

            writer.WriteLine("<tr>")
            writer.WriteLine("<td style=""width: 400px; padding: 8px;""" & "><a href=""jjj""><img title=""Joint Research Centre (JRC): https://ec.europa.eu/jrc/"" style=""border: 0px; max-height: " & logo_height & "px;" & """" & " src=" & """" & "graphics/logos/logo_JRC.png" & """" & "></a></td>")
            writer.WriteLine("</tr>")

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table></p>")

            writer.WriteLine("</div>")

        End If

        'footer, copyright logos:
        If True Then

            writer.WriteLine("<div id=""footer"" style=""background: #FFFFFF"">")

            'small note
            writer.WriteLine("<p style=""padding: 5px;"">FEAST has been developed via three European projects. Firstly, for a project on Ecological Focus Areas (EFAs) funded by the JRC (2015-19). Secondly, integration of the outputs from the QuESSA project (2016-17). Thirdly, further development to support the H2020 FRAMEwork project: Farmers clusters for realising agrobiodiversity management across ecosystems (2020-2025), which has received funding from the European Union´s Horizon 2020 research and innovation programme under grant agreement No 862731.</p>")

            'institution logo and copyright note:
            writer.WriteLine("<p><table class=heading style=""width: 100%;"">")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<td style=""background-color: #00843B;"" class=normwhite>" & My.Application.Info.Copyright & "</td>")
            writer.WriteLine("<td style=""background-color: #00843B;"" class=close><a href=""uuu""><img title=""Countryside Studies Group (CSG), Northfield College: http://www.farmland-tools.example/csg/"" style=""border: 0px;"" src=""graphics/logos/logo_UH_green.jpg""></a></td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table></p>")

            'show at startup option:
            writer.WriteLine("<table class=heading>")
            writer.WriteLine("<tbody>")

            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")

            ' The setting is stored under the product name in section "Settings". The default,
            ' CStr(True), is the text "True", so on a first run with no saved value the box is
            ' drawn checked.
            show_splash = GetSetting(Application.ProductName, "Settings", "US_ShowSplash", CStr(True))

            ' show_splash is an Object holding a string, so the comparison is late-bound and converts
            ' the stored text to Boolean: a saved "False" selects the unchecked branch.
            If show_splash = True Then
                ' The checked icon links to "des" and the unchecked icon links to "sel", so each
                ' link code names the change a click would make.
                writer.WriteLine("<th class=close style=""width: 50px;""><a href=""des""><img title=""Indicator is selected (click to deselect)"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/checked-48.png""></a></th>")
            Else
                writer.WriteLine("<th class=close style=""width: 50px;""><a href=""sel""><img title=""Indicator is not selected (click to select)"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/unchecked-48.png""></a></th>")
            End If

            writer.WriteLine("<th>Show this dialog when program starts</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

            ' sp is compared late-bound, so only a value equal to 1 selects pbar_green.gif. Any
            ' other value, including one that converts to 0, gets the static green_bar.jpg.
            If sp = 1 Then
                writer.WriteLine("<p><img style=""border: 0px; width: 100%; height: 10px;"" src=""graphics/pbar_green.gif""></p>")
            Else
                writer.WriteLine("<p><img style=""border: 0px; width: 100%; height: 10px;"" src=""graphics/green_bar.jpg""></p>")
            End If
            ' This closes the footer div opened at the start of this block, after the toggle table
            ' and the bar image.
            writer.WriteLine("</div>")

        End If

    End Sub

End Module
