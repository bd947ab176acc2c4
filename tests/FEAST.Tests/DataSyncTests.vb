Imports FEAST

''' <summary>
''' The data import and synchronisation tool (frmDataSync): opened from the home screen, a
''' shapefile loaded, its import schema set up, its rows imported into the project's data file as
''' landscape features linked to the polygons, and the shapefile saved.
''' </summary>
Public Class DataSyncTests
    Inherits ProgramTest

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-sync-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly dir As String = Path.Combine(data_home, "files")

    ' The program's start in a data folder of its own, a new project with its data file made by
    ' File > New FEAST project in a folder the file dialogs open in, and a feature type in the
    ' central database as the admin screens add one.
    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
        modMain.start_up()
        Directory.CreateDirectory(dir)
        lastpath_project = dir : lastpath_shp = dir : lastpath_csv = dir
        Using New DialogAnswers(Path.Combine(dir, "Farm.feast"))
            modCreateFile.create_new_FEAST_project(New SaveFileDialog)
        End Using
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        Dim rs = db.OpenRecordset("SELECT * from [F01 Features]")
        rs.AddNew()
        rs.Fields("Feature name").Value = "Hedgerow"
        rs.Update()
        db.Close()
        modGetDataCore.load_Feature_Type_Name_data_dictionary()
    End Sub

    Public Overrides Sub Dispose()
        Directory.Delete(data_home, True)
        MyBase.Dispose()
    End Sub

    ' Three 100 m squares in EPSG:3857 with a land use and a code each, starting x_step apart, and
    ' with lids an LID field of their own after those.
    Private Function make_shapefile(Optional uses As String() = Nothing, Optional x_step As Double = 200, Optional lids() As Integer = Nothing) As String
        Dim sf As New MapWinGIS.Shapefile
        sf.CreateNew("", MapWinGIS.ShpfileType.SHP_POLYGON)
        sf.StartEditingShapes(True)
        Dim fld As New MapWinGIS.Field With {.Name = "LandUse", .Type = MapWinGIS.FieldType.STRING_FIELD, .Width = 20}
        sf.EditInsertField(fld, 0)
        fld = New MapWinGIS.Field With {.Name = "Code", .Type = MapWinGIS.FieldType.INTEGER_FIELD, .Width = 5}
        sf.EditInsertField(fld, 1)
        If lids IsNot Nothing Then sf.EditInsertField(New MapWinGIS.Field With {.Name = "LID", .Type = MapWinGIS.FieldType.INTEGER_FIELD, .Width = 5}, 2)
        If uses Is Nothing Then uses = {"Wheat", "Hedge", "Wheat"}
        For s = 0 To 2
            Dim shp As New MapWinGIS.Shape
            shp.Create(MapWinGIS.ShpfileType.SHP_POLYGON)
            For Each xy In {({0, 0}), ({0, 100}), ({100, 100}), ({100, 0}), ({0, 0})}
                shp.InsertPoint(New MapWinGIS.Point With {.x = s * x_step + xy(0), .y = 6700000 + xy(1)}, shp.numPoints)
            Next
            sf.EditInsertShape(shp, s)
            sf.EditCellValue(0, s, uses(s))
            sf.EditCellValue(1, s, s + 1)
            If lids IsNot Nothing Then sf.EditCellValue(2, s, lids(s))
        Next
        Dim gp As New MapWinGIS.GeoProjection
        gp.SetGoogleMercator()
        sf.GeoProjection = gp
        sf.StopEditingShapes(True, True)
        Dim name = Path.Combine(dir, "fields.shp")
        sf.SaveAs(name)
        sf.Close()
        Return name
    End Function

    ' The tool opened on the project, its shapefile loaded and (with_schema) its schema set up:
    ' "Hedge" made the feature type Hedgerow in the grid, as a user picks it from the list.
    Private Function open_tool(with_shapefile As Boolean, with_schema As Boolean, Optional shapefile As String = Nothing) As frmDataSync
        Dim f As New frmDataSync
        f.Show()
        If with_shapefile Then
            Using New DialogAnswers(If(shapefile, make_shapefile()))
                f.ToolStripButton32.PerformClick()
            End Using
        End If
        If with_schema Then
            f.TabControl5.SelectedIndex = 2
            f.ToolStripComboBox7.SelectedItem = "LandUse"
            f.ToolStripButton5.PerformClick()
            Dim grid As DataGridView = f.ImportSchemaGrid
            grid.CurrentCell = grid(1, 0)
            grid.BeginEdit(False)
            Application.DoEvents()
            grid.EndEdit()
        End If
        Return f
    End Function

    Private Function land_rows(sql As String) As Integer
        Dim db = (New DAO.DBEngine).OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset(sql)
        land_rows = 0
        Do While Not rs.EOF
            land_rows += 1
            rs.MoveNext()
        Loop
        db.Close()
    End Function

    <Fact>
    Public Sub Home_screen_opens_the_data_import_tool_on_the_project()
        modGetDataUser.add_new_group_withname("Fields")
        US_ShowSplash = False
        Dim home As New frmMain
        home.Show()
        Dim groups As String() = Nothing
        Using New DialogAnswers(New Action(Of Form)(Sub(f) groups = CType(f, frmDataSync).ToolStripComboBox3.Items.Cast(Of Object).Select(Function(g) g.ToString).ToArray()))
            home.ToolStripButton14.PerformClick()
        End Using
        Assert.Equal({"All", "Fields"}, groups)
        Assert.Equal(Path.Combine(dir, "Farm.efa").Replace("/", "\"), current_fmdb.Replace("/", "\"))
        home.Close()
    End Sub

    <Fact>
    Public Sub Shapefile_loads_and_its_import_schema_is_set_up_saved_and_opened()
        Dim f = open_tool(True, True)
        Assert.Equal(3, f.MapDataSourceGrid.Rows.Count)
        Assert.Equal(3, f.MapDataImportGrid.Rows.Count)
        Dim grid As DataGridView = f.ImportSchemaGrid
        Assert.Equal({"Hedge", "Wheat"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Import data").Value)).ToArray())
        Assert.Equal("Hedgerow", grid.Rows(0).Cells("FEAST feature").Value)
        Dim FID = grid.Rows(0).Cells("FID").Value

        Dim schema = Path.Combine(dir, "schema.csv")
        Using New DialogAnswers(schema)
            f.ToolStripButton7.PerformClick()
        End Using
        Assert.Equal({"FEAST import schema", "LandUse", "Import data" & vbTab & "Action" & vbTab & "FID" & vbTab & "PID",
                      "Hedge" & vbTab & "Import as is" & vbTab & FID & vbTab, "Wheat" & vbTab & "Import as is" & vbTab & vbTab}, File.ReadAllLines(schema))

        grid.Rows.Clear()
        Using New DialogAnswers(schema)
            f.ToolStripButton28.PerformClick()
        End Using
        Assert.Equal("Hedgerow", grid.Rows(0).Cells("FEAST feature").Value)
        Assert.Equal("Unknown", grid.Rows(1).Cells("FEAST feature").Value)
        f.Close()
    End Sub

    <Fact>
    Public Sub Import_adds_the_polygons_as_linked_features_and_saves_the_shapefile()
        Dim f = open_tool(True, True)
        f.ToolStripButton15.PerformClick()

        Assert.Equal(3, land_rows("SELECT * from [Land]"))
        Assert.Equal(1, land_rows("SELECT * from [Data] where [PID] = -3 and [Value ID] = " & Feature_Type_Name_data_dictionary.First(Function(k) k.Value = "Hedgerow").Key))
        Assert.Equal(3, land_rows("SELECT * from [Data] where [PID] = -4 and [Value] > 3000 and [Value] < 5000"))
        Dim layer As MapWinGIS.Shapefile = f.AxMap2.get_Shapefile(1)
        For s = 0 To 2
            Assert.Equal(1, land_rows("SELECT * from [Land] where [LID] = " & layer.CellValue(0, s) & " and [Land name] = '" & layer.CellValue(1, s) & "'"))
        Next

        Dim saved = Path.Combine(dir, "imported.shp")
        Using New DialogAnswers(MsgBoxResult.Yes, saved)
            f.ToolStripButton31.PerformClick()
        End Using
        Dim sf As New MapWinGIS.Shapefile
        Assert.True(sf.Open(saved))
        Assert.Equal("LID", sf.Field(0).Name)
        Assert.Equal(layer.CellValue(0, 2), sf.CellValue(0, 2))
        sf.Close()
        Dim project = (New DAO.DBEngine).OpenDatabase(current_project)
        Assert.False(project.OpenRecordset("SELECT * from [A01 Project files] where [Type] = 'Layer'").EOF)
        project.Close()

        ' The saved layer is offered for synchronisation, where a polygon is linked to a feature by hand.
        f.TabControl6.SelectedIndex = 1
        f.ToolStripComboBox5.SelectedIndex = 0
        f.ToolStripComboBox3.SelectedIndex = 1
        Dim features As DataGridView = f.FeatureGrid, shapes As DataGridView = f.MapDataGrid
        features.CurrentCell = features(1, 2)
        shapes.CurrentCell = shapes(1, 0)
        f.ToolStripButton11.PerformClick()
        Assert.Equal(features(0, 2).Value, f.AxMap1.get_Shapefile(0).CellValue(0, 0))
        f.Close()
    End Sub

    <Fact>
    Public Sub Import_into_a_shapefile_with_an_LID_field_of_its_own_keeps_its_other_fields()
        Dim f = open_tool(True, True, make_shapefile(lids:={0, 0, 0}))
        f.ToolStripButton15.PerformClick()
        Dim layer As MapWinGIS.Shapefile = f.AxMap2.get_Shapefile(1)
        Dim lid = layer.Table.FieldIndexByName("LID"), land_use = layer.Table.FieldIndexByName("LandUse")
        Assert.Equal({"Wheat", "Hedge", "Wheat"}, Enumerable.Range(0, 3).Select(Function(s) CStr(layer.CellValue(land_use, s))).ToArray())
        For s = 0 To 2
            Assert.Equal(1, land_rows("SELECT * from [Land] where [LID] = " & layer.CellValue(lid, s) & " and [Land name] = '" & layer.CellValue(layer.Table.FieldIndexByName("Land name"), s) & "'"))
        Next
        Using New DialogAnswers(MsgBoxResult.Yes)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Neighbouring_polygons_set_to_Merge_are_imported_as_one_polygon()
        ' The two Hedge squares lie half a metre apart, within the distance that joins them; the
        ' Wheat square before them is not merged.
        Dim f = open_tool(True, True, make_shapefile({"Wheat", "Hedge", "Hedge"}, 100.5))
        f.ImportSchemaGrid.Rows(0).Cells("Action").Value = "Merge"
        f.ToolStripButton15.PerformClick()

        Assert.Equal(2, land_rows("SELECT * from [Land]"))
        ' The merged polygon has the area of both squares.
        Assert.Equal(1, land_rows("SELECT * from [Data] where [PID] = -4 and [Value] > 7000 and [Value] < 9000"))
        Using New DialogAnswers(MsgBoxResult.Yes)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Import_schema_of_a_shapefile_whose_polygons_are_all_linked_is_empty()
        Dim f = open_tool(True, False, make_shapefile(lids:={1, 2, 3}))
        f.TabControl5.SelectedIndex = 2
        f.ToolStripComboBox7.SelectedItem = "LandUse"
        f.ToolStripButton5.PerformClick()
        Assert.Equal(0, f.ImportSchemaGrid.Rows.Count)
        Assert.True(f.ImportSchemaGrid.Visible)
        Assert.False(f.UseWaitCursor)
        f.Close()
    End Sub

    <Fact>
    Public Sub Cancelled_dialogs_and_an_empty_selection_stop_as_the_code_intends()
        Dim f = open_tool(False, False)
        Using New DialogAnswers(DialogAnswers.Cancel)
            f.ToolStripButton32.PerformClick()
        End Using
        Assert.Equal(0, f.AxMap2.NumLayers)
        f.Close()

        ' With no schema, or with only selected polygons to import and none selected, the import
        ' does not start and the report says why.
        f = open_tool(True, False)
        Dim report = Path.Combine(LAD_path, "shapefile_import_report.htm")
        Using New DialogAnswers(MsgBoxResult.Ok)
            f.ToolStripButton15.PerformClick()
        End Using
        Assert.Contains("No import scheme has been created", File.ReadAllText(report))
        f.Close()
        US_Shape_Import_Selected_Only = 1
        Try
            f = open_tool(True, True)
            Using New DialogAnswers(MsgBoxResult.Ok)
                f.ToolStripButton15.PerformClick()
            End Using
            Assert.Contains("No polygons have been selected", File.ReadAllText(report))
        Finally
            US_Shape_Import_Selected_Only = 0
        End Try
        Assert.Equal(0, land_rows("SELECT * from [Land]"))

        ' A cancelled save dialog writes nothing, and closing then asks about the unsaved import.
        f.ToolStripButton15.PerformClick()
        Using New DialogAnswers(MsgBoxResult.Yes, DialogAnswers.Cancel)
            f.ToolStripButton31.PerformClick()
        End Using
        Assert.Empty(Directory.GetFiles(dir, "*.shp").Where(Function(s) Not s.EndsWith("fields.shp")))
        Using New DialogAnswers(MsgBoxResult.Cancel)
            f.Close()
        End Using
        Assert.True(f.Visible)
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Answers the modal dialogs the program opens, in turn, from a timer: a file name for a file
    ''' dialog (Cancel cancels it), a MsgBoxResult for a message box, and for any other form an
    ''' Action run on it before it is closed.
    ''' </summary>
    Private Class DialogAnswers
        Implements IDisposable

        Public Shared ReadOnly Cancel As New Object
        Private ReadOnly answers As New Queue(Of Object)
        Private WithEvents tick As New Timer With {.Interval = 100}

        Public Sub New(ParamArray given() As Object)
            For Each a In given
                answers.Enqueue(a)
            Next
            tick.Start()
        End Sub

        Private Sub tick_Tick(sender As Object, e As EventArgs) Handles tick.Tick
            If answers.Count = 0 Then Exit Sub
            Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
            If dialog Is Nothing Then Exit Sub
            Dim answer = answers.Dequeue()
            Dim buttons = all_controls(dialog).OfType(Of Button).ToList()
            If dialog.GetType().Name = "MessageBoxForm" Then
                dialog.DialogResult = CType(answer, DialogResult)
            ElseIf TypeOf answer Is Action(Of Form) Then
                CType(answer, Action(Of Form))(dialog)
                dialog.Close()
            ElseIf answer Is Cancel Then
                buttons.First(Function(b) b.Text = "Cancel").PerformClick()
            Else
                all_controls(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = answer
                buttons.First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
            End If
        End Sub

        Private Shared Function all_controls(c As Control) As IEnumerable(Of Control)
            Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(all_controls(x)))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            tick.Stop()
            Assert.Empty(answers)
        End Sub
    End Class

End Class
