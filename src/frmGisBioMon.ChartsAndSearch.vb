' Builds HTML chart pages and runs the simple species search for the form. chart_generate writes
' html_chart.htm under LAD_path and shows it in WebBrowser1. It starts with chart_header_chartjs,
' then handles each checked chart in CheckedListBox3: it fills ChartDataGrid from BioMonResults
' with a chart_generate_data_* method and passes that grid to chart_biomon_trend_chartjs, then
' finishes with Endrep. BioMonResults is filled by treeview_search from SimpleSearchFiltersGrid,
' and chart_subtitle reads that same grid, so charts describe the most recent search.
' ChartDataGrid is shared scratch space that each data method clears, so each chart must be
' written before the next data method runs.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Dynamic

Partial Public Class frmGISBioMon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a Highcharts bar chart page with fixed categories and values into the same
    ''' html_chart.htm that chart_generate uses, then shows it in the browser. The script and
    ''' stylesheet paths are relative, so they resolve against the file's folder under LAD_path.
    ''' </summary>
    Private Sub example_highcharts()
        Dim file2 As String = LAD_path & "\html_chart.htm"
        Dim report As Object = "report2"
        ' The StreamWriter creates or overwrites the file. Closing it at End Using flushes the
        ' page to disk before the browser is sent to it below, so the browser never loads a
        ' half-written file.
        Using writer As StreamWriter = New StreamWriter(file2)
            writer.WriteLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01//EN"" ""http://www.w3.org/TR/html4/strict.dtd"">")
            writer.WriteLine("<html>")
            writer.WriteLine("<head>")
            writer.WriteLine("<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">")
            writer.WriteLine("<link rel=""stylesheet"" href=""" & CSS_file_print & """ type=""text/css"" media=""print"" />")
            writer.WriteLine("<link rel=""stylesheet"" type=""text/css"" href=""" & CSS_file_screen & """>")
            writer.WriteLine("<script type=""text/javascript"" src=""javascript/jquery.Min.js""></script>")
            writer.WriteLine("<script type=""text/javascript"" src=""javascript/highcharts.js""></script>")
            writer.WriteLine("<script type=""text/javascript"">")
            writer.WriteLine("var chart;")
            writer.WriteLine("$(document).ready(function() {")
            writer.WriteLine("chart = new Highcharts.Chart({")
            writer.WriteLine("chart: {")
            ' 'container' must match the id of the div written near the end of the page; renaming
            ' one without the other leaves the chart with nowhere to draw.
            writer.WriteLine("renderTo: 'container',")
            writer.WriteLine("defaultSeriesType: 'bar'")
            writer.WriteLine("},")
            writer.WriteLine("title: {")
            writer.WriteLine("text: 'Regional breakdown for Arable reversion to permanent unimproved (unfertilised) grassland to prevent erosion or run-off'")
            writer.WriteLine("},")
            writer.WriteLine("subtitle: {")
            writer.WriteLine("text: 'Emissions for 250 years'")
            writer.WriteLine("},")
            writer.WriteLine("xAxis: {")
            writer.WriteLine("subtitle: {")
            writer.WriteLine("text: 'Time horizon 250 years'")
            writer.WriteLine("},")
            ' Highcharts pairs categories with the series data by position: the first value
            ' belongs to the first category, and so on. Both lists must keep the same order and
            ' length when either is edited.
            writer.WriteLine("categories: ['Lincolnshire', 'Norfolk', 'North Yorkshire CC', 'Aberdeen City and Aberdeenshire', 'Suffolk', 'Hampshire CC', 'Cambridgeshire CC', 'East Riding of Yorkshire', 'Essex CC', 'Kent CC', 'Wiltshire CC', 'Oxfordshire', 'Leicestershire CC and Rutland', 'Northamptonshire', 'Northumberland', 'Shropshire CC', 'Warwickshire', 'Gloucestershire', 'Devon CC', 'Herefordshire, County of', 'Scottish Borders', 'Dorset CC', 'Perth & Kinross and Stirling', 'North Nottinghamshire', 'Cornwall and Isles of Scilly', 'Somerset', 'Hertfordshire', 'Worcestershire', 'West Sussex', 'Angus and Dundee City', 'Clackmannanshire and Fife', 'Buckinghamshire CC', 'Bedfordshire CC', 'Staffordshire CC', 'North and North East Lincolnshire', 'Berkshire', 'Durham CC', 'Barnsley, Doncaster and Rotherham', 'East Sussex CC', 'Inverness & Nairn and Moray, Badenoch & Strathspey', 'East Lothian and Midlothian', 'Cheshire CC', 'Surrey', 'South Nottinghamshire', 'Lancashire CC', 'South West Wales', 'Powys', 'Bath and North East Somerset, North Somerset and South Gloucestershire', 'South and West Derbyshire', 'Caithness & Sutherland and Ross & Cromarty', 'West and South of Northern Ireland', 'East of Northern Ireland', 'Calderdale, Kirklees and Wakefield', 'East Derbyshire', 'Peterborough', 'Leeds', 'North of Northern Ireland', 'Dumfries & Galloway', 'York', 'Hartlepool and Stockton-on-Tees', 'Milton Keynes', 'Darlington', 'Isle of Wight', 'Telford and Wrekin', 'Conwy and Denbighshire', 'Tyneside', 'East Cumbria', 'Swindon', 'South Lanarkshire', 'South Teesside', 'Falkirk', 'West Lothian', 'Bridgend and Neath Port Talbot', 'Halton and Warrington', 'Outer Belfast', 'Flintshire and Wrexham', 'Monmouthshire and Newport', 'Solihull', 'East Merseyside', 'Gwynedd', 'Greater Manchester North', 'Edinburgh, City of', 'Cardiff and Vale of Glamorgan', 'West Cumbria', 'Central Valleys', 'Isle of Anglesey', 'East Dunbartonshire, West Dunbartonshire and Helensburgh & Lomond', 'Thurrock', 'South Ayrshire', 'Medway', 'Sunderland', 'Gwent Valleys', 'Inverclyde, East Renfrewshire and Renfrewshire', 'Outer London - South', 'Greater Manchester South', 'Sefton', 'North Lanarkshire', 'Swansea', 'Outer London - East and North East', 'East Ayrshire and North Ayrshire mainland', 'Eilean Siar (Western Isles)', 'Wirral', 'Bradford', 'Coventry', 'Orkney Islands', 'Torbay', 'Derby', 'Birmingham', 'Walsall and Wolverhampton', 'Sheffield', 'Brighton and Hove', 'Luton', 'Glasgow City', 'Blackburn with Darwen', 'Dudley and Sandwell', 'Southend-on-Sea', 'Bournemouth and Poole', 'Nottingham', 'Lochaber, Skye & Lochalsh, Arran & Cumbrae and Argyll & Bute', 'Liverpool', 'Leicester', 'Kingston upon Hull, City of', 'Outer London - West and North West', 'Belfast', 'Blackpool', 'Plymouth', 'Stoke-on-Trent', 'Shetland Islands', 'Bristol, City of', 'Portsmouth', 'Inner London - East', 'Inner London - West', 'Southampton'],")
            writer.WriteLine("title: {")
            writer.WriteLine("text: null")
            writer.WriteLine("}")
            writer.WriteLine("},")
            writer.WriteLine("yAxis: {")
            writer.WriteLine("title: {")
            writer.WriteLine("text: 'tCO2e',")
            writer.WriteLine("align: 'high'")
            writer.WriteLine("}")
            writer.WriteLine("},")
            writer.WriteLine("tooltip: {")
            writer.WriteLine("formatter: function() {")
            writer.WriteLine("return ''+")
            writer.WriteLine("this.series.name +': '+ this.y +' tCO2e';")
            writer.WriteLine("}")
            writer.WriteLine("},")
            writer.WriteLine("legend: {")
            writer.WriteLine("enabled: false")
            writer.WriteLine("},")
            writer.WriteLine("credits: {")
            writer.WriteLine("enabled: false")
            writer.WriteLine("},")
            writer.WriteLine("series: [{")
            writer.WriteLine("name: 'tCO2e',")
            writer.WriteLine("data: [-252804598.4, -204567474.8, -175269718.4, -152624838.2, -149501655, -114190272.3, -109344498.9, -108192094.2, -107961526.8, -103695986.4, -101433683.9, -94768151.9, -83625407.2, -80876925.9, -78655599.2, -77713507.6, -74725914.8, -73611519.9, -73402633.4, -71649243.9, -69153026.1, -68628371.3, -68160161.3, -55746355.4, -55084422.8, -54106504.5, -52356854.2, -51117193.9, -50658653, -50185701.5, -47552751.1, -46404436.6, -45272540.6, -39019487.8, -38693481.6, -35629926.4, -35018885.2, -34302788.1, -32905759.4, -31480650.5, -28690295.7, -27854743.9, -23667287.2, -22464741.1, -21799235, -20744650.3, -19071293, -18670271.1, -16867250.2, -14952431.5, -14829265.2, -14653743.5, -14384744.8, -13797761.6, -11844236.7, -11829764.9, -11213655.9, -10480480.1, -9106778.7, -9031820.4, -8998538.8, -8730329.1, -8664132.8, -8503398.1, -8357371.1, -7611941.5, -7601803.9, -7560238.4, -7514536.7, -7386023, -7112816.8, -7094867.7, -6266923.8, -6070469.9, -5929827.7, -5866370, -5403416.4, -5236504.7, -4927365.5, -4571783.2, -4225397.1, -4061978.5, -3726752.3, -3686405, -3498800.3, -3449260.7, -3429146.2, -3397093.9, -3326262.2, -2736989, -2673515.2, -2501705.9, -2327528.1, -2212050.7, -2200204.6, -2178860.8, -2063984.8, -1786159.1, -1752887.2, -1052100.8, -1023089, -1020968.1, -839145.5, -681784.4, -645747.1, -543456, -506255.6, -505044, -494628.5, -441213.2, -439540.6, -407129.2, -406594.4, -321676.4, -302618.8, -301407.6, -287062.3, -280803.9, -261465.5, -219616.5, -215632.3, -201112.8, -166862, -144154, -125171.9, -93768.8, -2830.4, 0, 0, 0, 0, 0, 1609.5]")
            writer.WriteLine("}]")
            writer.WriteLine("});")
            writer.WriteLine("});")
            writer.WriteLine("</script>")
            writer.WriteLine("</head>")
            report = "report2"
            ' Chr(61) is "=", so this line writes the body tag with its class set to the value of
            ' report.
            writer.WriteLine("<body class" & Chr(61) & report & ">")
            writer.WriteLine("<div id=""container"" style=""width: 1190.4px; height: 1995px; margin: 0 auto""></div>")
        End Using
        WebBrowser1.Navigate(file2)
    End Sub
    ''' <summary>
    ''' Writes a fixed Chart.js bar chart sample to the same html_chart.htm and closes the page with
    ''' Endrep, as chart_generate does, then displays it.
    ''' </summary>
    Sub chart_chartjs()
        Dim file2 As String = LAD_path & "\html_chart.htm"
        Using writer As StreamWriter = New StreamWriter(file2)

            writer.WriteLine("<!DOCTYPE html>")
            writer.WriteLine("<html>")
            writer.WriteLine("<head>")

            ' Asks the WebBrowser control, which uses the Internet Explorer engine, for its newest
            ' document mode. The control otherwise falls back to an old mode that lacks the canvas
            ' support Chart.js draws on.
            writer.WriteLine("<meta http-equiv=""X-UA-Compatible"" content=""IE=edge"" /> ")
            writer.WriteLine("</head>")

            writer.WriteLine("<script ")
            writer.WriteLine("src=""javascript/chart.min.js"">")
            writer.WriteLine("</script>")

            writer.WriteLine("<body>")

            ' The canvas id is the name passed to new Chart below, which tells Chart.js where to
            ' draw.
            writer.WriteLine("<canvas id=""myChart"" style=""width:100%;max-width:700px""></canvas>")

            writer.WriteLine("<script>")
            ' xValues, yValues and barColors are matched by index, so the first label, value and
            ' colour form one bar.
            writer.WriteLine("var xValues = [""Italy"", ""France"", ""Spain"", ""USA"", ""Argentina""];")
            writer.WriteLine("var yValues = [55, 49, 44, 24, 15];")
            writer.WriteLine("var barColors = [""red"", ""green"",""blue"",""orange"",""brown""];")
            writer.WriteLine("new Chart(""myChart"", {")
            writer.WriteLine("type: ""bar"",")
            writer.WriteLine("data: {")
            writer.WriteLine("labels: xValues,")
            writer.WriteLine("datasets: [{")
            writer.WriteLine("backgroundColor: barColors,")
            writer.WriteLine("data: yValues")
            writer.WriteLine("}]")
            writer.WriteLine("},")
            writer.WriteLine("options: {")
            writer.WriteLine("legend: {display: false},")
            writer.WriteLine("title: {")
            writer.WriteLine("display: true,")
            writer.WriteLine("text: ""World Wine Production 2018""")
            writer.WriteLine("}")
            writer.WriteLine("}")
            writer.WriteLine("});")
            writer.WriteLine("</script>")
            Endrep(writer)
        End Using
        WebBrowser1.Navigate(file2)
    End Sub
    ''' <summary>
    ''' Menu route to chart_generate. It only checks that a group is chosen when the percent chart
    ''' (list index 1) is ticked, because chart_generate reads ToolStripComboBox3.SelectedItem for
    ''' that chart. Unlike the toolbar button, it does not require any chart to be ticked and does
    ''' not open the data panel.
    ''' </summary>
    Private Sub HTMLChartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HTMLChartToolStripMenuItem.Click
        If CheckedListBox3.GetItemCheckState(1) = CheckState.Checked And ToolStripComboBox3.SelectedIndex = -1 Then
            MsgBox("Please select a group to express the percentage by.", MsgBoxStyle.Critical, "Please select a taxanomic group")
            Exit Sub
        End If
        chart_generate()
    End Sub

    ''' <summary>
    ''' Sends the browser to a public chart demo page. WebBrowser.Navigate returns once navigation
    ''' has started, so http_skipper is True only while that call runs, not for the whole page load.
    ''' </summary>
    Private Sub ChartTesterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartTesterToolStripMenuItem.Click
        Dim txtURL As String
        txtURL = "https://www.fusioncharts.com/charts/column-bar-charts/simple-column-chart?framework=javascript"
        http_skipper = True
        WebBrowser1.Navigate(txtURL)
        http_skipper = False
    End Sub
    ''' <summary>
    ''' Toolbar route to chart_generate. It walks every entry in CheckedListBox3 to count ticked
    ''' charts. It also refuses to continue when the entry whose ItemData is 2 is ticked without a
    ''' group in ToolStripComboBox3. chart_generate finds the percent chart by list index 1 instead,
    ''' so the two checks agree only while the entry at index 1 carries ItemData 2.
    ''' </summary>
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        Dim count_checked_charts As Object = 0
        Dim lngItemData As Object
        Dim i As Object = -1
        ' Index 0 is read before the end test, so the list must hold at least one entry. The loop
        ' stops after index Count - 1.
        Do
            i = i + 1
            If CheckedListBox3.GetItemCheckState(i) = CheckState.Checked Then
                ' List entries are clsItemData objects; their ItemData is read as an Integer to
                ' identify which chart an entry stands for.
                lngItemData = CInt(CType(CheckedListBox3.Items(i), clsItemData).ItemData)
                If lngItemData = 2 Then
                    If ToolStripComboBox3.SelectedIndex = -1 Then
                        MsgBox("Please select a group to express the percentage by.", MsgBoxStyle.Critical, "Please select a taxanomic group")
                        Exit Sub
                    End If
                End If
                count_checked_charts = count_checked_charts + 1
            End If
            If i = CheckedListBox3.Items.Count - 1 Then
                Exit Do
            End If
        Loop

        ' With nothing ticked, no file is written and the browser keeps its current page.
        If count_checked_charts = 0 Then
            MsgBox("No charts have been selected.", MsgBoxStyle.Critical, "Please select a chart")
        Else
            ' chart_generate runs on the UI thread and can scan BioMonResults many times, so the
            ' wait cursor covers the whole run.
            Cursor.Current = Cursors.WaitCursor
            chart_generate()
            Cursor.Current = Cursors.Default
            ' The data panel menu item's handler is called only when Panel2 is collapsed, so the
            ' panel's state is touched only in that case.
            If SplitContainer2.Panel2Collapsed = True Then
                DataPanelToolStripMenuItem_Click(sender, New System.EventArgs)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds the chart page from the search results. Charts are fixed by list position: 0 is
    ''' observations per year, 1 is observations as a percent of a group, and 2 is species per year.
    ''' Each ticked chart rebuilds ChartDataGrid and is written straight away, so a later chart
    ''' never sees an earlier chart's data.
    ''' </summary>
    Sub chart_generate()
        Dim file As String = LAD_path & "\html_chart.htm"
        Using writer As StreamWriter = New StreamWriter(file)
            ' The maincontent div opens before the header and is closed after the last chart, so
            ' every chart and every "No data" note sits inside it.
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            Dim intChartX
            Dim intChartY
            Dim title
            Dim subtitle
            ' Chart size comes from the window. For example, a browser 1000 px wide and a form 801
            ' px high give 960 by 360.5, because / is floating-point division.
            intChartX = WebBrowser1.Width - 40
            intChartY = Me.Height / 2 - 40

            chart_header_chartjs(writer)

            ToolStripStatusLabel2.Visible = True
            ' Comparing the Boolean result with True again gives the same outcome as the plain
            ' check.
            If CheckedListBox3.GetItemCheckState(0) = CheckState.Checked = True Then
                ToolStripStatusLabel2.Text = "Creating observations chart..."
                ' DoEvents lets the status text and progress bar repaint before the long data
                ' loop. Other queued UI events can also run at this point.
                Application.DoEvents()
                ToolStripProgressBar1.Visible = True
                chart_generate_data_number_observations()
                title = "Number of observations"
                subtitle = chart_subtitle()

                ' A search with no usable Year values leaves ChartDataGrid empty, so the page
                ' shows "No data" in place of that chart.
                If ChartDataGrid.Rows.Count <> 0 Then
                    chart_biomon_trend_chartjs(writer, ChartDataGrid, intChartX, intChartY, title, subtitle, "1")
                Else
                    writer.WriteLine("<p>No data</p>")
                End If
            End If

            If CheckedListBox3.GetItemCheckState(1) = CheckState.Checked = True Then
                ToolStripStatusLabel2.Text = "Creating percent observations chart..."
                Application.DoEvents()
                ToolStripProgressBar1.Visible = True
                ' This data method also reads ToolStripComboBox2.SelectedItem, so that box needs a
                ' selection as well.
                chart_generate_data_number_observations_percent_of_group()
                ' Needs a selection in ToolStripComboBox3. ToolStripButton13_Click and the HTML
                ' chart menu item check for one before calling.
                title = "Number of observations as percent of " & ToolStripComboBox3.SelectedItem.ToString
                subtitle = chart_subtitle()

                If ChartDataGrid.Rows.Count <> 0 Then
                    chart_biomon_trend_chartjs(writer, ChartDataGrid, intChartX, intChartY, title, subtitle, "2")
                Else
                    writer.WriteLine("<p>No data</p>")
                End If
            End If

            If CheckedListBox3.GetItemCheckState(2) = CheckState.Checked = True Then
                ToolStripStatusLabel2.Text = "Creating number of species chart..."
                Application.DoEvents()
                ' Unlike the other two charts, this one does not make the progress bar visible.
                ' The bar shows here only if an earlier chart in the same run turned it on. The
                ' species chart also gets an empty subtitle, not the search description.
                chart_generate_data_number_species()

                title = "Number of species"
                subtitle = ""

                If ChartDataGrid.Rows.Count <> 0 Then
                    chart_biomon_trend_chartjs(writer, ChartDataGrid, intChartX, intChartY, title, subtitle, "3")
                Else
                    writer.WriteLine("<p>No data</p>")
                End If
            End If

            ' Status label and progress bar are hidden only after all ticked charts are written.
            ToolStripStatusLabel2.Visible = False
            ToolStripProgressBar1.Visible = False
            writer.WriteLine("</div>")

            Endrep(writer)

        End Using

        ' Navigate runs after End Using, so the file is closed and complete when the browser loads
        ' it.
        WebBrowser1.Navigate(file)

    End Sub
    ''' <summary>
    ''' Fills ChartDataGrid with one row per distinct year in BioMonResults, with Item as the year
    ''' and Value as the number of records for that year. For example, rows with years 2001, 2003
    ''' and 2001 give 2001 with 2 and 2003 with 1.
    ''' </summary>
    Sub chart_generate_data_number_observations()
        ChartDataGrid.Rows.Clear()
        ChartDataGrid.Columns.Clear()
        ChartDataGrid.Columns.Add("Item", "Item")
        ChartDataGrid.Columns.Add("Value", "Value")
        Dim uniqueID As String()
        ' Collects the distinct text of every Year cell. Empty text is skipped below, and every
        ' other year text must convert with CInt.
        uniqueID = (From row As DataGridViewRow In BioMonResults.Rows.Cast(Of DataGridViewRow)() Where row.Cells("Year").Value.ToString() Is Nothing = False Select cell_value = row.Cells("Year").Value.ToString()).Distinct().ToArray
        Dim count_index As Object
        For i As Integer = 0 To uniqueID.GetUpperBound(0) Step 1
            If uniqueID(i) <> "" Then
                ChartDataGrid.Rows.Add()
                count_index = ChartDataGrid.Rows.Count - 1
                ChartDataGrid.Rows(count_index).Cells("Item").Value = CInt(uniqueID(i))
            End If
        Next
        ' No years means the grid stays empty. chart_generate treats that as "No data", and the
        ' loops below are skipped because they assume at least one row.
        If ChartDataGrid.Rows.Count = 0 Then
            Exit Sub
        End If
        ' The progress bar runs from 0 to the number of years; Value is set to each row index as
        ' that year finishes.
        ToolStripProgressBar1.Maximum = ChartDataGrid.Rows.Count
        ' Items are stored as Integers, so the sort is numeric and the chart's axis runs from the
        ' earliest year to the latest.
        ChartDataGrid.Sort(ChartDataGrid.Columns("Item"), System.ComponentModel.ListSortDirection.Ascending)
        Dim Year As Object
        Dim SearchRowno As Object
        Dim index As Object
        Dim count_observations As Object
        index = -1
        ' Each year triggers a full scan of BioMonResults, so the work grows with years times
        ' records.
        Do
            index = index + 1
            Year = CInt(ChartDataGrid.Rows(index).Cells("Item").Value)
            count_observations = 0
            SearchRowno = -1
            ' BioMonResults has at least one row here, because the years above came from its rows,
            ' so reading row 0 before the end test is valid.
            Do
                SearchRowno = SearchRowno + 1
                ' The Year cell and the Integer year are compared with late binding, so a year
                ' stored as text such as "2001" matches 2001 numerically.
                If BioMonResults.Rows(SearchRowno).Cells("Year").Value = Year Then
                    count_observations = count_observations + 1
                End If
                If SearchRowno = BioMonResults.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
            ChartDataGrid.Rows(index).Cells("Value").Value = count_observations
            ToolStripProgressBar1.Value = index
            If index = ChartDataGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Same year rows and counts as chart_generate_data_number_observations, but each Value is that
    ''' year's count as a percentage of get_obs_for_group_and_year for the chosen group and taxon,
    ''' rounded to one decimal. For example, 12 records out of 80 give 15, and 1 out of 3 gives
    ''' 33.3.
    ''' </summary>
    Sub chart_generate_data_number_observations_percent_of_group()
        ChartDataGrid.Rows.Clear()
        ChartDataGrid.Columns.Clear()
        ChartDataGrid.Columns.Add("Item", "Item")
        ChartDataGrid.Columns.Add("Value", "Value")
        Dim uniqueID As String()
        uniqueID = (From row As DataGridViewRow In BioMonResults.Rows.Cast(Of DataGridViewRow)() Where row.Cells("Year").Value.ToString() Is Nothing = False Select cell_value = row.Cells("Year").Value.ToString()).Distinct().ToArray

        Dim count_index As Object
        For i As Integer = 0 To uniqueID.GetUpperBound(0) Step 1
            If uniqueID(i) <> "" Then
                ChartDataGrid.Rows.Add()
                count_index = ChartDataGrid.Rows.Count - 1
                ChartDataGrid.Rows(count_index).Cells("Item").Value = CInt(uniqueID(i))
            End If
        Next
        If ChartDataGrid.Rows.Count = 0 Then
            Exit Sub
        End If
        ToolStripProgressBar1.Maximum = ChartDataGrid.Rows.Count
        ChartDataGrid.Sort(ChartDataGrid.Columns("Item"), System.ComponentModel.ListSortDirection.Ascending)

        Dim Year As Object
        Dim SearchRowno As Object
        Dim value As Object
        Dim index As Object
        Dim count_observations As Object
        index = -1
        Do
            index = index + 1
            Year = CInt(ChartDataGrid.Rows(index).Cells("Item").Value)
            count_observations = 0
            SearchRowno = -1
            Do
                SearchRowno = SearchRowno + 1
                If BioMonResults.Rows(SearchRowno).Cells("Year").Value = Year Then
                    count_observations = count_observations + 1
                End If
                If SearchRowno = BioMonResults.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop

            Dim Group As Object
            Dim Taxon As Object
            Dim group_observations As Object
            ' Both combo boxes must have a selection, or SelectedItem.ToString fails. They are
            ' read again for every year, though they cannot change during the loop.
            Group = ToolStripComboBox2.SelectedItem.ToString
            Taxon = ToolStripComboBox3.SelectedItem.ToString
            group_observations = get_obs_for_group_and_year(Group, Taxon, Year)
            ' A year with no group records is charted as 0, which also avoids dividing by zero.
            If group_observations = 0 Then
                value = 0
            Else
                ' / returns a Double. Math.Round with a digit count rounds exact midpoints to the
                ' even digit, but a value with at most one decimal, such as 12.5, passes through
                ' unchanged.
                value = (count_observations / group_observations) * 100
                value = Math.Round(value, 1)
            End If
            ChartDataGrid.Rows(index).Cells("Value").Value = value
            ToolStripProgressBar1.Value = index
            If index = ChartDataGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' One row per distinct year, sorted as in the other data methods, with Value set to the number
    ''' of distinct species recorded in that year.
    ''' </summary>
    Sub chart_generate_data_number_species()
        ChartDataGrid.Rows.Clear()
        ChartDataGrid.Columns.Clear()
        ChartDataGrid.Columns.Add("Item", "Item")
        ChartDataGrid.Columns.Add("Value", "Value") ' Number species
        Dim uniqueID As String()
        uniqueID = (From row As DataGridViewRow In BioMonResults.Rows.Cast(Of DataGridViewRow)() Where row.Cells("Year").Value.ToString() Is Nothing = False Select cell_value = row.Cells("Year").Value.ToString()).Distinct().ToArray

        Dim count_index As Object
        For i As Integer = 0 To uniqueID.GetUpperBound(0) Step 1
            If uniqueID(i) <> "" Then
                ChartDataGrid.Rows.Add()
                count_index = ChartDataGrid.Rows.Count - 1
                ChartDataGrid.Rows(count_index).Cells("Item").Value = CInt(uniqueID(i))
            End If
        Next
        If ChartDataGrid.Rows.Count = 0 Then
            Exit Sub
        End If
        ToolStripProgressBar1.Maximum = ChartDataGrid.Rows.Count
        ChartDataGrid.Sort(ChartDataGrid.Columns("Item"), System.ComponentModel.ListSortDirection.Ascending)
        Dim Year As Object
        Dim species_number_for_year As Object
        Dim index As Object
        index = -1
        Do
            index = index + 1
            Year = CInt(ChartDataGrid.Rows(index).Cells("Item").Value)
            ' Each call rescans all of BioMonResults, so this chart is the slowest of the three
            ' when there are many years.
            species_number_for_year = chart_get_species_number_for_year(Year)
            ChartDataGrid.Rows(index).Cells("Value").Value = species_number_for_year
            ToolStripProgressBar1.Value = index
            If index = ChartDataGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Counts the distinct species with at least one record in year Y1. For each distinct Species
    ''' text, it scans the rows until it finds one with that species and year, then counts it once.
    ''' For example, rows (Bee, 2001), (Bee, 2001) and (Ant, 2002) give 1 for 2001 and 1 for 2002.
    ''' </summary>
    Function chart_get_species_number_for_year(ByVal Y1) As Object
        ' Assigning to the function's name sets its return value, so 0 is returned if nothing is
        ' counted.
        chart_get_species_number_for_year = 0
        Dim uniqueID As String()
        uniqueID = (From row As DataGridViewRow In BioMonResults.Rows.Cast(Of DataGridViewRow)() Where row.Cells("Species").Value.ToString() Is Nothing = False Select cell_value = row.Cells("Species").Value.ToString()).Distinct().ToArray
        Dim index As Object
        Dim SpecCount As Object
        SpecCount = 0
        For i As Integer = 0 To uniqueID.GetUpperBound(0) Step 1
            If uniqueID(i) <> "" Then
                index = -1
                Do
                    index = index + 1
                    ' Species and Year cells are compared with late binding against the string and
                    ' the year passed in.
                    If BioMonResults.Rows(index).Cells("Species").Value = uniqueID(i) Then
                        If BioMonResults.Rows(index).Cells("Year").Value = Y1 Then
                            SpecCount = SpecCount + 1
                            ' Leaving the scan at the first match counts a species once per year,
                            ' however many records it has.
                            Exit Do
                        End If
                    End If

                    ' A species not seen in Y1 is scanned to the last row before moving on to the
                    ' next species.
                    If index = BioMonResults.Rows.Count - 1 Then
                        Exit Do
                    End If
                Loop
            End If
        Next
        chart_get_species_number_for_year = SpecCount
    End Function
    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        reset_map()
    End Sub
    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        treeview_search()
    End Sub

    ''' <summary>
    ''' The simple search: the name typed in the search box, within the species group chosen in the
    ''' tree ("All" for every group). The records found are listed in the data panel.
    ''' </summary>
    Private Sub treeview_search()
        ' The filters grid is filled from the search text and the tree selection before the
        ' search. chart_subtitle later reads the same grid, so chart subtitles follow this search.
        set_simple_search_filters(SimpleSearchFiltersGrid, ToolStripTextBox1.Text, TreeView1)
        Cursor.Current = Cursors.WaitCursor 'signifies data extract is in progress
        UseWaitCursor = True
        ' The results grid is hidden while it is refilled. DoEvents lets the wait cursor and
        ' hidden grid take effect before the search starts.
        BioMonResults.Visible = False
        Application.DoEvents()
        reset_biomon_results_grid(BioMonResults, False)
        ToolStripStatusLabel2.Visible = True
        biomon_data_search_using_grid(SimpleSearchFiltersGrid, BioMonResults, ToolStripStatusLabel2, ToolStripProgressBar1, False) 'performs search
        ' The record count is read after the search has filled BioMonResults.
        ToolStripStatusLabel3.Text = "No. of records: " & CStr(BioMonResults.Rows.Count) 'update status label with number of records returned
        UseWaitCursor = False
        BioMonResults.Visible = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears the records from the map, which starts again with an empty layer for them.
    ''' </summary>
    Private Sub reset_map()
        ' All layers are removed first. The two grids are then set up again, and a new memory
        ' shapefile is created, so the map and its grids start empty together.
        AxMap1.RemoveAllLayers()
        setup_BioMonMapDataGrid()
        setup_MapDataSelectedGrid()
        EditMode = False
        ' current_layer now refers to the layer that biomon_create_memory_shapefile returns.
        ' EditMode is switched off just before, since the layer it applied to is gone.
        current_layer = biomon_create_memory_shapefile()
        AxMap1.Redraw()
    End Sub

    ''' <summary>
    ''' The search the charted records come from, e.g. "Scientific or common name: bombus; Species
    ''' group: Bees", or "All records" when it had no filter.
    ''' </summary>
    Private Function chart_subtitle() As String
        ' Built from row 0 of SimpleSearchFiltersGrid, taking non-empty cells in column order and
        ' joining them as "Column name: value" with "; " between them.
        Dim subtitle As String = ""
        Dim i, filter_value
        For i = 0 To SimpleSearchFiltersGrid.Columns.Count - 1
            filter_value = SimpleSearchFiltersGrid.Rows(0).Cells(i).Value
            ' Joining with "" turns an empty cell's Nothing into "", so empty cells are skipped
            ' rather than failing the comparison.
            If filter_value & "" <> "" Then
                ' The Species group cell holds a numeric id, which get_species_group_info turns
                ' into the text shown in the subtitle.
                If SimpleSearchFiltersGrid.Columns(i).Name = "Species group" Then filter_value = get_species_group_info(CInt(filter_value), 1)
                If subtitle <> "" Then subtitle = subtitle & "; "
                subtitle = subtitle & SimpleSearchFiltersGrid.Columns(i).Name & ": " & filter_value
            End If
        Next
        If subtitle = "" Then subtitle = "All records"
        Return subtitle
    End Function

End Class
