' Handles this form's toolbar, combo and grid events for linking map shapes to land records, and
' builds the grid that maps import values to features. Linking copies the LID and land name from
' the current FeatureGrid row into the attribute table of the shapefile at layer 0 of AxMap1, and
' into the current MapDataGrid row, using that row's SID as the shape index; unlinking writes 0
' and an empty name in the same places. Several combo handlers return at once while the shared
' skipflag is 1, which get_map_layer_fields sets while it refills a combo. The schema grid is
' built in a fixed order: columns are set up, distinct unlinked values are read from
' MapDataImportGrid and sorted, then each row is looked up in the F06 and F07 tables of the efadb
' database.
Imports MapWinGIS
Imports DAO
Imports System.IO

Partial Class frmDataSync
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------------------
    'Sub     : Load_Linked_Layer
    'Purpose : Loads a linked layer when a new option is chosen
    'Call    : Called when linked layer combo is changed
    '----------------------------------------------------------------------------------------
    Private Sub Load_Linked_Layer()
        ' Layer 0 is removed before the chosen file is opened, so the refresh calls at the end of
        ' this sub read the map after the change.
        AxMap1.RemoveLayer(0)

        'get the FileID of the layer chosen
        Dim idx As Object
        idx = ToolStripComboBox5.SelectedIndex
        Dim FileID As Object
        ' Combo items are clsItemData objects whose ItemData holds the file id. A selection must
        ' exist, because Items is indexed with SelectedIndex directly.
        FileID = CInt(CType(ToolStripComboBox5.Items(idx), clsItemData).ItemData)

        'get layer path as this is the index in the layers table
        Dim linkpath As Object
        ' The path is shown in the status bar before linkpath is overwritten with the return value
        ' of OpenShapeFile.
        linkpath = get_layer_details_from_db(0, FileID, 1)
        ToolStripStatusLabel3.Text = linkpath

        linkpath = OpenShapeFile(linkpath, AxMap1, True)

        ' The refreshes run after the file is open: the field combo for layer 0, the shape list,
        ' the grid colours, and then the transparency of current_layer.
        shp_fields_combobox_list(ToolStripComboBox1, 0)
        ShapeList()
        colour_code_FeatureGrid()
        set_layer_trans(AxMap1, ToolStripComboBox4, current_layer)
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripButton2.Click

        ' Without a current row there is no LID to load, so the panel is left as it is.
        If IsNothing(FeatureGrid.CurrentRow) Then Exit Sub


        Cursor.Current = Cursors.WaitCursor
        UseWaitCursor = True

        Dim idx As Object
        idx = FeatureGrid.CurrentRow.Index
        Dim LID As Object
        LID = FeatureGrid.Rows(idx).Cells("LID").Value

        ' Toggles the detail panel. Data is loaded only when the panel opens, and the splitter is
        ' capped at 35% of the form height; for example, an 800-pixel form gives a splitter of at
        ' most 280.
        If SplitContainer3.Panel2Collapsed = False Then
            SplitContainer3.Panel2Collapsed = True
        Else
            SplitContainer3.Panel2Collapsed = False

            If SplitContainer3.SplitterDistance > Me.Height * 0.35 Then
                SplitContainer3.SplitterDistance = Me.Height * 0.35
            End If

            load_dgv_input_single(FeatureDataGrid, LID)

            load_impact_data(LID)
        End If


        Cursor.Current = Cursors.Default
        UseWaitCursor = False
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripButton3.Click
        ' Same toggle and 35% cap as the detail panel, but show_selected_shape_on_map runs whether
        ' the panel opened or closed.
        If SplitContainer2.Panel2Collapsed = False Then
            SplitContainer2.Panel2Collapsed = True
        Else
            SplitContainer2.Panel2Collapsed = False

            If SplitContainer2.SplitterDistance > Me.Height * 0.35 Then
                SplitContainer2.SplitterDistance = Me.Height * 0.35
            End If
        End If
        show_selected_shape_on_map(False)

    End Sub


    Private Sub ToolStripComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripComboBox3.SelectedIndexChanged

        ' skipflag is 1 while a combo is being refilled in code, so a change made by that refill
        ' does not rebuild the grid.
        If skipflag = 1 Then Exit Sub
        ' The columns are rebuilt before the data is loaded, so the load always writes into a
        ' freshly laid out grid.
        setup_FeatureGrid()
        load_feature_data_FeatureGrid()
    End Sub


    Private Sub MapDataGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles MapDataGrid.KeyDown
        dgv_key_down_generic(MapDataGrid, e)
    End Sub

    Private Sub FeatureGrid_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles FeatureGrid.CellEndEdit

        Dim col As Object
        col = FeatureGrid.CurrentCell.ColumnIndex
        Dim value As Object
        Dim row As Object
        row = FeatureGrid.CurrentCell.RowIndex

        value = FeatureGrid.Rows(row).Cells(col).Value

        Dim LID As Object
        LID = FeatureGrid.Rows(row).Cells("LID").Value

        ' Saving is handled by check_and_save_landname_local, which receives the edited row's LID
        ' and both grids.
        check_and_save_landname_local(LID, FeatureGrid, MapDataGrid)

    End Sub

    Private Sub FeatureGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
         Handles FeatureGrid.KeyDown
        dgv_key_down_generic(FeatureGrid, e)
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ToolStripButton10.Click
        SplitContainer2.Panel2Collapsed = True
    End Sub


    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles ToolStripButton13.Click
        SplitContainer3.Panel2Collapsed = True
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripButton11.Click
        'transfer land record info to selected md row
        'set LID value in mapgrid for selected row
        Dim FR As Object
        FR = FeatureGrid.CurrentCell.RowIndex
        Dim FC As Object
        FC = FeatureGrid.CurrentCell.ColumnIndex
        Dim MR As Object
        MR = MapDataGrid.CurrentCell.RowIndex
        Dim MC As Object
        MC = MapDataGrid.CurrentCell.ColumnIndex
        'get associated shape file and LID and indices in shape table
        Dim SHP As Shapefile
        ' The target is always the shapefile at layer 0. Its table must be in edit mode before
        ' EditCellValue is called, and StopEditingTable(True) at the end applies the edits.
        SHP = AxMap1.Shapefile(0)
        SHP.StartEditingTable()
        Dim shp_LID_index As Object
        ' Field indices are looked up by name, so the shapefile must have fields called LID and
        ' Land name.
        shp_LID_index = get_field_index_from_name(SHP, "LID")
        Dim shp_LN_index As Object
        shp_LN_index = get_field_index_from_name(SHP, "Land name")

        'get LID from feature grid
        Dim LID As Object
        LID = FeatureGrid.Rows(FR).Cells("LID").Value
        Dim LN As Object
        LN = FeatureGrid.Rows(FR).Cells("Land name").Value
        'set LID in every relevant place
        'set at point in shapelayer table where table hasn't been updated yet
        Dim sid = MapDataGrid.Rows(MR).Cells("SID").Value

        SHP.EditCellValue(shp_LID_index, sid, LID)
        SHP.EditCellValue(shp_LN_index, sid, LN)

        'then at point where change is seen immediately,
        MapDataGrid.Rows(MR).Cells("LID").Value = LID
        MapDataGrid.Rows(MR).Cells("Land name").Value = LN

        SHP.StopEditingTable(True)
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripButton12.Click
        'clear land record info from selected md row
        Dim FR As Object
        FR = FeatureGrid.CurrentCell.RowIndex
        Dim FC As Object
        FC = FeatureGrid.CurrentCell.ColumnIndex
        Dim MR As Object
        MR = MapDataGrid.CurrentCell.RowIndex
        Dim MC As Object
        MC = MapDataGrid.CurrentCell.ColumnIndex
        'get associated shape file and LID and indices in shape table
        Dim SHP As Shapefile
        SHP = AxMap1.Shapefile(0)
        SHP.StartEditingTable()
        Dim shp_LID_index As Object
        shp_LID_index = get_field_index_from_name(SHP, "LID")
        Dim shp_LN_index As Object
        shp_LN_index = get_field_index_from_name(SHP, "Land name")

        'set at point in shapelayer table where table hasn't been updated yet
        Dim sid = MapDataGrid.Rows(MR).Cells("SID").Value
        ' An LID of 0 marks a row as unlinked; the group 2 filter of ToolStripComboBox6 shows
        ' exactly these rows.
        SHP.EditCellValue(shp_LID_index, sid, 0)
        SHP.EditCellValue(shp_LN_index, sid, "")

        'then at point where change is seen immediately,
        MapDataGrid.Rows(MR).Cells("LID").Value = 0
        MapDataGrid.Rows(MR).Cells("Land name").Value = ""


        SHP.StopEditingTable(True)
    End Sub

    Private Sub ToolStripComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
         Handles ToolStripComboBox6.SelectedIndexChanged

        If skipflag = 1 Then Exit Sub
        'group 2 shows only rows without a LID, otherwise all rows are shown
        Dim idx As Object
        idx = ToolStripComboBox6.SelectedIndex
        Dim grp As Object
        grp = CInt(CType(ToolStripComboBox6.Items(idx), clsItemData).ItemData)
        Dim row As Object
        row = -1
        ' The loop below reads row 0 before it tests for the end, so an empty grid must return
        ' here.
        If MapDataGrid.Rows.Count = 0 Then Exit Sub
        Do
            row += 1
            ' Each row is hidden first, then shown again if the group is not 2, or if the group is
            ' 2 and its LID is 0. For example, with group 2 and LIDs 0, 5, 0, the first and third
            ' rows stay visible.
            MapDataGrid.Rows(row).Visible = False
            If grp = 2 Then
                If MapDataGrid.Rows(row).Cells("LID").Value = 0 Then
                    MapDataGrid.Rows(row).Visible = True
                End If
            Else
                MapDataGrid.Rows(row).Visible = True
            End If

            ' Stops after the last row index has been handled.
            If row = MapDataGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub


    Private Sub ToolStripComboBox16_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripComboBox16.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub

        setup_FeatureGrid()
        load_feature_data_FeatureGrid()
    End Sub

    Private Sub ToolStripButton42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripButton42.Click

        'get current group and if Unassigned group then create new group and assign to unassigned group
        Dim idx As Object
        idx = ToolStripComboBox3.SelectedIndex
        Dim grp As Object
        grp = CInt(CType(ToolStripComboBox3.Items(idx), clsItemData).ItemData)
        ' Group 0 is the unassigned group. A new group is created, its id is read back with
        ' get_new_group_details(1), its level is saved, and the combo is refilled, so the new land
        ' gets a real group.
        If grp = 0 Then
            add_new_group()
            grp = get_new_group_details(1)
            save_group_level(grp, 1, 0)
            land_groups_toolstripcombo(ToolStripComboBox3, True, 0)
        End If

        add_new_land(grp, "")

        ' The grid is rebuilt so the new land row appears.
        setup_FeatureGrid()
        load_feature_data_FeatureGrid()


    End Sub


    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub


    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripButton4.Click
        ' This button only opens the panel; ToolStripButton10 closes it.
        SplitContainer4.Panel2Collapsed = False
        show_selected_shape_on_map(False)

    End Sub

    Private Sub ToolStripComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub load_map_layer()
    End Sub


    'sub: get_map_layer_fields(tcbo)
    'purpose: populates 'Map layer' combo with fields of selected shape file to map CSV import data exactly.
    '           Could be used to map fields or import data one to one but that would involve making instance of this form.
    'Called by: either changes to map layer combo or loading new map layer.
    Private Sub get_map_layer_fields(ByVal tcbo As ToolStripComboBox, ByVal exclude_LID As Boolean)
        ' skipflag stays at 1 until the combo is filled and its first item is selected, so
        ' handlers guarded by skipflag ignore those changes.
        skipflag = 1
        tcbo.Items.Clear()
        Dim i As Object
        Dim SHP As Shapefile

        ' Fields come from the current_layer shapefile in AxMap2, not from AxMap1.
        SHP = AxMap2.Shapefile(current_layer)
        ' The progress bar runs from 0 to the last field index, in step with i.
        ToolStripProgressBar2.Maximum = SHP.NumFields - 1

        i = -1
        Do

            i += 1
            ToolStripProgressBar2.Value = i

            ' When exclude_LID is True, the link fields are skipped. For example, fields SID, LID,
            ' Land name and Type give the items SID and Type.
            If exclude_LID = True Then
                If SHP.Field(i).Name = "LID" Then GoTo gotnext
                If SHP.Field(i).Name = "Land name" Then GoTo gotnext
            End If
            tcbo.Items.Add(SHP.Field(i).Name)
' Skipped fields jump here, so the end-of-fields test still runs for them.
gotnext:
            If i = SHP.NumFields - 1 Then
                Exit Do
            End If
        Loop

        If tcbo.Items.Count > 0 Then
            tcbo.SelectedIndex = 0
        End If

        skipflag = 0

    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles ToolStripButton5.Click
        import_Load_shapefile_fields()

    End Sub

    Private Sub import_setup_ImportSchemaGrid()
        ImportSchemaGrid.Rows.Clear()
        ImportSchemaGrid.Columns.Clear()
        ImportSchemaGrid.Columns.Add("Import data", "Import data")
        ImportSchemaGrid.Columns.Add("FEAST feature", "FEAST feature")

        ImportSchemaGrid.Columns.Add("Action", "Action")
        ImportSchemaGrid.Columns.Add("FID", "FID")
        ImportSchemaGrid.Columns.Add("PID", "PID")
        ImportSchemaGrid.Columns.Add("CID", "CID")
        ImportSchemaGrid.Columns.Add("Attributes", "Attributes")
        ImportSchemaGrid.Columns(0).ReadOnly = True
        ' Column 0 holds the source values and column 6 holds the attributes; both are read-only
        ' so only the mapping columns can be edited.
        ImportSchemaGrid.Columns(6).ReadOnly = True
        If HQ_flag = 0 Then

            ' When HQ_flag is 0, the FID, PID and CID columns are hidden, but the lookups below
            ' still fill them.
            ImportSchemaGrid.Columns(3).Visible = False
            ImportSchemaGrid.Columns(4).Visible = False
            ImportSchemaGrid.Columns(5).Visible = False
        End If

        ImportSchemaGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ImportSchemaGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ImportSchemaGrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    End Sub
    'sub: import_Load_shapefile_fields()
    'purpose: loads the distinct values of the selected field of unlinked rows in the import layer
    Private Sub import_Load_shapefile_fields()

        Cursor.Current = Cursors.WaitCursor
        UseWaitCursor = True
        ToolStripStatusLabel8.Text = "Loading values..."
        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar2.Visible = True
        ImportSchemaGrid.Visible = False
        ' Lets the status label, progress bar and hidden grid repaint before the long load starts.
        Application.DoEvents()

        import_setup_ImportSchemaGrid()

        'get fields from selected field in source data which are being used as import schema
        Dim strcrit = ToolStripComboBox7.SelectedItem.ToString

        'fill the first column with all the values of a source shapefile
        'doesn't need to be a subroutine because too specific.
        Dim rowidx As Object
        Dim field_val() As String

        ' Only rows not yet linked (LID = 0) are offered for the schema, and each distinct value
        ' appears once. A shapefile without an LID field has no linked rows.
        Dim has_LID As Boolean = MapDataImportGrid.Columns.Contains("LID")
        ' CStr turns an empty cell into an empty string, which the loop below skips. Distinct uses
        ' the default string comparison, which is case-sensitive, so the values Oak, oak and Oak
        ' give two rows.
        field_val = MapDataImportGrid.Rows.Cast(Of DataGridViewRow)().
                Where(Function(r) Not has_LID OrElse r.Cells("LID").Value = 0).
                Select(Function(r) CStr(r.Cells(strcrit).Value)).
                Distinct().ToArray()

        Dim fv As Integer
        ' If no values were found, GetUpperBound(0) is -1, so no rows are added, and both lookup
        ' subs then exit on an empty grid.
        For fv = 0 To field_val.GetUpperBound(0)

            If field_val(fv) <> "" Then
                ImportSchemaGrid.Rows.Add()
                rowidx = ImportSchemaGrid.Rows.Count - 1
                ImportSchemaGrid.Rows(rowidx).Cells("Import data").Value = field_val(fv)
                ' Every new row starts with the action Import as is.
                ImportSchemaGrid.Rows(rowidx).Cells("Action").Value = "Import as is"
            End If
        Next

        ' The rows are sorted before the lookups; each lookup writes to the row it reads, so the
        ' results stay with their values.
        ImportSchemaGrid.Sort(ImportSchemaGrid.Columns("Import data"), System.ComponentModel.ListSortDirection.Ascending)

        'then get full name for each value...see subroutines.

        import_get_FEAST_features()
        ' The parameter lookup appends to PID cells, so it relies on those cells being empty in
        ' the freshly built grid.
        import_get_FEAST_feature_parameters()
        Import_translate_attributes()


        Cursor.Current = Cursors.Default
        UseWaitCursor = False
        ToolStripStatusLabel8.Visible = False
        ToolStripProgressBar2.Visible = False
        ImportSchemaGrid.Visible = True
    End Sub

    Private Sub import_Load_shapefile_fields_OLD()

        Cursor.Current = Cursors.WaitCursor
        UseWaitCursor = True
        ToolStripStatusLabel8.Text = "Loading values..."
        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar2.Visible = True
        ImportSchemaGrid.Visible = False
        Application.DoEvents()

        import_setup_ImportSchemaGrid()
        'get fields from selected field in source data which are being used as import schema
        Dim strcrit = ToolStripComboBox7.SelectedItem.ToString

        'fill the first column with all the values of a source shapefile
        'doesn't need to be a subroutine because too specific.
        Dim rowidx As Object
        Dim val As Object
        Dim tbl As Object

        Dim shp_file As Object
        ' The values are read straight from the layer's .dbf file with DAO's dBASE IV driver. The
        ' folder is opened as the database and the file name as the table, and the path is passed
        ' through GetShortName first.
        shp_file = ToolStripStatusLabel7.Text
        Dim tempName As Object
        tempName = GetShortName(shp_file)
        Dim sFolderName As Object
        sFolderName = Path.GetDirectoryName(tempName)
        tbl = Path.GetFileNameWithoutExtension(tempName)
        tbl = tbl & (".dbf")

        Dim dao_dbe As DAO.DBEngine = New DAO.DBEngine
        Dim dao_daodb As DAO.Database = dao_dbe.OpenDatabase(sFolderName, False, False, "dBASE IV;")

        ' DISTINCT is done by the database here, so each value appears once; linked and unlinked
        ' rows are not told apart.
        Dim daors As DAO.Recordset = dao_daodb.OpenRecordset("Select DISTINCT [" & strcrit & "] from [" & tbl & "]")
        If daors.EOF = False Then
            ' A DAO RecordCount is only complete after moving to the last record, so the cursor
            ' goes to the end and back before the count is used.
            daors.MoveLast()
            Dim nvals As Object
            nvals = daors.RecordCount()
            daors.MoveFirst()
            Dim rowCount = 0
            ToolStripProgressBar2.Maximum = nvals
            Do
                rowCount += 1
                ToolStripProgressBar2.Value = rowCount
                ImportSchemaGrid.Rows.Add()
                rowidx = ImportSchemaGrid.Rows.Count - 1
                val = daors.Fields(strcrit).Value
                ' Null values become Nothing in the grid instead of a DBNull.
                If Not IsDBNull(val) Then
                    val = Replace(val, "û", "–")
                Else
                    val = Nothing
                End If
                ImportSchemaGrid.Rows(rowidx).Cells("Import data").Value = val
                ImportSchemaGrid.Rows(rowidx).Cells("Action").Value = "Import as is"

                ' The loop stops on the count of records rather than on EOF, so MoveNext is never
                ' called past the last record.
                If rowCount = nvals Then
                    Exit Do
                End If
                daors.MoveNext()
            Loop

            ImportSchemaGrid.Sort(ImportSchemaGrid.Columns("Import data"), System.ComponentModel.ListSortDirection.Ascending)
            'then get full name for each value...see subroutines.
            import_get_FEAST_features()
            import_get_FEAST_feature_parameters()
        End If
        daors.Close()
        dao_daodb.Close()
        dao_daodb = Nothing
        Cursor.Current = Cursors.Default
        UseWaitCursor = False
        ToolStripStatusLabel8.Visible = False
        ToolStripProgressBar2.Visible = False
        ImportSchemaGrid.Visible = True
    End Sub

    Private Sub import_get_FEAST_features()
        If ImportSchemaGrid.Rows.Count = 0 Then Exit Sub
        Dim sql As String
        Dim dao_dbe As DAO.DBEngine = New DAO.DBEngine
        ' Opens the efadb Access database once and uses it for every row of the grid.
        Dim dao_daodb As DAO.Database = dao_dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim ft As Object
        Dim i As Object
        Dim daors As DAO.Recordset
        i = -1
        Do
            i += 1
            ft = ImportSchemaGrid.Rows(i).Cells("Import data").Value
            ' The pattern matches records whose Import data contains the value in angle brackets;
            ' for example, Oak matches <Ash><Oak> but not <Oaks>. Single quotes are doubled so the
            ' value stays inside the SQL string literal.
            sql = "SELECT * from [F06 Feature Import Schema] where [Import data] like '*<" & Replace(CStr(ft), "'", "''") & ">*'"

            daors = dao_daodb.OpenRecordset(sql)

            If daors.EOF = False Then
                ' Only the first matching record is used, and an FID of 0 leaves the feature and
                ' FID cells empty.
                If daors.Fields("FID").Value <> 0 Then
                    ImportSchemaGrid.Rows(i).Cells("FEAST feature").Value = Feature_Type_Name_data_dictionary(daors.Fields("FID").Value)
                    ImportSchemaGrid.Rows(i).Cells("FID").Value = daors.Fields("FID").Value
                End If
            End If
            daors.Close()
            If i = ImportSchemaGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        daors = Nothing
        dao_daodb.Close()
        dao_daodb = Nothing

    End Sub
    Private Sub import_get_FEAST_feature_parameters()
        If ImportSchemaGrid.Rows.Count = 0 Then Exit Sub
        Dim sql As String
        Dim dao_dbe As DAO.DBEngine = New DAO.DBEngine
        Dim dao_daodb As DAO.Database = dao_dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim ft As Object
        Dim i As Object
        Dim daors As DAO.Recordset
        i = -1
        Do
            i += 1
            ft = ImportSchemaGrid.Rows(i).Cells("Import data").Value
            ' Uses the same bracketed pattern as the feature lookup, but against the F07 parameter
            ' table.
            sql = "SELECT * from [F07 Feature Parameter Import Schema] where [Import data] like '*<" & Replace(CStr(ft), "'", "''") & ">*'"
            daors = dao_daodb.OpenRecordset(sql)
            Dim rowCount As Object
            Dim nvals As Object
            Dim newstring As Object
            If daors.EOF = False Then
                daors.MoveLast()
                nvals = daors.RecordCount()
                daors.MoveFirst()
                rowCount = 0
                Do
                    rowCount += 1
                    ' Each matching record adds one <PID-CID> pair. For example, records with PID
                    ' 3, CID 7 and PID 4, CID 1 give the cell <3-7><4-1>.
                    newstring = "<" & daors.Fields("PID").Value & "-" & daors.Fields("CID").Value & ">"
                    ' Joining with an empty cell gives just the new pair, because VB treats
                    ' Nothing as an empty string when concatenating.
                    ImportSchemaGrid.Rows(i).Cells("PID").Value = ImportSchemaGrid.Rows(i).Cells("PID").Value & newstring
                    If rowCount = nvals Then
                        Exit Do
                    End If
                    daors.MoveNext()
                Loop
            End If
            daors.Close()
            If i = ImportSchemaGrid.Rows.Count - 1 Then
                Exit Do
            End If

        Loop
        daors = Nothing
        dao_daodb.Close()
        dao_daodb = Nothing

    End Sub

End Class
