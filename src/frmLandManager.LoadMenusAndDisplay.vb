Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The land manager opens on whatever the home screen has open: the project (which brings its
    ''' current data file) or, without a project, the data file on its own.
    ''' </summary>
    Private Sub frmLandManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        skipflag = 1
        Me.Text = My.Application.Info.Title & " - " & dev_version & " Version: " & My.Application.Info.Version.ToString & ": Land and Feature Manager"

        AutoSaveToolStripMenuItem.Checked = US_AutoSave
        DisplayImpactsToolStripMenuItem.Checked = US_DisplayImpactsLFM

        ' information panel: 0 automatic, 1 vertical, 2 horizontal
        Dim info_split As Object = GetSetting(Application.ProductName, "Settings", "FLMInfoSplit", 1)
        If info_split = 0 Then
            AutomaticToolStripMenuItem_Click(sender, New System.EventArgs)
        ElseIf info_split = 2 Then
            HorizontalToolStripMenuItem_Click(sender, New System.EventArgs)
        Else
            VerticalToolStripMenuItem_Click(sender, New System.EventArgs)
        End If

        ' the feature grid, the group grid and the whole farm page take the data panel in turn
        DGV_Single.Dock = DockStyle.Fill
        DGV_Group.Dock = DockStyle.Fill
        WebBrowser3.Dock = DockStyle.Fill
        locate_all_selector()
        initialise_dgv_input_single(DGV_Single, False, False)
        initialise_dgv_input_group(DGV_Group)

        recent_files_menu()

        If current_project <> "" Then
            open_project_file_local(current_project)
        ElseIf current_fmdb <> "" Then
            open_efa_file(current_fmdb)
        End If
        skipflag = 0
    End Sub

    ''' <summary>
    ''' Shows the recent data files and projects; the land manager opens no other kind of file.
    ''' </summary>
    Private Sub recent_files_menu()
        Dim items() As ToolStripMenuItem = {File1ToolStripMenuItem, File2ToolStripMenuItem, File3ToolStripMenuItem, File4ToolStripMenuItem, File5ToolStripMenuItem, _
                                            File6ToolStripMenuItem, File7ToolStripMenuItem, File8ToolStripMenuItem, File9ToolStripMenuItem, File10ToolStripMenuItem}
        Dim ext As Object
        For i = 1 To 10
            items(i - 1).Text = recent_files(i)
            ext = System.IO.Path.GetExtension(recent_files(i))
            items(i - 1).Visible = (ext = ".efa" Or ext = ".feast")
        Next
        If recent_files(1) = "" Then
            File1ToolStripMenuItem.Visible = True
            File1ToolStripMenuItem.Text = "None"
        End If
    End Sub

    Private Sub File1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File1ToolStripMenuItem.Click, File2ToolStripMenuItem.Click, File3ToolStripMenuItem.Click, _
        File4ToolStripMenuItem.Click, File5ToolStripMenuItem.Click, File6ToolStripMenuItem.Click, File7ToolStripMenuItem.Click, File8ToolStripMenuItem.Click, File9ToolStripMenuItem.Click, File10ToolStripMenuItem.Click
        ' the menu item holds the file name; a data file is settled with the open project first
        Dim item As ToolStripMenuItem = sender
        If item.Text = "None" Then Exit Sub
        If System.IO.Path.GetExtension(item.Text) = ".efa" Then
            open_data_file(item.Text)
        Else
            current_feature = Nothing
            current_group = Nothing
            open_file(item.Text)
        End If
    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click, ToolStripButton3.Click
        Dim sfile As Object = save_User_file_dialog(SaveFileDialog1, 1, False, True)
        ' A cancelled dialog or an empty name creates nothing.
        If sfile = "" Then Exit Sub

        ' CreateNewMDB adds the default indicators to current_fmdb, so it names the new file while
        ' the file is made and its settings reset to the defaults and stored.
        Dim hold As Object = current_fmdb
        current_fmdb = sfile
        CreateNewMDB(sfile, 64, 2)
        harmonise_decimal_sym()
        current_MSID = US_default_MSID
        arable_area = 0
        QuESSA_arable_area = 0
        farm_area = 0
        QuESSA_SE_Baseline = US_defaultQuESSASEBaseline
        store_file_settings(sfile)
        current_fmdb = hold
        open_data_file(sfile)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, ToolStripButton4.Click
        Dim sfile As Object = open_User_file_dialog(OpenFileDialog1, 1)
        If sfile = "" Then Exit Sub
        If is_EFA_file_valid(sfile, False) = False Then Exit Sub
        open_data_file(sfile)
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        ' the open file is copied under the new name, which is then opened
        If current_fmdb = "" Then Exit Sub
        Dim sfile As Object = save_User_file_dialog(SaveFileDialog1, 1, True, False)
        If sfile = "" Then Exit Sub
        open_data_file(sfile)
    End Sub

    ''' <summary>
    ''' A data file made or chosen here is settled with the open project first, as on the home
    ''' screen; a file that joins the project opens with it.
    ''' </summary>
    Private Sub open_data_file(ByVal sfile As Object)
        open_file_in_project_decision(sfile, 1)
        current_feature = Nothing
        current_group = Nothing
        If current_project <> "" Then
            open_file(current_project)
        Else
            open_file(sfile)
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads the groups and features from the file into the tree with nothing selected, so the
    ''' node selected next is displayed.
    ''' </summary>
    Private Sub reload_tree()
        skipflag = 1
        Load_LFM_Groups(TreeView)
        Load_LFM_Items(TreeView)
        TreeView.ExpandAll()
        TreeView.SelectedNode = Nothing
        skipflag = 0
    End Sub

    ''' <summary>
    ''' A new group goes under the selected group, or at the top level when the root or a feature
    ''' is selected.
    ''' </summary>
    Private Sub NewGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewGroupToolStripMenuItem.Click, NewGroupToolStripMenuItem1.Click, ToolStripButton1.Click
        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to create a new group.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        Dim parent_ID As Object = 0
        Dim level As Object = 1
        If Not IsNothing(TreeView.SelectedNode) Then
            If TreeView.SelectedNode.Name.Substring(0, 1) = "G" Then
                parent_ID = CInt(TreeView.SelectedNode.Name.Substring(1))
                level = TreeView.SelectedNode.Level + 1
            End If
        End If
        add_new_group()
        Dim GID As Object = get_new_group_details(1)
        save_group_level(GID, level, parent_ID)

        reload_tree()
        current_feature = Nothing
        current_group = "G" & GID
        find_item()
    End Sub

    ''' <summary>
    ''' A new feature goes into the selected group, or into the group of the selected feature. Its
    ''' type is then chosen in the feature grid from the features of the central database.
    ''' </summary>
    Private Sub NewLandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewLandToolStripMenuItem.Click, NewLandToolStripMenuItem1.Click, ToolStripButton2.Click
        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to add land or features.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        Dim GID As Object = 0
        If Not IsNothing(TreeView.SelectedNode) Then
            Dim key As Object = TreeView.SelectedNode.Name
            If key.Substring(0, 1) = "G" Then GID = CInt(key.Substring(1))
            If key.Substring(0, 1) = "L" Then GID = get_group_land_is_in(CInt(key.Substring(1)))
        End If
        If GID = 0 Then
            MsgBox("Please select the group to add the land or feature to (or create a new group first).", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        add_new_land(GID, "")
        Dim LID As Object = get_new_land_details(1)

        reload_tree()
        current_group = Nothing
        current_feature = "L" & LID
        find_item()
        recalcuate_button_icon()
    End Sub

    ''' <summary>
    ''' Renames the selected group or feature in the tree; the name is checked and saved when the
    ''' edit ends.
    ''' </summary>
    Private Sub EditToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem1.Click, EditToolStripMenuItem2.Click
        If IsNothing(TreeView.SelectedNode) Then Exit Sub
        If TreeView.SelectedNode.Name = "Root" Then Exit Sub
        TreeView.LabelEdit = True
        TreeView.SelectedNode.BeginEdit()
    End Sub

    Private Sub TreeView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView.AfterLabelEdit
        TreeView.LabelEdit = False
        ' Label is Nothing when the edit is cancelled or the name is left as it was.
        If IsNothing(e.Label) Then Exit Sub
        Dim check As Object
        Dim ID As Object = CInt(e.Node.Name.Substring(1))
        If Trim(e.Label) = "" Then
            MsgBox("The name cannot be blank. Please enter a different name.", vbCritical, "Name")
            e.CancelEdit = True
            Exit Sub
        End If
        If e.Node.Name.Substring(0, 1) = "G" Then
            check = save_group_name(ID, e.Node.Text, e.Label)
        Else
            check = save_land_name(ID, e.Node.Text, e.Label)
        End If
        ' -1 means another group or feature already has this name.
        If check = -1 Then
            MsgBox("This name already exists. Please enter a different name.", vbCritical, "Name already exists")
            e.CancelEdit = True
            Exit Sub
        End If
        e.Node.Text = e.Label
        data_display()
    End Sub

    ''' <summary>
    ''' Deletes the selected feature with its data, or the selected group once it holds nothing.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem1.Click, DeleteToolStripMenuItem.Click
        If IsNothing(TreeView.SelectedNode) Then Exit Sub
        Dim node As TreeNode = TreeView.SelectedNode
        Dim find_type As Object = node.Name.Substring(0, 1)
        If find_type = "R" Then Exit Sub
        If find_type = "G" And node.Nodes.Count > 0 Then
            MsgBox("Please delete or move the land, features and groups in this group first.", MsgBoxStyle.Critical, "Delete group")
            Exit Sub
        End If
        Dim response As Object = MsgBox("Are you sure you want to delete " & node.Text & "? (it cannot be undone)", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Delete")
        If response <> vbYes Then Exit Sub

        If find_type = "G" Then
            delete_group(CInt(node.Name.Substring(1)), 1)
        Else
            delete_land(CInt(node.Name.Substring(1)))
        End If
        current_feature = Nothing
        current_group = Nothing
        If Not IsNothing(node.Parent) Then
            If node.Parent.Name <> "Root" Then current_group = node.Parent.Name
        End If
        reload_tree()
        find_item()
        If IsNothing(current_group) Then TreeView.SelectedNode = TreeView.Nodes(0)
        recalcuate_button_icon()
    End Sub

    Private Sub CopyFeatureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyFeatureToolStripMenuItem.Click, CopyFeatureToolStripMenuItem1.Click, ToolStripButton5.Click
        ' only a feature is copied; it is pasted into the group selected later
        If IsNothing(TreeView.SelectedNode) Then Exit Sub
        If TreeView.SelectedNode.Name.Substring(0, 1) <> "L" Then Exit Sub
        LID_copied = CInt(TreeView.SelectedNode.Name.Substring(1))
        PasteFeatureToolStripMenuItem.Enabled = True
        PasteFeatureToolStripMenuItem1.Enabled = True
        ToolStripButton6.Enabled = True
    End Sub

    Private Sub PasteFeatureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteFeatureToolStripMenuItem.Click, PasteFeatureToolStripMenuItem1.Click, ToolStripButton6.Click
        If LID_copied = 0 Or IsNothing(TreeView.SelectedNode) Then Exit Sub
        Dim key As Object = TreeView.SelectedNode.Name
        Dim GID As Object
        If key.Substring(0, 1) = "G" Then
            GID = CInt(key.Substring(1))
        ElseIf key.Substring(0, 1) = "L" Then
            GID = get_group_land_is_in(CInt(key.Substring(1)))
        Else
            MsgBox("Please select the group to paste the feature into.", MsgBoxStyle.Critical, "Paste feature")
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor
        copy_land(LID_copied, GID)
        reload_tree()
        current_group = Nothing
        current_feature = "L" & last_LID
        find_item()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip2.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click
        ' the groups pane is the left panel
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked
    End Sub

    Private Sub VerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerticalToolStripMenuItem.Click
        AutomaticToolStripMenuItem.Checked = False
        VerticalToolStripMenuItem.Checked = True
        HorizontalToolStripMenuItem.Checked = False
        SaveSetting(Application.ProductName, "Settings", "FLMInfoSplit", 1)
        SplitContainer1.Orientation = Orientation.Vertical
    End Sub

    Private Sub HorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HorizontalToolStripMenuItem.Click
        AutomaticToolStripMenuItem.Checked = False
        VerticalToolStripMenuItem.Checked = False
        HorizontalToolStripMenuItem.Checked = True
        SaveSetting(Application.ProductName, "Settings", "FLMInfoSplit", 2)
        SplitContainer1.Orientation = Orientation.Horizontal
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ' shows the impact report of the selected item
        If current_fmdb = "" Then Exit Sub
        TabControl1.SelectedIndex = 1
        report_display()
    End Sub

    ''' <summary>
    ''' Deletes every group and makes one group for each type of feature on the farm, named after
    ''' it; land without a feature goes into an "Unknown" group.
    ''' </summary>
    Private Sub ByEFAElementToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ByEFAElementToolStripMenuItem.Click
        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to create a new group.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        Dim result = MsgBox("This will automatically sort all land and features into feature groups. This will delete any existing groups and create new groups. Are you sure you want to proceed?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Automatically Group Features")
        If (result = vbCancel) Or (result = MsgBoxResult.No) Then Exit Sub

        Dim dbe As New DAO.DBEngine
        Dim db As DAO.Database = dbe.OpenDatabase(current_fmdb, False, False)
        Dim RS As DAO.Recordset = db.OpenRecordset("SELECT * from [Groups]")
        Dim total_rows, k, LID, FID, gname, GID As Object
        Cursor.Current = Cursors.WaitCursor
        ' the groups go first, as in the other automatic groupings
        If RS.EOF = False Then
            RS.MoveLast()
            total_rows = RS.RecordCount
            RS.MoveFirst()
            k = 0
            Do
                k += 1
                delete_group(RS.Fields("GID").Value, 2)
                RS.Delete()
                RS.MoveNext()
                If k = total_rows Then Exit Do
            Loop
        End If
        RS.Close()

        RS = db.OpenRecordset("SELECT * from [Land]")
        If RS.EOF = False Then
            RS.MoveLast()
            total_rows = RS.RecordCount
            RS.MoveFirst()
            k = 0
            Do
                k += 1
                LID = RS.Fields("LID").Value
                FID = get_land_feature_ID(LID)
                If FID = -1 Then
                    gname = "Unknown"
                Else
                    gname = Feature_Type_Name_data_dictionary(FID)
                End If
                ' one group per feature type, made when its first feature is met
                If does_group_exist(gname) = False Then
                    add_new_group_withname(gname)
                    save_group_level(get_new_group_details(1), 1, 0)
                End If
                GID = get_group_ID_from_name(gname)
                RS.Edit()
                RS.Fields("GID").Value = GID
                RS.Update()
                RS.MoveNext()
                If k = total_rows Then Exit Do
            Loop
        End If
        RS.Close()
        db.Close()

        reload_tree()
        TreeView.SelectedNode = TreeView.Nodes(0)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub RecalculateImpactsForFlaggedFeaturesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecalculateImpactsForFlaggedFeaturesToolStripMenuItem.Click
        If current_fmdb = "" Then Exit Sub
        recalculate_impact_all(True)
    End Sub

    Private Sub RecalculateImpactsForAllFeaturesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecalculateImpactsForAllFeaturesToolStripMenuItem.Click
        If current_fmdb = "" Then Exit Sub
        recalculate_impact_all(False)
    End Sub

    ''' <summary>
    ''' The recalculate button shows a flag while any feature's impacts need recalculating.
    ''' </summary>
    Private Sub recalcuate_button_icon()
        If current_fmdb = "" Then Exit Sub
        If do_any_features_need_recalculating(1) = True Then
            ToolStripSplitButton1.Image = ImageList2.Images(1)
            ToolStripSplitButton1.ToolTipText = "Recalculate impacts (one or more features need to be recalculated)"
        Else
            ToolStripSplitButton1.Image = ImageList2.Images(0)
            ToolStripSplitButton1.ToolTipText = "Recalculate impacts"
        End If
    End Sub

    Private Sub TreeView_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterSelect
        ' the selected key, which a drag of a feature onto another group reads
        TreeViewKeyLabel.Text = e.Node.Name
        ' Loading and renaming select nodes themselves; they display once they are done.
        If skipflag = 1 Or skip_land_display = True Then Exit Sub
        data_display()
    End Sub

    ''' <summary>
    ''' Shows the selected item: a feature in the feature grid, a group in the group grid, the
    ''' root as the whole farm page; each with its impacts.
    ''' </summary>
    Private Sub data_display()
        If current_fmdb = "" Then Exit Sub
        If IsNothing(TreeView.SelectedNode) Then Exit Sub
        Dim key As Object = TreeView.SelectedNode.Name
        Cursor.Current = Cursors.WaitCursor
        If key.Substring(0, 1) = "L" Then
            current_feature = key
            current_group = Nothing
            current_feature_ID = CInt(key.Substring(1))
            current_group_ID = 0
            DGV_Group.Visible = False
            WebBrowser3.Visible = False
            load_dgv_input_single(DGV_Single, current_feature_ID)
            DGV_Single.Visible = True
            display_impact_single_feature(current_feature_ID)
        ElseIf key.Substring(0, 1) = "G" Then
            current_feature = Nothing
            current_group = key
            current_feature_ID = 0
            current_group_ID = CInt(key.Substring(1))
            DGV_Single.Visible = False
            WebBrowser3.Visible = False
            load_dgv_input_group(DGV_Group, current_group_ID)
            DGV_Group.Visible = True
            display_impact_group_of_features(current_group_ID)
        Else
            current_feature = Nothing
            current_group = Nothing
            current_feature_ID = 0
            current_group_ID = 0
            DGV_Single.Visible = False
            DGV_Group.Visible = False
            WebBrowser3.Visible = True
            whole_farm_report_full()
            display_impact_all_features()
        End If
        If AutomaticToolStripMenuItem.Checked = True Then
            If DGV_Group.Visible = True Then
                SplitContainer1.Orientation = Orientation.Horizontal
            Else
                SplitContainer1.Orientation = Orientation.Vertical
            End If
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The whole farm page: the settings of the file, a link to the whole farm parameters, the
    ''' recalculation links when features are flagged, and every group with its features.
    ''' </summary>
    Private Sub whole_farm_report_full()
        Dim fn As String = LAD_path & "\whole_farm.htm"
        Using writer As System.IO.StreamWriter = New System.IO.StreamWriter(fn)
            General_header(writer, "core")
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            writer.WriteLine("<h1>All features on the farm</h1>")
            If do_any_features_need_recalculating(1) = True Then
                writer.WriteLine("<p><img alt=""Impacts need to be recalculated"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/redflag32.png"">")
                writer.WriteLine("The impact for one or more features needs to be recalculated. <a href=flagged.rcf>Recalculate the flagged features</a> or <a href=all.rca>recalculate all features</a>.</p>")
            End If
            writer.WriteLine("<p>Country: " & get_MS_name(current_MSID, 1) & "</p>")
            writer.WriteLine("<p>Farm area (ha): " & farm_area & "<br>Arable area (ha): " & arable_area & "</p>")
            writer.WriteLine("<p><a href=farm.wfd>Edit the whole farm parameters</a></p>")
            writer.WriteLine("<h2>Land and features</h2>")
            land_table_html(writer, 0, 0)
            writer.WriteLine("</div>")
            Endrep(writer)
        End Using
        WebBrowser3.Navigate(fn)
    End Sub

    ''' <summary>
    ''' The guidance for a parameter; the map button is enabled by the report when the parameter
    ''' has a map to look its data up on.
    ''' </summary>
    Private Sub parameter_report_local(ByVal PID)
        ToolStripButton11.Enabled = False
        parameter_report(CInt(PID), 0, ToolStripButton11, ListBox1)
        report_display()
    End Sub

    Private Sub enter_farm_area()
        If current_fmdb = "" Then Exit Sub
        Dim area_text As Object = InputBox("Enter the farm area (ha):", "Farm area", farm_area)
        ' A cancelled box or an empty entry leaves the area as it is.
        If Trim(area_text) = "" Then Exit Sub
        If IsNumeric(area_text) = False Then
            MsgBox("Please enter the farm area as a number of hectares.", MsgBoxStyle.Critical, "Farm area")
            Exit Sub
        End If
        farm_area = CDbl(area_text)
        store_file_settings(current_fmdb)
        If farm_area = 0 Then
            FarmAreaText.Text = "  "
        Else
            FarmAreaText.Text = farm_area
        End If
    End Sub

    Private Sub enter_arable_area()
        If current_fmdb = "" Then Exit Sub
        myinputbox_Type = 1
        Dim myinputbox_form As New frmMyInputBox
        myinputbox_form.TextBox1.Text = arable_area
        myinputbox_form.Location = Me.Location
        myinputbox_form.ShowDialog()
        ' The box sets the arable area only when it is closed with OK.
        If myinputbox_Cancel = True Then Exit Sub
        store_file_settings(current_fmdb)
        If arable_area = 0 Then
            ArableAreaText.Text = "  "
        Else
            ArableAreaText.Text = arable_area
        End If
    End Sub

    ''' <summary>
    ''' The feature grid's counterpart of check_and_save_landname_DGV_Group: a blank name or one
    ''' that another feature has is refused and the old name put back.
    ''' </summary>
    Public Sub check_and_save_landname_DGV_Single()
        Dim active_row = DGV_Single.CurrentCell.RowIndex
        Dim tkey As Object = TreeView.SelectedNode.Name
        Dim LID As Object = CInt(tkey.Substring(1))
        Dim cname As Object = TreeView.SelectedNode.Text
        Dim new_landname As Object = DGV_Single.Rows(active_row).Cells(2).Value

        If new_landname = "" Then
            MsgBox("The name cannot be blank. Please enter a different name.", vbCritical, "Land name")
            DGV_Single.Rows(active_row).Cells(2).Value = cname
            Exit Sub
        End If
        ' -1 means another land already has this name.
        If save_land_name(CInt(LID), cname, new_landname) = -1 Then
            MsgBox("This name already exists. Please enter a different name.", vbCritical, "Name already exists")
            DGV_Single.Rows(active_row).Cells(2).Value = cname
            Exit Sub
        End If
        TreeView.SelectedNode.Text = new_landname
    End Sub

    ''' <summary>
    ''' The group grid's counterpart of data_coherence_check_single for row RIND: the abundance of
    ''' farmland biodiversity (46) follows the area, and a warning is given for a length of edge
    ''' with barriers (-12) while the barriers (144) are "None".
    ''' </summary>
    Private Sub data_coherence_check_group(ByVal RIND)
        Dim row As DataGridViewRow = DGV_Group.Rows(RIND)
        Dim val_Area_ha As Object = Nothing
        If DGV_Group.Columns.Contains("-4") Then
            If Not IsDBNull(row.Cells("-4").Value) Then
                ' m² to ha: 25000 m² is 2.5 ha
                If CStr(row.Cells("-4").Value) <> "" Then val_Area_ha = row.Cells("-4").Value / 10000
            End If
        End If
        ' As in the feature grid, no area (or an area of 0) leaves 46 unchanged.
        If val_Area_ha <> Nothing And DGV_Group.Columns.Contains("46") Then
            If val_Area_ha >= 10 Then
                row.Cells("46").Value = parameter_class_from_ID(46, 165, 1)
            Else
                row.Cells("46").Value = parameter_class_from_ID(46, 164, 1)
            End If
        End If

        If DGV_Group.Columns.Contains("-12") And DGV_Group.Columns.Contains("144") Then
            If Not IsDBNull(row.Cells("-12").Value) Then
                If CStr(row.Cells("-12").Value) <> "" And row.Cells("144").Value = "None" Then
                    MsgBox("You have entered a value for the length of edge adjacent/parallel to arable land (with barriers)," & _
                           " but selected 'None' for barriers. Please review your data.", MsgBoxStyle.Information, "Distance to arable land (with barriers)")
                    DGV_Group.CurrentCell = row.Cells("144")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Feature grid: the parameters are chosen from lists like the group grid's; the name and the
    ''' sizes are typed in.
    ''' </summary>
    Private Sub DGV_Single_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGV_Single.CellBeginEdit
        saveflag = 1
        ' only the value column is edited
        If e.ColumnIndex <> 2 Then
            e.Cancel = True
            Exit Sub
        End If
        Dim thisrow As Object = e.RowIndex
        Dim current_value As Object = DGV_Single.Rows(thisrow).Cells(2).Value
        Dim paramID As Object = CInt(DGV_Single.Rows(thisrow).Cells(0).Value)
        If paramID = 0 Or paramID = -1 Or paramID <= -4 Then Exit Sub
        ' a cell that is a list already is edited as it is
        If TypeOf DGV_Single.Rows(thisrow).Cells(2) Is DataGridViewComboBoxCell Then Exit Sub

        Dim comboxBoxCell As New DataGridViewComboBoxCell()
        Dim last_sorted As Object = False
        If paramID = -3 Then
            pop_grid_combo_features(comboxBoxCell, False)
            last_sorted = True
        ElseIf paramID = -2 Then
            pop_grid_combo_existingnew(comboxBoxCell)
        ElseIf paramID = 206 Then
            pop_grid_combo_user_treatments(comboxBoxCell)
        ElseIf paramID = 59 Then 'user selects crop from library
            Dim LID As Object = CInt(TreeView.SelectedNode.Name.Substring(1))
            myinputbox_PID = CInt(paramID)
            myinputbox_Text = CStr(current_value)
            myinputbox_Type = 3
            Dim f As New frmMyInputBox
            f.Text = "Select crop species"
            f.ShowDialog()
            If myinputbox_Cancel = False Then
                DGV_Single.Rows(thisrow).Cells(2).Value = myinputbox_Text
                If US_AutoSave = True Then
                    save_land_data_single_local(LID, paramID, 1)
                Else
                    impact_save_report(get_land_name(LID))
                End If
            End If
            e.Cancel = True
            Exit Sub
        Else
            modLists.pop_grid_combo_parameter_classes(CInt(paramID), comboxBoxCell)
            last_sorted = modGetDataCore.is_parameter_sorted(paramID)
        End If

        ' The cell becomes the list, holding the current value when it is in the list (or else the
        ' first item), and the edit begins again on it.
        comboxBoxCell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        comboxBoxCell.Sorted = last_sorted
        e.Cancel = True
        DGV_Single.Item(2, thisrow) = comboxBoxCell
        DGV_Single.CurrentCell = comboxBoxCell
        If comboxBoxCell.Items.Count > 0 Then comboxBoxCell.Value = comboxBoxCell.Items(0).ToString
        For i = 0 To comboxBoxCell.Items.Count - 1
            If comboxBoxCell.Items(i).ToString = current_value Then comboxBoxCell.Value = comboxBoxCell.Items(i).ToString
        Next
        DGV_Single.BeginInvoke(New MethodInvoker(Sub() DGV_Single.BeginEdit(False)))
    End Sub

    Private Sub DGV_Single_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Single.CellEndEdit
        If IsNothing(TreeView.SelectedNode) Then Exit Sub
        Dim LID As Object = CInt(TreeView.SelectedNode.Name.Substring(1))
        Dim PID As Object = CInt(DGV_Single.Rows(e.RowIndex).Cells(0).Value)
        If PID = -1 Then
            check_and_save_landname_DGV_Single()
        ElseIf US_AutoSave = True Then
            save_land_data_single_local(LID, PID, 1)
            ' a new type of feature has other parameters
            If PID = -3 Then load_dgv_input_single(DGV_Single, LID)
        Else
            impact_save_report(get_land_name(LID))
        End If
    End Sub

    Private Sub DGV_Group_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Group.CellEndEdit
        Dim LID As Object = DGV_Group.Rows(e.RowIndex).Cells(0).Value
        Dim PID As Object = CInt(DGV_Group.Columns(e.ColumnIndex).Name)
        If PID = -1 Then
            check_and_save_landname_DGV_Group()
        ElseIf US_AutoSave = True Then
            save_land_data_group(LID, e.RowIndex, PID, 1)
        Else
            impact_save_report(get_land_name(LID))
        End If
    End Sub

    Private Sub DGV_Single_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV_Single.EditingControlShowing
        ' sizes are typed as numbers; the grid reuses its editing box, so it is joined once
        If TypeOf e.Control Is TextBox Then
            RemoveHandler e.Control.KeyPress, AddressOf txtEdit2_Keypress
            AddHandler e.Control.KeyPress, AddressOf txtEdit2_Keypress
        End If
    End Sub

    Private Sub DGV_Group_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV_Group.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            RemoveHandler e.Control.KeyPress, AddressOf txtEdit_Keypress
            AddHandler e.Control.KeyPress, AddressOf txtEdit_Keypress
        End If
    End Sub

    Private Sub WebContextMenuShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementEventArgs)
        ' Setting ReturnValue to False stops the browser's own context menu from appearing.
        e.ReturnValue = False
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        AddHandler WebBrowser1.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    ''' <summary>
    ''' Links of the impact pages. Web links open outside; the others are chosen by their last three
    ''' characters, and the file name carries the ID, e.g. ".../12.fea" is feature 12.
    ''' </summary>
    Private Sub WebBrowser2_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser2.Navigating
        Dim url As String = e.Url.ToString
        If url.Substring(0, 4) = "http" Then
            e.Cancel = True
            Open_File_Generic(url)
            Exit Sub
        End If
        Dim link_id As Object = System.IO.Path.GetFileNameWithoutExtension(url)
        Select Case url.Substring(url.Length - 3)
            Case "sss"
                ' save the data to update the impacts
                e.Cancel = True
                manual_save()
            Case "aus"
                e.Cancel = True
                If US_AutoSave = False Then AutoSaveToolStripMenuItem_Click(sender, New System.EventArgs)
            Case "ion"
                e.Cancel = True
                If US_DisplayImpactsLFM = False Then DisplayImpactsToolStripMenuItem_Click(sender, New System.EventArgs)
            Case "gon", "gof"
                ' show fewer (the indicator groups only) or all the icons
                e.Cancel = True
                If url.EndsWith("gon") Then US_GroupIconsOnly = 1 Else US_GroupIconsOnly = 0
                SaveSetting(Application.ProductName, "Settings", "US_GroupIconsOnly", CStr(US_GroupIconsOnly))
                data_display()
            Case "fea"
                e.Cancel = True
                current_group = Nothing
                current_feature = "L" & CInt(link_id)
                find_item()
            Case "iii"
                ' the indicator explorer for the indicator of the icon
                e.Cancel = True
                Dim indictor_form As New frmIndExp
                indictor_form.Label1.Text = CStr(CInt(link_id))
                indictor_form.ShowDialog()
        End Select
    End Sub

End Class
