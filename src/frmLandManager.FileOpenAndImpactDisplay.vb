' Handles keyboard edits in the single-feature grid, opens project and EFA files, and shows impact
' reports for one feature, a group of features, or the whole farm. Delete and paste write a cell,
' then either save at once when US_AutoSave is on, or set saveflag and refresh the save report.
' Opening an EFA file validates it, loads it, rebuilds the tree and restores the previous
' selection. skipflag stays 1 while the form is loading, so the display_impact routines return
' early. It is cleared only at the end of loading.
Option Strict Off
Option Explicit On

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Private Sub DGV_Single_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DGV_Single.KeyDown
        Dim tkey As Object = TreeView.SelectedNode.Name
        Dim str As Object = tkey
        ' substring(length - (length - 1)) is substring(1), which drops the first character of the
        ' node name. For example, a node named "x12" gives "12", so LID is 12.
        Dim value As Object = str.substring(tkey.length - (tkey.length - 1))
        Dim LID As Object = CInt(value)

        Dim cidx As Object = DGV_Single.CurrentCell.ColumnIndex
        Dim ridx As Object = DGV_Single.CurrentCell.RowIndex
        Dim valu As Object = DGV_Single.Rows(ridx).Cells.Item(cidx).Value

        ' Column 0 holds the parameter ID, and it decides how a paste is checked: -1 is the land
        ' name, -3 a feature name, -4 or below a numeric value, and any other value a class list.
        Dim sPID As Object = CInt(DGV_Single.Rows(ridx).Cells(0).Value)


        If e.KeyCode = Keys.Delete Then
            If IsNothing(valu) = False Then
                ' saveflag is set before the autosave branch, so a delete marks the data as
                ' changed in both modes.
                saveflag = 1
                DGV_Single.Rows(ridx).Cells.Item(cidx).Value = Nothing
                If US_AutoSave = True Then
                    save_land_data_single_local(LID, sPID, 1)
                Else
                    impact_save_report(get_land_name(LID))
                End If
            End If
        ElseIf (e.Control And e.KeyCode = Keys.C) Then
            If IsNothing(DGV_Single.Rows(ridx).Cells.Item(cidx).Value) = False Then
                Clipboard.SetText(DGV_Single.Rows(ridx).Cells.Item(cidx).Value)
            End If

        ElseIf (e.Control And e.KeyCode = Keys.V) Then

            If sPID = -1 Then
                ' A land-name paste is checked and saved by check_and_save_landname_DGV_Single
                ' rather than by the autosave branch used for the other rows.
                DGV_Single.Rows(ridx).Cells.Item(cidx).Value = Clipboard.GetText
                check_and_save_landname_DGV_Single()
            ElseIf sPID <= -4 Then

                Dim pasted_value As Object = Clipboard.GetText
                If IsNumeric(pasted_value) = True Then
                    DGV_Single.Rows(ridx).Cells.Item(cidx).Value = pasted_value
                Else
                    ' Non-numeric clipboard text leaves the cell untouched, and nothing is saved.
                    Exit Sub
                End If
                If US_AutoSave = True Then
                    save_land_data_single_local(LID, sPID, 1)
                Else
                    saveflag = 1
                    impact_save_report(get_land_name(LID))
                End If

            ElseIf sPID = -3 Then
                Dim pasted_name As Object
                pasted_name = Clipboard.GetText
                Dim name_valid As Object = is_feature_name_valid(pasted_name)
                If name_valid = True Then
                    DGV_Single.Rows(ridx).Cells.Item(cidx).Value = pasted_name
                    If US_AutoSave = True Then
                        save_land_data_single_local(LID, sPID, 1)
                    Else
                        saveflag = 1
                        impact_save_report(get_land_name(LID))
                    End If
                End If

            Else
                Dim pasted_class As Object
                pasted_class = Clipboard.GetText
                Dim flag As Object
                ' IDs 59 and 105 are both checked against the class list of ID 59.
                If sPID = 59 Or sPID = 105 Then
                    flag = is_class_name_valid(59, pasted_class)
                Else
                    flag = is_class_name_valid(sPID, pasted_class)
                End If

                If flag = True Then
                    DGV_Single.Rows(ridx).Cells.Item(cidx).Value = pasted_class
                    If US_AutoSave = True Then
                        save_land_data_single_local(LID, sPID, 1)
                    Else
                        saveflag = 1
                        impact_save_report(get_land_name(LID))
                    End If

                End If
            End If

        End If
    End Sub

    Public Sub Select_TV_node(key As Object)
        ' Find searches every level of the tree. Each match is selected in turn, so the last match
        ' is the one left selected.
        Dim key_array() As TreeNode = TreeView.Nodes.Find(key, True)
        Dim tnod As TreeNode
        For Each tnod In key_array
            TreeView.Focus()
            TreeView.SelectedNode = tnod
        Next
    End Sub
    Public Sub open_project_file_local(sfile As Object)
        Dim rval As Object = is_project_file_valid(sfile, False)
        If rval = False Then
            Exit Sub
        End If
        current_project = sfile
        open_project_file(current_project)
        ' The EFA data is loaded only when opening the project produced a database path.
        If current_fmdb <> "" Then load_EFA_file_local(current_fmdb)

        recent_files_menu()
        SaveFEASTProjectAsToolStripMenuItem.Enabled = True
    End Sub

    Public Sub open_file(sfile As Object)
        If sfile = "" Then Exit Sub
        ' The extension test uses the last four characters and is an exact, case-sensitive string
        ' comparison. "farm.efa" opens as EFA, while "farm.EFA" or any other name goes down the
        ' project path.
        Dim value As Object = sfile.Substring((sfile.Length - 4))
        If value = ".efa" Then
            open_efa_file(sfile)
        Else
            open_project_file_local(sfile)
        End If
    End Sub
    Public Sub open_efa_file(sfile As Object)
        Dim rval As Object = is_EFA_file_valid(sfile, False)
        If rval = False Then
            Exit Sub
        End If
        load_EFA_file_local(sfile)
    End Sub
    Private Sub load_EFA_file_local(sfile As Object)

        Cursor.Current = Cursors.WaitCursor
        load_EFA_file_central(sfile)
        ' Loading the combo box and the tree raises events, and this flag keeps the display_impact
        ' routines from running against a half-loaded form.
        skipflag = 1
        assume_list_ToolStripComboBox(ToolStripComboBox3, US_WorstBestCase)
        skipflag = 1
        ' A zero area is shown as blank spaces rather than "0".
        If farm_area = 0 Then
            FarmAreaText.Text = "  "
        Else
            FarmAreaText.Text = farm_area
        End If
        If arable_area = 0 Then
            ArableAreaText.Text = "  "
        Else
            ArableAreaText.Text = arable_area
        End If
        ' A freshly loaded file starts with no unsaved changes.
        saveflag = 0
        Load_LFM_Groups(TreeView)
        Load_LFM_Items(TreeView)

        TreeView.ExpandAll()
        ' With autosave on, every edit is already written, so the manual save controls are
        ' disabled.
        If US_AutoSave = True Then
            SaveToolStripMenuItem1.Enabled = False
            ToolStripButton10.Enabled = False
        Else
            SaveToolStripMenuItem1.Enabled = True
            ToolStripButton10.Enabled = True
        End If

        ' The previous feature is restored in preference to its group. If neither is set, or Find
        ' throws, the first root node is selected instead.
        If IsNothing(current_feature) = True And IsNothing(current_group) = True Then
            TreeView.SelectedNode = TreeView.Nodes(0)
        Else
            Dim key
            If IsNothing(current_feature) = True Then
                key = current_group
            Else
                key = current_feature
            End If

            Dim key_array() As TreeNode
            Try
                key_array = TreeView.Nodes.Find(key, True)
                Dim i As Integer
                For i = 0 To key_array.Length - 1
                    TreeView.SelectedNode = key_array(i)
                Next
            Catch
                TreeView.SelectedNode = TreeView.Nodes(0)
            End Try
        End If
10:
        skipflag = 1
        parameter_report_local(-100)
        ToolStripStatusLabel1.Text = current_fmdb
        SaveToolStripMenuItem.Enabled = True
        MSIDFlag.Image = Flags.Images(current_MSID)
        MSIDFlag.ToolTipText = get_MS_name(current_MSID, 1)


        ' Setting SelectedNode to Nothing and then back to the node makes the TreeView select it
        ' again, now that skipflag is 0.
        skipflag = 0
        Dim node As TreeNode = TreeView.SelectedNode
        TreeView.SelectedNode = Nothing
        TreeView.SelectedNode = node
        ' An EFA file opened as part of a project is not added to the recent-files list on its
        ' own.
        If current_project = "" Then add_to_recent_files(current_fmdb)
        recent_files_menu()
        Cursor.Current = Cursors.Default

    End Sub

    Public Sub display_impact_single_feature(LID)
        ' This returns without drawing while a file is loading.
        If skipflag = 1 Then Exit Sub
        setup_impact_grid(ImpactGrid)

        ' The grid is reset first, then filled with only this feature's impact rows.
        load_impact_data(LID, ImpactGrid)
        Dim land_name As Object = get_land_name(LID)

        impact_report(land_name, LID, ImpactLIDGrid, ListBox4, US_DisplayImpactsLFM, True)

        report_display()
    End Sub
    Public Sub display_impact_group_of_features(GID)

        If skipflag = 1 Then Exit Sub
        setup_impact_grid(ImpactGrid)

        Dim total_area As Object = 0
        Dim area
        Dim LID
        Dim Num_lands
        Dim Num

        Dim mstring As String

        Dim db As DAO.Database
        Dim RS As DAO.Recordset


        ' This opens its own DAO connection to the current database rather than sharing one.
        Dim DBE As New DAO.DBEngine
        db = DBE.OpenDatabase(current_fmdb)

        mstring = "SELECT * from [Land] where [GID] = " & CInt(GID)

        RS = db.OpenRecordset(mstring)
        ' A group with no features ends here with the grid reset but no report shown.
        If RS.EOF = True Then
            RS.Close()
            db.Close()
            RS = Nothing
            db = Nothing
            Exit Sub
        End If

        ' DAO's RecordCount only counts rows visited so far, so MoveLast is needed first to get
        ' the full count. The loop then stops after exactly Num_lands rows.
        RS.MoveLast()
        Num_lands = RS.RecordCount
        RS.MoveFirst()
        Num = 0
        Do
            Num = Num + 1

            LID = RS.Fields("LID").Value

            ' Each feature's impacts are loaded into the same grid, so the group report covers all
            ' of its members together.
            load_impact_data(LID, ImpactGrid)

            area = get_land_details(LID, -4)


            total_area = total_area + area
            RS.MoveNext()
            If Num = Num_lands Then Exit Do
        Loop

        RS.Close()
        RS = Nothing
        db.Close()
        db = Nothing

        Dim land_name As Object = get_group_name(GID)

        impact_report(land_name, GID, ImpactLIDGrid, ListBox4, US_DisplayImpactsLFM, True)

        report_display()
    End Sub

    Public Sub display_impact_all_features()

        If skipflag = 1 Then Exit Sub
        setup_impact_grid(ImpactGrid)

        Dim total_area As Object = 0
        Dim area
        Dim LID
        Dim Num_lands
        Dim Num

        Dim mstring As String

        Dim db As DAO.Database
        Dim RS As DAO.Recordset


        Dim DBE As New DAO.DBEngine
        db = DBE.OpenDatabase(current_fmdb)

        mstring = "SELECT * from [Land]"

        RS = db.OpenRecordset(mstring)
        ' An empty Land table skips the loop but still goes on to produce a report.
        If RS.EOF = True Then
            RS.Close()

        Else

            RS.MoveLast()
            Num_lands = RS.RecordCount
            RS.MoveFirst()
            Num = 0
            Do
                Num = Num + 1

                LID = RS.Fields("LID").Value

                area = get_land_details(LID, -4)

                total_area = total_area + area
                RS.MoveNext()
                If Num = Num_lands Then Exit Do
            Loop

            RS.Close()
        End If


        RS = Nothing
        db.Close()
        db = Nothing

        Dim land_name As Object = "All features on the farm"

        ' ID 0 is passed to mark the whole-farm report.
        impact_report(land_name, 0, ImpactLIDGrid, ListBox4, US_DisplayImpactsLFM, True)

        report_display()
    End Sub


End Class
