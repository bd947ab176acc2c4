' Provides admin actions on this form: it opens other admin dialogs modally, runs indicator
' searches into IndGrid or ListBox6, searches indicator groups into ListBox2, and copies chosen
' groups into ListBox5. Its main job is filling the min and max columns of the I01 Feature-Impact
' table. Button2 creates a fresh farm database and marks every IndGrid row, then
' create_maxmin_farm_features makes one land per feature and runs four passes: iBW 0 and 1, each
' with the management coefficient on and then off. Each pass reads Impact values into IndGrid and
' writes them back per feature. The form-level skipflag field stops the two combo handlers from
' re-running the search.
Partial Public Class frmAdminCentral
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When this is 1, the ToolStripComboBox3 and ToolStripComboBox4 change handlers return without
    ''' searching. ToolStripButton12 sets it to 1 only while it removes a ListBox5 item.
    ''' </summary>
    Private skipflag As Integer

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ' ShowDialog is modal, so this handler does not return until the dialog closes; the dialog
        ' opens at this form's position.
        Dim frm As New frmAdminImpact
        frm.Location = Me.Location
        frm.ShowDialog()
    End Sub


    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        Dim frm As New frmAdminIndicators
        frm.Location = Me.Location
        frm.ShowDialog()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only Yes continues; both No and Cancel leave the handler before any table work starts.
        Dim response As Object = MsgBox("This will update the A02 Indicator-Parameters table. It will take a few mins to run. Do you want to proceed?", _
                                        MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Update Indicator-Parameters")
        If (response = vbCancel) Or (response = vbNo) Then
            Exit Sub
        End If
        ' The wait cursor is shown only while indicator_parameters runs.
        Cursor.Current = Cursors.WaitCursor
        indicator_parameters()
        Cursor.Current = Cursors.Default
        Exit Sub
    End Sub

    ''' <summary>
    ''' The grid is rebuilt and reloaded on every click, so each search starts from a freshly loaded
    ''' grid.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        'Indicator Search
        '   Create Grid
        setup_indicator_grid(IndGrid, 1)
        '   Load Data into grid
        load_indicator_grid("", IndGrid, 1, False)


        Dim FID As Object
        FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        Dim category As Object
        category = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)


        FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        Dim TType As Object = ""

        Dim tp As Object
        tp = 0
        Dim ss As String
        ss = ""

        ' category maps 0, 1 and 2 to the type codes "", "B" and "E". Any other value
        ' leaves TType empty.
        If category = 0 Then TType = ""
        If category = 1 Then TType = "B"
        If category = 2 Then TType = "E"
        ' The search text comes from ToolStripTextBox1; ss stays empty and tp stays 0 on every
        ' call from here.
        indicator_search_grid(IndGrid, ToolStripTextBox1.Text, ss, TType, FID, True, tp)

    End Sub

    Private Sub ToolStripTextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox1.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        ' Character code 13 is Enter, so pressing Enter in the search box runs the same search as
        ' the toolbar button.
        If KeyAscii = 13 Then
            ToolStripButton1_Click(sender, New System.EventArgs())
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim response As Object
        response = MsgBox("This will calculate the minimum and maximum values for all feature-impact combinations. It will take a few mins to run. Do you want to proceed?", _
                          MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Update Indicator-Parameters")
        If (response = vbCancel) Or (response = vbNo) Then
            Exit Sub
        End If
        'create max min farm file
        create_maxmin_farm_file()
        'load the indicator grid into the maxminform
        load_indicator_grid("", IndGrid, 1, False)
        'put x's in all grids
        IndGrid.Columns.Add("Selected", "Selected")
        ' The Min and Max columns must exist before create_maxmin_farm_features runs, because
        ' load_max_min_values writes into these cells by name.
        IndGrid.Columns.Add("Min", "Min")
        IndGrid.Columns.Add("Max", "Max")
        ' Starting at -1 and incrementing first makes row 0 the first row marked. The loop reads
        ' row 0 before checking the count, so the grid needs at least one row.
        Dim i As Object = -1
        Do
            i = i + 1
            IndGrid.Rows(i).Cells("Selected").Value = "X"
            If i = IndGrid.Rows.Count - 1 Then Exit Do
        Loop


        ' This runs after every row is marked X, so IndGrid carries all indicators when it is
        ' saved as the user's selection.
        create_maxmin_farm_features()

    End Sub

    Private Sub create_maxmin_farm_file()
        ' Replacing an old file means CreateNewMDB always builds the max-min farm database from
        ' empty. current_fmdb then points at it for the later code.
        initialise_dgv_input_single(DGV_Single, False, False)

        Dim strOutputFile As Object
        strOutputFile = LAD_path & "\dbases\FEAST_MaxMinFarm.efa"
        If System.IO.File.Exists(strOutputFile) Then System.IO.File.Delete(strOutputFile)
        current_fmdb = strOutputFile
        CreateNewMDB(strOutputFile, 64, 2)


        ' These fixed farm settings are stored into the new file by store_file_settings before any
        ' land exists.
        arable_area = 100
        farm_area = 150
        US_WorstBestCase = 1
        QuESSA_SE_Baseline = 1
        store_file_settings(strOutputFile)
    End Sub

    Private Sub create_maxmin_farm_features()
        ' This is the same path create_maxmin_farm_file just built, so the feature pass works on
        ' that fresh database.
        current_fmdb = LAD_path & "\dbases\FEAST_MaxMinFarm.efa"
        save_indicator_selection_user_file(IndGrid)

        'get feature list and put it into the listbox
        feature_list_listbox(ListBox1, False)
        ' One new group is created, and get_new_group_details(1) supplies its ID. Every feature in
        ' ListBox1 then becomes a land in that group, named after the feature.
        add_new_group()
        Dim fp_group_ID As Object
        fp_group_ID = get_new_group_details(1)
        save_group_level(fp_group_ID, 1, 0)
        Dim i As Object = -1
        Dim strLName As Object
        Do
            i = i + 1
            strLName = ListBox1.Items(i).ToString
            add_new_land(fp_group_ID, strLName)
            If i = ListBox1.Items.Count - 1 Then Exit Do
        Loop

        Dim strsql As String
        Dim datPrimaryRS_tmp As DAO.Recordset
        Dim wrkDefault As DAO.DBEngine
        Dim dbsCurrent_tmp As DAO.Database
        wrkDefault = New DAO.DBEngine
        ' This connection stays open for the whole run and is used only for the Land lookups. The
        ' load and save routines open their own connections.
        dbsCurrent_tmp = wrkDefault.OpenDatabase(current_fmdb, False, False)

        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True
        Dim iBW As Object

        Dim pb As Double
        pb = 0

        ToolStripStatusLabel1.Text = "Calculating min and max values..."
        ' The product matches the number of increments: one per feature in each of the 2 iBW × 2 n
        ' passes. For example, 10 features give a maximum of 40, and pb ends at 40.
        ToolStripProgressBar1.Maximum = ListBox1.Items.Count * 2 * 1 * 2
        ToolStripStatusLabel1.Visible = True
        ToolStripProgressBar1.Visible = True
        ' DoEvents lets the status label and progress bar paint before the long loop blocks the UI
        ' thread.
        Application.DoEvents()

        ' iBW takes the values 0 and 1 and is copied into US_WorstBestCase. It also decides
        ' whether load_max_min_values and save_max_min_values fill Min or Max.
        iBW = -1
        Do
            iBW = iBW + 1
            US_WorstBestCase = iBW
            Dim [iF] As Object
            [iF] = 1

            Dim n As Object
            n = 0
            Dim strLID As Object
            Do

                n = n + 1
                ' n = 1 turns US_UseMgCoeff on and n = 2 turns it off. The setting is stored in
                ' the file before any feature in that pass is saved. Because save_max_min_values
                ' writes the (mgt coeff) columns only when n is 1, the plain Min and Max columns
                ' end up with the n = 2 values.
                If n = 1 Then US_UseMgCoeff = 1
                If n = 2 Then US_UseMgCoeff = 0
                store_file_settings(current_fmdb)

                'get features
                '   loop through features
                Dim i1 As Object
                i1 = -1
                Dim FID As Object
                Do
                    i1 = i1 + 1
                    pb = pb + 1
                    ToolStripProgressBar1.Value = pb

                    strLName = ListBox1.Items(i1).ToString
                    ' Single quotes are doubled for the SQL literal; a name such as Farmer's Field
                    ' becomes Farmer''s Field.
                    strsql = "SELECT * from [Land] where [Land name] = '" & Replace(strLName, "'", "''") & "'"

                    datPrimaryRS_tmp = dbsCurrent_tmp.OpenRecordset(strsql)

                    ' The land was created by add_new_land earlier in this method, so a row with
                    ' this name is expected to exist.
                    strLID = datPrimaryRS_tmp.Fields("LID").Value

                    load_dgv_input_single(DGV_Single, strLID)
                    Dim l As Object
                    Dim pid As Object
                    l = -1
                    ' Rows are matched by special negative PID codes. Codes -2, -3 and -4 get the
                    ' same values on every pass, while -10 and -11 get values that swap with iBW:
                    ' 0 and 1500 when iBW is 0, and 20000 and 0 when iBW is 1.
                    Do
                        l = l + 1
                        pid = DGV_Single.Rows(l).Cells("PID").Value
                        If pid = -2 Then DGV_Single.Rows(l).Cells("Value").Value = "Existing"
                        If pid = -3 Then DGV_Single.Rows(l).Cells("Value").Value = strLName
                        If pid = -4 Then DGV_Single.Rows(l).Cells("Value").Value = 10000
                        If pid = -10 Then
                            If iBW = 0 Then
                                DGV_Single.Rows(l).Cells("Value").Value = 0
                            Else
                                DGV_Single.Rows(l).Cells("Value").Value = 20000
                            End If
                        End If

                        If pid = -11 Then
                            If iBW = 0 Then
                                DGV_Single.Rows(l).Cells("Value").Value = 1500
                            Else
                                DGV_Single.Rows(l).Cells("Value").Value = 0
                            End If
                        End If

                        If l = DGV_Single.Rows.Count - 1 Then Exit Do
                    Loop


                    ' Only the LID was needed from the recordset. The land is saved from
                    ' DGV_Single, not from this record.
                    datPrimaryRS_tmp.Close()

                    '   save stuff to land
                    '       save land data single
                    save_land_data_single_local(strLID, 0, 0)

                    ' The feature ID is found by name, and the Impact values for this feature and
                    ' pass are loaded into IndGrid and then written back.
                    FID = get_feature_ID_from_name(strLName, 1)
                    '   also save stuff to calculated impact
                    '   recalculate everything
                    load_max_min_values(FID, iBW)
                    save_max_min_values(FID, iBW, [iF], n)

                    ' The loop stops after the last ListBox1 item; like the other loops here, it
                    ' expects at least one item.
                    If i1 = ListBox1.Items.Count - 1 Then Exit Do

                Loop
                If n = 2 Then Exit Do
            Loop

            If iBW = 1 Then Exit Do
        Loop


        datPrimaryRS_tmp = Nothing
        ' The shared connection is closed only after all four passes finish.
        dbsCurrent_tmp.Close()
        dbsCurrent_tmp = Nothing

        ToolStripStatusLabel1.Visible = False
        ToolStripProgressBar1.Visible = False
        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False

    End Sub

    Private Sub save_land_data_single_local(ByVal LID As Object, ByVal sPID As Object, ByVal tp As Object)
        ' Passes this form's DGV_Single and ImpactGrid, with fixed flags, to the shared saving
        ' routine.
        save_land_data_single_central(LID, sPID, tp, DGV_Single, ImpactGrid, Nothing, True, False, False)
    End Sub

    ''' <summary>
    ''' Results are placed in IndGrid rather than returned. BW 0 fills only Min and BW 1 fills only
    ''' Max, so the other column stays empty after the reset below.
    ''' </summary>
    Private Sub load_max_min_values(ByVal FID As Object, ByVal BW As Object)
        Dim wrkDefault As DAO.DBEngine
        Dim dbsCurrent_tmp As DAO.Database
        Dim strsql As String
        Dim IID As Object
        Dim datPrimaryRS_tmp As DAO.Recordset

        wrkDefault = New DAO.DBEngine
        dbsCurrent_tmp = wrkDefault.OpenDatabase(current_fmdb, False, False)

        'setup all values as none
        Dim i As Object
        ' Clearing both columns first means an indicator with no Impact record for this feature
        ' keeps Nothing instead of a value from the previous feature.
        i = -1
        Do
            i = i + 1
            IndGrid.Rows(i).Cells("Min").Value = Nothing
            IndGrid.Rows(i).Cells("Max").Value = Nothing
            If i = IndGrid.Rows.Count - 1 Then Exit Do
        Loop

        Dim Value As Object

        'load impact values into the indicator grid
        i = -1
        Do
            i = i + 1
            IID = IndGrid.Rows(i).Cells("IID").Value

            ' FID and IID are joined into the SQL as bare numbers.
            strsql = "SELECT * from [Impact] where [FID] = " & FID & " and [IID] = " & IID
            datPrimaryRS_tmp = dbsCurrent_tmp.OpenRecordset(strsql)

            If Not datPrimaryRS_tmp.EOF Then
                'Not for Pasture: Fertility rank
                If IID = 132 Or IID = 133 Then
                    ' For IIDs 132 and 133 the stored value is ignored: the result is always 0 for
                    ' the min pass and 100 for the max pass.
                    If BW = 0 Then
                        Value = 0
                    Else
                        Value = 100
                    End If
                Else
                    Value = datPrimaryRS_tmp.Fields("Value").Value
                End If
                If BW = 0 Then
                    IndGrid.Rows(i).Cells("Min").Value = Value
                Else
                    IndGrid.Rows(i).Cells("Max").Value = Value
                End If

            End If
            datPrimaryRS_tmp.Close()

            If i = IndGrid.Rows.Count - 1 Then Exit Do
        Loop

        datPrimaryRS_tmp = Nothing
        dbsCurrent_tmp.Close()
        dbsCurrent_tmp = Nothing


    End Sub

    ''' <summary>
    ''' Writes to the main efadb database, not the farm file. For each grid row that has an I01
    ''' Feature-Impact record for this FID and IID, it updates Min value when BW is 0 and Max value
    ''' otherwise. When M is 1, it also fills the matching (mgt coeff) column. Rows without a record
    ''' are skipped.
    ''' </summary>
    Private Sub save_max_min_values(ByVal FID As Object, ByVal BW As Object, ByVal BL As Object, ByVal M As Object)
        Dim wrkDefault As DAO.DBEngine
        Dim dbsCurrent_tmp As DAO.Database
        Dim strsql As String
        Dim IID As Object
        Dim datPrimaryRS_tmp As DAO.Recordset

        wrkDefault = New DAO.DBEngine
        dbsCurrent_tmp = wrkDefault.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim i As Object
        i = -1
        Do
            i = i + 1
            IID = IndGrid.Rows(i).Cells("IID").Value

            strsql = "SELECT * from [I01 Feature-Impact] where [FID] = " & FID & " and [IID] = " & IID
            datPrimaryRS_tmp = dbsCurrent_tmp.OpenRecordset(strsql)

            If Not datPrimaryRS_tmp.EOF Then
                datPrimaryRS_tmp.Edit()
                If BW = 0 Then
                    datPrimaryRS_tmp.Fields("Min value").Value = IndGrid.Rows(i).Cells("Min").Value
                    If M = 1 Then
                        datPrimaryRS_tmp.Fields("Min value (mgt coeff)").Value = IndGrid.Rows(i).Cells("Min").Value
                    End If
                Else
                    datPrimaryRS_tmp.Fields("Max value").Value = IndGrid.Rows(i).Cells("Max").Value
                    If M = 1 Then
                        datPrimaryRS_tmp.Fields("Max value (mgt coeff)").Value = IndGrid.Rows(i).Cells("Max").Value
                    End If
                End If
                ' Edit followed by Update writes the changed fields of the current record back to
                ' the table.
                datPrimaryRS_tmp.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
            End If
            datPrimaryRS_tmp.Close()

            If i = IndGrid.Rows.Count - 1 Then Exit Do
        Loop

        datPrimaryRS_tmp = Nothing
        dbsCurrent_tmp.Close()
        dbsCurrent_tmp = Nothing

    End Sub
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Dim frm As New frmAdminSpatial
        frm.Location = Me.Location
        frm.ShowDialog()
    End Sub


    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        indicator_group_search()
    End Sub

    ''' <summary>
    ''' Fills ListBox2 with clsItemData items that pair each group name with its IGID. The list is
    ''' cleared first, so repeated searches do not pile up.
    ''' </summary>
    Private Sub indicator_group_search()
        ListBox2.Items.Clear()

        Dim wrkDefault As DAO.DBEngine
        wrkDefault = New DAO.DBEngine
        Dim dbsCurrent_tmp As DAO.Database
        dbsCurrent_tmp = wrkDefault.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        Dim numberofrecords As Object
        Dim strsql As String
        Dim i As Object
        Dim clsD As clsItemData

        Dim search_string As String
        search_string = ToolStripTextBox2.Text
        search_string = Replace(search_string, "'", "''")
        ' DAO uses * as the LIKE wildcard, so the text matches anywhere in the group name. An
        ' empty box matches every group.
        strsql = "SELECT * from [A03 Indicator Groups] where [Indicator group name] like '*" & search_string & "*'"

        Dim datPrimaryRS_tmp As DAO.Recordset
        datPrimaryRS_tmp = dbsCurrent_tmp.OpenRecordset(strsql)
        If Not datPrimaryRS_tmp.EOF Then
            ' A DAO recordset's RecordCount counts only the records already visited, so moving to
            ' the last record first gives the full count. The loop then adds exactly that many
            ' items.
            datPrimaryRS_tmp.MoveLast(0)
            numberofrecords = datPrimaryRS_tmp.RecordCount
            datPrimaryRS_tmp.MoveFirst()
            i = 0
            Do
                i = i + 1
                clsD = New clsItemData(datPrimaryRS_tmp.Fields("Indicator group name").Value, datPrimaryRS_tmp.Fields("IGID").Value)
                ListBox2.Items.Add(clsD)
                If i = numberofrecords Then
                    Exit Do
                Else
                    datPrimaryRS_tmp.MoveNext()
                End If
            Loop
        End If
        datPrimaryRS_tmp.Close()
        datPrimaryRS_tmp = Nothing
        dbsCurrent_tmp.Close()
        dbsCurrent_tmp = Nothing
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        Dim category As Object
        ' Uses the same category-to-type mapping as the indicator grid search, but sends the
        ' results to ListBox6.
        category = CInt(CType(ToolStripComboBox3.SelectedItem, clsItemData).ItemData)
        Dim FID As Object
        FID = CInt(CType(ToolStripComboBox4.SelectedItem, clsItemData).ItemData)
        Dim TType As Object = ""
        If category = 0 Then TType = ""
        If category = 1 Then TType = "B"
        If category = 2 Then TType = "E"
        indicator_search_listbox(ListBox6, ToolStripTextBox3.Text, "", TType, FID, 0, False, False)
    End Sub

    Private Sub ToolStripTextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox3.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            ToolStripButton14_Click(sender, New System.EventArgs())
        End If
    End Sub

    Private Sub ToolStripComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged
        ' Changing either combo re-runs the ListBox6 search at once, unless skipflag is 1.
        If skipflag = 1 Then Exit Sub
        ToolStripButton14_Click(sender, New System.EventArgs())
    End Sub

    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ToolStripButton14_Click(sender, New System.EventArgs())
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        If ListBox6.SelectedItem Is Nothing Then Exit Sub
        Dim IGID As Object
        IGID = CInt(CType(ListBox6.SelectedItem, clsItemData).ItemData)
        ' Copies the selected ListBox6 group into ListBox5. Groups are compared by ItemData, so a
        ' group already in the list is not added twice.
        If IsNothing(IGID) Then Exit Sub

        ' An empty ListBox5 skips the duplicate scan, which would otherwise read item 0 before
        ' checking the count.
        If ListBox5.Items.Count = 0 Then GoTo jump1

        'check we do not already have this indicator group
        Dim find_record As Object
        find_record = -1
        Do
            find_record = find_record + 1
            If CType(ListBox5.Items(find_record), clsItemData).ItemData = IGID Then
                Exit Sub
            End If
            If find_record = ListBox5.Items.Count - 1 Then Exit Do
        Loop

jump1:
        ListBox5.Items.Add(New clsItemData(ListBox6.SelectedItem.ToString, IGID))

    End Sub


    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        Dim i As Object
        ' SelectedIndex is -1 when nothing is selected, so the handler does nothing in that case.
        If ListBox5.SelectedIndex < 0 Then Exit Sub
        skipflag = 1
        i = ListBox5.SelectedIndex
        ListBox5.Items.RemoveAt(i)
        skipflag = 0

    End Sub
End Class
