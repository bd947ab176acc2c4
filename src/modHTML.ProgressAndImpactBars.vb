' Writes small inline HTML bar charts to a caller-supplied writer, building each bar from
' fixed-height table cells whose percentage widths form the coloured segments. progress_html shows
' one ratio as a bar of up to 90% width, plus a 10% strip for any amount over the full value.
' es_impact_html shows a negative and a positive amount, each scaled against MV, as two bars on
' either side of a central image. Colours are read from the application's saved settings with
' GetSetting, and the defaults are used when no setting is stored.
Partial Module modHTML

#Region "2012"

#Region "Comparisons"

#End Region

#Region "Graphs, tables and charts"

#Region "Tables"

    ''' <summary>
    ''' T_percent is a fraction where 1 means complete. For example, 0.5 gives a 45% coloured cell
    ''' and a 45% remainder cell, while 1.05 gives 90% and 0%, then a 5% extra cell and a 5% blank
    ''' cell.
    ''' </summary>
    Public Sub progress_html(writer, T_percent)
        'creates an html table - mini progress bar comparing two numbers. 
        'position is calculated dynamically

        Dim percent_pos = 90 * T_percent 'max space for a progress bar

        percent_pos = Math.Round(percent_pos, 0)

        ' Values above 1 are capped here so the remainder cell never goes negative, and the excess
        ' is shown in the extra strip instead.
        If percent_pos > 90 Then
            percent_pos = 90
        End If

        Dim percent_neg = 90 - percent_pos

        writer.WriteLine("<p><table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")

        Dim colour = GetSetting(Application.ProductName, "Settings", "US_PosColour", "#228B22")

        writer.WriteLine("<td style=""background-color: " & colour & "; width: " & percent_pos & "%; text-align: center;" & """></td>")

        colour = GetSetting(Application.ProductName, "Settings", "US_NegColour", "#FF0000")

        writer.WriteLine("<td style=""background-color: " & colour & "; width: " & percent_neg & "%;" & """></td>")

        'extra bit at the end
        colour = GetSetting(Application.ProductName, "Settings", "ExtraPosColour", "#00E100")

        ' This works in whole percent to measure the overshoot past 100. It is clamped to 0–10 to
        ' fit the strip, so 1.234 becomes 23.4, rounds to 23, and is clamped to 10.
        T_percent *= 100
        Dim percent_remainder = T_percent - 100

        percent_remainder = Math.Round(percent_remainder, 0)

        If percent_remainder < 0 Then
            percent_remainder = 0
        End If

        If percent_remainder > 10 Then
            percent_remainder = 10
        End If

        writer.WriteLine("<td style=""background-color: " & colour & "; width: " & percent_remainder & "%;" & """></td>")

        Dim white_pc = 10 - percent_remainder

        writer.WriteLine("<td style=""width: " & white_pc & "%;" & """></td>")

        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table></p>")
    End Sub

    ''' <summary>
    ''' Each amount becomes a percentage of MV, and a zero amount skips the division, so MV is only
    ''' used when that side is nonzero. Each side's bar is scaled to at most 90 of its 100 width.
    ''' </summary>
    Public Sub es_impact_html(writer, i_Neg, i_Pos, MV)
        Dim percent_neg, percent_pos

        If i_Neg = 0 Then
            percent_neg = 0
        Else
            percent_neg = i_Neg / MV * 100
        End If

        If i_Pos = 0 Then
            percent_pos = 0
        Else
            percent_pos = i_Pos / MV * 100
        End If

        Dim Tpc = 100

        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""1"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")

        '1 - bar on left
        writer.WriteLine("<td style=""width: 45%; text-align: center"">")

        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")

        Dim colour = GetSetting(Application.ProductName, "Settings", "ColourRight", "#FF0000")

        ' For example, i_Neg equal to half of MV gives 50%, which becomes a 45% coloured cell and
        ' a 55% blank cell.
        Dim W1 = percent_neg / 100
        Dim W_pos1 = W1 * 90
        W_pos1 = Math.Round(W_pos1, 0)

        Dim W_neg1 = Tpc - W_pos1

        W_neg1 = Math.Round(W_neg1, 0)

        ' The blank cell comes first, so the left bar grows outward from the central image.
        writer.WriteLine("<td style=""width: " & W_neg1 & "%;" & """></td>")

        writer.WriteLine("<td style=""background-color: " & colour & "; width: " & W_pos1 & "%;" & """></td>")

        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        '2) image in the middle
        writer.WriteLine("<td style=""width: 10%; text-align: center""><img alt=""Impact on Ecosystem services"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/es_48.png""></td>")

        '3 - bar on right
        writer.WriteLine("<td style=""width: 45%; text-align: center"">")

        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")

        colour = GetSetting(Application.ProductName, "Settings", "ColourLeft", "#228B22")

        Dim W2 = percent_pos / 100
        Dim W_pos2 = W2 * 90

        W_pos2 = Math.Round(W_pos2, 0)

        Dim W_neg2 = Tpc - W_pos2

        W_neg2 = Math.Round(W_neg2, 0)

        ' This side mirrors the left one: the coloured cell comes first, so the bar also starts
        ' next to the image.
        writer.WriteLine("<td style=""background-color: " & colour & "; width: " & W_pos2 & "%; text-align: center;" & """></td>")

        writer.WriteLine("<td style=""width: " & W_neg2 & "%;" & """></td>")

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

#End Region

#End Region

#End Region

End Module
