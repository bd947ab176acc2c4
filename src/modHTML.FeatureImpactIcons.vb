' Builds the HTML impact report for one feature and writes it to a caller-supplied StreamWriter.
' icon_report_FEAST writes an optional title and a recalculation warning. It then walks the impact
' grid twice, once for biodiversity rows (Cat01 "B") and once for ecosystem service rows ("E"),
' and passes each matching row to html_icon_with_bars_FEAST. That function writes one small table
' per indicator: the indicator icon plus a negative bar and a positive bar sized from the row's
' normalised value. Module-level settings such as US_IconSize and US_GroupIconsOnly shape the
' output, and the report's result tells the caller whether any icon was drawn in its "impact
' unknown" form.
Partial Module modHTML

    ''' <summary>
    ''' Returns 0 or 1 as an Object: 1 when at least one icon used the _unknown image, otherwise 0,
    ''' including when the grid has no rows. The grid must have IID, Cat01 and Normalised columns,
    ''' and hyperlink is passed on to each icon.
    ''' </summary>
    Public Function icon_report_FEAST(ByVal writer As System.IO.StreamWriter, ByVal dgv As DataGridView, ByVal LID As Integer, ByVal title As String, ByVal hyperlink As Boolean, ByVal showhlink As Boolean)

        ' Running total of the 0/1 results of the icon calls, clamped to 1 before the function
        ' returns.
        Dim unknown_icons As Object = 0

        If title <> "" Then
            writer.WriteLine(("<h1>" + (title + "</h1>")))
        End If

        ' A status of 1 writes a red flag and a save.sss link ahead of the icons, telling the user
        ' the stored impacts must be recalculated by saving.
        Dim save_status_ As Object = get_LID_save_status(LID, 1, "Recalc")

        If save_status_ = 1 Then

            Dim icon_file_name As Object = "graphics/redflag32.png"

            Dim alt_text As Object = "Impacts need to be recalculated for this feature by saving the data"
            writer.WriteLine("<img alt=" & Chr(34) &
                             alt_text & Chr(34) &
                             " style=" & Chr(34) &
                             "border: 0px; width: 32px; height: 32px;" & Chr(34) &
                             " src=" & Chr(34) &
                             icon_file_name & Chr(34) &
                             "></a>")

            writer.WriteLine("<p>Impacts need to be recalculated for this feature " _
                + "by saving the data. <a href=save.sss>Click here to save the data</a>.</p>")

        End If

        ' An empty grid writes a message and sets the module-level no_impacts_flag. It then skips
        ' all icon tables, so the function returns 0.
        If dgv.Rows.Count = 0 Then
            writer.WriteLine("<p>No impacts have been determined for this feature</p>")
            no_impacts_flag = True
        Else
            ' it counts passes over the grid (1, then 2), and c holds the category code that the
            ' current pass draws.
            Dim it As Object = 0
            Dim c As Object

            writer.WriteLine("<table class=invis>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<td>")

2:

            ' Label 2 starts a pass. Label 4 jumps back here only once, after the first pass, so
            ' exactly two passes run: "B", then "E".
            it = it + 1
            If it = 1 Then
                c = "B"
            Else
                c = "E"
            End If

            ' Each pass opens with its own heading table: Biodiversity for pass 1 and Ecosystem
            ' Services for pass 2.
            writer.WriteLine("<table class=invis>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<tr>")
            If it = 1 Then
                writer.WriteLine("<td><h2>Biodiversity</h2></td>")
            End If
            If it = 2 Then
                writer.WriteLine("<td><h2>Ecosystem Services</h2></td>")
            End If
            writer.WriteLine("</tr>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

            ' GoTo 2 jumps back above these declarations, so their initialisers run again: r
            ' restarts at -1 and the flag resets for the second pass. Each pass checks every row,
            ' so the flag's final value still covers the whole grid.
            Dim non_S_type_found As Object = False
            Dim r As Object = -1
3:

            ' Label 3 is the row loop: r runs from 0 to Rows.Count - 1, and label 45 decides
            ' whether to go round again. Rows whose IID cell is Nothing skip straight to label 45.
            r = r + 1
            Dim IID As Object = dgv.Rows(r).Cells("IID").Value
            If IsNothing(IID) = True Then
                GoTo 45
            End If

            Dim ICode As Object = IID_Type_data_dictionary(IID)

            If ICode <> "S" Then non_S_type_found = True

            ' In grouped mode a row is hidden when its indicator has a nonzero group id and is not
            ' of type S. Rows with no group entry (IGID 0) or of type S are still drawn. The non-S
            ' flag is set above, before this skip, so the toggle link still appears.
            If US_GroupIconsOnly = 1 Then
                Dim IGID As Object = 0
                If IID_IGID_data_dictionary.ContainsKey(IID) = True Then
                    IGID = IID_IGID_data_dictionary(IID)
                Else
                    IGID = 0 'some scenario stuff has come through
                End If
                If IGID = 0 Then
                    ' do nothing
                Else
                    If ICode <> "S" Then
                        GoTo 45
                    End If
                End If
            End If
            Dim Cat01 As Object = dgv.Rows(r).Cells("Cat01").Value

            ' Only rows of this pass's category are drawn, which splits the icons under the two
            ' headings. Example: rows with Cat01 B, E, B give rows 0 and 2 in the first pass and
            ' row 1 in the second.
            If Cat01 = c Then
                Dim normval As Object = dgv.Rows(r).Cells("Normalised").Value
                ' Each call returns 1 only when it drew the unknown-impact icon, so this sum
                ' counts those icons.
                unknown_icons = unknown_icons + (html_icon_with_bars_FEAST(writer, IID, LID, Cat01, normval, True, hyperlink))
            End If
45:
            If r = dgv.Rows.Count - 1 Then
                GoTo 4
            Else
                GoTo 3
            End If

4:
            ' After the second pass, control falls to label 1, which closes the outer table.
            If it = 2 Then
                GoTo 1
            Else
                GoTo 2
            End If

1:

            writer.WriteLine("</td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

            writer.WriteLine("</p>")

            writer.WriteLine("<div class=nonPrintable>")
            ' The toggle link appears only when some indicator is not of type S, since only those
            ' can be hidden by grouping. Its text follows the current US_GroupIconsOnly: 0 offers
            ' fewer icons through LID.gon, and 1 offers more through LID.gof.
            If non_S_type_found = True Then
                If US_GroupIconsOnly = 0 Then
                    writer.WriteLine("<p>" + ("<a href=" + (CStr(LID) + ".gon>Show less icons</a></p>")))
                Else
                    writer.WriteLine("<p>" + ("<a href=" + (CStr(LID) + ".gof>Show more icons</a></p>")))
                End If
            End If
            writer.WriteLine("</div>")

        End If

        ' Several unknown icons still give 1, so the caller receives a yes/no answer rather than a
        ' count.
        If (unknown_icons > 0) Then
            unknown_icons = 1
        End If
        icon_report_FEAST = unknown_icons
    End Function

    ''' <summary>
    ''' Writes one indicator's icon and its two bars. Returns 1 when the icon uses the _unknown
    ''' image, otherwise 0.
    ''' </summary>
    Public Function html_icon_with_bars_FEAST(ByVal writer As System.IO.StreamWriter, ByVal IID As Integer, ByVal LID As Integer, _
                                ByVal Cat01 As String, ByVal NormVal As Double, ByVal floattable As Boolean, ByVal hyperlink As Boolean)
        Dim extn As Object = 0

        Dim unknown_used As Object = 0
        Dim indicator_type As Object = get_indicator_details(IID, 4)
        ' Only indicators of type S (detail field 4) whose save status is Recalc get the _unknown
        ' image and return 1; every other case uses the plain image.
        If indicator_type = "S" Then
            Dim ssf As Object = get_save_status_for_IID(IID, LID, "")
            If ssf = "Recalc" Then
                extn = "_unknown"
                unknown_used = 1
            Else
                extn = ""
            End If
        Else
            extn = ""
        End If

        'write the table rows and columns

        If floattable = True Then
            ' floattable adds float: left, so consecutive icon tables sit side by side; the report
            ' always passes True. The table width is US_IconSize plus 10 pixels to leave room for
            ' the bar columns.
            writer.WriteLine("<table style=" _
                             + Chr(34) _
                             + "text-align: left; width: " _
                             + CStr(US_IconSize + 10) _
                             + "px; height: " _
                             + CStr(US_IconSize) _
                             + "px; " _
                             + "float: left;" & Chr(34) & " border=" _
                             + Chr(34) _
                             + "0" _
                             + Chr(34) _
                             + " cellpadding=" _
                             + Chr(34) _
                             + "0" _
                             + Chr(34) _
                             + " cellspacing=" _
                             + Chr(34) _
                             + "0" _
                             + Chr(34) + ">")
        Else
            writer.WriteLine("<table style=" _
                             + Chr(34) _
                             + "text-align: left; width: " _
                             + CStr(US_IconSize + 10) _
                             + "px; height: " _
                             + CStr(US_IconSize) _
                             + "px;" _
                             + Chr(34) _
                             + " border=" _
                             + Chr(34) _
                             + "0" _
                             + Chr(34) _
                             + " cellpadding=" _
                             + Chr(34) _
                             + "0" _
                             + Chr(34) _
                             + " cellspacing=" _
                             + Chr(34) _
                             + "0" _
                             + Chr(34) + ">")
        End If

        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")

        ' Bar colours come from the user's stored settings under the application's name, falling
        ' back to the given defaults when unset.
        Dim PositiveColour As Object = GetSetting(Application.ProductName, "Settings", "US_PosColour", "#228B22")
        Dim NegativeColour As Object = GetSetting(Application.ProductName, "Settings", "US_NegColour", "#FF0000")

        Dim IconFileName As Object = ""
        Dim ImpactText As Object = ""

        ' Example: Cat01 "B", IID 12 and the unknown suffix give
        ' graphics/impact_BD_12_unknown.png. Any Cat01 other than "E" uses the BD prefix.
        IconFileName = "impact_"
        If Cat01 = "E" Then
            IconFileName &= "ES_"
        Else
            IconFileName &= "BD_"
        End If
        IconFileName &= IID & extn

        IconFileName = ("graphics/" & IconFileName & ".png")

        ' Alt text is detail field 1 of the indicator. For an unknown impact it also tells the
        ' user to recalculate in the map editor.
        ImpactText = get_indicator_details(IID, 1)
        If extn = "_unknown" Then
            ImpactText = (ImpactText & " Impact unknown: Please recalculate using the map editor")
        End If

        ' Normalised is treated as a percentage: dividing by 100 and multiplying by US_IconSize
        ' gives the bar height in pixels, and the sign picks which bar grows. Example: -50 with a
        ' 32-pixel icon gives 0.5 * 32 = 16 for the negative bar and 0 for the positive one.
        ' Values within ±100 keep the bar inside the icon height.
        NormVal = NormVal / 100
        Dim BarHeight_Negative As Integer
        Dim BarHeight_Positive As Integer
        Dim Bar_Negative_Restofsidebar As Object
        Dim Bar_Positive_Restofsidebar As Object
        If NormVal <> 0 Then
            If NormVal < 0 Then
                BarHeight_Positive = 0
                BarHeight_Negative = (Math.Abs(NormVal) * US_IconSize)
            Else
                BarHeight_Negative = 0
                BarHeight_Positive = (Math.Abs(NormVal) * US_IconSize)
            End If
        Else
            BarHeight_Negative = 0
            BarHeight_Positive = 0
        End If

        ' Each remainder becomes an empty spacer cell above the coloured cell, so bars rise from
        ' the bottom. In the example above, the negative spacer is 16 and the positive spacer 32.
        Bar_Negative_Restofsidebar = (US_IconSize - BarHeight_Negative)
        Bar_Positive_Restofsidebar = (US_IconSize - BarHeight_Positive)

        ' Icon sizes other than 32, 48, or 64 and above keep the default of 5; for example, 40
        ' gives 5.
        Dim barwidth As Object = 5

        If US_IconSize = 32 Then
            barwidth = 5
        End If
        If US_IconSize = 48 Then
            barwidth = 10
        End If
        If US_IconSize >= 64 Then
            barwidth = 15
        End If

        ' With hyperlink set, the icon is wrapped in a link to IID.iii; otherwise the same cell is
        ' written without the anchor.
        If hyperlink = False Then
            writer.WriteLine("<td style=" & Chr(34) &
                             "width: " & CStr(US_IconSize) &
                             "px; text-align: center; height: " & CStr(US_IconSize) &
                             "px;" & Chr(34) &
                             "><img alt=" & Chr(34) &
                             ImpactText & Chr(34) &
                             " style=" & Chr(34) &
                             "border: 0px; width: " & US_IconSize &
                             "px; height: " & US_IconSize &
                             "px;" & Chr(34) &
                             " src=" & Chr(34) &
                             IconFileName & Chr(34) &
                             "></td>")
        Else
            writer.WriteLine("<td style=" & Chr(34) &
                             "width: " & CStr(US_IconSize) &
                             "px; text-align: center; height: " & CStr(US_IconSize) &
                             "px;" & Chr(34) &
                             "><a href=" & CStr(IID) & ".iii" &
                             "><img alt=" & Chr(34) &
                             ImpactText & Chr(34) &
                             " style=" & Chr(34) &
                             "border: 0px; width: " & US_IconSize &
                             "px; height: " & US_IconSize &
                             "px;" & Chr(34) &
                             " src=" & Chr(34) &
                             IconFileName & Chr(34) &
                             "></a></td>")
        End If

        ' Left bar column: a nested table with a spacer row on top and the negative-coloured row
        ' below.
        writer.WriteLine("<td style=" & Chr(34) & "width: " & barwidth & "px; height: " & US_IconSize & "px;" & Chr(34) & ">")
        writer.WriteLine("<table style=" & Chr(34) & "text-align: left; width: " & barwidth & "px; height: " & US_IconSize & "px;" & Chr(34) & " border=" & Chr(34) & "0" & Chr(34) & " cellpadding=" & Chr(34) & "0" & Chr(34) & " cellspacing=" & Chr(34) & "0" & Chr(34) & ">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=" & Chr(34) &
                         "width: " & barwidth &
                         "px; height: " & Bar_Negative_Restofsidebar &
                         "px;" & Chr(34) & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=" & Chr(34) &
                         "width: " & barwidth &
                         "px; background-color: " & NegativeColour &
                         "; height: " & BarHeight_Negative &
                         "px;" & Chr(34) & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")
        ' Right bar column: built the same way as the left one, but for the positive bar.
        writer.WriteLine("<td style=" & Chr(34) & "width: " & barwidth & "px; height: " & US_IconSize & "px;" & Chr(34) & ">")
        writer.WriteLine("<table style=" & Chr(34) & "text-align: left; width: " & barwidth & "px; height: " & US_IconSize & "px;" & Chr(34) & " border=" & Chr(34) & "0" & Chr(34) & " cellpadding=" & Chr(34) & "0" & Chr(34) & " cellspacing=" & Chr(34) & "0" & Chr(34) & ">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=" & Chr(34) &
                         "width: " & barwidth &
                         "px; height: " & Bar_Positive_Restofsidebar &
                         "px;" & Chr(34) & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=" & Chr(34) &
                         "width: " & barwidth &
                         "px; background-color: " & PositiveColour &
                         "; height: " & BarHeight_Positive &
                         "px;" & Chr(34) & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        ' Reports back whether the _unknown image was used, so icon_report_FEAST can add the
        ' result to its total.
        html_icon_with_bars_FEAST = unknown_used
    End Function

End Module
