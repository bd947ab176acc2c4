Imports FEAST

' The land and feature manager as the home screen opens it, driven through its own menus, toolbar,
' tree and grids. Each test starts the program on a fresh data folder; the central database then
' gets one landscape feature, one parameter and one indicator, as an administrator enters them.
Public Class LandManagerTests
    Inherits ProgramTest

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-land-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly forms As New List(Of Form)
    Private PID, FID, IID As Integer

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
        modMain.start_up()
        central_data()
        ' the lookups read again, as the program does when the admin screens close
        load_central_lookups()
        current_project = ""
        current_fmdb = ""
        current_feature = Nothing
        current_group = Nothing
        US_AutoSave = True
        US_DisplayImpactsLFM = True
        US_WorstBestCase = 2
    End Sub

    Public Overrides Sub Dispose()
        For Each f In forms
            f.Dispose()
        Next
        ' the global a test may switch on goes back to its declared value
        US_UseMgCoeff = 0
        MyBase.Dispose()
    End Sub

    Private Sub central_data()
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        ' the next number after the shipped pasture base (138) would be 139, which the grid shows
        ' only for a wild connectivity problem
        PID = 1
        add_row(db, "P01 Parameters", "PID", PID, "Parameter name", "Hedge cutting", "Order", 2, "Parameter SEI", 1, "Whole farm", True)
        add_row(db, "P02 Parameter classes", "PID", PID, "Class name", "Every year")
        add_row(db, "P02 Parameter classes", "PID", PID, "Class name", "Every third year")
        FID = add_row(db, "F01 Features", "Feature name", "Hedgerow", "Hidden", "N", "Include HabCon", True)
        IID = add_row(db, "A01 Indicator List", "Indicator name", "Pollinators", "Type", "M", "Category 01", "B", "Impact direction", "P", "Scaling", "Y", "Active", "Y", "Selected", "X")
        add_row(db, "A02 Indicator-Parameters", "IID", IID, "FID", FID, "PID", PID, "Mgt Coeff", 0)
        Dim IGID = add_row(db, "A03 Indicator Groups", "Indicator group name", "Pollination")
        add_row(db, "A04 Indicator Groups IGID-IID Links", "IGID", IGID, "IID", IID)
        add_row(db, "I01 Feature-Impact", "FID", FID, "IID", IID, "Min value", 0, "Max value", 10)
        ' the impact is twice the feature's area in hectares
        add_row(db, "I03 Impact Equations", "FID", FID, "IID", IID, "Equation", "2 * FeatureArea / 10000")
        db.Close()
    End Sub

    Private Shared Function add_row(ByVal db As DAO.Database, ByVal table As String, ByVal ParamArray pairs() As Object) As Object
        Dim rs = db.OpenRecordset("SELECT * from [" & table & "]")
        rs.AddNew()
        For i = 0 To pairs.Length - 1 Step 2
            rs.Fields(pairs(i)).Value = pairs(i + 1)
        Next
        rs.Update()
        rs.MoveLast()
        add_row = rs.Fields(0).Value
        rs.Close()
    End Function

    ' A new data file, made as the land manager's New command makes it, then opened in the land
    ' manager as the home screen opens it.
    Private Function opened_on_new_file() As frmLandManager
        Dim sfile = Path.Combine(data_home, "farm " & forms.Count & ".efa")
        current_fmdb = sfile
        CreateNewMDB(sfile, 64, 2)
        farm_area = 0
        arable_area = 0
        QuESSA_arable_area = 0
        store_file_settings(sfile)
        Dim f As New frmLandManager
        forms.Add(f)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Clicks the dialog's button with this caption.
    Private Shared Sub click(ByVal f As Form, ByVal caption As String)
        For Each b In all_controls(f).OfType(Of Button)()
            If b.Text.Replace("&", "") = caption Then b.PerformClick() : Exit Sub
        Next
        Throw New Exception("no button " & caption & " on " & f.Text)
    End Sub

    ' The value the file holds for a feature's parameter: field "Value" or "Value ID".
    Private Shared Function data_value(ByVal LID As Integer, ByVal row_PID As Integer, ByVal field As String) As Object
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset("SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & row_PID)
        data_value = If(rs.EOF, Nothing, rs.Fields(field).Value)
        rs.Close()
        db.Close()
    End Function

    Private Shared Function impact_value(ByVal LID As Integer) As Object
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset("SELECT * from [Impact] where [LID] = " & LID)
        impact_value = If(rs.EOF, Nothing, rs.Fields("Value").Value)
        rs.Close()
        db.Close()
    End Function

    ' A group and a feature added with the land manager's toolbar; the feature is then shown in
    ' the feature grid.
    Private Function with_feature() As frmLandManager
        Dim lm = opened_on_new_file()
        lm.ToolStripButton1.PerformClick()
        lm.ToolStripButton2.PerformClick()
        Return lm
    End Function

    <Fact>
    Public Sub Project_file_rows_are_added_edited_read_back_and_deleted()
        ' a project file as modCreateFile makes it, through the DAO stand-in; the quote in the file
        ' name goes through the SQL the code writes
        Dim pfile = Path.Combine(data_home, "farm.feast")
        Dim efa = Path.Combine(data_home, "Smith's farm.efa")
        CreateNewMDB_FEAST(pfile, 64, 2)
        current_project = pfile

        Assert.True(add_file_to_FEAST_project(1, efa))
        Dim FileID = get_layer_dbid_from_filename(efa)
        Assert.NotEqual(-1, FileID)
        set_data_file_status(FileID, 1, 2)
        Assert.Equal(efa, get_baseline_data_file())

        delete_data_file_in_project_file()
        Assert.Equal(-1, get_layer_dbid_from_filename(efa))
    End Sub

    <Fact>
    Public Sub Data_file_set_current_again_keeps_its_settings()
        Dim efa = Path.Combine(data_home, "farm.efa")
        current_fmdb = efa
        CreateNewMDB(efa, 64, 2)
        farm_area = 12
        store_file_settings(efa)
        Dim pfile = Path.Combine(data_home, "farm.feast")
        CreateNewMDB_FEAST(pfile, 64, 2)
        current_project = pfile
        Assert.True(add_file_to_FEAST_project(1, efa))

        ' the project explorer's Set as current on the file that is current already
        set_data_file_status(get_layer_dbid_from_filename(efa), 1, 1)

        Dim db = New DAO.DBEngine().OpenDatabase(efa)
        Dim rs = db.OpenRecordset("SELECT * from [Settings] where [Setting] = 'Farm Size'")
        Dim farm_size = If(rs.EOF, Nothing, rs.Fields("Value").Value)
        rs.Close()
        db.Close()
        Assert.Equal(12.0, CDbl(farm_size))
    End Sub

    <Fact>
    Public Sub New_data_file_made_on_the_home_screen_opens_in_the_land_manager()
        US_ShowSplash = False
        Dim home As New frmMain
        forms.Add(home)
        home.Show()
        Application.DoEvents()
        Dim sfile = Path.Combine(data_home, "new farm.efa")
        answering(Sub(f) save_as(f, sfile), Sub() home.NewFileToolStripMenuItem.PerformClick())

        Dim file_shown As String = "", tree_root As String = ""
        answering(Sub(f)
                      Dim lm As frmLandManager = f
                      file_shown = lm.ToolStripStatusLabel1.Text
                      tree_root = lm.TreeView.Nodes(0).Text & " " & lm.TreeView.Nodes(0).Nodes.Count
                      lm.Close()
                  End Sub, Sub() home.ToolStripButton4.PerformClick())

        Assert.Equal(sfile, file_shown.Replace("\", "/"))
        Assert.Equal("Land and features 0", tree_root)
    End Sub

    <Fact>
    Public Sub New_data_file_is_created_and_opened_in_the_land_manager()
        Dim lm = opened_on_new_file()
        Dim sfile = Path.Combine(data_home, "new farm.efa")
        answering(Sub(f) save_as(f, sfile), Sub() lm.NewToolStripMenuItem.PerformClick())

        Assert.True(File.Exists(sfile))
        Assert.Equal(sfile, current_fmdb.Replace("\", "/"))
        Assert.Equal(sfile, lm.ToolStripStatusLabel1.Text.Replace("\", "/"))
        Assert.Equal(0, lm.TreeView.Nodes(0).Nodes.Count)
        Assert.Equal(lm.ToolStripStatusLabel1.Text, recent_files(1))
    End Sub

    <Fact>
    Public Sub Group_and_feature_are_added()
        Dim lm = with_feature()

        Assert.Equal("G1", lm.TreeView.Nodes(0).Nodes(0).Name)
        Assert.Equal("L1", lm.TreeView.SelectedNode.Name)
        Assert.Equal(1, get_group_land_is_in(1))
        Assert.True(lm.DGV_Single.Visible)
        Assert.Equal("New feature 1", row_of(lm.DGV_Single, -1).Cells(2).Value)

        ' the type of feature is picked from the list of the central database's features
        lm.DGV_Single.CurrentCell = row_of(lm.DGV_Single, -3).Cells(2)
        lm.DGV_Single.BeginEdit(False)
        Application.DoEvents()
        Dim pick As ComboBox = lm.DGV_Single.EditingControl
        Assert.Equal({"Hedgerow"}, pick.Items.Cast(Of Object).Select(Function(x) x.ToString))
        pick.SelectedIndex = 0
        lm.DGV_Single.EndEdit()

        Assert.Equal(CObj(FID), data_value(1, -3, "Value ID"))
        ' the feature's own parameters are shown now
        Assert.True(row_of(lm.DGV_Single, PID).Visible)
    End Sub

    <Fact>
    Public Sub Feature_type_list_is_empty_when_every_feature_is_hidden()
        Dim lm = with_feature()
        ' the administrator hides the only landscape feature
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        db.Execute("UPDATE [F01 Features] SET [Hidden] = 'Y'")
        db.Close()

        lm.DGV_Single.CurrentCell = row_of(lm.DGV_Single, -3).Cells(2)
        lm.DGV_Single.BeginEdit(False)
        Application.DoEvents()
        Dim pick As ComboBox = lm.DGV_Single.EditingControl
        Assert.Empty(pick.Items)
    End Sub

    <Fact>
    Public Sub Parameters_saved_run_the_impact_assessment_and_write_the_report()
        Dim lm = with_feature()
        lm.AutoSaveToolStripMenuItem.PerformClick()
        Assert.False(US_AutoSave)

        row_of(lm.DGV_Single, -3).Cells(2).Value = "Hedgerow"
        row_of(lm.DGV_Single, -4).Cells(2).Value = "25000"
        row_of(lm.DGV_Single, PID).Cells(2).Value = "Every year"
        lm.ToolStripButton10.PerformClick()

        Assert.Equal("25000", data_value(1, -4, "Value"))
        Assert.Equal("Every year", data_value(1, PID, "Value"))
        ' twice the area in hectares
        Assert.Equal(5.0, CDbl(impact_value(1)))
        Dim icons = File.ReadAllText(LAD_path.Replace("\", "/") & "/impact_icons.htm")
        Dim data = File.ReadAllText(LAD_path.Replace("\", "/") & "/impact_data.htm")
        Assert.Contains("<h1>New feature 1</h1>", icons)
        Assert.Contains("Pollinators", data)
        Assert.Contains("<td class=s1>5</td>", data)
    End Sub

    <Fact>
    Public Sub Group_grid_save_of_one_column_keeps_the_stored_vehicles()
        ' the vehicle parameter, which keeps one record per vehicle
        Dim cdb = New DAO.DBEngine().OpenDatabase(efadb)
        add_row(cdb, "P01 Parameters", "PID", 59, "Parameter name", "Vehicle", "Order", 3, "Parameter SEI", 1)
        add_row(cdb, "P02 Parameter classes", "PID", 59, "Class name", "Tractor")
        cdb.Close()
        load_central_lookups()
        Dim lm = with_feature()
        row_of(lm.DGV_Single, -3).Cells(2).Value = "Hedgerow"
        lm.manual_save()
        ' a vehicle the feature has stored
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        db.Execute("INSERT INTO [Data] ([LID], [PID], [Parameter name], [Value ID], [Value]) VALUES (1, 59, 'Vehicle', 5, 'Tractor')")
        db.Close()

        ' the area is entered for the feature in its group's grid
        lm.TreeView.SelectedNode = lm.TreeView.Nodes(0).Nodes(0)
        Assert.True(lm.DGV_Group.Visible)
        Dim area_col = lm.DGV_Group.Columns("-4").Index
        lm.DGV_Group.CurrentCell = lm.DGV_Group.Rows(0).Cells(area_col)
        lm.DGV_Group.BeginEdit(False)
        lm.DGV_Group.EditingControl.Text = "300"
        lm.DGV_Group.EndEdit()

        Assert.Equal("300", data_value(1, -4, "Value"))
        Assert.Equal("Tractor", data_value(1, 59, "Value"))
    End Sub

    <Fact>
    Public Sub Whole_farm_parameters_are_edited_from_the_land_manager()
        Dim lm = with_feature()
        row_of(lm.DGV_Single, -3).Cells(2).Value = "Hedgerow"
        lm.manual_save()

        ' the screen asks which parameters to list, then whether the features take the values
        Dim seen As New List(Of String)
        answering(Sub(f)
                      seen.Add(f.Text)
                      If TypeOf f Is frmDataEditGen Then
                          Dim g As frmDataEditGen = f
                          row_of(g.DGV_Single, PID).Cells(2).Value = "Every third year"
                          g.ToolStripButton18.PerformClick()
                          g.Close()
                      Else
                          click(f, "Yes")
                      End If
                  End Sub, Sub() lm.WholeFarmParametersToolStripMenuItem.PerformClick())

        Assert.Contains("Edit whole farm parameters", seen)
        Assert.Equal(1, DataEditFlag)
        Assert.Equal("Every third year", data_value(1, PID, "Value"))
        ' the land manager is back on the file
        Assert.True(lm.Visible)
        Assert.Equal("L1", lm.TreeView.SelectedNode.Name)
    End Sub

    <Fact>
    Public Sub Impacts_are_recalculated_for_all_features_once_confirmed()
        Dim lm = with_feature()
        row_of(lm.DGV_Single, -3).Cells(2).Value = "Hedgerow"
        row_of(lm.DGV_Single, -4).Cells(2).Value = "25000"
        lm.manual_save()
        Assert.Equal(5.0, CDbl(impact_value(1)))

        ' the administrator changes the impact equation
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        db.Execute("UPDATE [I03 Impact Equations] SET [Equation] = '3 * FeatureArea / 10000'")
        db.Close()
        load_IID_FID_impact_equation_data_dictionary()

        answering(Sub(f) click(f, "No"), Sub() lm.RecalculateImpactsForAllFeaturesToolStripMenuItem.PerformClick())
        Assert.Equal(5.0, CDbl(impact_value(1)))
        answering(Sub(f) click(f, "Yes"), Sub() lm.RecalculateImpactsForAllFeaturesToolStripMenuItem.PerformClick())
        Assert.Equal(7.5, CDbl(impact_value(1)))
    End Sub

    <Fact>
    Public Sub Honey_bee_impact_of_a_sprayed_field_takes_contact_and_oral_toxicity_from_their_own_columns()
        ' an arable field (27) whose honey bee indicator (307) is 12 times factor 147 (1 minus the
        ' pesticide's toxicity), with its crop and field activity; the crop flowers all year
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        add_row(db, "F01 Features", "FID", 27, "Feature name", "Arable field")
        add_row(db, "A01 Indicator List", "IID", 307, "Indicator name", "Honey bees", "Type", "M", "Category 01", "B", "Impact direction", "P", "Scaling", "Y", "Active", "Y", "Selected", "X")
        add_row(db, "P01 Parameters", "PID", 146, "Parameter name", "Crop", "Order", 3)
        add_row(db, "P01 Parameters", "PID", 206, "Parameter name", "Field activity", "Order", 4)
        Dim CID = add_row(db, "P02 Parameter classes", "PID", 146, "Class name", "Oilseed rape")
        add_row(db, "P07 Crop flowering", "CID", CID, "Jan", 1, "Feb", 1, "Mar", 1, "Apr", 1, "May", 1, "Jun", 1, "Jul", 1, "Aug", 1, "Sep", 1, "Oct", 1, "Nov", 1, "Dec", 1)
        add_row(db, "A02 Indicator-Parameters", "IID", 307, "FID", 27, "PID", 146, "Mgt Coeff", 1)
        add_row(db, "A02 Indicator-Parameters", "IID", 307, "FID", 27, "PID", 206, "Mgt Coeff", 1)
        add_row(db, "I01 Feature-Impact", "FID", 27, "IID", 307)
        add_row(db, "I02 Impact Equation Factors List", "FactorID", 147, "Factor name", "Pesticide toxicity", "Best case direction", 1, "Best or worst only", 0)
        add_row(db, "I03 Impact Equations", "FID", 27, "IID", 307, "Equation", "12 * TOX")
        add_row(db, "I04 Impact Equation Factors Allocated", "FID", 27, "IID", 307, "Factor type", 1, "Factor ID", 147, "Factor handle", "TOX", "Source", 2)
        ' highly toxic by contact (0.5 μg/bee) and staying 90 days on the plant, of low oral
        ' toxicity (500 μg/bee)
        add_row(db, "P10 PPDB Data Full", "ID", 5, "Name", "Beetoxin", "Honey bees Contact LD50 μg/bee", 0.5, "Honey bees oral LD50 μg/bee", 500, "On Plant Matrix RL50", 90)
        db.Close()
        load_central_lookups()
        ' the factor list, as the admin's impact screen reads it again when a factor is added
        load_Impact_factor_attributes()
        US_UseMgCoeff = 1
        Dim lm = with_feature()
        ' the field was sprayed with it in March
        Dim fm = New DAO.DBEngine().OpenDatabase(current_fmdb)
        add_row(fm, "Field activity list", "FAID", 1, "Activity name", "Spring spraying")
        add_row(fm, "Field activity record", "FAID", 1, "Activity date", New Date(2024, 3, 15), "Substance ID", 5)
        fm.Close()

        row_of(lm.DGV_Single, -3).Cells(2).Value = "Arable field"
        row_of(lm.DGV_Single, 146).Cells(2).Value = "Oilseed rape"
        row_of(lm.DGV_Single, 206).Cells(2).Value = "Spring spraying"
        lm.manual_save()

        ' contact toxicity "High" for March and the three months it stays on the plant: 4 of 12
        Assert.Equal(8.0, CDbl(impact_value(1)), 6)
    End Sub

    <Fact>
    Public Sub Indicator_switched_on_with_its_group_keeps_a_single_setting()
        ' a second pollination indicator, which the user then switches off in the data file
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        Dim IID2 = add_row(db, "A01 Indicator List", "Indicator name", "Bumblebees", "Type", "M", "Category 01", "B", "Impact direction", "P", "Scaling", "Y", "Active", "Y")
        add_row(db, "A04 Indicator Groups IGID-IID Links", "IGID", IID_IGID_data_dictionary(IID), "IID", IID2)
        db.Close()
        load_central_lookups()
        Dim lm = opened_on_new_file()
        Dim fm = New DAO.DBEngine().OpenDatabase(current_fmdb)
        fm.Execute("UPDATE [Settings] SET [Value] = 0 WHERE [Setting] = 'IIDS-" & IID2 & "'")
        fm.Close()

        ' opening the file switches on every indicator of a group that has one on
        lm.open_efa_file(current_fmdb)

        Dim values As New List(Of Integer)
        fm = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = fm.OpenRecordset("SELECT * from [Settings] where [Setting] = 'IIDS-" & IID2 & "'")
        Do Until rs.EOF
            values.Add(CInt(rs.Fields("Value").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        fm.Close()
        Assert.Equal({1}, values)
    End Sub

    <Fact>
    Public Sub Empty_or_cancelled_entries_change_nothing()
        Dim lm = with_feature()
        Dim open_file = current_fmdb

        ' a cancelled file dialog creates and opens nothing
        answering(Sub(f) click(f, "Cancel"), Sub() lm.NewToolStripMenuItem.PerformClick())
        Assert.Equal(open_file, current_fmdb)
        Assert.Equal(1, Directory.GetFiles(data_home, "*.efa").Length)

        ' a blank name is refused and the old one put back
        Dim dialogs As New List(Of String)
        lm.DGV_Single.CurrentCell = row_of(lm.DGV_Single, -1).Cells(2)
        lm.DGV_Single.CurrentCell.Value = ""
        answering(Sub(f)
                      dialogs.Add(f.Text)
                      click(f, "OK")
                  End Sub, Sub() lm.check_and_save_landname_DGV_Single())
        Assert.Equal("New feature 1", lm.DGV_Single.CurrentCell.Value)
        Assert.Equal("New feature 1", get_land_name(1))

        ' a cancelled farm area leaves it as it was
        answering(Sub(f)
                      dialogs.Add(f.Text)
                      click(f, "Cancel")
                  End Sub, Sub() lm.FarmAreaText.PerformClick())
        Assert.Equal(0.0, CDbl(farm_area))

        ' a feature needs a group to go into
        lm.TreeView.SelectedNode = lm.TreeView.Nodes(0)
        answering(Sub(f)
                      dialogs.Add(f.Text)
                      click(f, "OK")
                  End Sub, Sub() lm.ToolStripButton2.PerformClick())
        Assert.Equal(1, lm.TreeView.Nodes(0).Nodes(0).Nodes.Count)
        Assert.Equal({"Land name", "Farm area", "Cannot proceed"}, dialogs)
    End Sub

End Class
