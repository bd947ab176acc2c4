' Turns rows of a DataGridView into HTML and inline JavaScript that draw bar or column charts.
' Each grid row supplies a label from its "Item" cell and a number from its "Value" cell.
' chart_header_chartjs writes the page head that loads chart.min.js and opens the body, so it must
' run before chart_biomon_trend_chartjs or before the markup from chart_map_key_chartjs is
' written. chart_species_observations_trend_highcharts writes its own complete head with jQuery
' and Highcharts instead. filter_html_table writes a one-row filter table. None of these routines
' closes the body or html element.
Partial Module modHTML
    ''' <summary>
    ''' Builds the same canvas and Chart.js script that chart_biomon_trend_chartjs writes, but
    ''' returns it as one string with no line breaks so the caller can place it anywhere. Its y axis
    ''' is always labelled "Area (ha)" and its x axis "Categories".
    ''' </summary>
    Function chart_map_key_chartjs(ByVal dgv As DataGridView, ByVal c_width As Double, ByVal c_height As Double, ByVal c_title As String, ByVal c_subtitle As String, ByVal chart_id As String)

        chart_map_key_chartjs = ""
        ' The canvas id "myChart" & chart_id must match the id passed to new Chart below, so each
        ' chart on one page needs its own chart_id.
        chart_map_key_chartjs &= "<canvas id=" & Chr(34) & "myChart" & chart_id & Chr(34) & " style=" & Chr(34) & "width:100%;max-width:" & c_width & "px; height:50%;max-height:" & c_height & "px" & Chr(34) & "></canvas>"
        chart_map_key_chartjs &= "<script>"

        Dim c As Object
        Dim values_text As Object = ""
        ' c starts at -1 and is incremented before each use, so the first pass reads row 0. Row 0
        ' is read before the count is checked, so the grid must hold at least one row.
        c = -1

        Do
            c += 1
            ' A separator is added only once text exists, so commas fall between entries and never
            ' lead.
            If values_text <> "" Then
                values_text &= ", "
            End If
            ' Labels are wrapped in double quotes to become JavaScript strings. Rows "2019" and
            ' "2020" give var xValues = ["2019", "2020"];.
            values_text &= Chr(34) & dgv.Rows(c).Cells("Item").Value & Chr(34)
            ' The loop stops after the last row index, Rows.Count - 1.
            If c = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        values_text = "var xValues = [" & values_text & "];"
        chart_map_key_chartjs &= values_text

        values_text = ""
        c = -1
        Do
            c += 1
            If values_text <> "" Then
                values_text &= ", "
            End If
            ' Values are left unquoted so they become numeric literals. Values 5 and 7 give var
            ' yValues = [5, 7];.
            values_text &= dgv.Rows(c).Cells("Value").Value
            If c = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        values_text = "var yValues = [" & values_text & "];"
        chart_map_key_chartjs &= values_text

        ' One colour string is given instead of an array, so every bar gets the same colour.
        chart_map_key_chartjs &= "var barColors = " & Chr(34) & "blue" & Chr(34) & ";"
        chart_map_key_chartjs &= "new Chart(" & Chr(34) & "myChart" & chart_id & Chr(34) & ", {"
        chart_map_key_chartjs &= "type: " & Chr(34) & "bar" & Chr(34) & ","
        chart_map_key_chartjs &= "data: {"
        chart_map_key_chartjs &= "labels: xValues,"
        chart_map_key_chartjs &= "datasets: [{"
        chart_map_key_chartjs &= "backgroundColor: barColors,"
        chart_map_key_chartjs &= "data: yValues"
        chart_map_key_chartjs &= "}]"
        chart_map_key_chartjs &= "},"
        chart_map_key_chartjs &= "options: {"
        chart_map_key_chartjs &= "legend: {display: false},"
        ' A non-empty subtitle is folded into the single title line. "Trend" with "Site A" gives
        ' "Trend: Site A".
        If c_subtitle <> "" Then
            c_title = c_title & ": " & c_subtitle
        End If
        chart_map_key_chartjs &= "title: {display: true, text: " & Chr(34) & c_title & Chr(34) & "},"
        Dim area_units As Object = "Area (ha)"
        chart_map_key_chartjs &= "scales: {yAxes: [{ticks: {beginAtZero: true}, scaleLabel: {display: true, labelString: '" & area_units & "'}}], xAxes: [{ticks: {beginAtZero: true}, scaleLabel: {display: true, labelString: 'Categories'}}]}"

        chart_map_key_chartjs &= "}"
        chart_map_key_chartjs &= "});"
        chart_map_key_chartjs &= "</script>"

    End Function
    ''' <summary>
    ''' Writes the doctype, head and stylesheet links, then loads chart.min.js from a path relative
    ''' to the page and opens the body. The script tag sits between &lt;/head&gt; and &lt;body&gt;,
    ''' so Chart is defined before any later inline chart script runs.
    ''' </summary>
    Sub chart_header_chartjs(ByVal writer As IO.StreamWriter)

        writer.WriteLine("<!DOCTYPE HTML PUBLIC " & Chr(34) & "-//W3C//DTD HTML 4.01//EN" & Chr(34) & " " & Chr(34) & "http://www.w3.org/TR/html4/strict.dtd" & Chr(34) & ">")
        writer.WriteLine("<html>")
        writer.WriteLine("<head>")
        writer.WriteLine("<meta http-equiv=" & Chr(34) & "Content-Type" & Chr(34) & " content=" & Chr(34) & "text/html; charset=UTF-8" & Chr(34) & ">")
        writer.WriteLine("<meta http-equiv=" & Chr(34) & "X-UA-Compatible" & Chr(34) & " content=" & Chr(34) & "IE=11" & Chr(34) & " /> ")
        ' The print stylesheet path comes from CSS_file_print and the screen one from
        ' CSS_file_screen, so each output medium gets its own styling.
        writer.WriteLine("<link rel=" & Chr(34) & "stylesheet" & Chr(34) & " href=" & Chr(34) & CSS_file_print & Chr(34) & " type=" & Chr(34) & "text/css" & Chr(34) & " media=" & Chr(34) & "print" & Chr(34) & " />")
        writer.WriteLine("<link rel=" & Chr(34) & "stylesheet" & Chr(34) & " type=" & Chr(34) & "text/css" & Chr(34) & " href=" & Chr(34) & CSS_file_screen & Chr(34) & ">")
        writer.WriteLine("</head>")
        writer.WriteLine("<script ")
        writer.WriteLine("src=" & Chr(34) & "javascript/chart.min.js" & Chr(34) & ">")
        writer.WriteLine("</script>")
        writer.WriteLine("<body>")
    End Sub
    ''' <summary>
    ''' Streams a canvas and its Chart.js script to writer one line at a time, using the same label
    ''' and value loops as chart_map_key_chartjs. It labels the x axis "Year".
    ''' </summary>
    Sub chart_biomon_trend_chartjs(ByVal writer As IO.StreamWriter, ByVal dgv As DataGridView, ByVal c_width As Double, ByVal c_height As Double, ByVal c_title As String, ByVal c_subtitle As String, ByVal chart_id As String)


        'Add javascript code for live chart
        writer.WriteLine("<canvas id=" & Chr(34) & "myChart" & chart_id & Chr(34) & " style=" & Chr(34) & "width:100%;max-width:" & c_width & "px; height:50%;max-height:" & c_height & "px" & Chr(34) & "></canvas>")
        writer.WriteLine("<script>")


        ' The same index pattern as the map-key loops is used here, so the grid must have at least
        ' one row.
        Dim c As Object
        Dim values_text As Object = ""
        c = -1

        Do
            c += 1
            If values_text <> "" Then
                values_text &= ", "
            End If
            values_text &= Chr(34) & dgv.Rows(c).Cells("Item").Value & Chr(34)
            If c = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        values_text = "var xValues = [" & values_text & "];"
        writer.WriteLine(values_text)

        values_text = ""
        c = -1
        Do
            c += 1
            If values_text <> "" Then
                values_text &= ", "
            End If
            values_text &= dgv.Rows(c).Cells("Value").Value
            If c = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        values_text = "var yValues = [" & values_text & "];"
        writer.WriteLine(values_text)

        writer.WriteLine("var barColors = " & Chr(34) & "blue" & Chr(34) & ";")
        writer.WriteLine("new Chart(" & Chr(34) & "myChart" & chart_id & Chr(34) & ", {")
        writer.WriteLine("type: " & Chr(34) & "bar" & Chr(34) & ",")
        writer.WriteLine("data: {")
        writer.WriteLine("labels: xValues,")
        writer.WriteLine("datasets: [{")
        writer.WriteLine("backgroundColor: barColors,")
        writer.WriteLine("data: yValues")
        writer.WriteLine("}]")
        writer.WriteLine("},")
        writer.WriteLine("options: {")
        writer.WriteLine("legend: {display: false},")

        ' The subtitle is joined to the title the same way as in the map key, because this chart
        ' shows only one title line.
        If c_subtitle <> "" Then
            c_title = c_title & ": " & c_subtitle
        End If
        writer.WriteLine("title: {display: true, text: " & Chr(34) & c_title & Chr(34) & "},")

        Dim y_axis_label As Object
        ' chart_id "2" selects a percentage axis label. Every other id gets "Number".
        If chart_id = "2" Then
            y_axis_label = "Percent (%)"
        Else
            y_axis_label = "Number"
        End If
        writer.WriteLine("scales: {yAxes: [{ticks: {beginAtZero: true}, scaleLabel: {display: true, labelString: '" & y_axis_label & "'}}], xAxes: [{ticks: {beginAtZero: true}, scaleLabel: {display: true, labelString: 'Year'}}]}")

        writer.WriteLine("}")
        writer.WriteLine("});")
        writer.WriteLine("</script>")


    End Sub

    ''' <summary>
    ''' Writes a whole self-contained page head that draws a column chart with Highcharts, then
    ''' opens the body and writes the div the chart renders into. It does not need
    ''' chart_header_chartjs, and it writes its own doctype.
    ''' </summary>
    Sub chart_species_observations_trend_highcharts(ByVal writer As IO.StreamWriter, _
                                        ByVal dgv As DataGridView, _
                                        ByVal c_width As Double, _
                                        ByVal c_height As Double, _
                                        ByVal c_title As String, _
                                        ByVal c_subtitle As String)

        writer.WriteLine("<!DOCTYPE HTML PUBLIC " & Chr(34) & "-//W3C//DTD HTML 4.01//EN" & Chr(34) & " " & Chr(34) & "http://www.w3.org/TR/html4/strict.dtd" & Chr(34) & ">")
        writer.WriteLine("<html>")
        writer.WriteLine("<head>")
        writer.WriteLine("<meta http-equiv=" & Chr(34) & "Content-Type" & Chr(34) & " content=" & Chr(34) & "text/html; charset=UTF-8" & Chr(34) & ">")
        writer.WriteLine("<link rel=" & Chr(34) & "stylesheet" & Chr(34) & " href=" & Chr(34) & CSS_file_print & Chr(34) & " type=" & Chr(34) & "text/css" & Chr(34) & " media=" & Chr(34) & "print" & Chr(34) & " />")
        writer.WriteLine("<link rel=" & Chr(34) & "stylesheet" & Chr(34) & " type=" & Chr(34) & "text/css" & Chr(34) & " href=" & Chr(34) & CSS_file_screen & Chr(34) & ">")
        writer.WriteLine("<script type=" & Chr(34) & "text/javascript" & Chr(34) & " src=" & Chr(34) & "javascript/jquery.Min.js" & Chr(34) & "></script>")
        writer.WriteLine("<script type=" & Chr(34) & "text/javascript" & Chr(34) & " src=" & Chr(34) & "javascript/highcharts.js" & Chr(34) & "></script>")
        writer.WriteLine("<script type=" & Chr(34) & "text/javascript" & Chr(34) & ">")
        writer.WriteLine("var chart;")
        ' The chart is built in jQuery's ready handler because the target div is written after
        ' this script, further down the page.
        writer.WriteLine("$(document).ready(function() {")
        writer.WriteLine("chart = new Highcharts.Chart({")
        writer.WriteLine("chart: {")
        ' 'container' matches the div id written at the end of this routine, so only one chart
        ' from this routine can appear on a page.
        writer.WriteLine("renderTo: 'container',")
        writer.WriteLine("defaultSeriesType: 'column'")
        writer.WriteLine("},")
        writer.WriteLine("title: {")
        ' The title is placed in a single-quoted JavaScript string, so each apostrophe is escaped
        ' first. "Bob's" becomes 'Bob\'s'.
        writer.WriteLine("text: '" & c_title.Replace("'", "\'") & "'")
        writer.WriteLine("},")
        writer.WriteLine("subtitle: {")
        writer.WriteLine("text: '" & c_subtitle.Replace("'", "\'") & "'")
        writer.WriteLine("},")
        writer.WriteLine("xAxis: {")
        Dim c As Object
        Dim values_text As Object = ""
        c = -1

        Do
            c += 1
            If values_text <> "" Then
                values_text &= ", "
            End If
            ' Category labels are wrapped in single quotes to match the string style of the rest
            ' of this script.
            values_text &= "'" & dgv.Rows(c).Cells("Item").Value & "'"
            If c = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        values_text = "categories: [" & values_text & "],"
        writer.WriteLine(values_text)

        writer.WriteLine("title: {")
        writer.WriteLine("text: 'Year'")
        writer.WriteLine("}")
        writer.WriteLine("},")

        writer.WriteLine("yAxis: {")
        writer.WriteLine("title: {")
        writer.WriteLine("text: 'Number',")
        writer.WriteLine("align: 'middle'")
        writer.WriteLine("}")
        writer.WriteLine("},")

        writer.WriteLine("tooltip: {")
        writer.WriteLine("formatter: function() {")
        ' The tooltip shows the category and value, for example "2020: 7 observations".
        writer.WriteLine("return ''+")
        writer.WriteLine("this.x +': '+ this.y +' observations';")
        writer.WriteLine("}")
        writer.WriteLine("},")

        writer.WriteLine("legend: {")
        writer.WriteLine("enabled: false")
        writer.WriteLine("},")

        writer.WriteLine("credits: {")
        writer.WriteLine("enabled: false")
        writer.WriteLine("},")

        writer.WriteLine("series: [{")
        writer.WriteLine("name: 'Number',")


        values_text = ""
        c = -1
        ' The values are rebuilt in grid order, so each number stays paired with the category at
        ' the same position.
        Do
            c += 1
            If values_text <> "" Then
                values_text &= ", "
            End If
            values_text &= dgv.Rows(c).Cells("Value").Value
            If c = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        values_text = "data: [" & values_text & "]"
        writer.WriteLine(values_text)

        writer.WriteLine("}]")
        writer.WriteLine("});")
        writer.WriteLine("});")
        writer.WriteLine("</script>")
        ' The head is closed only after the inline chart script. The body is then opened with
        ' class "report2" for the stylesheets.
        writer.WriteLine("</head>")
        Dim doc_type As Object = "report2"
        writer.WriteLine("<body class=" & doc_type & ">")

        ' c_width and c_height set fixed pixel sizes here, while the Chart.js canvases use them
        ' only as maximum sizes.
        writer.WriteLine("<div id=" & Chr(34) & "container" & Chr(34) & " style=" & Chr(34) & "width: " & c_width & "px; height: " & c_height & "px; margin: 0 auto" & Chr(34) & "></div>")

    End Sub
    ''' <summary>
    ''' Writes a one-row bordered table that shows the active filter as "name: value", plus a remove
    ''' icon. The icon's link target is the filter name with ".rem" added. Filter "Site" with value
    ''' "A" shows "Site: A" and links to "Site.rem".
    ''' </summary>
    Public Sub filter_html_table(ByVal writer As IO.StreamWriter, ByVal filter As String, ByVal value As String)

        writer.WriteLine("<table style=" & Chr(34) & "background-color:#FFFFFF; border:1px solid black;" & Chr(34) & ">")
        writer.WriteLine("<tbody>")

        writer.WriteLine("<tr>")

        writer.WriteLine("<td>" & filter & ": " & value & "</td>")
        writer.WriteLine("<td><a href=" & Chr(34) & filter & ".rem" & Chr(34) & "><img title=" & Chr(34) & "Remove filter" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 16px; height: 16px;" & Chr(34) & " src=" & Chr(34) & "graphics/filterclose.png" & Chr(34) & "></a></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub
End Module
