Imports FEAST

' The admin screens (development mode) driven through their own controls and handlers: each test
' starts the program's data folder afresh, so the central database is the one the start makes.
Public Class AdminTests
    Inherits ProgramTest

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-admin-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly forms As New List(Of Form)

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
        modMain.start_up()
        HQ_flag = 1
    End Sub

    Public Overrides Sub Dispose()
        For Each f In forms
            f.Dispose()
        Next
        MyBase.Dispose()
    End Sub

    Private Function shown(Of T As {Form, New})() As T
        Dim f As New T
        forms.Add(f)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Runs act while a timer closes every dialog it opens (message boxes, child screens); returns
    ' the dialogs' captions.
    Private Function closing_dialogs(ByVal act As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                   seen.Add(f.Text)
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        act()
        t.Stop()
        t.Dispose()
        Return seen
    End Function

    ' The rows of a central table whose field equals value.
    Private Shared Function rows(ByVal table As String, ByVal field As String, ByVal value As Object) As List(Of Dictionary(Of String, Object))
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        Dim qdf = db.CreateQueryDef("", "SELECT * from [" & table & "] where [" & field & "] = [pvalue]")
        qdf.Parameters("pvalue").Value = value
        Dim rs = qdf.OpenRecordset()
        Dim result As New List(Of Dictionary(Of String, Object))
        Do While Not rs.EOF
            Dim r As New Dictionary(Of String, Object)
            For Each f As DAO.Field In rs.Fields
                r(f.Name) = f.Value
            Next
            result.Add(r)
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        Return result
    End Function

    Private Function add_feature(ByVal name As String) As frmAdminFeatures
        Dim fa = shown(Of frmAdminFeatures)()
        fa.ToolStripTextBox1.Text = name
        fa.ToolStripButton1.PerformClick()
        pick(fa.ListBox1.Items, name, Sub(i) fa.ListBox1.SelectedIndex = i)
        Return fa
    End Function

    Private Sub add_indicator(ByVal name As String)
        Dim fi = shown(Of frmAdminIndicators)()
        fi.ToolStripTextBox1.Text = name
        fi.ToolStripButton1.PerformClick()
    End Sub

    ' A parameter and its classes, added on the parameters screen.
    Private Function add_parameter(ByVal name As String, ParamArray classes() As String) As frmAdminParameters
        Dim fp = shown(Of frmAdminParameters)()
        fp.ToolStripTextBox2.Text = name
        fp.ToolStripButton5.PerformClick()
        For Each c In classes
            fp.ToolStripTextBox4.Text = c
            fp.ToolStripButton10.PerformClick()
        Next
        Return fp
    End Function

    ' A feature with an impact (indicator) linked to it, and the impact screen showing them with a
    ' new factor selected.
    Private Function impact_screen(ByVal feature As String, ByVal impact As String, ByVal factor As String) As frmAdminImpact
        Dim fa = add_feature(feature)
        add_indicator(impact)
        fa.TabControl1.SelectedIndex = 2
        fa.ToolStripTextBox2.Text = impact
        fa.ToolStripButton7.PerformClick()
        pick(fa.ListBox4.Items, impact, Sub(i) fa.ListBox4.SelectedIndex = i)
        fa.ToolStripButton4.PerformClick()
        fa.ToolStripButton3.PerformClick()

        Dim fm = shown(Of frmAdminImpact)()
        pick(fm.ToolStripComboBox1.Items, feature, Sub(i) fm.ToolStripComboBox1.SelectedIndex = i)
        Assert.Equal(impact, fm.ToolStripComboBox2.SelectedItem.ToString)
        fm.ToolStripTextBox1.Text = factor
        fm.ToolStripButton9.PerformClick()
        Assert.Equal(factor, fm.ListBox1.SelectedItem.ToString)
        Return fm
    End Function

    <Fact>
    Public Sub Admin_panel_opens_and_opens_its_screens()
        Dim ac = shown(Of frmAdminCentral)()
        Assert.Equal("All", ac.ToolStripComboBox2.Text)
        Assert.True(ac.IndGrid.Columns.Count > 0)
        Dim opened = closing_dialogs(Sub() ac.ToolStripButton6.PerformClick())
        Assert.Equal(New List(Of String) From {"Feature admin"}, opened)
    End Sub

    <Fact>
    Public Sub Feature_added_and_renamed_and_group_added()
        Dim fa = add_feature("Hedge")
        Dim FID = rows("F01 Features", "Feature name", "Hedge").Single()("FID")
        fa.FeatureGrid.Rows(0).Cells("Value").Value = "Hedgerow"
        fa.ToolStripButton2.PerformClick()
        Assert.Equal("Hedgerow", rows("F01 Features", "FID", FID).Single()("Feature name"))

        Dim ac = shown(Of frmAdminCentral)()
        ac.ToolStripTextBox2.Text = "Pollinators"
        ac.ToolStripButton16.PerformClick()
        Assert.Single(rows("A03 Indicator Groups", "Indicator group name", "Pollinators"))
        Assert.Equal("Pollinators", ac.ListBox2.Items(0).ToString)
    End Sub

    <Fact>
    Public Sub Impact_with_equation_factors_added_to_feature()
        Dim fm = impact_screen("Field margin", "Bee abundance", "Flower cover")
        Dim FID = rows("F01 Features", "Feature name", "Field margin").Single()("FID")
        Dim IID = rows("A01 Indicator List", "Indicator name", "Bee abundance").Single()("IID")
        Assert.Single(rows("I01 Feature-Impact", "FID", FID).Where(Function(r) r("IID") = IID))

        fm.TabControl1.SelectedIndex = 1
        fm.ToolStripButton35.PerformClick()
        fm.ToolStripButton42.PerformClick()
        fm.ToolStripButton1.PerformClick()

        Assert.Equal("F1", rows("I03 Impact Equations", "FID", FID).Single()("Equation"))
        Dim allocated = rows("I04 Impact Equation Factors Allocated", "FID", FID).Single()
        Assert.Equal("Flower cover", allocated("Factor name"))
        Assert.Equal("F1", allocated("Factor handle"))
    End Sub

    <Fact>
    Public Sub Indicator_and_parameter_with_class_scores_added_and_weighted()
        add_parameter("Margin width", "Narrow", "Wide")
        Dim PID = rows("P01 Parameters", "Parameter name", "Margin width").Single()("PID")
        Assert.Equal({"Narrow", "Wide"}, rows("P02 Parameter classes", "PID", PID).Select(Function(r) r("Class name")).ToArray())

        Dim fm = impact_screen("Grass strip", "Beetle richness", "Shelter")
        fm.TabControl1.SelectedIndex = 3
        pick(fm.ToolStripComboBox5.Items, "Margin width", Sub(i) fm.ToolStripComboBox5.SelectedIndex = i)
        fm.ToolStripButton26.PerformClick()
        Assert.Equal({"Narrow", "Wide"}, fm.ClassScoreGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Cname").Value).ToArray())
        fm.ClassScoreGrid.Rows(0).Cells("Score").Value = 0.2
        fm.ClassScoreGrid.Rows(1).Cells("Score").Value = 0.8
        fm.ToolStripButton21.PerformClick()
        fm.ParameterWeightGrid.Rows(0).Cells("Weight").Value = 2
        fm.ToolStripButton24.PerformClick()

        Assert.Equal(2.0, rows("I07 Impact Feature-RF-Factor-Parameter-Weights", "PID", PID).Single()("Weight"))
        Assert.Equal({0.2, 0.8}, rows("I08 Impact Feature-RF-Factor-Parameter-Class-Scores", "PID", PID).Select(Function(r) CDbl(r("Score"))).ToArray())
        Assert.Single(rows("I10 Feature-Impact-Factor", "Factor ID", CType(fm.ListBox1.SelectedItem, clsItemData).ItemData))

        ' Shown again from the database when the weights tab is opened again and the parameter
        ' is clicked.
        fm.TabControl1.SelectedIndex = 0
        fm.TabControl1.SelectedIndex = 3
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(fm.ParameterWeightGrid, {EventArgs.Empty})
        Assert.Equal(0.8, CDbl(fm.ClassScoreGrid.Rows(1).Cells("Score").Value))
    End Sub

    <Fact>
    Public Sub Class_scores_kept_when_a_score_is_not_a_number()
        add_parameter("Margin width", "Narrow", "Wide")
        Dim PID = rows("P01 Parameters", "Parameter name", "Margin width").Single()("PID")
        Dim fm = impact_screen("Grass strip", "Beetle richness", "Shelter")
        fm.TabControl1.SelectedIndex = 3
        pick(fm.ToolStripComboBox5.Items, "Margin width", Sub(i) fm.ToolStripComboBox5.SelectedIndex = i)
        fm.ToolStripButton26.PerformClick()
        fm.ClassScoreGrid.Rows(0).Cells("Score").Value = 0.2
        fm.ClassScoreGrid.Rows(1).Cells("Score").Value = 0.8
        fm.ToolStripButton21.PerformClick()

        ' A save that fails on a score leaves the stored scores as they were.
        fm.ClassScoreGrid.Rows(1).Cells("Score").Value = "high"
        Assert.ThrowsAny(Of InvalidCastException)(Sub() fm.ToolStripButton21.PerformClick())
        Assert.Equal({0.2, 0.8}, rows("I08 Impact Feature-RF-Factor-Parameter-Class-Scores", "PID", PID).Select(Function(r) CDbl(r("Score"))).ToArray())
    End Sub

    <Fact>
    Public Sub Generic_data_table_row_edited()
        Dim bmd = LAD_path & "\records.bmd"
        CreateNewMDB_BMDB(bmd, 64, 0)
        Dim db = New DAO.DBEngine().OpenDatabase(bmd)
        Dim rs = db.OpenRecordset("BioMonData")
        rs.AddNew()
        rs.Fields("BID").Value = 7
        rs.Fields("Species").Value = "Bombus terrestris"
        rs.Fields("Latitude").Value = 51.75
        rs.Fields("Longitude").Value = -1.25
        rs.Fields("Year").Value = 2023
        rs.Update()
        rs.Close()
        db.Close()
        current_BMDB = bmd
        current_BID = 7
        DataEditFlag = 0

        Dim fe = shown(Of frmDataEditGen)()
        For Each r As DataGridViewRow In fe.DGV_Single.Rows
            If r.Cells("Item").Value = "Species group" Then r.Cells("Value").Value = "Bees"
            If r.Cells("Item").Value = "Year" Then r.Cells("Value").Value = 2024
        Next
        Assert.Empty(closing_dialogs(Sub() fe.ToolStripButton18.PerformClick()))

        db = New DAO.DBEngine().OpenDatabase(bmd)
        rs = db.OpenRecordset("BioMonData")
        Assert.Equal({"Bombus terrestris", "Bees", "2024"}, {rs.Fields("Species").Value, rs.Fields("Species group").Value, CStr(rs.Fields("Year").Value)})
        db.Close()
    End Sub

    <Fact>
    Public Sub Central_data_exported_to_Excel()
        Dim fm = impact_screen("Pond", "Amphibian habitat", "Water quality")
        fm.TabControl1.SelectedIndex = 2
        fm.ToolStripButton4.PerformClick()
        fm.ImpactGrid.Rows(0).Cells("Single value").Value = 0.75
        fm.ToolStripButton8.PerformClick()
        ' The lookup values are shown again from the database before the export.
        fm.TabControl1.SelectedIndex = 0
        fm.TabControl1.SelectedIndex = 2

        Dim xlsx = LAD_path & "\impact model.xlsx"
        GetType(frmAdminImpact).GetMethod("export_VELRAVIA_impact_data_to_excel", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(fm, {xlsx})

        Using wb As New ClosedXML.Excel.XLWorkbook(xlsx)
            Assert.Equal("Single value", wb.Worksheet(1).Cell(1, 1).GetString())
            Assert.Equal(0.75, wb.Worksheet(1).Cell(2, 1).GetDouble())
        End Using
    End Sub

    <Fact>
    Public Sub Lookup_value_of_a_one_class_parameter_kept_through_a_reload()
        add_parameter("Soil type", "Clay")
        Dim PID = rows("P01 Parameters", "Parameter name", "Soil type").Single()("PID")
        Dim CID = rows("P02 Parameter classes", "PID", PID).Single()("CID")
        Dim fm = impact_screen("Pond", "Amphibian habitat", "Water quality")
        Dim FID = rows("F01 Features", "Feature name", "Pond").Single()("FID")
        fm.TabControl1.SelectedIndex = 2
        pick(fm.ToolStripComboBox10.Items, "Soil type", Sub(i) fm.ToolStripComboBox10.SelectedIndex = i)
        fm.ToolStripButton3.PerformClick()
        fm.ImpactGrid.Rows(0).Cells("Value").Value = 0.4
        fm.ToolStripButton8.PerformClick()

        ' Shown again from the database and saved again unchanged.
        fm.TabControl1.SelectedIndex = 0
        fm.TabControl1.SelectedIndex = 2
        fm.ToolStripButton8.PerformClick()

        Assert.Single(rows("I05 Impact Feature-Lookup-Factor-Parameters", "FID", FID).Where(Function(r) r("PID") = PID))
        Dim saved = rows("I06 Impact Feature-Lookup-Factor-Values", "FID", FID).Single()
        Assert.Equal(CStr(CID), CStr(saved("ClassCode")))
        Assert.Equal(0.4, CDbl(saved("Value")))
    End Sub

    <Fact>
    Public Sub Blank_parameter_name_is_refused()
        Dim fp = add_parameter("Soil type")
        fp.ParamDetailsGrid.Rows(0).Cells("Value").Value = ""
        Dim boxes = closing_dialogs(Sub() fp.ToolStripButton6.PerformClick())
        Assert.Equal(New List(Of String) From {"Parameter name"}, boxes)
        Assert.Single(rows("P01 Parameters", "Parameter name", "Soil type"))

        ' A second parameter of the same name is refused too, and nothing is added.
        fp.ToolStripTextBox2.Text = "Soil type"
        boxes = closing_dialogs(Sub() fp.ToolStripButton5.PerformClick())
        Assert.Equal(New List(Of String) From {"Name already exists"}, boxes)
        Assert.Single(rows("P01 Parameters", "Parameter name", "Soil type"))
    End Sub

    <Fact>
    Public Sub Feature_screen_with_nothing_selected_changes_tabs_and_removes_nothing()
        Dim fa = shown(Of frmAdminFeatures)()
        ' No feature picked: the tabs show nothing, and the remove buttons with no indicator or
        ' reference selected leave the lists as they are.
        fa.TabControl1.SelectedIndex = 2
        fa.ToolStripButton5.PerformClick()
        fa.TabControl1.SelectedIndex = 3
        fa.ToolStripButton8.PerformClick()
        Assert.Empty(fa.ListBox2.Items)
        Assert.Empty(fa.ListBox5.Items)
    End Sub

    <Fact>
    Public Sub Feature_report_lists_no_parameters_for_an_indicator_without_any()
        Dim fa = add_feature("Hedge")
        add_indicator("Bee abundance")
        add_indicator("Bird nesting")
        add_parameter("Margin width")
        fa.TabControl1.SelectedIndex = 2
        fa.ToolStripButton7.PerformClick()
        For Each indicator In {"Bee abundance", "Bird nesting"}
            pick(fa.ListBox4.Items, indicator, Sub(i) fa.ListBox4.SelectedIndex = i)
            fa.ToolStripButton4.PerformClick()
        Next
        fa.ToolStripButton3.PerformClick()
        Dim FID = rows("F01 Features", "Feature name", "Hedge").Single()("FID")
        Dim IID = rows("A01 Indicator List", "Indicator name", "Bee abundance").Single()("IID")
        Dim PID = rows("P01 Parameters", "Parameter name", "Margin width").Single()("PID")
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        db.Execute("INSERT INTO [A02 Indicator-Parameters] ([IID], [FID], [PID]) VALUES (" & IID & ", " & FID & ", " & PID & ")")
        db.Close()

        fa.TabControl1.SelectedIndex = 1
        Dim report = File.ReadAllText(LAD_path & "\feature_rep_" & FID & ".htm")
        Dim bird = report.IndexOf("Parameters used for Bird nesting")
        Assert.Contains("Margin width", report.Substring(0, bird))
        Assert.DoesNotContain("Margin width", report.Substring(bird))
    End Sub

End Class
