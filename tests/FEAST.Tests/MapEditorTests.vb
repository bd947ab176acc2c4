Imports System.Reflection
Imports FEAST

''' <summary>
''' The map editor (frmGIS) and the GIS routines under it (modGISCore, modGISMetrics,
''' modGISprojection). The layers are shapefiles made for the test with the MapWinGIS API, in
''' web mercator (EPSG:3857) about 10°E 52°N.
''' </summary>
Public Class MapEditorTests
    Inherits ProgramTest

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "feast-gis-" & Guid.NewGuid().ToString("N"))

    ' web mercator (EPSG:3857) of 10°E 52°N: x = R λ, y = R ln tan(π/4 + φ/2), R = 6378137
    Private Const X0 As Double = 1113194.9079327357
    Private Const Y0 As Double = 6800125.454397307

    ' The program started afresh in a data folder of the test's own, with no background map (the
    ' tests run without the internet).
    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(folder, "data"))
        Directory.CreateDirectory(folder)
        modMain.start_up()
        current_project = "" : current_fmdb = "" : current_BMDB = "" : current_user_map = 0
        SaveSetting(program_name, "Settings", "US_BackgroundMap", "0")
        SaveSetting(program_name, "Settings", "SelectShapeOnly", "False")
        SaveSetting(program_name, "Settings", "Display_Diagnostics", "False")
        ' What an administrator keeps in the central database: a feature type with its area, and a
        ' parameter after the shipped pasture base.
        central_row("F01 Features", "FID", 1, "Feature name", "Grassland", "Include HabCon", True)
        central_row("F03 Feature-Data Items", "FID", 1, "DID", -4)
        central_row("P01 Parameters", "PID", 1, "Parameter name", "Grazing", "Order", 2, "Parameter SEI", 1)
        load_Feature_Type_Name_data_dictionary()
        box_timer = New Timer With {.Interval = 100}
        AddHandler box_timer.Tick, AddressOf answer_box
        box_timer.Start()
    End Sub

    ' The message box answers of one test are not left running into the next.
    Public Overrides Sub Dispose()
        box_timer.Stop()
        box_timer.Dispose()
        MyBase.Dispose()
    End Sub

    Private Shared Sub central_row(table As String, ParamArray field_values() As Object)
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(efadb, False, False)
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [" & table & "]")
        rs.AddNew()
        For i = 0 To field_values.Length - 1 Step 2
            rs.Fields(field_values(i)).Value = field_values(i + 1)
        Next
        rs.Update()
        rs.Close()
        db.Close()
    End Sub

    ' The message boxes the program shows are answered from replies (the button's text); one not
    ' expected is closed with its last button and kept in unexpected.
    Private ReadOnly replies As New Queue(Of String)
    Private ReadOnly unexpected As New List(Of String)
    Private ReadOnly box_timer As Timer

    Private Sub answer_box(sender As Object, e As EventArgs)
        For Each o As Form In Application.OpenForms
            If o.GetType().Name <> "MessageBoxForm" Then Continue For
            Dim buttons = o.Controls.OfType(Of Button)().ToList()
            Dim b As Button = Nothing
            If replies.Count > 0 Then b = buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = replies.Peek())
            If b Is Nothing Then
                unexpected.Add(String.Join(" | ", o.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(o)))))
                b = buttons.Last()
            Else
                replies.Dequeue()
            End If
            b.PerformClick()
            Exit For
        Next
    End Sub

    ' The handlers of the forms are private: they are reached by name.
    Private Shared Function run(f As Object, method As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(f, args)
    End Function

    Private Shared Sub click(f As Object, handler As String)
        run(f, handler, f, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' A polygon layer of two 200 m (map units) squares side by side, 100 apart, linked to LIDs 1
    ''' and 2, with a habitat score, and a line layer of one 500 long line.
    ''' </summary>
    Private Function make_layers() As String
        Dim polys As String = Path.Combine(folder, "fields.shp")
        Dim sf As New MapWinGIS.Shapefile
        sf.CreateNew(polys, MapWinGIS.ShpfileType.SHP_POLYGON)
        sf.EditInsertField(New MapWinGIS.Field With {.Name = "LID", .Type = MapWinGIS.FieldType.INTEGER_FIELD}, 0)
        sf.EditInsertField(New MapWinGIS.Field With {.Name = "Land name", .Type = MapWinGIS.FieldType.STRING_FIELD, .Width = 50}, 1)
        sf.EditInsertField(New MapWinGIS.Field With {.Name = "HabA", .Type = MapWinGIS.FieldType.DOUBLE_FIELD}, 2)
        add_shape(sf, MapWinGIS.ShpfileType.SHP_POLYGON, {X0, Y0, X0, Y0 + 200, X0 + 200, Y0 + 200, X0 + 200, Y0, X0, Y0}, 1, "North field", 0.8)
        add_shape(sf, MapWinGIS.ShpfileType.SHP_POLYGON, {X0 + 300, Y0, X0 + 300, Y0 + 200, X0 + 500, Y0 + 200, X0 + 500, Y0, X0 + 300, Y0}, 2, "South field", 0.6)
        sf.StopEditingShapes(True, True)
        rewrite_projection_file_3857(polys)

        Dim lines As New MapWinGIS.Shapefile
        lines.CreateNew(Path.Combine(folder, "hedges.shp"), MapWinGIS.ShpfileType.SHP_POLYLINE)
        lines.EditInsertField(New MapWinGIS.Field With {.Name = "Name", .Type = MapWinGIS.FieldType.STRING_FIELD, .Width = 50}, 0)
        add_shape(lines, MapWinGIS.ShpfileType.SHP_POLYLINE, {X0, Y0 - 50, X0 + 500, Y0 - 50}, "Hedge")
        lines.StopEditingShapes(True, True)
        rewrite_projection_file_3857(Path.Combine(folder, "hedges.shp"))
        Return polys
    End Function

    Private Shared Sub add_shape(sf As MapWinGIS.Shapefile, t As MapWinGIS.ShpfileType, xy() As Double, ParamArray values() As Object)
        Dim shp As New MapWinGIS.Shape
        shp.Create(t)
        For i = 0 To xy.Length - 1 Step 2
            shp.AddPoint(xy(i), xy(i + 1))
        Next
        Dim s = sf.EditAddShape(shp)
        For i = 0 To values.Length - 1
            sf.EditCellValue(i, s, values(i))
        Next
    End Sub

    ''' <summary>A mouse press, move or release on the map at map coordinates (x, y), as the mouse gives it.</summary>
    Private Shared Sub map_mouse(map As AxMapWinGIS.AxMap, what As String, x As Double, y As Double)
        Dim px, py As Double
        map.ProjToPixel(x, y, px, py)
        GetType(Control).GetMethod(what, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(map, New Object() {New MouseEventArgs(MouseButtons.Left, 1, CInt(px), CInt(py), 0)})
    End Sub

    ''' <summary>Map units per pixel: a mouse position is known to within one.</summary>
    Private Shared Function pixel(map As AxMapWinGIS.AxMap) As Double
        Return (map.Extents.xMax - map.Extents.xMin) / map.ClientSize.Width
    End Function

    Private Shared Sub map_click(map As AxMapWinGIS.AxMap, x As Double, y As Double)
        map_mouse(map, "OnMouseDown", x, y)
        map_mouse(map, "OnMouseUp", x, y)
    End Sub

    ''' <summary>The layer as saved on disk, opened again.</summary>
    Private Function saved_layer() As MapWinGIS.Shapefile
        Dim sf As New MapWinGIS.Shapefile
        Assert.True(sf.Open(Path.Combine(folder, "fields.shp")))
        Return sf
    End Function

    ''' <summary>Runs action on the dialog of type T once the program shows it.</summary>
    Private Shared Sub in_dialog(Of T As Form)(action As Action(Of T))
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim d = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                If d Is Nothing OrElse Not d.Visible Then Exit Sub
                                tm.Stop()
                                action(d)
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>A land manager data file made by the program, with two grassland features (LIDs 1 and 2).</summary>
    Private Function make_data_file() As String
        Dim efa As String = Path.Combine(folder, "farm.efa")
        current_fmdb = efa
        CreateNewMDB(efa, dbVersion40, 2)
        add_new_group()
        add_new_land_withname(get_new_group_details(1), "Meadow", 1, 1)
        add_new_land_withname(get_new_group_details(1), "Pasture", 1, 1)
        load_EFA_file_central(efa)
        Return efa
    End Function

    ''' <summary>The Value of a row of the data file's Data or Impact table for a feature.</summary>
    Private Shared Function table_value(table As String, LID As Integer, id_field As String, id As Integer) As Object
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [" & table & "] where [LID] = " & LID & " and [" & id_field & "] = " & id)
        Dim v As Object = If(rs.EOF, Nothing, rs.Fields("Value").Value)
        rs.Close()
        db.Close()
        Return v
    End Function

    ''' <summary>The shape at (x, y) selected, moved to (x2, y) with the editing tools' move tool, and the layer saved.</summary>
    Private Shared Sub move_shape(f As frmGIS, x As Double, y As Double, x2 As Double)
        click(f, "ToolStripButton7_Click")
        map_click(f.AxMap1, x, y)
        click(f, "ToolStripButton56_Click")
        click(f, "ToolStripButton64_Click")
        map_mouse(f.AxMap1, "OnMouseDown", x, y)
        map_mouse(f.AxMap1, "OnMouseMove", x2, y)
        map_mouse(f.AxMap1, "OnMouseUp", x2, y)
        click(f, "ToolStripButton57_Click")
    End Sub

    ''' <summary>The shape at (x, y) selected on the map and its area taken into its feature, then saved.</summary>
    Private Shared Sub take_area(f As frmGIS, x As Double, y As Double)
        click(f, "ToolStripButton7_Click")
        map_click(f.AxMap1, x, y)
        click(f, "GetAreaForSelectedFeatureToolStripMenuItem_Click")
        click(f, "ToolStripButton34_Click_1")
    End Sub

    ''' <summary>A link of the metrics panel's report followed.</summary>
    Private Shared Sub nav(f As frmGIS, link As String)
        run(f, "WebBrowser4_Navigating", f.WebBrowser4, New WebBrowserNavigatingEventArgs(New Uri(LAD_path & "\" & link), ""))
    End Sub

    ''' <summary>
    ''' The administrator's spatial metric: hedgehog habitat (IID 100, field SHedge) needs one
    ''' feature of the grassland habitat score (IID 101, field HabA) of at least 0.5 within 500 m.
    ''' </summary>
    Private Shared Sub hedgehog_metric()
        central_row("A01 Indicator List", "IID", 100, "Indicator name", "Hedgehog habitat", "Type", "S", "Category 01", "B", "DBF name", "SHedge", "Active", "Y")
        central_row("A01 Indicator List", "IID", 101, "Indicator name", "Grassland habitat", "Type", "B", "Category 01", "B", "DBF name", "HabA", "Active", "Y")
        central_row("S02 Spatial Metrics Settings", "IID", 100, "Direct distance", 500, "Indirect distance", 1000, "HSI exclusion threshold", 0.5,
                    "Features Directly Connected", "N", "Account for indirect connections", "N", "Calculate Indirect Distances", "N", "Calculate HSI transects", "N", "Use proportion coeff", "N")
        central_row("S03 Spatial Metrics IID Links", "IID", 100, "Linked IID", 101, "Setting", "E", "Number habs required", 1, "Direct distance", 500, "Min Area", 0, "Target proportion", 1)
    End Sub

    ''' <summary>A new map editor with the test's layers opened as the Open layer command opens them.</summary>
    Private Function open_editor() As frmGIS
        Dim polys = make_layers()
        Dim f As New frmGIS
        f.Show()
        ' The hedges are not a FEAST layer: the offer to turn them into one is declined.
        replies.Enqueue("Cancel")
        run(f, "OpenShapeFile", Path.Combine(folder, "hedges.shp"), True, True, False)
        run(f, "OpenShapeFile", polys, True, True, False)
        run(f, "indicators_on_map")
        Return f
    End Function

    <Fact>
    Public Sub Map_editor_opens_from_the_home_screen()
        Dim home As New frmMain
        Dim title As String = Nothing
        ' The editor is a dialog of the home screen: it is read and closed while it is shown.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms
                                   If TypeOf o Is frmGIS Then t.Stop() : title = o.Text : o.Close() : Exit For
                               Next
                           End Sub
        t.Start()
        click(home, "ToolStripButton6_Click")
        Assert.EndsWith("Map editor", title)
    End Sub

    <Fact>
    Public Sub Shapefile_is_added_as_a_layer_and_its_attribute_table_shows()
        Dim f = open_editor()
        Assert.Equal({"fields", "hedges"}, f.LayerGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Layer").Value)))
        Assert.Equal({"North field", "South field"}, f.ShapeGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Land name").Value)))
        f.TabControl7.SelectedIndex = 1
        Assert.Equal(2, f.AttributeTableGrid.Rows.Count)
        Assert.Equal(0.6, CDbl(f.AttributeTableGrid.Rows(1).Cells("HabA").Value))
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub A_layer_saved_under_a_new_name_takes_its_own_place_on_the_map()
        Dim f = open_editor()
        Dim hedges As Integer = Enumerable.Range(0, f.AxMap1.NumLayers).Select(Function(i) f.AxMap1.get_LayerHandle(i)).First(Function(h) f.AxMap1.get_LayerName(h) = "hedges")
        ' The hedges, below the fields, are saved as hedges2, not made a FEAST layer when it is
        ' opened and listed, with no project to keep the map and its categories in.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal AndAlso o.Text = "Save Shapefile as...")
                               If d Is Nothing Then Exit Sub
                               t.Stop()
                               all_controls(d).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Path.Combine(folder, "hedges2.shp")
                               all_controls(d).OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                           End Sub
        t.Start()
        For Each r In {"Cancel", "No", "OK", "Cancel"}
            replies.Enqueue(r)
        Next
        run(f, "save_shp_file_as", hedges)
        Assert.Equal({"fields", "hedges2"}, Enumerable.Range(0, f.AxMap1.NumLayers).Select(Function(i) f.AxMap1.get_LayerName(f.AxMap1.get_LayerHandle(i))).OrderBy(Function(n) n))
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub Shapes_are_selected_on_the_map()
        Dim f = open_editor()
        click(f, "ToolStripButton7_Click")
        map_click(f.AxMap1, X0 + 100, Y0 + 100)
        Dim sf = f.AxMap1.get_Shapefile(current_layer)
        Assert.True(sf.ShapeSelected(0))
        Assert.False(sf.ShapeSelected(1))
        Assert.Equal("North field", f.MapDataGrid.Rows(0).Cells("Land name").Value)
        ' A second click on the shape deselects it.
        map_click(f.AxMap1, X0 + 100, Y0 + 100)
        Assert.False(sf.ShapeSelected(0))
        f.Close()
    End Sub

    <Fact>
    Public Sub A_shape_is_drawn_and_the_saved_layer_holds_it()
        Dim f = open_editor()
        click(f, "ToolStripButton56_Click")
        click(f, "ToolStripButton59_Click")
        Dim corners() As Double = {X0 + 100, Y0 + 300, X0 + 100, Y0 + 400, X0 + 200, Y0 + 400, X0 + 200, Y0 + 300}
        For i = 0 To corners.Length - 1 Step 2
            map_mouse(f.AxMap1, "OnMouseDown", corners(i), corners(i + 1))
        Next
        click(f, "FinishAddingShapeToolStripMenuItem_Click")
        click(f, "ToolStripButton57_Click")
        Dim sf = saved_layer()
        Assert.Equal(3, sf.NumShapes)
        Assert.InRange(sf.Shape(2).Extents.yMax, Y0 + 400 - pixel(f.AxMap1), Y0 + 400 + pixel(f.AxMap1))
        Assert.Equal(3, f.ShapeGrid.Rows.Count)
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub A_selected_shape_is_moved_and_saved()
        Dim f = open_editor()
        move_shape(f, X0 + 100, Y0 + 100, X0 + 150)
        Assert.InRange(saved_layer().Shape(0).Extents.xMin, X0 + 50 - 2 * pixel(f.AxMap1), X0 + 50 + 2 * pixel(f.AxMap1))
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub A_selected_shape_is_deleted_from_the_layer()
        Dim f = open_editor()
        click(f, "ToolStripButton7_Click")
        map_click(f.AxMap1, X0 + 400, Y0 + 100)
        click(f, "ToolStripButton56_Click")
        ' The feature data of the deleted shape is kept.
        replies.Enqueue("No")
        click(f, "ToolStripButton62_Click")
        Dim sf = saved_layer()
        Assert.Equal(1, sf.NumShapes)
        Assert.Equal("North field", sf.CellValue(1, 0))
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub A_polygon_is_cut_where_another_overlaps_it()
        Dim f = open_editor()
        ' The hedges, the first layer opened, are removed: the fields keep their handle, which is
        ' now not their position.
        f.Remove_Layer(0)
        ' The south field is moved 150 west, over the east 50 of the north field.
        move_shape(f, X0 + 400, Y0 + 100, X0 + 250)
        ' The north field is selected and cut.
        click(f, "ToolStripButton7_Click")
        map_click(f.AxMap1, X0 + 50, Y0 + 100)
        replies.Enqueue("Yes")
        click(f, "ToolStripButton66_Click")
        Dim sf = saved_layer()
        Assert.Equal(2, sf.NumShapes)
        Dim north = Enumerable.Range(0, 2).First(Function(s) CInt(sf.CellValue(0, s)) = 1)
        Assert.InRange(sf.Shape(north).Area, 150 * 200 - 4 * 200 * pixel(f.AxMap1), 150 * 200 + 4 * 200 * pixel(f.AxMap1))
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub Area_of_the_selected_shape_is_its_area_on_the_ground()
        Dim f = open_editor()
        click(f, "ToolStripButton7_Click")
        map_click(f.AxMap1, X0 + 100, Y0 + 100)
        ' 200 x 200 web mercator units at 52.0006°N: 200² cos²φ M N / R² = 15186 m² (M and N the
        ' meridian and prime vertical radii of WGS 84 there, R = 6378137).
        Assert.InRange(CDbl(get_shape_Area(f.AxMap1)), 15180, 15192)
        f.Close()
    End Sub

    <Fact>
    Public Sub A_shape_is_linked_to_a_feature_and_its_area_taken_into_the_data_file()
        make_data_file()
        Dim f = open_editor()
        ' The allocation tool: the north field's shape is linked to the meadow of the data file.
        in_dialog(Of frmMyInputBox)(Sub(d)
                                          d.ShapeGrid.Rows(0).Selected = True
                                          d.FeatureGrid.CurrentCell = d.FeatureGrid.Rows(0).Cells("Land name")
                                          d.ToolStripButton1.PerformClick()
                                          d.Button1.PerformClick()
                                      End Sub)
        click(f, "ToolStripButton21_Click_1")
        Assert.Equal("Meadow", f.ShapeGrid.Rows(0).Cells("Land name").Value)
        take_area(f, X0 + 100, Y0 + 100)
        Assert.Equal("15186", CStr(table_value("Data", 1, "PID", -4)))
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub Empty_selection_and_cancelled_dialog_leave_the_layer_as_it_was()
        make_data_file()
        Dim f = open_editor()
        ' Cutting with no polygon selected is refused with a message.
        replies.Enqueue("OK")
        click(f, "ToolStripButton66_Click")
        ' The allocation tool closed with Cancel links nothing.
        in_dialog(Of frmMyInputBox)(Sub(d)
                                          d.ShapeGrid.Rows(0).Selected = True
                                          d.Button2.PerformClick()
                                      End Sub)
        click(f, "ToolStripButton21_Click_1")
        Assert.Empty(replies)
        Assert.Empty(unexpected)
        Dim sf = saved_layer()
        Assert.Equal(2, sf.NumShapes)
        Assert.Equal({1, 2}, {CInt(sf.CellValue(0, 0)), CInt(sf.CellValue(0, 1))})
        f.Close()
    End Sub

    <Fact>
    Public Sub Map_calculator_writes_its_field_where_decimals_are_written_with_a_comma()
        Dim f = open_editor()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            ' Twice the grassland score, in a new field.
            Dim habitat = f.MapFieldGrid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Field").Value) = "HabA")
            habitat.Cells("Select").Value = "X"
            f.TextBox5.Text = "[F" & CStr(habitat.Cells("ID").Value) & "]*2"
            f.ToolStripTextBox1.Text = "Double"
            replies.Enqueue("No")
            click(f, "ToolStripButton49_Click")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Dim sf = f.AxMap1.get_Shapefile(current_layer)
        Dim field = get_field_index_from_name(sf, "Double")
        Assert.Equal(1.6, CDbl(sf.CellValue(field, 0)), 6)
        Assert.Equal(1.2, CDbl(sf.CellValue(field, 1)), 6)
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub A_map_saved_as_a_new_map_after_a_layer_was_added_holds_all_its_layers()
        Dim f = open_in_project()
        run(f, "save_map")
        ' The hedges are added to the saved map (not as a FEAST layer, as they are offered again
        ' whenever the layer list is rebuilt), and the map is saved under a new name.
        For i = 1 To 3
            replies.Enqueue("Cancel")
        Next
        run(f, "OpenShapeFile", Path.Combine(folder, "hedges.shp"), True, True, False)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Visible AndAlso o.Text = "Map name")
                               If box Is Nothing Then Exit Sub
                               t.Stop()
                               box.Controls.OfType(Of TextBox)().First().Text = "Second map"
                               box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                           End Sub
        t.Start()
        click(f, "SaveMapAsToolStripMenuItem_Click")
        Assert.Equal("Map name: Second map", f.ToolStripLabel7.Text)
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(current_project)
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [M02 Map details] where [MapID] = " & current_user_map)
        rs.MoveLast()
        Assert.Equal(2, rs.RecordCount)
        rs.Close()
        db.Close()
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    ''' <summary>A new map editor with a new project and map, and the fields layer opened in it.</summary>
    Private Function open_in_project() As frmGIS
        Dim polys = make_layers()
        Dim f As New frmGIS
        f.Show()
        current_project = Path.Combine(folder, "farm.feast")
        CreateNewMDB_FEAST(current_project, 64, 2)
        current_user_map = create_new_map("Farm map")
        run(f, "OpenShapeFile", polys, True, True, False)
        Return f
    End Function

    ''' <summary>The current layer categorised by its grassland score (HabA) in two bands, the settings kept in the project.</summary>
    Private Shared Sub categorise_by_habitat(f As frmGIS)
        f.CatSettingsGrid.Rows(0).Cells("Value").Value = "HabA"
        f.CatSettingsGrid.Rows(4).Cells("Value").Value = 2
        click(f, "ToolStripButton18_Click")
    End Sub

    <Fact>
    Public Sub Categories_saved_before_the_map_are_kept_with_the_layer_as_the_map_saves_it()
        Dim f = open_in_project()
        ' The map is not saved yet: saving the categories saves it first.
        categorise_by_habitat(f)
        ' The settings (field HabA, index 2, kept as -2) are on the row of the layer's saved FileID.
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(current_project)
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [M02 Map details] where [MapID] = " & current_user_map & " and [IID] = -2")
        Assert.False(rs.EOF)
        Assert.Equal(CInt(f.LayerGrid.Rows(0).Cells("DBID").Value), CInt(rs.Fields("FileID").Value))
        rs.Close()
        db.Close()
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub Map_legend_charts_the_area_of_its_open_ended_bands()
        Dim efa = make_data_file()
        Dim f = open_in_project()
        ' The data file is the project's; the map is saved and both fields' areas are taken.
        add_file_to_FEAST_project(1, efa)
        run(f, "save_map")
        take_area(f, X0 + 100, Y0 + 100)
        take_area(f, X0 + 400, Y0 + 100)
        categorise_by_habitat(f)
        click(f, "MapLegendToolStripMenuItem_Click")
        Dim page = File.ReadAllText(LAD_path & "\map_properties_editor.htm")
        ' The legend's open-ended bands, below and above 0.7, each hold one field of 15186 m².
        Assert.Contains("<td>Less than 0.7</td>", page)
        Assert.Contains("<td>Greater than 0.7</td>", page)
        Assert.Contains("var yValues = [1.52, 1.52];", page)
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub A_unit_compared_to_a_baseline_with_no_impact_for_it_is_written_as_no_change()
        ' The grassland habitat score (IID 101) is the layer's field HabA. Neither the data file
        ' nor its baseline, a copy of it, holds an impact for it yet.
        central_row("A01 Indicator List", "IID", 101, "Indicator name", "Grassland habitat", "Type", "B", "Category 01", "B", "DBF name", "HabA", "Active", "Y")
        load_IID_data_dictionaries()
        Dim efa = make_data_file()
        Dim baseline = Path.Combine(folder, "baseline.efa")
        File.Copy(efa, baseline)
        Dim f = open_in_project()
        add_file_to_FEAST_project(1, efa)
        add_file_to_FEAST_project(1, baseline)
        set_data_file_status(get_layer_dbid_from_filename(baseline), 1, 2)
        run(f, "save_map")
        ' The layer shows the data compared to the baseline; the north field's area is taken.
        f.MetSetGrid.Rows(0).Cells(1).Value = "Compared to baseline"
        take_area(f, X0 + 100, Y0 + 100)
        Dim sf = f.AxMap1.get_Shapefile(current_layer)
        Assert.Equal(0.0, CDbl(sf.CellValue(get_field_index_from_name(sf, "HabA"), 0)))
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    ''' <summary>A layer in memory on a map (web mercator), holding squares given by their lower left corner and side.</summary>
    Private Shared Function squares_layer(map As AxMapWinGIS.AxMap, ParamArray corner_side() As Double) As Integer
        Dim LH As Integer = create_memory_layer_features(map, "squares", True)
        Dim sf = map.get_Shapefile(LH)
        For i = 0 To corner_side.Length - 1 Step 3
            Dim x = corner_side(i), y = corner_side(i + 1), d = corner_side(i + 2)
            add_shape(sf, MapWinGIS.ShpfileType.SHP_POLYGON, {x, y, x, y + d, x + d, y + d, x + d, y, x, y}, i \ 3 + 1, "square")
        Next
        Return LH
    End Function

    Private Shared Function mercator_map() As AxMapWinGIS.AxMap
        Dim map As New AxMapWinGIS.AxMap
        map.Projection = MapWinGIS.tkMapProjection.PROJECTION_GOOGLE_MERCATOR
        Return map
    End Function

    <Fact>
    Public Sub Overlapping_polygons_are_cut_so_the_overlap_stays_with_the_later_one()
        Dim map = mercator_map()
        ' 100 x 100 squares at (0, 0) and (50, 50) share a 50 x 50 square; a third lies apart.
        Dim LH = squares_layer(map, 0, 0, 100, 50, 50, 100, 1000, 1000, 10)
        progressively_cut_intersecting_polygons(LH, map)
        Dim sf = map.get_Shapefile(LH)
        Assert.Equal(10000 - 2500, sf.Shape(0).Area, 6)
        Assert.Equal(10000, sf.Shape(1).Area, 6)
        Assert.Equal(100, sf.Shape(2).Area, 6)
    End Sub

    <Fact>
    Public Sub Line_between_two_features_joins_their_centres()
        Dim map = mercator_map()
        ' Centres (50, 50) and (350, 450): 300 across and 400 up, 500 long.
        Dim sf = map.get_Shapefile(squares_layer(map, 0, 0, 100, 300, 400, 100))
        Dim links = map.get_Shapefile(conn_03_Create_Connections_Shapefile(False, map))
        Assert.Equal(1, CInt(conn_04_draw_lines_between_shapes(sf.Shape(0), sf.Shape(1), links, map)))
        Assert.Equal(500, links.Shape(0).Length, 6)
    End Sub

    <Fact>
    Public Sub Buffer_of_a_square_adds_its_sides_and_rounded_corners()
        Dim map = mercator_map()
        Dim LH = squares_layer(map, 0, 0, 100)
        map.get_Shapefile(LH).ShapeSelected(0) = True
        Dim buffer = map.get_Shapefile(add_poly_buffer(LH, 10, "10m buffer", False, 3035, map))
        ' 100² + 4 × 100 × 10 for the sides, and four corners of 30 segments: a 120-gon of radius 10,
        ' 60 × 10² × sin 3° = 314.016.
        Assert.Equal(14314.016, buffer.Shape(0).Area, 2)
    End Sub

    <Fact>
    Public Sub Degrees_are_put_on_the_web_mercator_map()
        Dim map = mercator_map()
        current_layer = squares_layer(map)
        ' A 50 m circle at 10°E 52°N: its centre is at web mercator (R λ, R ln tan(π/4 + φ/2)) and
        ' it spans 100 R / (N cos φ) = 162.09 units east to west (N = 6391437 m there).
        create_circle_hub(10, 52, map, 50)
        Dim ext = map.get_Shapefile(current_layer).Shape(0).Extents
        Assert.Equal(X0, (ext.xMin + ext.xMax) / 2, 0)
        Assert.Equal(Y0 + 0, (ext.yMin + ext.yMax) / 2, 0)
        Assert.InRange(ext.xMax - ext.xMin, 161.6, 162.6)
    End Sub

    <Fact>
    Public Sub Spatial_metric_calculator_runs_on_the_layer_and_writes_its_results()
        hedgehog_metric()
        load_IID_data_dictionaries()
        make_data_file()
        ' The user's choices: the metric in the data file, the index type "HSI feature total area
        ' normalised", and no feature impacts shown (they need the impact models).
        indicator_select(100, 1)
        US_SHSI_Index_Calc_Type = 2
        US_DisplayImpactsLFM = False
        Dim f = open_editor()
        Assert.Equal(100, CType(f.ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
        Assert.Contains("100.run", File.ReadAllText(LAD_path & "\SM_results.htm"))
        ' The features' areas are taken into the data file, and their grassland scores are on the layer.
        take_area(f, X0 + 100, Y0 + 100)
        take_area(f, X0 + 400, Y0 + 100)
        Dim sf = f.AxMap1.get_Shapefile(current_layer)
        sf.EditCellValue(get_field_index_from_name(sf, "HabA"), 0, 0.8)
        sf.EditCellValue(get_field_index_from_name(sf, "HabA"), 1, 0.6)
        ' The report's calculate link is followed; the results are not categorised on the map.
        replies.Enqueue("No")
        nav(f, "100.run")
        Dim score = get_field_index_from_name(sf, "SHedge")
        ' Each feature has the other within reach: both score, on the layer and in the data file.
        Assert.True(CDbl(sf.CellValue(score, 0)) > 0)
        Assert.Equal(CDbl(sf.CellValue(score, 0)), CDbl(sf.CellValue(score, 1)))
        Assert.Equal(CDbl(sf.CellValue(score, 0)), CDbl(table_value("Impact", 1, "IID", 100)))
        Assert.DoesNotContain("zero for all features", File.ReadAllText(LAD_path & "\SM_results.htm"))
        Assert.Empty(unexpected)
        f.Close()
    End Sub

    <Fact>
    Public Sub Grids_of_an_indirect_path_are_written_as_pages_when_diagnostic_info_is_on()
        hedgehog_metric()
        load_IID_data_dictionaries()
        make_data_file()
        indicator_select(100, 1)
        US_DisplayImpactsLFM = False
        Dim f = open_editor()
        click(f, "DisplayDiagnosticInfoToolStripMenuItem_Click")
        Dim sf = f.AxMap1.get_Shapefile(current_layer)
        sf.ShapeSelected(0) = True
        sf.ShapeSelected(1) = True
        ' The pages are then opened by the desktop's shell, which Mono here does not have.
        Dim err = Record.Exception(Sub() click(f, "IndirectPathToolStripMenuItem_Click"))
        If err IsNot Nothing Then Assert.IsType(Of ComponentModel.Win32Exception)(err.InnerException)
        Assert.Contains("<h1>indirect1</h1>", File.ReadAllText(LAD_path & "\indirect1.htm"))
        click(f, "DisplayDiagnosticInfoToolStripMenuItem_Click")
        f.Close()
    End Sub

    <Fact>
    Public Sub Each_linked_habitat_is_held_to_its_own_minimum_area()
        ' The hedgehog metric above with a second, desirable habitat listed after the grassland: a
        ' pond (IID 102, field HabB) of at least 10 ha, which the layer does not have.
        hedgehog_metric()
        central_row("A01 Indicator List", "IID", 102, "Indicator name", "Pond habitat", "Type", "B", "Category 01", "B", "DBF name", "HabB", "Active", "Y")
        central_row("S03 Spatial Metrics IID Links", "IID", 100, "Linked IID", 102, "Setting", "D", "Number habs required", 1, "Direct distance", 500, "Min Area", 100000, "Target proportion", 1)
        load_IID_data_dictionaries()
        make_data_file()
        indicator_select(100, 1)
        ' The index type "HSI feature total area weighted".
        US_SHSI_Index_Calc_Type = 1
        US_DisplayImpactsLFM = False
        Dim f = open_editor()
        take_area(f, X0 + 100, Y0 + 100)
        take_area(f, X0 + 400, Y0 + 100)
        Dim sf = f.AxMap1.get_Shapefile(current_layer)
        sf.EditCellValue(get_field_index_from_name(sf, "HabA"), 0, 0.8)
        sf.EditCellValue(get_field_index_from_name(sf, "HabA"), 1, 0.6)
        replies.Enqueue("No")
        nav(f, "100.run")
        ' The grassland is held to its own minimum area, none, not to the pond's: each feature's
        ' score is its own grassland, its area times its grassland score.
        Dim score = get_field_index_from_name(sf, "SHedge")
        Assert.Equal(CDbl(table_value("Data", 1, "PID", -4)) * 0.8, CDbl(sf.CellValue(score, 0)), 2)
        Assert.Equal(CDbl(table_value("Data", 2, "PID", -4)) * 0.6, CDbl(sf.CellValue(score, 1)), 2)
        f.Close()
    End Sub

End Class
