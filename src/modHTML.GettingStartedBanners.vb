' Writes fixed HTML fragments for the program's help and home pages, one WriteLine call per line
' of markup. Each of the three routines is independent and emits a self-contained block: a
' getting-started list, a two-column title banner with a logo and a rule, and a div-based banner
' with navigation links. They share no state, and none writes the page's outer document tags, so
' the caller places each block.
Partial Module modHTML

    ''' <summary>
    ''' The writer parameter has no declared type, so WriteLine is bound at run time and any object
    ''' with a string WriteLine works. The output is a heading, a five-item ordered list, a help
    ''' paragraph and a hide link, in that order.
    ''' </summary>
    Sub getting_started_html(writer)
        Dim t As Object = "<h2>Getting started:</h2> "
        writer.WriteLine("<p class=s1>" & t & "</p>")

        writer.WriteLine("<ol>")


        ' Link targets are short codes rather than file paths, and Chr(34) supplies the quotes
        ' around each one. Whatever definition_link returns is concatenated unescaped into the
        ' list item.
        t = "Firstly, create a <a href=" & Chr(34) & "nnn" & Chr(34) & ">new file</a> (or use the <a href=" & Chr(34) & "www" & Chr(34) & ">new file creation wizard</a>); or <a href=" & Chr(34) & "ooo" & Chr(34) & ">open</a> an existing file. "
        writer.WriteLine("<li>" & t & "</li>")

        t = "Then open the the <a href=" & Chr(34) & "lll" & Chr(34) & ">land and feature manager</a> and add some groups and " & definition_link("features", 2) & ". "
        writer.WriteLine("<li>" & t & "</li>")

        t = "A <a href=" & Chr(34) & "gis" & Chr(34) & ">mapping tool</a> is available to to create, assess and visualise " & definition_link("features", 2) & " on the farm in a mapping environment. "
        writer.WriteLine("<li>" & t & "</li>")

        t = "Reports can be constructed using the <a href=" & Chr(34) & "rrr" & Chr(34) & ">report builder</a>. The report builder provides tools to create reports, further analysis of impacts and facilities to export data. " & definition_link("Impact icons", 4) & " are used to communicate the potential impact of land and features on ecosystem services and biodiversity. "
        writer.WriteLine("<li>" & t & "</li>")

        ' This item is built in two steps, appending the search hint to t before its single li is
        ' written.
        t = "Finally, you can explore information about " & definition_link("Indicators", 6) & " in the <a href=" & Chr(34) & "eee" & Chr(34) & ">Indicator and Biodiversity Monitoring Methods Explorer</a>. "
        t = t & "Simply search for and select an indicator on the left to view the information. "

        writer.WriteLine("<li>" & t & "</li>")
        writer.WriteLine("</ol>")


        t = "For further help, video demonstrations of the software are available in the <a href=" & Chr(34) & "sme" & Chr(34) & ">'Show Me' Help Centre</a>. "
        writer.WriteLine("<p class=s1>" & t & "</p>")

        t = "(<a href=" & Chr(34) & "ggg" & Chr(34) & ">hide this text</a>)"
        writer.WriteLine("<p class=s1>" & t & "</p>")

    End Sub

    ''' <summary>
    ''' tdwidth1 and tdwidth2 go straight into percentage widths, so 70 and 30 yield width: 70% and
    ''' width: 30%. Nothing checks that they are numeric or that they sum to 100.
    ''' </summary>
    Sub home_page_banner(writer, tdwidth1, tdwidth2)

        writer.WriteLine("<table class=invis>")
            writer.WriteLine("<tbody>")
                writer.WriteLine("<tr>")

                writer.WriteLine("<td class=txtspaced style=" & Chr(34) & "width: " & tdwidth1 & "%" & Chr(34) & ">")
                    ' The title is read from the assembly information at run time rather than
                    ' fixed here.
                    writer.WriteLine("<h1>" & My.Application.Info.Title & "</h1>")
                writer.WriteLine("</td>")

                writer.WriteLine("<td class=txt style=" & Chr(34) & "width: " & tdwidth2 & "%" & Chr(34) & ">")
                    writer.WriteLine("<table class=invis>")
                        writer.WriteLine("<tbody>")
                            writer.WriteLine("<tr>")
                                writer.WriteLine("<td class=txt style=" & Chr(34) & "text-align: right;" & Chr(34) & ">")
                                    writer.WriteLine("<a href=" & Chr(34) & "few" & Chr(34) & ">" & "<img alt=" & Chr(34) & "FEAST: http://www.example-lab.example/feast/" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 96px; height: 96px;" & Chr(34) & " src=" & Chr(34) & "graphics/newlogo1.png" & Chr(34) & ">" & "</a>")
                                writer.WriteLine("</td>")
                            writer.WriteLine("</tr>")
                        writer.WriteLine("</tbody>")
                    writer.WriteLine("</table>")
                writer.WriteLine("</td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("<tr>")
                ' The second row spans both columns to draw a 2-pixel coloured rule under the
                ' title and logo. Its 566px width stays fixed whatever percentages were passed
                ' above.
                writer.WriteLine("<td colspan=" & Chr(34) & "2" & Chr(34) & " style=" & Chr(34) & "width: 566px; height: 2px; background-color: #05347A;" & Chr(34) & "></td>")
            writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
    writer.WriteLine("</table>")

    End Sub

    ''' <summary>
    ''' Doubled quotes inside the literals produce the attribute quotes that Chr(34) supplies
    ''' elsewhere. Styling has to target the ids banner, buttons, logo, thinline and main.
    ''' </summary>
    Sub welcome_new_html_banner(writer)
        'this makes the standard banner used in new help pages
        writer.WriteLine("<div id=""banner"">")
            writer.WriteLine("<p>" & My.Application.Info.Title & "</p>")
        writer.WriteLine("</div>")
        writer.WriteLine("<div id=""buttons"">")
            ' Each of the six links has its own button class suffix, so each one can be styled
            ' separately.
            writer.WriteLine("<a href=""1.wel"" button class=""button button"">Home</button></a>")
            writer.WriteLine("<a href=""2.wel"" button class=""button button6"">Overview</button></a>")
            writer.WriteLine("<a href=""3.wel"" button class=""button button2"">Biodiversity monitoring</button></a>")
            writer.WriteLine("<a href=""4.wel"" button class=""button button3"">Performance</button></a>")
            writer.WriteLine("<a href=""5.wel"" button class=""button button4"">Mapping</button></a>")
            writer.WriteLine("<a href=""6.wel"" button class=""button button5"">Planning & guidance</button></a>")
        writer.WriteLine("</div>")
        writer.WriteLine("<div id=""logo"">")
            writer.WriteLine("<a href=""few""><img title=""FEAST: http://www.example-lab.example/feast/"" style=""border: 0px; width: 102px; height: 102px; padding-right: 5px"" src=""graphics/newlogo1.png""></a>")
        writer.WriteLine("</div>")
        ' Both divs are closed immediately, so nothing written after this routine falls inside
        ' main.
        writer.WriteLine("<div id=""thinline"">")

        writer.WriteLine("</div>")
        writer.WriteLine("<div id=""main"">")
        writer.WriteLine("</div>")
    End Sub

End Module
