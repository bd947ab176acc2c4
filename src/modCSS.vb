Module modCSS

    '---------------------------------------------------------------------
    ' HUB for writing style sheets
    '---------------------------------------------------------------------
    Public Sub CSS_hub()

        ' CSS style sheet
        Dim stylePath As String = LAD_path & "\css_stylesheet.css"

        ' A StreamWriter built from a path creates the file or overwrites an existing one, so each
        ' run replaces the sheet rather than appending to it. The Using block flushes and closes
        ' the file even if a section writer throws. Such an exception propagates out of CSS_hub,
        ' and the print sheet below is then not written.
        Using writer As New System.IO.StreamWriter(stylePath)

            ' Write media screens
            CSS_media_screen_open(writer)
            ' CSS_body and CSS_divs must stay between the open and close calls. Their rules land
            ' inside the @media screen braces, so they apply only on screen; moving either call
            ' outside changes which media its rules affect.
            CSS_body(writer)
            CSS_divs(writer)
            CSS_media_screen_close(writer)
            ' Everything from here on is written after the screen block's closing brace. Headings,
            ' paragraphs, tables, tooltips and buttons therefore apply to any medium that loads
            ' this sheet, not just screens.
            CSS_headings(writer)
            CSS_paragraphs(writer)
            CSS_table_styles_hub(writer)
            ' False keeps the dotted underline on .tooltip containers; the print sheet leaves it
            ' out.
            CSS_tooltips(writer, False)
            CSS_buttons(writer)
        End Using

        ' Write print media
        stylePath = LAD_path & "\css_print.css"
        ' This second Using block opens a separate writer, and the first file is already closed at
        ' this point.
        Using writer As New System.IO.StreamWriter(stylePath)
            CSS_print(writer)
            ' True drops the dotted underline from .tooltip. All other tooltip rules match the
            ' screen sheet's, so both files define the same tooltip classes.
            CSS_tooltips(writer, True)
        End Using

    End Sub

    '---------------------------------------------------------------------
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_media_screen_open(ByVal writer As System.IO.StreamWriter)
        ' The brace written here stays open until CSS_media_screen_close writes the matching one,
        ' so every rule written between the two calls nests inside the screen block.
        writer.WriteLine("/* Style Sheet */")
        writer.WriteLine("@media screen")
        writer.WriteLine("{")
    End Sub


    '---------------------------------------------------------------------
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_media_screen_close(ByVal writer As System.IO.StreamWriter)
        ' Writes only a closing brace, so it relies on an earlier CSS_media_screen_open call on
        ' the same writer to balance it.
        writer.WriteLine("}")
    End Sub


    '---------------------------------------------------------------------
    ' Print layout
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_print(ByVal writer As System.IO.StreamWriter)
        ' Writes a complete @media print block. Elements with class nonPrintable are removed from
        ' printed output, and content after each footer element starts on a new printed page.
        writer.WriteLine("/* Print Layout Style Sheet */")
        writer.WriteLine("@media print")
        writer.WriteLine("{")
        writer.WriteLine(".nonPrintable {display:none;}")
        ' The selector is the footer element, not the #footer id styled in CSS_divs, so a div with
        ' id footer gets no page break from this rule.
        writer.WriteLine("footer {page-break-after: always;}")
        writer.WriteLine("}")
    End Sub


    '---------------------------------------------------------------------
    ' Body styles
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_body(ByVal writer As System.IO.StreamWriter)

        writer.WriteLine("/* ---- Body ---- */")

        ' This unclassed rule applies to every body. The class rules below only add to it, so any
        ' property they leave unset (overflow hidden, padding, border, height) still comes from
        ' here. Because the body has overflow hidden, content that needs scrolling must scroll
        ' inside a div such as #maincontent, which sets overflow auto.
        writer.WriteLine("body{")                       ' Used by most pages e.g. input
        writer.WriteLine("font-family:Calibri;")
        writer.WriteLine("margin: 0;")
        writer.WriteLine("padding: 0;")
        writer.WriteLine("border: 0;")
        writer.WriteLine("overflow: hidden;")
        ' text-size-adjust none stops mobile browsers from enlarging text on their own.
        writer.WriteLine("text-size-adjust: none;")
        ' Height and max-height of 100% hold the body to the viewport height; together with
        ' overflow hidden, this stops the page itself from scrolling.
        writer.WriteLine("height: 100%; max-height: 100%; }")

        ' A class selector outranks the bare body selector, so these margins override margin: 0
        ' above. Percentage margins, margin-top included, are taken from the containing block's
        ' width: in a 1000px-wide window, margin-top 5% is 50px.
        writer.WriteLine("body.report {")               ' Report - must be centred in browser window
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("margin-top: 5%;")
        writer.WriteLine("margin-left: 5%;")
        writer.WriteLine("margin-right: 5%;")
        writer.WriteLine("background:#FFFFFF;")
        writer.WriteLine("}")


        ' Same type settings as report but without the 5% margins, so this body keeps margin 0
        ' from the base rule.
        writer.WriteLine("body.report2 {")               ' Report - must be centred in browser window
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("background:#FFFFFF;")
        writer.WriteLine("}")

        ' Sets only type and a grey background; all layout properties come from the base body
        ' rule.
        writer.WriteLine("body.core {")   ' Controller window
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("background:#E8EBEE;")
        writer.WriteLine("}")

        ' The negative margins pull the body up and left by 5% of the containing block's width,
        ' e.g. 50px in a 1000px window. The #wrapper.top, #wrapper.left and #wrapper.right rules
        ' use the same -5% top offset.
        writer.WriteLine("body.splash {")   ' Splash screen - must be centred in browser window
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("margin-top: -5%;")
        writer.WriteLine("margin-left: -5%;")
        writer.WriteLine("background:#FFFFFF;")
        writer.WriteLine("}")

    End Sub

    '---------------------------------------------------------------------
    ' Divisions
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_divs(ByVal writer As System.IO.StreamWriter)

        writer.WriteLine("/* ---- Divs ---- */")

        ' Header 
        writer.WriteLine("#header {position: fixed;}")
        ' Each declaration is written as its own rule for the same selector, and the browser
        ' merges them; a later rule for the same property overrides an earlier one. With top,
        ' bottom and height all set on a fixed box, CSS ignores bottom, so the header is a 52px
        ' strip pinned to the top at full width. The same pattern recurs in the banner, buttons,
        ' thinline, logo and quadrant rules.
        writer.WriteLine("#header {top: 0;}")
        writer.WriteLine("#header {bottom: 0;}")
        writer.WriteLine("#header {left: 0;}")
        writer.WriteLine("#header {width: 100%;}")
        writer.WriteLine("#header {height: 52px;}")
        writer.WriteLine("#header {overflow: hidden;}")
        writer.WriteLine("#header {background: #007C36;}")
        writer.WriteLine("#header {color: black;}")
        ' Only table cells inside the header get the 36px size; other header text keeps its
        ' inherited size.
        writer.WriteLine("#header td {font-size: 36px;}")

        ' Main content
        writer.WriteLine("#maincontent {position: fixed;}")
        ' No top or height is set, so the fixed box starts at its static position, shifted down by
        ' the 15px top margin. It then stretches from left 5px to right 0 and down to the viewport
        ' bottom. Overflow auto gives it its own scrollbars, since the body does not scroll.
        writer.WriteLine("#maincontent {left: 5px;}")
        writer.WriteLine("#maincontent {bottom: 0px;}")
        writer.WriteLine("#maincontent {margin-top: 15px}")
        writer.WriteLine("#maincontent {right: 0;}")
        writer.WriteLine("#maincontent {overflow-x: auto;}")
        writer.WriteLine("#maincontent {overflow-y: auto;}")
        writer.WriteLine("#maincontent {padding: 5px;}")

        ' Main content on left side
        writer.WriteLine("#maincontent50L {position: fixed;}")
        ' The declarations match #maincontent. With left 5px and right 0 it spans the whole width,
        ' so #maincontent50R, starting at 52%, overlaps its right part.
        writer.WriteLine("#maincontent50L {left: 5px;}")
        writer.WriteLine("#maincontent50L {bottom: 0px;}")
        writer.WriteLine("#maincontent50L {margin-top: 15px}")
        writer.WriteLine("#maincontent50L {right: 0;}")
        writer.WriteLine("#maincontent50L {overflow-x: auto;}")
        writer.WriteLine("#maincontent50L {overflow-y: auto;}")
        writer.WriteLine("#maincontent50L {padding: 5px;}")

        ' Main content on right side
        writer.WriteLine("#maincontent50R {position: fixed;}")
        ' Only the left edge differs from the other two panes. Starting at 52% and running to
        ' right 0, it is 48% wide, e.g. 480px of a 1000px window before padding.
        writer.WriteLine("#maincontent50R {left: 52%;}")
        writer.WriteLine("#maincontent50R {bottom: 0px;}")
        writer.WriteLine("#maincontent50R {margin-top: 15px}")
        writer.WriteLine("#maincontent50R {right: 0;}")
        writer.WriteLine("#maincontent50R {overflow-x: auto;}")
        writer.WriteLine("#maincontent50R {overflow-y: auto;}")
        writer.WriteLine("#maincontent50R {padding: 5px;}")

        ' Wrapper
        writer.WriteLine("#wrapper.container {")
        ' The selector requires both id wrapper and class container; the four wrapper rules share
        ' the id and are told apart by class. z-index 10 places this box above every other layer
        ' this sheet defines.
        writer.WriteLine("position: absolute;")
        writer.WriteLine("z-index: 10;")
        ' A 90% width plus 5% margin on each side fills the containing block's width. Under the
        ' default content-box sizing, the 20px padding on each side is added on top of the 90%.
        writer.WriteLine("width: 90%;")
        writer.WriteLine("margin-left: 5%;")
        writer.WriteLine("margin-right: 5%;")
        writer.WriteLine("margin-bottom: 10px;")
        writer.WriteLine("border: 0px #e4e4e4 solid;")
        writer.WriteLine("padding: 20px;")
        writer.WriteLine("background-color: #FFFFFF;")
        ' A 5px blur with a 5px spread draws a black halo about 10px wide around every edge.
        writer.WriteLine("box-shadow:0 0 5px 5px #000000;")
        writer.WriteLine("}")

        writer.WriteLine("#wrapper.top {")
        ' With margin-left -5% and width 110%, this strip runs from -5% to 105% of the containing
        ' block's width. Its 4% height is taken from the containing block's height.
        writer.WriteLine("position: absolute;")
        writer.WriteLine("margin-top: -5%;")
        writer.WriteLine("margin-left: -5%;")
        writer.WriteLine("width: 110%;")
        writer.WriteLine("height: 4%;")
        writer.WriteLine("background-color: #E8EBEE;")
        writer.WriteLine("}")

        writer.WriteLine("#wrapper.left {")
        writer.WriteLine("position: absolute;")
        writer.WriteLine("margin-top: -5%;")
        writer.WriteLine("margin-left: -5%;")
        ' At 3% wide from a -5% left offset, this strip covers -5% to -2% of the containing
        ' block's width.
        writer.WriteLine("width: 3%;")
        writer.WriteLine("height: 100%;")
        writer.WriteLine("background-color: #E8EBEE;")
        writer.WriteLine("}")

        writer.WriteLine("#wrapper.right {")
        writer.WriteLine("position: absolute;")
        writer.WriteLine("margin-top: -5%;")
        ' margin-left 102% with a 3% width places this strip from 102% to 105%, matching the right
        ' end of the top strip.
        writer.WriteLine("margin-left: 102%;")
        writer.WriteLine("width: 3%;")
        writer.WriteLine("height: 100%;")
        writer.WriteLine("background-color: #E8EBEE;")
        writer.WriteLine("}")


        ' FEAST banner
        writer.WriteLine("#banner {position: fixed;}")
        writer.WriteLine("#banner {z-index: 3;}")            ' If top layer (intercomm) OK
        writer.WriteLine("#banner {top: 0;}")
        writer.WriteLine("#banner {margin-top: 0px}")
        writer.WriteLine("#banner {bottom: 0;}")
        writer.WriteLine("#banner {left: 0;}")
        writer.WriteLine("#banner {width: 100%;}")
        ' Height 72px plus 15px padding at top and bottom makes the banner 102px tall under
        ' content-box sizing. #buttons, at top 62px, overlaps its lower part. Banner, buttons,
        ' thinline and logo all share z-index 3, above #main at 0, #centre at 1 and the quadrant
        ' panels at 2.
        writer.WriteLine("#banner {height: 72px;}")
        writer.WriteLine("#banner {overflow: hidden;}")
        writer.WriteLine("#banner {background: #FFFFFF;}")
        writer.WriteLine("#banner {font-size: 22px;}")
        writer.WriteLine("#banner {font-family: Arial;}")
        writer.WriteLine("#banner {font-weight: bold;}")
        writer.WriteLine("#banner {padding: 15px 2px;}")

        ' Buttons
        writer.WriteLine("#buttons {position: fixed;}")
        writer.WriteLine("#buttons {z-index: 3;}")
        ' The button bar runs from 62px to 114px (top 62 plus height 52) across the left 80%,
        ' leaving the right fifth to #logo.
        writer.WriteLine("#buttons {top: 62px;}")
        writer.WriteLine("#buttons {bottom: 0;}")
        writer.WriteLine("#buttons {left: 0;}")
        writer.WriteLine("#buttons {width: 80%;}")
        writer.WriteLine("#buttons {height: 52px;}")
        writer.WriteLine("#buttons {overflow: hidden;}")
        writer.WriteLine("#buttons {background: #FFFFFF;}")

        ' Thin line
        writer.WriteLine("#thinline {position: fixed;}")
        writer.WriteLine("#thinline {z-index: 3;}")
        ' This 2px line runs from 112px to 114px. It shares its bottom edge with #buttons and
        ' starts where #logo ends (top 4 plus height 108 = 112).
        writer.WriteLine("#thinline {top: 112px;}")
        writer.WriteLine("#thinline {bottom: 0;}")
        writer.WriteLine("#thinline {left: 0;}")
        writer.WriteLine("#thinline {width: 100%;}")
        writer.WriteLine("#thinline {height: 2px;}")
        writer.WriteLine("#thinline {overflow: hidden;}")
        writer.WriteLine("#thinline {background: #05347A;}")


        ' Logo 
        writer.WriteLine("#logo {position: fixed;}")
        writer.WriteLine("#logo {z-index: 3;}")
        writer.WriteLine("#logo {top: 4px;}")
        writer.WriteLine("#logo {bottom: 0;}")
        ' left 80% with width 20% fills the right fifth beside #buttons, and text-align right
        ' pushes inline content such as an image to the right edge.
        writer.WriteLine("#logo {left: 80%;}")
        writer.WriteLine("#logo {width: 20%;}")
        writer.WriteLine("#logo {height: 108px;}")
        writer.WriteLine("#logo {overflow: hidden;}")
        writer.WriteLine("#logo {background: #FFFFFF;}")
        writer.WriteLine("#logo {text-align: right;}")

        ' Map
        writer.WriteLine("#main {position: fixed;}")
        writer.WriteLine("#main {z-index: 0;}")                ' Layer 0 so ocx accessible
        ' #main covers the whole viewport at the lowest layer, and every other positioned panel in
        ' this sheet has a higher z-index, so they are all drawn over it.
        writer.WriteLine("#main {top: 0px;}")
        writer.WriteLine("#main {bottom: 0;}")
        writer.WriteLine("#main {left: 0;}")
        writer.WriteLine("#main {width: 100%;}")
        writer.WriteLine("#main {height: 100%;}")
        writer.WriteLine("#main {overflow: hidden;}")
        writer.WriteLine("#main {background: #E8EBEE;}")

        ' Floating centre div
        writer.WriteLine("#centre {position: fixed;}")
        writer.WriteLine("#centre {z-index: 1;}")
        ' top and left 50% put the box's top-left corner at the viewport centre, and the -150px
        ' margins pull it back up and left. In a 1000x800 window, the corner lands at 350px,
        ' 250px. Width and height 100% make the box run past the viewport, with the excess
        ' clipped; bottom is ignored because height is set.
        writer.WriteLine("#centre {top: 50%;}")
        writer.WriteLine("#centre {left: 50%;}")
        writer.WriteLine("#centre {margin-left: -150px;}")
        writer.WriteLine("#centre {margin-top: -150px;}")
        writer.WriteLine("#centre {bottom: 100%;}")
        writer.WriteLine("#centre {height: 100%;}")
        writer.WriteLine("#centre {width: 100%;}")
        writer.WriteLine("#centre {overflow: hidden;}")

        ' Floating top left div
        writer.WriteLine("#topleft {position: fixed;}")
        writer.WriteLine("#topleft {z-index: 2;}")
        ' The four quadrant panels pair top 20% or 60% with left 10% or 65%. Each is 30% wide, so
        ' the left panels span 10% to 40% and the right ones 65% to 95% of the viewport width.
        ' Height 100% carries each panel past the viewport edge, where overflow hidden clips it.
        writer.WriteLine("#topleft {top: 20%;}")
        writer.WriteLine("#topleft {bottom: 100%;}")
        writer.WriteLine("#topleft {left: 10%;}")
        writer.WriteLine("#topleft {width: 30%;}")
        writer.WriteLine("#topleft {height: 100%;}")
        writer.WriteLine("#topleft {overflow: hidden;}")

        ' Floating top right div
        writer.WriteLine("#topright {position: fixed;}")
        writer.WriteLine("#topright {z-index: 2;}")
        ' Same as #topleft except the 65% left offset.
        writer.WriteLine("#topright {top: 20%;}")
        writer.WriteLine("#topright {bottom: 100%;}")
        writer.WriteLine("#topright {left: 65%;}")
        writer.WriteLine("#topright {width: 30%;}")
        writer.WriteLine("#topright {height: 100%;}")
        writer.WriteLine("#topright {overflow: hidden;}")

        ' Floating bottom left div
        writer.WriteLine("#bottomleft {position: fixed;}")
        writer.WriteLine("#bottomleft {z-index: 2;}")
        ' Same as #topleft except it starts at 60% of the viewport height.
        writer.WriteLine("#bottomleft {top: 60%;}")
        writer.WriteLine("#bottomleft {bottom: 100%;}")
        writer.WriteLine("#bottomleft {left: 10%;}")
        writer.WriteLine("#bottomleft {width: 30%;}")
        writer.WriteLine("#bottomleft {height: 100%;}")
        writer.WriteLine("#bottomleft {overflow: hidden;}")

        ' Floating bottom right div
        writer.WriteLine("#bottomright {position: fixed;}")
        writer.WriteLine("#bottomright {z-index: 2;}")
        ' Same as #topright except it starts at 60% of the viewport height.
        writer.WriteLine("#bottomright {top: 60%;}")
        writer.WriteLine("#bottomright {bottom: 100%;}")
        writer.WriteLine("#bottomright {left: 65%;}")
        writer.WriteLine("#bottomright {width: 30%;}")
        writer.WriteLine("#bottomright {height: 100%;}")
        writer.WriteLine("#bottomright {overflow: hidden;}")

        ' Splash screen top
        writer.WriteLine("#splashtop {position: fixed;}")
        ' A 50px bar across the full width; the two lower splash panes start at top 50px so they
        ' begin directly beneath it.
        writer.WriteLine("#splashtop {top: 0px;}")
        writer.WriteLine("#splashtop {left: 0px;}")
        writer.WriteLine("#splashtop {bottom: 0px;}")
        writer.WriteLine("#splashtop {right: 0;}")
        writer.WriteLine("#splashtop {overflow-x: hidden;}")
        writer.WriteLine("#splashtop {overflow-y: hidden;}")
        writer.WriteLine("#splashtop {height: 50px;}")

        ' Splash screen bottom left
        writer.WriteLine("#splashleft {position: fixed;}")
        writer.WriteLine("#splashleft {top: 50px;}")
        writer.WriteLine("#splashleft {left: 5px;}")
        writer.WriteLine("#splashleft {bottom: 0px;}")
        writer.WriteLine("#splashleft {margin-top: 15px}")
        writer.WriteLine("#splashleft {right: 0;}")
        writer.WriteLine("#splashleft {overflow-x: auto;}")
        writer.WriteLine("#splashleft {overflow-y: auto;}")
        writer.WriteLine("#splashleft {padding: 5px;}")
        ' With top, bottom and height all set, bottom is ignored and the pane is half the viewport
        ' height. Like the main panes, it spans left 5px to right 0, so #splashright overlaps its
        ' right part from 52%.
        writer.WriteLine("#splashleft {height: 50%;}")

        ' Splash screen bottom right
        writer.WriteLine("#splashright {position: fixed;}")
        writer.WriteLine("#splashright {top: 50px;}")
        writer.WriteLine("#splashright {left: 52%;}")
        writer.WriteLine("#splashright {bottom: 0px;}")
        writer.WriteLine("#splashright {margin-top: 15px}")
        writer.WriteLine("#splashright {right: 0;}")
        writer.WriteLine("#splashright {overflow-x: auto;}")
        writer.WriteLine("#splashright {overflow-y: auto;}")
        writer.WriteLine("#splashright {padding: 5px;}")
        writer.WriteLine("#splashright {height: 50%;}")

        ' Splash screen bottom
        writer.WriteLine("#splashbottom {position: fixed;}")
        ' The pane starts at 65% of the viewport height and is 40% tall, so it would reach 105%;
        ' the last 5% lies below the viewport edge.
        writer.WriteLine("#splashbottom {top: 65%;}")
        writer.WriteLine("#splashbottom {left: 0px;}")
        writer.WriteLine("#splashbottom {bottom: 0px;}")
        writer.WriteLine("#splashbottom {right: 0;}")
        writer.WriteLine("#splashbottom {overflow-x: auto;}")
        writer.WriteLine("#splashbottom {overflow-y: auto;}")
        writer.WriteLine("#splashbottom {height: 40%;}")

        ' Footer
        writer.WriteLine("#footer {position: fixed;}")
        ' top auto with bottom 0 anchors the footer to the viewport bottom; with no height set, it
        ' is as tall as its content.
        writer.WriteLine("#footer {top: auto;}")
        writer.WriteLine("#footer {left: 0px;}")
        writer.WriteLine("#footer {bottom: 0;}")
        writer.WriteLine("#footer {width: 100%;}")
        writer.WriteLine("#footer {overflow: hidden;}")

    End Sub

    '---------------------------------------------------------------------
    ' Headings
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_headings(ByVal writer As System.IO.StreamWriter)

        writer.WriteLine("/* ---- Headings ---- */")
        ' Heading sizes step down 2px per level, 18, 16 and 14px, all in the same bold font.
        writer.WriteLine("h1 {")
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:18px;")
        writer.WriteLine("}")

        writer.WriteLine("h2 {")
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:16px;")
        writer.WriteLine("}")

        writer.WriteLine("h3 {")
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:14px;")
        writer.WriteLine("}")

    End Sub


    '---------------------------------------------------------------------
    ' Text
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_paragraphs(ByVal writer As System.IO.StreamWriter)

        writer.WriteLine("/* ---- Paragraphs ---- */")
        ' A 20px line height with 12px text leaves 8px of leading on each line.
        writer.WriteLine("p.s1 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("line-height: 20px;")
        writer.WriteLine("}")

        writer.WriteLine("p.s2 {")
        writer.WriteLine("text-indent: -1em;")      ' hanging indent - padding left and negative text indent
        writer.WriteLine("padding-left: 1em;")      ' Possible ignored bug in browser - padding must come after text-indent 
        writer.WriteLine("margin-top: 5px;")
        writer.WriteLine("margin-bottom: 5px;")
        writer.WriteLine("}")

        ' ol.s1 and ol.s2 differ only in line height, 20px versus 18px.
        writer.WriteLine("ol.s1 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("line-height: 20px;")
        writer.WriteLine("}")

        writer.WriteLine("ol.s2 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("line-height: 18px;")
        writer.WriteLine("}")

    End Sub

    '---------------------------------------------------------------------
    ' Tables
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_table_styles_hub(ByVal writer As System.IO.StreamWriter)

        ' Each of the four helpers styles a different table class, so their order here does not
        ' change how any one table renders.
        writer.WriteLine("/* ---- Tables ---- */")

        ' Table containing data
        CSS_table_styles_data(writer)

        ' Sortable tables
        CSS_table_styles_sortable_adapted(writer)

        ' Table headings, headings etc.
        CSS_table_styles_headings(writer)

        ' Tables with no grid lines
        CSS_table_styles_invisible(writer)

    End Sub


    ' Checked OK
    Public Sub CSS_table_styles_data(ByVal writer As System.IO.StreamWriter)

        ' Table containing data
        writer.WriteLine("/* ---- Table 1 ---- */")
        ' border-collapse takes effect only on table elements; the copies written below for tbody,
        ' th and td have no effect of their own.
        writer.WriteLine("table.table1 {")
        writer.WriteLine("margin:1px;")
        writer.WriteLine("padding:1px;")
        writer.WriteLine("width: 98%;")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("background:#FFFFFF;")
        writer.WriteLine("}")

        ' Data rows
        writer.WriteLine("table.table1 tbody {")
        ' Font settings on tbody are inherited by its cells. Padding on a row group has no effect,
        ' though, so per-cell padding comes only from the th and td rules.
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        ' Header cells
        writer.WriteLine("table.table1 thead {")
        ' The header row gets a pale green fill, and header cells get 5px padding against 2px for
        ' data cells.
        writer.WriteLine("background:#C0FFC0;")
        writer.WriteLine("}")

        writer.WriteLine("table.table1 th {")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left; ")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:5px;")
        writer.WriteLine("}")

        ' Data cell style 1
        ' Just text description
        writer.WriteLine("table.table1 td.s1 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        ' Data cell style 2
        ' Left cell in row is less wide
        writer.WriteLine("table.table1 td.s2 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        ' A 14% width is relative to the table, so in a 1000px table the cell asks for 140px;
        ' table layout may still widen it to fit its content.
        writer.WriteLine("width:14%;")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

    End Sub

    ' Checked OK
    '
    ' For a sortable table
    Public Sub CSS_table_styles_sortable_adapted(ByVal writer As System.IO.StreamWriter)

        ' Table containing data
        writer.WriteLine("/* ---- Sortable tables ---- */")
        ' Mirrors table1 rule for rule, so a table can switch between the two classes without
        ' changing its look; the only addition is the pointer cursor on the header row.
        writer.WriteLine("table.sortable {")
        writer.WriteLine("margin:1px;")
        writer.WriteLine("padding:1px;")
        writer.WriteLine("width: 98%;")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("background:#FFFFFF;")
        writer.WriteLine("}")

        ' Data rows
        writer.WriteLine("table.sortable tbody {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")


        ' Header cells
        writer.WriteLine("table.sortable thead {")
        writer.WriteLine("background:#C0FFC0;")
        ' The pointer cursor marks the header row as clickable; no sorting is done by this sheet.
        writer.WriteLine("cursor: pointer;")
        writer.WriteLine("}")

        writer.WriteLine("table.sortable th {")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left; ")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:5px;")
        writer.WriteLine("}")

        ' Data cell style 1
        ' Just text description
        writer.WriteLine("table.sortable td.s1 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        ' Data cell style 2
        ' Left cell in row is less wide
        writer.WriteLine("table.sortable td.s2 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("width:14%;")
        writer.WriteLine("border: 1px solid #000000;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")



    End Sub

    ''' <summary>
    ''' Targets the same thead selector as CSS_table_styles_sortable_adapted. With equal
    ''' specificity, whichever rule is written later into a sheet wins for background, cursor and
    ''' the other shared properties.
    ''' </summary>
    Public Sub CSS_table_styles_sortable(ByVal writer As System.IO.StreamWriter)

        writer.WriteLine("/* ---- Sortable tables ---- */")
        writer.WriteLine("table.sortable thead {")
        writer.WriteLine("background-color:#eee;")
        writer.WriteLine("color:#666666;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("cursor: pointer;")
        writer.WriteLine("}")

    End Sub




    '---------------------------------------------------------------------
    ' Tables used as headings
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_table_styles_headings(ByVal writer As System.IO.StreamWriter)

        ' Table used as a heading
        writer.WriteLine("/* ---- Table as a heading ---- */")
        ' Heading tables have no border, margin or padding, so only the cell rules below shape
        ' their look.
        writer.WriteLine("table.heading {")
        writer.WriteLine("margin:0px;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("width: 98%;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("word-wrap: normal;")
        writer.WriteLine("}")

        ' Data rows
        writer.WriteLine("table.heading body {")
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:16px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("line-height: 45px;")
        writer.WriteLine("}")

        ' Header cells
        writer.WriteLine("table.heading thead {")
        writer.WriteLine("background:#FFFFFF;")
        writer.WriteLine("}")


        ' Table headings
        ' Heading text
        writer.WriteLine("table.heading th {")
        ' Most heading cells use a 45px line height, which sets the row height for 16px text.
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:16px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("line-height: 45px;")
        writer.WriteLine("}")

        ' Table headings in controller page
        ' Heading text
        writer.WriteLine("table.heading th.core {")
        ' The controller-page variant drops to 14px text with 20px lines aligned to the top. Its
        ' grey background matches body.core's.
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:14px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("vertical-align: text-top;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("line-height: 20px;")
        writer.WriteLine("background:#E8EBEE;")
        writer.WriteLine("}")

        ' Close icon
        writer.WriteLine("table.heading th.close {")
        ' Same as the plain th rule except for right alignment, which puts a close icon at the
        ' right end of the heading row.
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:16px;")
        writer.WriteLine("text-align:right;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("line-height: 45px;")
        writer.WriteLine("}")

        ' Close icon with v-align to top
        writer.WriteLine("table.heading th.closevtop {")
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:16px;")
        writer.WriteLine("text-align:right;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("line-height: 45px;")
        writer.WriteLine("vertical-align:top;")
        ' padding is declared twice in this rule; the later 1px value wins over the 0px above.
        writer.WriteLine("padding:1px;")
        writer.WriteLine("}")

        ' Left icon
        writer.WriteLine("table.heading th.lefticon {")
        ' A fixed 52px width reserves a left column for an icon.
        writer.WriteLine("width:52px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("line-height: 45px;")
        writer.WriteLine("}")

        ' Close icon in controller window
        writer.WriteLine("table.heading th.closecore {")
        ' Combines th.close's right alignment with th.core's 14px text and grey background.
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:14px;")
        writer.WriteLine("text-align:right;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("line-height: 45px;")
        writer.WriteLine("background:#E8EBEE;")
        writer.WriteLine("}")

        ' Heading cells - main heading
        writer.WriteLine("table.heading td {")
        ' Bare heading cells use 16px bold text with no border or padding; the td classes below
        ' override this per cell.
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:16px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("}")

        ' Heading cells
        writer.WriteLine("table.heading td.norm {")        ' Normal table text
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("text-vlign:middle;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:3px;")
        writer.WriteLine("}")

        ' Heading cells
        writer.WriteLine("table.heading td.normwhite {")   ' Normal table text in white
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("color:#FFFFFF;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("text-vlign:middle;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:3px;")
        writer.WriteLine("}")

        ' Heading cells
        writer.WriteLine("table.heading td.normwhitebold {")   ' Table text in white, bold font
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("color:#FFFFFF;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("text-vlign:middle;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:3px;")
        writer.WriteLine("}")

        ' Close icon
        writer.WriteLine("table.heading td.close {")
        ' Right-aligned like th.close, but for a td cell; it has no line height, so the row height
        ' follows the content.
        writer.WriteLine("font-family:Arial;")
        writer.WriteLine("font-weight: bold;")
        writer.WriteLine("font-size:16px;")
        writer.WriteLine("text-align:right;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("}")


    End Sub

    '---------------------------------------------------------------------
    ' Tables without grid lines  (used for giving info in report format)
    ' Checked OK
    '---------------------------------------------------------------------
    Public Sub CSS_table_styles_invisible(ByVal writer As System.IO.StreamWriter)

        writer.WriteLine("/* ---- Table no grid lines ---- */")

        ' Table containing data
        writer.WriteLine("table.invis {")
        writer.WriteLine("margin:2px;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("width: 98%;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("}")

        ' Top vertical alignment keeps multi-line text lined up at its first line when a
        ' neighbouring cell is taller.
        writer.WriteLine("table.invis td.txt {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("vertical-align:top;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        ' Differs from txt only in centred text.
        writer.WriteLine("table.invis td.txtcenter {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:center;")
        writer.WriteLine("vertical-align:top;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        ' Differs from txt only in being centred vertically rather than aligned to the top.
        writer.WriteLine("table.invis td.txtmid {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("vertical-align:middle;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        writer.WriteLine("table.invis td.txtspaced {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("vertical-align:top;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        ' A 16px line height on 12px text gives more space between lines than the other invis
        ' cells.
        writer.WriteLine("line-height: 16px;")
        writer.WriteLine("}")

        writer.WriteLine("table.invis td.img32 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        ' The image cells use fixed widths of 34px, 50px and 130px. Under content-box sizing, the
        ' 2px padding on each side is added outside these, so an img32 cell takes 38px in total.
        writer.WriteLine("width: 34px;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        writer.WriteLine("table.invis td.img48 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("vertical-align:top;")
        writer.WriteLine("width: 50px;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        writer.WriteLine("table.invis td.img32center {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:center;")
        writer.WriteLine("width: 34px;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        writer.WriteLine("table.invis td.img128 {")
        writer.WriteLine("font-family:Verdana;")
        writer.WriteLine("font-weight: normal;")
        writer.WriteLine("font-size:12px;")
        writer.WriteLine("text-align:left;")
        writer.WriteLine("vertical-align:top;")
        writer.WriteLine("width: 130px;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        writer.WriteLine("padding:2px;")
        writer.WriteLine("}")

        ' Tables containing headings followed by data
        writer.WriteLine("table.invis2 {")
        writer.WriteLine("margin:0px;")
        writer.WriteLine("padding:0px;")
        writer.WriteLine("border: 0px;")
        writer.WriteLine("border-collapse: collapse;")
        ' font-size 0 removes the gaps that whitespace between inline elements would otherwise
        ' leave. Any text inside that gets no font size from another rule inherits 0px and does
        ' not show.
        writer.WriteLine("font-size:0px;")
        writer.WriteLine("}")

    End Sub

    '---------------------------------------------------------------------
    ' Tooltips
    '---------------------------------------------------------------------
    Public Sub CSS_tooltips(ByVal writer As System.IO.StreamWriter, ByVal printCSS As Boolean)

        ' The colours are held once and concatenated into both tooltip variants, so changing them
        ' here restyles both. As Object values, the & operator converts them to strings.
        Dim bgColor As Object = "#3E5D57"
        Dim txtColor As Object = "#FFFFFF"

        writer.WriteLine("/* ---- Tooltip styles ---- */")

        ' Tooltip 1
        writer.WriteLine("/* ---- Tooltip container ---- */")
        writer.WriteLine(".tooltip {")
        writer.WriteLine(vbTab & "position: relative;")
        writer.WriteLine(vbTab & "display: inline-block;")
        ' This single-line If gives only the screen sheet the dotted underline, so it does not
        ' appear on paper.
        If Not printCSS Then writer.WriteLine(vbTab & "border-bottom: 1px dotted black; /* If you want dots under the hoverable text */")
        writer.WriteLine("}")

        ' Tooltip text
        writer.WriteLine("/* Tooltip text */")
        writer.WriteLine(".tooltip .tooltiptext {")
        writer.WriteLine(vbTab & "visibility: hidden;")
        writer.WriteLine(vbTab & "width: 320px;")
        writer.WriteLine(vbTab & "background-color: " & bgColor & ";")
        writer.WriteLine(vbTab & "color: " & txtColor & ";")
        writer.WriteLine(vbTab & "text-align: center;")
        writer.WriteLine(vbTab & "padding: 5px 0;")
        writer.WriteLine(vbTab & "border-radius: 6px;")
        writer.WriteLine(vbTab & "position: absolute;")
        ' The container is position relative, so the tooltip is positioned against it; z-index 1
        ' lifts the tooltip above the container's siblings.
        writer.WriteLine(vbTab & "z-index: 1;")
        writer.WriteLine(vbTab & "bottom: 125%;")
        writer.WriteLine(vbTab & "left: 50%;")
        ' margin-left -160px is half the 320px width, so with left 50% the tooltip is centred over
        ' its container. bottom 125% puts the tooltip's lower edge a quarter of the container's
        ' height above the container's top.
        writer.WriteLine(vbTab & "margin-left: -160px;")
        writer.WriteLine(vbTab & "border: 1px solid #FFFFFF;")
        writer.WriteLine("}")

        writer.WriteLine(".tooltip .tooltiptext::after {")
        ' The doubled quotes in the literal each write one quote character, giving content with a
        ' single space, which makes the pseudo-element render. A 5px border on this zero-size box,
        ' with only the top side coloured, draws a downward triangle. margin-left -5px centres its
        ' 10px width, and top 100% hangs it just below the tooltip.
        writer.WriteLine(vbTab & "content: "" "";")
        writer.WriteLine(vbTab & "position: absolute;")
        writer.WriteLine(vbTab & "top: 100%; /* At the bottom of the tooltip */")
        writer.WriteLine(vbTab & "left: 50%;")
        writer.WriteLine(vbTab & "margin-left: -5px;")
        writer.WriteLine(vbTab & "border-width: 5px;")
        writer.WriteLine(vbTab & "border-style: solid;")
        writer.WriteLine(vbTab & "border-color: black transparent transparent transparent;")
        writer.WriteLine("}")

        ' Show the tooltip text when you mouse over the tooltip container 
        writer.WriteLine("/* Show the tooltip text when you mouse over the tooltip container */")
        ' This hover rule is the only one that makes tooltiptext visible, so tooltips stay hidden
        ' until the container is hovered.
        writer.WriteLine(".tooltip:hover .tooltiptext {")
        writer.WriteLine(vbTab & "visibility: visible;")
        writer.WriteLine("}")

        ' Tooltip 2
        ' Tooltip container
        writer.WriteLine("/* ---- Tooltip container ---- */")
        ' tooltip2 repeats the tooltip rules but never gets the dotted underline, in either sheet.
        writer.WriteLine(".tooltip2 {")
        writer.WriteLine(vbTab & "position: relative;")
        writer.WriteLine(vbTab & "display: inline-block;")
        writer.WriteLine("}")

        ' Tooltip text
        writer.WriteLine("/* Tooltip text */")
        writer.WriteLine(".tooltip2 .tooltiptext {")
        writer.WriteLine(vbTab & "visibility: hidden;")
        writer.WriteLine(vbTab & "width: 320px;")
        writer.WriteLine(vbTab & "background-color: " & bgColor & ";")
        writer.WriteLine(vbTab & "color: " & txtColor & ";")
        writer.WriteLine(vbTab & "text-align: center;")
        writer.WriteLine(vbTab & "padding: 5px 0;")
        writer.WriteLine(vbTab & "border-radius: 6px;")
        writer.WriteLine(vbTab & "position: absolute;")
        writer.WriteLine(vbTab & "z-index: 1;")
        writer.WriteLine(vbTab & "bottom: 125%;")
        writer.WriteLine(vbTab & "left: 50%;")
        writer.WriteLine(vbTab & "margin-left: -160px;")
        writer.WriteLine(vbTab & "border: 1px solid #FFFFFF;")
        writer.WriteLine("}")

        writer.WriteLine(".tooltip2 .tooltiptext::after {")
        writer.WriteLine(vbTab & "content: "" "";")
        writer.WriteLine(vbTab & "position: absolute;")
        writer.WriteLine(vbTab & "top: 100%; /* At the bottom of the tooltip */")
        writer.WriteLine(vbTab & "left: 50%;")
        writer.WriteLine(vbTab & "margin-left: -5px;")
        writer.WriteLine(vbTab & "border-width: 5px;")
        writer.WriteLine(vbTab & "border-style: solid;")
        writer.WriteLine(vbTab & "border-color: black transparent transparent transparent;")
        writer.WriteLine("}")

        ' Show the tooltip text when you mouse over the tooltip container 
        writer.WriteLine("/* Show the tooltip text when you mouse over the tooltip container */")
        writer.WriteLine(".tooltip2:hover .tooltiptext {")
        writer.WriteLine(vbTab & "visibility: visible;")
        writer.WriteLine("}")

    End Sub

    '---------------------------------------------------------------------
    ' Buttons
    '---------------------------------------------------------------------
    Public Sub CSS_buttons(ByVal writer As System.IO.StreamWriter)

        writer.WriteLine("/* ---- Buttons ---- */")
        ' .button holds the shared look, and button2 to button6 change only colours. An element
        ' therefore needs both classes, e.g. class "button button3", to get a green button with
        ' the base padding and font.
        writer.WriteLine(".button {")
        writer.WriteLine("background-color: #555555; /* Black */")
        writer.WriteLine("border: none;")
        writer.WriteLine("color: white;")
        writer.WriteLine("padding: 16px 16px;")
        writer.WriteLine("text-align: center;")
        writer.WriteLine("text-decoration: none;")
        writer.WriteLine("display: inline-block;")
        writer.WriteLine("font-size: 14px;")
        writer.WriteLine("margin: 2px 2px;")
        writer.WriteLine("cursor: pointer;")
        writer.WriteLine("font-family: Arial;")
        writer.WriteLine("}")

        ' button2 and button6 also switch the text to black; the other variants keep the white
        ' text from .button.
        writer.WriteLine(".button2 {background-color: #EBBF00; color: black;} /* Yellow */")
        writer.WriteLine(".button3 {background-color: #5EAC24;} /* Green */ ")
        writer.WriteLine(".button4 {background-color: #005ECE;} /* Blue */ ")
        writer.WriteLine(".button5 {background-color: #D80027;} /* Red */")
        writer.WriteLine(".button6 {background-color: #C0C0C0; color: black;} /* Grey */")
        writer.WriteLine("}")

    End Sub


End Module
