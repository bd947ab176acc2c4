''' <summary>
''' Edits, for each indicator, its spatial metric settings and the list of other indicators linked
''' to it, stored in an Access database through DAO. Picking an indicator in the primary list
''' (ListBox1) rebuilds the nine-row settings grid and reloads its settings, notes, link grid and
''' link list (ListBox5) from [S02 Spatial Metrics Settings] and [S03 Spatial Metrics IID Links]. A
''' second search list (ListBox6) supplies candidates that can be added to or removed from ListBox5
''' in memory. Only the link Save button writes those membership changes; separate buttons save the
''' settings grid and rewrite link rows from the link grid. Each database routine opens its own
''' connection to efadb and closes it at the end, and skipflag keeps combo box events from running
''' searches while Load fills the controls.
''' </summary>
Public Class frmAdminSpatial

    ''' <summary>
    ''' Set to 1 while controls are being filled, so the combo box SelectedIndexChanged handlers
    ''' return without searching; 0 otherwise.
    ''' </summary>
    Dim skipflag As Integer
    ''' <summary>
    ''' Passed as an argument to indicator_search_listbox by both searches.
    ''' </summary>
    Dim current_indi As Integer

    '------------------------------------------------------------------------------------------------------
    '
    '   GENERAL
    '
    '------------------------------------------------------------------------------------------------------
    Private Sub frmAdminSpatial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Raised before any combo box is filled, because filling them fires SelectedIndexChanged,
        ' which would otherwise run a search against half-built lists.
        skipflag = 1

        ' Sizes the form to the primary screen minus 120 pixels each way and places it 60 pixels
        ' in, leaving an even margin; e.g. a 1920x1080 screen gives a 1800x960 form at (60,60).
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 120
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 120
        Me.Location = New Point(60, 60)

        Call setup_SM_settings_Grid()

        Call IID_Cat01_toolstripcombo(ToolStripComboBox2)   'do this early before the next routine - only need to do once
        Call IID_Cat01_toolstripcombo(ToolStripComboBox3)
        Call feature_list_toolstrip_combobox(ToolStripComboBox4, True, False)
        ' ListBox1 is the primary list, limited by the "S" argument; ListBox6 is the unrestricted
        ' candidate list for links.
        Call indicator_search_listbox(ListBox1, "", "S", "", 0, 0, True, False)
        Call indicator_search_listbox(ListBox6, "", "", "", 0, 0, True, False)
        ' From here on, combo box changes trigger searches.
        skipflag = 0


    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The Item text of each row is also the field name read and written in [S02 Spatial Metrics
    ''' Settings], so renaming a row here breaks both load_data_SM_settings_Grid and the settings
    ''' save unless the table field changes too.
    ''' </summary>
    Private Sub setup_SM_settings_Grid()
        SM_settings_Grid.Rows.Clear()
        SM_settings_Grid.Columns.Clear()
        SM_settings_Grid.Columns.Add("Item", "Item")
        SM_settings_Grid.Columns.Add("Value", "Value")
        ' Only the Value column is editable; the Item column acts as the key.
        SM_settings_Grid.Columns(0).ReadOnly = True

        Dim rowIndex As Object

        ' Nine rows in all, each added at the end and addressed through the last row index.
        SM_settings_Grid.Rows.Add()
        rowIndex = SM_settings_Grid.Rows.Count - 1
        SM_settings_Grid.Rows.Item(rowIndex).Cells("item").Value = "Direct distance"

        SM_settings_Grid.Rows.Add()
        rowIndex = SM_settings_Grid.Rows.Count - 1
        SM_settings_Grid.Rows.Item(rowIndex).Cells("item").Value = "Indirect distance"

        SM_settings_Grid.Rows.Add()
        rowIndex = SM_settings_Grid.Rows.Count - 1
        SM_settings_Grid.Rows.Item(rowIndex).Cells("item").Value = "HSI exclusion threshold"

        SM_settings_Grid.Rows.Add()
        rowIndex = SM_settings_Grid.Rows.Count - 1
        SM_settings_Grid.Rows.Item(rowIndex).Cells("item").Value = "Features Directly Connected"

        SM_settings_Grid.Rows.Add()
        rowIndex = SM_settings_Grid.Rows.Count - 1
        SM_settings_Grid.Rows.Item(rowIndex).Cells("item").Value = "Account for indirect connections"

        SM_settings_Grid.Rows.Add()
        rowIndex = SM_settings_Grid.Rows.Count - 1
        SM_settings_Grid.Rows.Item(rowIndex).Cells("item").Value = "Indirect connections coefficient"

        SM_settings_Grid.Rows.Add()
        rowIndex = SM_settings_Grid.Rows.Count - 1
        SM_settings_Grid.Rows.Item(rowIndex).Cells("item").Value = "Calculate Indirect Distances"

        SM_settings_Grid.Rows.Add()
        rowIndex = SM_settings_Grid.Rows.Count - 1
        SM_settings_Grid.Rows.Item(rowIndex).Cells("item").Value = "Calculate HSI transects"

        SM_settings_Grid.Rows.Add()
        rowIndex = SM_settings_Grid.Rows.Count - 1
        SM_settings_Grid.Rows.Item(rowIndex).Cells("item").Value = "Use proportion coeff"

        SM_settings_Grid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        SM_settings_Grid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        indi_search()
    End Sub
    ''' <summary>
    ''' Reads the category from ToolStripComboBox2 and searches ListBox1 with the text box contents,
    ''' always with a feature id of 0.
    ''' </summary>
    Private Sub indi_search()
        Dim tmp_cat As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        Dim tmp_FID As Object = 0
        Dim impact_flag As Object = ""
        ' Category 0 means no impact filter, 1 maps to "B" and 2 to "E"; any other value also
        ' leaves the filter empty.
        If tmp_cat = 0 Then impact_flag = ""
        If tmp_cat = 1 Then impact_flag = "B"
        If tmp_cat = 2 Then impact_flag = "E"

        indicator_search_listbox(ListBox1, ToolStripTextBox1.Text, "S", impact_flag, tmp_FID, current_indi, False, False)

    End Sub


    Private Sub ToolStripTextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox1.KeyPress
        ' Character code 13 is Enter, so pressing Enter in the search box runs the same search as
        ' the button.
        If (Asc(e.KeyChar) = 13) Then
            ToolStripButton9_Click(sender, New System.EventArgs())
        End If
    End Sub


    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If skipflag = 1 Then Exit Sub
        indi_search()
    End Sub

    ''' <summary>
    ''' Skipped during Load so the search does not run while the lists are being filled.
    ''' </summary>
    Private Sub ToolStripComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        indi_search()
    End Sub


    ''' <summary>
    ''' Order matters: the grid is rebuilt first so its Item names exist and old values are cleared
    ''' before load_data_SM_settings_Grid reads fields by those names, so an indicator without a
    ''' settings row shows blank values.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Call setup_SM_settings_Grid()
        Call load_data_SM_settings_Grid()
        Call load_data_Linked_Indicators_Grid()
        Call load_data_Linked_Indicators_List()
    End Sub

    ''' <summary>
    ''' Fills the Value column and the notes box for the selected indicator from its settings row,
    ''' if it has one.
    ''' </summary>
    Private Sub load_data_SM_settings_Grid()
        TextBox1.Text = Nothing

        Dim sSource As String
        Dim Db As DAO.Database
        Dim DBEngine As DAO.DBEngine = New DAO.DBEngine
        Db = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Dim tmp_IID As Object
        Dim i As Object
        Dim item As Object


        ' The indicator key is the ItemData of the selected ListBox1 entry; every routine that
        ' touches the database repeats this lookup.
        tmp_IID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)

        ' The IID is concatenated into the SQL as a number.
        sSource = "SELECT * from [S02 Spatial Metrics Settings] where [IID] = " & tmp_IID

        Dim rs As DAO.Recordset = Db.OpenRecordset(sSource)
        If rs.EOF = False Then

            ' Walks the grid rows from index 0 to the last, reading the field named in each Item
            ' cell; the loop needs at least one row, which setup_SM_settings_Grid provides.
            i = -1
            Do
                i = i + 1
                item = SM_settings_Grid.Rows(i).Cells("Item").Value

                SM_settings_Grid.Rows(i).Cells("Value").Value = rs.Fields(item).Value
                If i = SM_settings_Grid.Rows.Count - 1 Then Exit Do

            Loop

            ' A null Notes field is shown as an empty box.
            If IsDBNull(rs.Fields("Notes").Value) = False Then
                TextBox1.Text = rs.Fields("Notes").Value
            Else
                TextBox1.Text = Nothing
            End If

        End If

        rs.Close()

        rs = Nothing
        Db.Close()
        Db = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds the link grid columns each time, then adds one row per link record of the selected
    ''' indicator; the first two columns are display-only.
    ''' </summary>
    Private Sub load_data_Linked_Indicators_Grid()

        Linked_Indicators_Grid.Rows.Clear()
        Linked_Indicators_Grid.Columns.Clear()
        Linked_Indicators_Grid.Columns.Add("Linked IID", "Linked IID")
        Linked_Indicators_Grid.Columns.Add("Name", "Name")
        Linked_Indicators_Grid.Columns.Add("Setting", "Setting")
        Linked_Indicators_Grid.Columns.Add("Min Area", "Min Area")
        Linked_Indicators_Grid.Columns.Add("Target proportion", "Target proportion")
        Linked_Indicators_Grid.Columns.Add("Direct distance", "Direct distance")
        Linked_Indicators_Grid.Columns.Add("Indirect distance", "Indirect distance")
        Linked_Indicators_Grid.Columns.Add("Number habs required", "Number habs required")
        Linked_Indicators_Grid.Columns(0).ReadOnly = True
        Linked_Indicators_Grid.Columns(1).ReadOnly = True


        Dim rowIndex As Object

        Dim sSource As String
        Dim Db As DAO.Database
        Dim DBEngine As DAO.DBEngine = New DAO.DBEngine
        Db = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Dim tmp_IID As Object

        Dim rec_count As Object
        Dim i As Object

        tmp_IID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)

        sSource = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & tmp_IID

        Dim rs As DAO.Recordset = Db.OpenRecordset(sSource)
        If rs.EOF = True Then
        Else
            ' DAO's RecordCount only counts rows visited so far, so the recordset is moved to the
            ' end to get the full count and then back to the start.
            rs.MoveLast(0)
            rec_count = rs.RecordCount
            rs.MoveFirst()

            i = 0
            Do
                i = i + 1

                Linked_Indicators_Grid.Rows.Add()
                rowIndex = Linked_Indicators_Grid.Rows.Count - 1
                Linked_Indicators_Grid.Rows.Item(rowIndex).Cells("Linked IID").Value = rs.Fields("Linked IID").Value
                ' The Name column is looked up from the linked IID rather than stored in the link
                ' table.
                Linked_Indicators_Grid.Rows.Item(rowIndex).Cells("Name").Value = get_indicator_details(rs.Fields("Linked IID").Value, 1)
                Linked_Indicators_Grid.Rows.Item(rowIndex).Cells("Setting").Value = rs.Fields("Setting").Value
                Linked_Indicators_Grid.Rows.Item(rowIndex).Cells("Min Area").Value = rs.Fields("Min Area").Value
                Linked_Indicators_Grid.Rows.Item(rowIndex).Cells("Target proportion").Value = rs.Fields("Target proportion").Value
                Linked_Indicators_Grid.Rows.Item(rowIndex).Cells("Direct distance").Value = rs.Fields("Direct distance").Value
                Linked_Indicators_Grid.Rows.Item(rowIndex).Cells("Indirect distance").Value = rs.Fields("Indirect distance").Value
                Linked_Indicators_Grid.Rows.Item(rowIndex).Cells("Number habs required").Value = rs.Fields("Number habs required").Value
                ' The counter stops the loop after rec_count records; e.g. 3 links give rows for i
                ' = 1, 2, 3 with no MoveNext after the last.
                If i = rec_count Then Exit Do

                rs.MoveNext()
            Loop
        End If

        rs.Close()

        rs = Nothing
        Db.Close()
        Db = Nothing

        ' Autosized after filling so the width follows the names.
        Linked_Indicators_Grid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

    End Sub

    ''' <summary>
    ''' Fills ListBox5 from the same link records, each entry carrying the linked IID as its
    ''' ItemData so ToolStripButton6 and ToolStripButton3 can compare by key.
    ''' </summary>
    Private Sub load_data_Linked_Indicators_List()
        ListBox5.Items.Clear()

        Dim sSource As String
        Dim Db As DAO.Database
        Dim DBEngine As DAO.DBEngine = New DAO.DBEngine
        Db = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Dim tmp_IID As Object
        Dim i As Object
        Dim rec_count As Object
        tmp_IID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)

        sSource = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & tmp_IID

        Dim rs As DAO.Recordset = Db.OpenRecordset(sSource)
        If rs.EOF = True Then
        Else
            rs.MoveLast(0)
            rec_count = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i = i + 1

                ListBox5.Items.Add(New clsItemData(get_indicator_details(rs.Fields("Linked IID").Value, 1), rs.Fields("Linked IID").Value))
                If i = rec_count Then Exit Do

                rs.MoveNext()
            Loop
        End If

        rs.Close()

        rs = Nothing
        Db.Close()
        Db = Nothing

    End Sub

    ''' <summary>
    ''' Deletes every link record of the selected indicator and then adds one record per grid row,
    ''' so the table afterwards mirrors the link grid, including its edited values.
    ''' </summary>
    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        'ToolStripButton18, refresh links
        Dim sSource3 As String
        Dim Db As DAO.Database
        Dim DBEngine As DAO.DBEngine = New DAO.DBEngine
        Db = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Dim tmp_IID As Object

        Dim rec_count As Object
        Dim row_no As Object
        Dim j As Object


        tmp_IID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)

        sSource3 = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & tmp_IID

        Dim ds As DAO.Recordset = Db.OpenRecordset(sSource3)

        If ds.EOF = False Then
            ' Same MoveLast/MoveFirst step as the loaders, giving a full count for the delete
            ' loop.
            ds.MoveLast(0)
            rec_count = ds.RecordCount
            ds.MoveFirst()

            'delete any existing records for this IID
            j = 0
            ' Each pass deletes the current record and moves on; the counter ends the loop after
            ' rec_count deletions.
            Do
                j = j + 1
                ds.Delete()
                If j = rec_count Then Exit Do
                ds.MoveNext()
            Loop
        End If

        'the create them again from the grid contents

        If Linked_Indicators_Grid.Rows.Count > 0 Then
            ' The same recordset is reused for AddNew after the deletions; grid values, including
            ' empty cells, are copied unchanged into the new records.
            row_no = -1
            Do
                row_no = row_no + 1
                ds.AddNew()

                ds.Fields("IID").Value = tmp_IID
                ds.Fields("Linked IID").Value = Linked_Indicators_Grid.Rows(row_no).Cells("Linked IID").Value
                ds.Fields("Setting").Value = Linked_Indicators_Grid.Rows(row_no).Cells("Setting").Value
                ds.Fields("Min Area").Value = Linked_Indicators_Grid.Rows(row_no).Cells("Min Area").Value
                ds.Fields("Target proportion").Value = Linked_Indicators_Grid.Rows(row_no).Cells("Target proportion").Value
                ds.Fields("Direct distance").Value = Linked_Indicators_Grid.Rows(row_no).Cells("Direct distance").Value
                ds.Fields("Indirect distance").Value = Linked_Indicators_Grid.Rows(row_no).Cells("Indirect distance").Value
                ds.Fields("Number habs required").Value = Linked_Indicators_Grid.Rows(row_no).Cells("Number habs required").Value

                ' dbUpdateRegular writes the new record straight away.
                ds.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
                ' Exits after the last grid row has been written.
                If row_no = Linked_Indicators_Grid.Rows.Count - 1 Then Exit Do
            Loop
        End If

        ds.Close()

        ds = Nothing
        Db.Close()
        Db = Nothing

    End Sub

    ''' <summary>
    ''' EndEdit commits a cell still being edited, so the value typed last is saved too. Each grid
    ''' row's Value is written to the [S02 Spatial Metrics Settings] field named by its Item cell,
    ''' creating the record if the indicator has none.
    ''' </summary>
    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        'ToolStripButton20 save SM spatial settings 

        SM_settings_Grid.EndEdit()

        Dim sSource3 As String
        Dim Db As DAO.Database
        Dim DBEngine As DAO.DBEngine = New DAO.DBEngine
        Db = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Dim tmp_IID As Object
        Dim i As Object

        Dim tmp_field As Object
        tmp_IID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)

        sSource3 = "SELECT * from [S02 Spatial Metrics Settings] where [IID] = " & tmp_IID

        Dim ds As DAO.Recordset = Db.OpenRecordset(sSource3)
        ' With no settings row yet, a new one is started with the IID; otherwise the existing row
        ' is opened for editing.
        If ds.EOF = True Then
            'we need new data area
            ds.AddNew()
            ds.Fields("IID").Value = tmp_IID
        Else
            'do edit on existing record
            ds.Edit()
        End If

        ' If any field write or the Update fails, e.g. on a value the field type rejects, the
        ' pending add or edit is cancelled and the error rethrown; Finally closes the recordset
        ' and database either way.
        Try
            i = -1
            Do
                i = i + 1
                tmp_field = SM_settings_Grid.Rows(i).Cells("Item").Value
                ds.Fields(tmp_field).Value = SM_settings_Grid.Rows(i).Cells("Value").Value
                If i = SM_settings_Grid.Rows.Count - 1 Then Exit Do
            Loop

            ' Notes are saved in the same update as the settings.
            ds.Fields("Notes").Value = TextBox1.Text

            ds.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
        Catch
            ds.CancelUpdate()
            Throw
        Finally
            ds.Close()

            ds = Nothing
            Db.Close()
            Db = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Searches the candidate list ListBox6 using the category in ToolStripComboBox3 and the
    ''' feature in ToolStripComboBox4, with the same 0/1/2 to ""/"B"/"E" mapping as indi_search and
    ''' no "S" restriction.
    ''' </summary>
    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        'just do the list search for the secondary list
        Dim tmp_cat As Object = CInt(CType(ToolStripComboBox3.SelectedItem, clsItemData).ItemData)
        Dim tmp_FID As Object = CInt(CType(ToolStripComboBox4.SelectedItem, clsItemData).ItemData)
        Dim impact_flag As Object = ""
        If tmp_cat = 0 Then impact_flag = ""
        If tmp_cat = 1 Then impact_flag = "B"
        If tmp_cat = 2 Then impact_flag = "E"

        indicator_search_listbox(ListBox6, ToolStripTextBox3.Text, "", impact_flag, tmp_FID, current_indi, False, False)
    End Sub

    ''' <summary>
    ''' Enter in the candidate search box runs the candidate search.
    ''' </summary>
    Private Sub ToolStripTextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox3.KeyPress
        If (Asc(e.KeyChar) = 13) Then
            ToolStripButton10_Click(sender, New System.EventArgs())
        End If
    End Sub

    '--------------------Add links---------------------------------------
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        'Add
        Dim i As Object

        ' Adds the chosen candidate to ListBox5 only; nothing reaches the database until
        ' ToolStripButton3 saves.
        If ListBox6.SelectedItem Is Nothing Then Exit Sub
        Dim rec_ID As Object = CInt(CType(ListBox6.SelectedItem, clsItemData).ItemData)

        If IsNothing(rec_ID) Then Exit Sub
        If ListBox5.Items.Count = 0 Then
            'OK just add it, no matter what

        Else

            ' Compares the candidate's ItemData with each entry already in ListBox5 and leaves
            ' without adding on a match, so each linked IID appears at most once.
            i = -1

            Do
                i = i + 1
                If CType(ListBox5.Items(i), clsItemData).ItemData = rec_ID Then
                    Exit Sub
                End If
                If i = ListBox5.Items.Count - 1 Then Exit Do
            Loop

        End If
        'Hopefully got there, so add it

        ListBox5.Items.Add(New clsItemData(ListBox6.SelectedItem.ToString, rec_ID))

    End Sub

    ''' <summary>
    ''' Removes the selected entry from ListBox5 in memory; as with adding, the link table changes
    ''' only when ToolStripButton3 saves.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        skipflag = 1
        'Remove
        Dim current_item As Object = ListBox5.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, in which case nothing is removed.
        If current_item >= 0 Then
            ListBox5.Items.RemoveAt(current_item)
        End If
        skipflag = 0
    End Sub

    ''' <summary>
    ''' Brings the link table for the selected indicator in line with ListBox5 in two passes: it
    ''' inserts a default record for each listed IID that has none, then deletes records whose
    ''' linked IID is no longer listed. Existing links keep their settings. For example, with
    ''' ListBox5 holding 5 and 9 and the table holding 5 and 7, record 9 is added, record 7 deleted
    ''' and 5 untouched.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        'Save

        Dim Db As DAO.Database
        Dim DBEngine As DAO.DBEngine = New DAO.DBEngine
        Db = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Dim sSource3 As String
        Dim j As Object
        Dim w As Object
        Dim tmp_IID As Object
        Dim tmp_IID2 As Object
        Dim item_no As Object

        Dim rec_count As Object

        tmp_IID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)


        If ListBox5.Items.Count = 0 Then
            'no links in the list, so nothing to add
        Else

            'Go through all indi in listbox and add any not in table

            item_no = -1
            Do
                item_no = item_no + 1
                tmp_IID2 = CInt(CType(ListBox5.Items.Item(item_no), clsItemData).ItemData)

                ' One query per listed IID checks whether that pair already exists.
                sSource3 = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & tmp_IID & " and [Linked IID] = " & tmp_IID2

                Dim ds As DAO.Recordset = Db.OpenRecordset(sSource3)
                If ds.EOF = True Then
                    ds.AddNew()
                    ds.Fields("IID").Value = tmp_IID
                    ds.Fields("Linked IID").Value = tmp_IID2
                    ds.Fields("Setting").Value = Nothing
                    ' New links start with Min Area 0, Target proportion 0, Number habs required
                    ' 1, and Nothing for Setting and both distances; these can then be edited in
                    ' the link grid and written with ToolStripButton18.
                    ds.Fields("Min Area").Value = 0
                    ds.Fields("Target proportion").Value = 0
                    ds.Fields("Direct distance").Value = Nothing
                    ds.Fields("Indirect distance").Value = Nothing
                    'new field
                    ds.Fields("Number habs required").Value = 1
                    ds.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
                End If

                ds.Close()

                ' Ends after the last ListBox5 entry.
                If item_no = ListBox5.Items.Count - 1 Then Exit Do
            Loop

        End If

        'simple, but awkward - do it again
        'and remove any items that are not in listbox5

        sSource3 = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & tmp_IID

        ' Second pass over all links of the indicator, including those just added.
        Dim ds_final As DAO.Recordset = Db.OpenRecordset(sSource3)

        If ds_final.EOF = False Then

            ds_final.MoveLast(0)
            rec_count = ds_final.RecordCount
            ds_final.MoveFirst()

            j = 0
            Do
                j = j + 1

                'check if it is in listbox 5
                'this is the indi we want to check - is it in the LB

                w = -1
                ' An empty ListBox5 means every existing link of the indicator is deleted.
                If ListBox5.Items.Count = 0 Then
                    ds_final.Delete()
                Else
                    ' Scans ListBox5 for the record's linked IID; a match keeps the record, and
                    ' reaching the last entry without one deletes it.
                    Do
                        w = w + 1
                        tmp_IID2 = CInt(CType(ListBox5.Items.Item(w), clsItemData).ItemData)
                        If tmp_IID2 = ds_final.Fields("Linked IID").Value Then Exit Do
                        If w = ListBox5.Items.Count - 1 Then

                            ds_final.Delete()
                            Exit Do
                        End If
                    Loop
                End If
                ' rec_count was taken before any deletions, so the counter still visits each
                ' original record once.
                If j = rec_count Then Exit Do
                ds_final.MoveNext()
            Loop
        End If

        ds_final.Close()

        ds_final = Nothing
        Db.Close()
        Db = Nothing

        ' The grid is reloaded so it shows the added defaults and drops deleted links; ListBox5
        ' already matches.
        Call load_data_Linked_Indicators_Grid()

    End Sub

    ''' <summary>
    ''' Both candidate filters rerun the candidate search on change, except while Load is filling
    ''' them.
    ''' </summary>
    Private Sub ToolStripComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ToolStripButton10_Click(sender, New System.EventArgs())
    End Sub

    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ToolStripButton10_Click(sender, New System.EventArgs())
    End Sub
End Class
