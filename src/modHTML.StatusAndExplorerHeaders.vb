' Writes HTML fragments to a caller-supplied writer: a status section with software and database
' versions and update notices, a fixed welcome table of core functions, and heading tables for
' indicator, method and feature pages. The writer is untyped and late-bound under Option Strict
' Off, so any object with a WriteLine(String) method works. The methods share no state of their
' own. They read update flags and versions from modMain and fetch names and icon codes through
' lookup helpers, then emit markup line by line in call order.
Option Strict Off
Option Explicit On

Imports MapWinGIS

Partial Module modHTML

#Region "Update and status html"

    ''' <summary>
    ''' Opens a paragraph before the version lines, and every branch below closes it, so later
    ''' output is not left inside an open paragraph.
    ''' </summary>
    Public Sub updates_html(ByVal writer)

        writer.WriteLine("<h2>Software and database status:</h2>")
        Dim Strvers As String
        Strvers = modMain.dev_version & " Version: " & My.Application.Info.Version.ToString
        writer.WriteLine("<p class=s1>Software version: " & Strvers & "<br>")
        ' Only the value 1 counts as an available update here and in the checks below, so any
        ' other flag value shows no notice.
        If modMain.tordelia_updates = 1 Then
            writer.WriteLine("<strong>Note:</strong> A software update is available. <a href=""sup"">Click here to downland and install the update</a>.<br>")
        End If
        writer.WriteLine("Database version installed (Indicator data): " & modMain.impactdb_version & "<br>")
        writer.WriteLine("Database version installed (Species data): " & modMain.FEAST_species_version & "<br>")
        ' With a software update pending, a database update is only reported as needing the new
        ' software, and no separate download link is offered.
        If modMain.tordelia_updates = 1 Then
            If modMain.impactdb_updates = 1 Or modMain.FEAST_species_updates = 1 Then
                writer.WriteLine("<strong>Note:</strong> A database update is available. A new version of the software is available. You need to download and install this to update the database</p>")
            Else
                writer.WriteLine("</p>")
            End If
        Else
            If modMain.impactdb_updates = 1 Or modMain.FEAST_species_updates = 1 Then
                Dim Strcomma As String
                ' Strcomma collects the names of the datasets with updates, separated by commas.
                ' With both flags at 1 it becomes "Indicator data, Species data". With only the
                ' species flag at 1 it is "Species data".
                Strcomma = ""
                If modMain.impactdb_updates = 1 Then
                    If Strcomma <> "" Then
                        Strcomma = Strcomma & ", "
                    End If
                    Strcomma = Strcomma & "Indicator data"
                End If
                If modMain.FEAST_species_updates = 1 Then
                    If Strcomma <> "" Then
                        Strcomma = Strcomma & ", "
                    End If
                    Strcomma = Strcomma & "Species data"
                End If

                ' Each """" pair yields one literal double quote, so the link attribute renders as
                ' href="uuu".
                writer.WriteLine("<strong>Note:</strong> A database update (" & Strcomma & ") is available - <a href=" & """" & "uuu" & """" & ">click here to download</a></p>")
            Else
                writer.WriteLine("</p>")
            End If
        End If

    End Sub
#End Region

#Region "Core functions Welcome page"
    ''' <summary>
    ''' Emits a fixed three-row table of icon and caption pairs with no data lookups. Image paths
    ''' are relative to the graphics folder.
    ''' </summary>
    Public Sub FEAST_core_functions_welcome(ByVal writer)

        writer.WriteLine("<h2>Core functions:</h2>")

        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img128><img " & "title=" & """" & "Farm landscape features" & """" & " style=" & """" & "border: 0px; width: 128px; height: 128px;" & """" & " src=" & """" & "graphics/features128.png" & """" & "></a></td>")
        writer.WriteLine("<td class=txtspaced><b>Farm landscape features</b><br>")
        writer.WriteLine("<small>This will blah blah blah blah blah blah.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img128><img " & "title=" & """" & "Biodiversity monitoring" & """" & " style=" & """" & "border: 0px; width: 128px; height: 128px;" & """" & " src=" & """" & "graphics/biodiversity128.png" & """" & "></a></td>")
        writer.WriteLine("<td class=txtspaced><b>Biodiversity monitoring</b><br>")
        writer.WriteLine("<small>This will blah blah blah blah blah blah.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img128><img " & "title=" & """" & "Mapping" & """" & " style=" & """" & "border: 0px; width: 128px; height: 128px;" & """" & " src=" & """" & "graphics/mapping128.png" & """" & "></a></td>")
        writer.WriteLine("<td class=txtspaced><b>Mapping</b><br>")
        writer.WriteLine("<small>This will blah blah blah blah blah blah.</small></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

#End Region

#Region "Common project tables in HTML exports"
    ''' <summary>
    ''' Column 1 of the indicator details supplies both the icon tooltip and the heading text.
    ''' Column 7 selects the icon prefix: "B" gives impact_BD_, "E" gives impact_ES_, and any other
    ''' value, including an empty one, gives impact_FT_. For example, IID 12 with code "E" uses
    ''' graphics/impact_ES_12.png.
    ''' </summary>
    Public Sub indi_explore_header(ByVal writer, ByVal IID, ByVal displaytick, ByVal include_hr)
        Dim DC1 As String
        DC1 = get_indicator_details(IID, 1)
        Dim DC7 As String
        DC7 = get_indicator_details(IID, 7)
        Dim iconpath As String

        If DC7 = "B" Then
            iconpath = "impact_BD_" & IID & ".png"
        Else
            If DC7 = "E" Then
                iconpath = "impact_ES_" & IID & ".png"
            Else
                iconpath = "impact_FT_" & IID & ".png"
            End If
        End If

        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th class=close style=" & """" & "width: 50px; padding: 4px" & """" & ">" & "<img " & "title=" & """" & DC1 & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & "graphics/" & iconpath & """" & "></th>")
        writer.WriteLine("<th>" & DC1 & "</th>")
        ' The tick column is added only when requested. Its selection state comes from the user
        ' file when current_fmdb is non-empty, and from column 3 of the indicator details
        ' otherwise.
        If displaytick = True Then
            Dim status As String

            If modMain.current_fmdb <> "" Then
                status = is_IID_selected_in_user_file(IID)
            Else
                status = get_indicator_details(IID, 3)
            End If

            ' Only "X" counts as selected, which shows the checked icon linking to "des". Any
            ' other status shows the unchecked icon linking to "sel".
            If status = "X" Then
                writer.WriteLine("<th class=close style=" & """" & "width: 50px;" & """" & ">" & "<a href=" & """" & "des" & """" & ">" & "<img " & "title=" & """" & "Indicator is selected (click to deselect)" & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & "graphics/checked-48.png" & """" & "></a></th>")
            Else
                writer.WriteLine("<th class=close style=" & """" & "width: 50px;" & """" & ">" & "<a href=" & """" & "sel" & """" & ">" & "<img " & "title=" & """" & "Indicator is not selected (click to select)" & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & "graphics/unchecked-48.png" & """" & "></a></th>")
            End If
        End If
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        ' The rule after the heading is optional here, while the method and feature headers below
        ' always write it.
        If include_hr = True Then
            writer.WriteLine("<hr>")
        End If

    End Sub

    ''' <summary>
    ''' Uses the same heading layout as the indicator header but with a fixed icon and no tick
    ''' column. Only column 1 of the method details is used.
    ''' </summary>
    Public Sub method_explore_method_header(ByVal writer, ByVal MethID)
        Dim DC1 As String
        DC1 = get_method_details(MethID, 1)

        Dim iconpath As String
        iconpath = "bio_mon_48.png"

        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th class=close style=" & """" & "width: 50px; padding: 4px" & """" & ">" & "<img " & "title=" & """" & DC1 & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & "graphics/" & iconpath & """" & "></th>")
        writer.WriteLine("<th>" & DC1 & "</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("<hr>")
    End Sub

    ''' <summary>
    ''' The heading text is looked up by FID in Feature_Type_Name_data_dictionary, and the icon name
    ''' is built from FID, so FID 3 gives graphics/FID_3_48.png.
    ''' </summary>
    Public Sub indi_explore_feature_header(ByVal writer, ByVal FID)
        Dim DC1 As String
        DC1 = Feature_Type_Name_data_dictionary.Item(FID)

        Dim iconpath As String
        iconpath = "FID_" & FID & "_48.png"

        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th class=close style=" & """" & "width: 50px; padding: 4px" & """" & ">" & "<img " & "title=" & """" & DC1 & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & "graphics/" & iconpath & """" & "></th>")
        writer.WriteLine("<th>" & DC1 & "</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("<hr>")
    End Sub

#End Region

End Module
