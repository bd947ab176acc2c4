Imports System.Drawing
Imports System.Reflection
Imports ClosedXML.Excel
Imports FEAST

''' <summary>
''' Biodiversity monitoring: the data manager (frmBioMonData), the map viewer (frmGISGen) and the
''' biodiversity monitoring map (frmGISBioMon). GBIF is out of reach in the tests, so the species
''' are identified from the species database and the taxonomy the workbooks carry.
''' </summary>
Public Class BioMonTests
    Inherits ProgramTest

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "feast-biomon-" & Guid.NewGuid().ToString("N"))

    ' The program started afresh in a data folder of the test's own, with no background map (the
    ' tests run without the internet) and what an administrator keeps in the central databases:
    ' the species groups and the species the workbooks hold.
    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(folder, "data"))
        Directory.CreateDirectory(folder)
        modMain.start_up()
        current_project = "" : current_fmdb = "" : current_BMDB = ""
        SaveSetting(program_name, "Settings", "US_BackgroundMap", "0")
        central_rows(efadb, "Sp01 Species Groups", "SGID", 1, "SG parent ID", 0, "Species group name", "Insects", "SG Level", 1, "BM Field", "Class", "BM Value", "Insecta", "Child_SGID_Catch_all", 0)
        central_rows(efadb, "Sp01 Species Groups", "SGID", 2, "SG parent ID", 1, "Species group name", "Bees", "SG Level", 2, "BM Field", "Family", "BM Value", "Apidae", "Child_SGID_Catch_all", 0)
        central_rows(efadb, "Sp01 Species Groups", "SGID", 3, "SG parent ID", 1, "Species group name", "Butterflies", "SG Level", 2, "BM Field", "Order", "BM Value", "Lepidoptera", "Child_SGID_Catch_all", 0)
        central_rows(FEAST_species_data_db, "GBIF IUCN Euro species", "speciesKey", 1340361, "species", "Bombus terrestris", "iucnRedListCategory", "LC")
        central_rows(FEAST_species_data_db, "GBIF IUCN Euro species", "speciesKey", 1920506, "species", "Pieris rapae", "iucnRedListCategory", "LC")
        central_rows(FEAST_species_data_db, "GBIF_cnames_en", "speciesKey", 1340361, "Scientific name", "Bombus terrestris", "Common name", "Buff-tailed bumblebee")
    End Sub

    ''' <summary>Adds a row (field, value, ...) to a table unless a row with its first value is there.</summary>
    Private Shared Sub central_rows(db_file As String, table As String, ParamArray field_values() As Object)
        add_row(db_file, table, True, field_values)
    End Sub

    Private Shared Sub add_row(db_file As String, table As String, only_new As Boolean, field_values() As Object)
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(db_file, False, False)
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "PARAMETERS [v] Text; SELECT * from [" & table & "] where [" & field_values(0) & "] = [v]")
        qdf.Parameters("v").Value = field_values(1)
        Dim rs As DAO.Recordset = qdf.OpenRecordset()
        If rs.EOF Or Not only_new Then
            rs.AddNew()
            For i = 0 To field_values.Length - 1 Step 2
                rs.Fields(field_values(i)).Value = field_values(i + 1)
            Next
            rs.Update()
        End If
        rs.Close()
        db.Close()
    End Sub

    ' Controls and handlers of the forms are not public: they are reached by name.
    Private Shared Function ctl(f As Object, name As String) As Object
        Return f.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(f)
    End Function

    Private Shared Sub click(f As Object, handler As String)
        f.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(f, New Object() {f, EventArgs.Empty})
    End Sub

    ''' <summary>A new monitoring file made by the program, opened in a new data manager.</summary>
    Private Function open_new_file() As frmBioMonData
        Dim bmd As String = Path.Combine(folder, "monitoring.bmd")
        CreateNewMDB_BMDB(bmd, 64, 4)
        current_BMDB = bmd
        Dim f As New frmBioMonData
        f.Show()
        Return f
    End Function

    ''' <summary>A Framework workbook with one sheet of records, read in and imported with "Import data".</summary>
    Private Sub import_workbook(f As frmBioMonData, source As String, sheet As String, ParamArray rows()() As Object)
        Dim xlsx As String = Path.Combine(folder, source & ".xlsx")
        Using wb As New XLWorkbook()
            wb.AddWorksheet("sampl_points_transects").Cell(1, 1).Value = "Site"
            Dim ws = wb.AddWorksheet(sheet)
            Dim headings() As String = {"Site", "Lat", "Long", "Year", "Recorded species", "Class", "Order", "Family"}
            For c = 0 To headings.Length - 1
                ws.Cell(1, c + 1).Value = headings(c)
                For r = 0 To rows.Length - 1
                    ws.Cell(r + 2, c + 1).Value = XLCellValue.FromObject(rows(r)(c), Globalization.CultureInfo.InvariantCulture)
                Next
            Next
            wb.SaveAs(xlsx)
        End Using
        f.FW_open_excel_data(xlsx, source)
        click(f, "ToolStripButton3_Click")
    End Sub

    Private Sub import_pan_traps_and_pollinators(f As frmBioMonData)
        import_workbook(f, "Framework_pantrap", "Bees",
                        New Object() {"PT1", 51.2, -0.5, 2019, "Bombus terrestris", "Insecta", "Hymenoptera", "Apidae"},
                        New Object() {"PT2", 51.3, -0.6, 2020, "Episyrphus balteatus", "Insecta", "Diptera", "Syrphidae"})
        import_workbook(f, "Framework_poll", "Butterflies",
                        New Object() {"T1", 51.4, -0.7, 2021, "Pieris rapae", "Insecta", "Lepidoptera", "Pieridae"},
                        New Object() {"T2", 51.5, -0.8, 2021, "Bombus terrestris", "Insecta", "Hymenoptera", "Apidae"})
    End Sub

    Private Shared Function records(sql As String) As List(Of Dictionary(Of String, Object))
        Dim result As New List(Of Dictionary(Of String, Object))
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(current_BMDB)
        Dim rs As DAO.Recordset = db.OpenRecordset(sql)
        Do While Not rs.EOF
            Dim rec As New Dictionary(Of String, Object)
            For Each fld In {"Species", "Year", "nubkey", "Common name", "IUCN Status", "Species group", "SGID", "Latitude"}
                rec(fld) = rs.Fields(fld).Value
            Next
            result.Add(rec)
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        Return result
    End Function

    Private Shared Function grid_species(f As Object) As List(Of String)
        Dim dgv As DataGridView = ctl(f, "BMDB_DataGrid")
        Return dgv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Species").Value)).ToList()
    End Function

    <Fact>
    Public Sub New_monitoring_file_opens_in_the_data_manager()
        Dim f = open_new_file()
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(current_BMDB)
        Assert.NotNull(db.OpenRecordset("SELECT * from [BioMonData]"))
        db.Close()
        Assert.Equal("monitoring.bmd", CType(ctl(f, "ToolStripStatusLabel1"), ToolStripStatusLabel).Text)
        Assert.True(CType(ctl(f, "ToolStripButton4"), ToolStripButton).Enabled)
        Assert.Contains("Number of records: 0", File.ReadAllText(LAD_path & "\bmdfile.htm"))
        f.Close()
    End Sub

    <Fact>
    Public Sub Pan_trap_and_pollinator_workbooks_are_imported()
        Dim f = open_new_file()
        import_pan_traps_and_pollinators(f)
        Dim recs = records("SELECT * from [BioMonData] ORDER BY [Year], [Species]")
        Assert.Equal(4, recs.Count)
        ' Known to the species database: key, common name and IUCN status; the group follows the
        ' family of the workbook.
        Dim bee = recs(0)
        Assert.Equal("Bombus terrestris", bee("Species"))
        Assert.Equal("1340361", CStr(bee("nubkey")))
        Assert.Equal("Buff-tailed bumblebee", bee("Common name"))
        Assert.Equal("Least concern", bee("IUCN Status"))
        Assert.Equal("Bees", bee("Species group"))
        Assert.Equal(51.2, CDbl(bee("Latitude")))
        ' Not known anywhere reachable: no key, grouped by its class only.
        Dim hoverfly = recs(1)
        Assert.Equal("Episyrphus balteatus", hoverfly("Species"))
        Assert.True(IsDBNull(hoverfly("nubkey")) OrElse CStr(hoverfly("nubkey")) = "")
        Assert.Equal("Insects", hoverfly("Species group"))
        Assert.Equal("Butterflies", recs(3)("Species group"))
        f.Close()
    End Sub

    <Fact>
    Public Sub Data_summary_counts_the_records_missing_a_common_name()
        Dim f = open_new_file()
        import_pan_traps_and_pollinators(f)
        f.Close()
        ' The hoverfly and the butterfly have no common name in the species database.
        Dim f2 As New frmBioMonData
        f2.Show()
        Assert.Contains("Number of records missing common name: 2<br>", File.ReadAllText(LAD_path & "\bmdfile.htm"))
        f2.Close()
    End Sub

    <Fact>
    Public Sub Records_are_filtered_by_year_and_shown_by_species_group_in_the_tree()
        Dim f = open_new_file()
        import_pan_traps_and_pollinators(f)
        ' Advanced search: a year filter of 2021 only.
        CType(ctl(f, "TabControl4"), TabControl).SelectedIndex = 2
        Dim years As DataGridView = ctl(f, "YearFilterGrid")
        years.Rows(0).Cells("Year (start)").Value = 2021
        years.Rows(0).Cells("Year (end)").Value = 2021
        click(f, "ToolStripButton22_Click")
        click(f, "ToolStripButton21_Click")
        Dim found = grid_species(f)
        found.Sort()
        Assert.Equal({"Bombus terrestris", "Pieris rapae"}, found.ToArray())
        ' Simple search: the Bees group chosen in the tree.
        Dim tree As TreeView = ctl(f, "TreeView1")
        tree.SelectedNode = tree.Nodes.Find("G2~2", True)(0)
        Assert.Equal({"Bombus terrestris", "Bombus terrestris"}, grid_species(f).ToArray())
        Assert.Equal("No. of records: 2", CType(ctl(f, "ToolStripStatusLabel2"), ToolStripStatusLabel).Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub A_search_with_no_match_reports_no_results()
        Dim f = open_new_file()
        import_pan_traps_and_pollinators(f)
        CType(ctl(f, "ToolStripTextBox1"), ToolStripTextBox).Text = "Apis mellifera"
        click(f, "ToolStripButton20_Click")
        Assert.Empty(grid_species(f))
        Assert.Equal("No. of records: 0", CType(ctl(f, "ToolStripStatusLabel2"), ToolStripStatusLabel).Text)
        Assert.Contains("No results", File.ReadAllText(LAD_path & "\biomon_search.htm"))
        f.Close()
    End Sub

    <Fact>
    Public Sub Filters_are_listed_and_removed_on_the_filters_page()
        Dim f = open_new_file()
        import_pan_traps_and_pollinators(f)
        Dim tabs As TabControl = ctl(f, "TabControl4")
        tabs.SelectedIndex = 0
        CType(ctl(f, "TextBox1"), TextBox).Text = "Bombus"
        click(f, "ToolStripButton22_Click")
        tabs.SelectedIndex = 2
        Dim years As DataGridView = ctl(f, "YearFilterGrid")
        years.Rows(0).Cells("Year (start)").Value = 2020
        years.Rows(0).Cells("Year (end)").Value = 2021
        click(f, "ToolStripButton22_Click")
        Dim page As String = File.ReadAllText(LAD_path & "\bmsfilters.htm")
        Assert.Contains("Scientific or common name: Bombus", page)
        Assert.Contains("Year range: 2020 to 2021", page)
        click(f, "ToolStripButton21_Click")
        Assert.Equal({"Bombus terrestris"}, grid_species(f).ToArray())
        ' The remove link of the year range takes both year columns away.
        f.GetType().GetMethod("WebBrowser2_Navigating", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {f, New WebBrowserNavigatingEventArgs(New Uri("file:///tmp/Year range.rem"), "")})
        Dim filters As DataGridView = ctl(f, "SearchFiltersGrid")
        Assert.Equal({"Scientific or common name"}, filters.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name).ToArray())
        click(f, "ToolStripButton21_Click")
        Assert.Equal(2, grid_species(f).Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub No_matching_records_are_not_added_to_the_biodiversity_monitoring_map()
        Dim f = open_new_file()
        import_pan_traps_and_pollinators(f)
        f.Close()
        Dim m As New frmGISBioMon
        m.Show()
        CType(ctl(m, "ToolStripTextBox1"), ToolStripTextBox).Text = "Apis mellifera"
        click(m, "ToolStripButton20_Click")
        ' The message the map gives is answered by a timer.
        Dim message As String = ""
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal)
                               If dlg Is Nothing Then Return
                               message = dlg.Text
                               dlg.Close()
                           End Sub
        t.Start()
        click(m, "ToolStripButton55_Click")
        t.Dispose()
        Assert.Equal("No data to import", message)
        Assert.Equal(0, CType(ctl(m, "AxMap1"), AxMapWinGIS.AxMap).get_Shapefile(current_layer).NumShapes)
        m.Close()
    End Sub

    <Fact>
    Public Sub Map_viewer_opens_the_map_of_a_land_manager_file()
        ' A project whose map holds the feature layer of its land manager file, as the map
        ' editor keeps it.
        Dim project As String = Path.Combine(folder, "farm.feast")
        Dim layer As String = Path.Combine(folder, "farm_features.shp")
        Dim sf As New MapWinGIS.Shapefile
        sf.CreateNewWithShapeID("", MapWinGIS.ShpfileType.SHP_POLYGON)
        Dim shp As New MapWinGIS.Shape
        shp.Create(MapWinGIS.ShpfileType.SHP_POLYGON)
        For Each p In {({-100.0, 6700000.0}), ({100.0, 6700000.0}), ({100.0, 6700200.0}), ({-100.0, 6700000.0})}
            shp.AddPoint(p(0), p(1))
        Next
        sf.EditAddShape(shp)
        sf.SaveAs(layer)
        CreateNewMDB_FEAST(project, 64, 2)
        current_project = project
        current_user_map = create_new_map("Farm map")
        add_row(project, "A01 Project files", False, {"File name", layer, "Type", "Layer", "GIS Type", 1})
        add_row(project, "M02 Map details", False, {"MapID", current_user_map, "FileID", get_layer_dbid_from_filename(layer), "File name", layer, "GIS Type", 1, "Order", 0, "Visible", "Y", "Current", "Y", "FillColour", "#00FF00"})

        MapViewer_Mode = 5
        Dim g As New frmGISGen
        g.Show()
        Dim map As AxMapWinGIS.AxMap = ctl(g, "AxMap1")
        Assert.Equal(1, map.NumLayers)
        Dim LH = map.get_LayerHandle(0)
        Assert.Equal(1, map.get_Shapefile(LH).NumShapes)
        Assert.Equal(Color.Lime.ToArgb(), CType(map.get_ShapeLayerFillColor(LH), Color).ToArgb())
        Assert.Equal(1, CType(ctl(g, "LayerGrid"), DataGridView).Rows.Count)
        g.Close()
        current_project = ""
    End Sub

    <Fact>
    Public Sub Map_viewer_cancelled_after_asking_for_a_location_is_not_taken_as_a_choice()
        ' The land manager's map: Select with no location picked asks whether to pick one, the
        ' answer Yes keeps the map open, and the map is then cancelled.
        MapViewer_Mode = PageItems.biodiversity_map_assessment
        Dim g As New frmGISGen
        g.Show()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal)
                               If dlg IsNot Nothing Then dlg.DialogResult = DialogResult.Yes
                           End Sub
        t.Start()
        click(g, "ToolStripButton2_Click")
        t.Dispose()
        Assert.True(g.Visible)
        click(g, "ToolStripButton1_Click")
        Assert.True(map_cancel)
    End Sub

    <Fact>
    Public Sub Biodiversity_monitoring_map_shows_the_sampling_points()
        Dim f = open_new_file()
        import_pan_traps_and_pollinators(f)
        f.Close()
        Dim m As New frmGISBioMon
        m.Show()
        click(m, "ToolStripButton20_Click")
        click(m, "ToolStripButton55_Click")
        Dim map As AxMapWinGIS.AxMap = ctl(m, "AxMap1")
        Assert.Equal(4, map.get_Shapefile(current_layer).NumShapes)
        Assert.Equal(4, CType(ctl(m, "BioMonMapDataGrid"), DataGridView).Rows.Count)
        m.Close()
        ' The map viewer opened from the data manager draws the same points.
        MapViewer_Mode = MapViewerMode.BioMonEditor
        Dim g As New frmGISGen
        g.Show()
        Assert.Equal(4, CType(ctl(g, "AxMap1"), AxMapWinGIS.AxMap).get_Shapefile(current_layer).NumShapes)
        g.Close()
    End Sub

    <Fact>
    Public Sub HTML_chart_of_percent_of_group_with_no_group_chosen_asks_for_one()
        Dim f = open_new_file()
        import_pan_traps_and_pollinators(f)
        f.Close()
        HQ_flag = 1
        Dim m As New frmGISBioMon
        m.Show()
        HQ_flag = 0
        CType(ctl(m, "CheckedListBox3"), CheckedListBox).SetItemChecked(1, True)
        ' The exception is caught inside, so that the dialog timer stops whatever happens.
        Dim caption As String = "", thrown As Exception = Nothing
        answering(Sub(dlg)
                      caption = dlg.Text
                      dlg.Close()
                  End Sub, Sub() thrown = Record.Exception(Sub() CType(ctl(m, "HTMLChartToolStripMenuItem"), ToolStripMenuItem).PerformClick()))
        Assert.Null(thrown)
        Assert.Equal("Please select a taxanomic group", caption)
        m.Close()
    End Sub

End Class
