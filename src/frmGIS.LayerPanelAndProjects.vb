' Runs the layer panel, layer colour editing, map edit shutdown, measuring and location tools, and
' project opening for the main GIS form. A project opens along one path: open_file wraps
' open_project_file_local. That method checks the file, sets current_project, resets the map
' unless the form is loading and loads the map files. It then loads the data and biodiversity
' files before refreshing the status bar. State shared across handlers includes current_layer,
' current_project, current_fmdb, current_BMDB and MapSaveFlag. skipflag is raised to 1 around
' layer-list and grid updates and lowered afterwards.
Option Explicit On

Imports MapWinGIS
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Ionic.Zip
Imports Microsoft.Win32

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the status-bar text and its tooltip from the project, the selected layer, the data
    ''' file and the user map. status always starts non-empty ("No project open" or "Project:
    ''' name"), and so does tip, so every following non-empty check passes. For example, project
    ''' farm.mdb, layer "Fields" and no data file gives "Project: farm | Layer selected: Fields | No
    ''' data file open".
    ''' </summary>
    Private Sub status_text()
        StatusStrip1.ShowItemToolTips = True
        Dim status As Object = ""
        Dim tip As Object = ""
        If current_project = "" Then
            status = "No project open"
            tip = "No project open"
        Else
            status = "Project: " & Path.GetFileNameWithoutExtension(current_project)
            tip = current_project
        End If
        ' With no layer selected, only the status line gets a layer part. The tooltip gets no
        ' layer segment.
        If current_layer = -1 Then
            If status <> "" Then
                status = status & " | "
            End If
            If status <> "" Then
                status = status & "No layer selected"
            End If
        Else
            If status <> "" Then
                status = status & " | "
            End If
            If status <> "" Then
                status = status & "Layer selected: " & AxMap1.LayerName(current_layer)
            End If
            If tip <> "" Then
                tip = tip & " | "
            End If
            If tip <> "" Then
                tip = tip & AxMap1.LayerFilename(current_layer)
            End If
        End If
        If current_fmdb = "" Then
            If status <> "" Then
                status = status & " | "
            End If
            If status <> "" Then
                status = status & "No data file open"
            End If
            If tip <> "" Then
                tip = tip & " | "
            End If
            If tip <> "" Then
                tip = tip & "No data file open"
            End If
        Else
            If status <> "" Then
                status = status & " | "
            End If
            If status <> "" Then
                status = status & "Data: " & Path.GetFileNameWithoutExtension(current_fmdb)
            End If
            If tip <> "" Then
                tip = tip & " | "
            End If
            If tip <> "" Then
                tip = tip & current_fmdb
            End If
        End If
        ' The map-name label is only rewritten when a user map is set, so with current_user_map =
        ' 0 it keeps its previous text.
        If current_user_map <> 0 Then ToolStripLabel7.Text = "Map name: " & get_user_map_name(current_user_map)
        ToolStripStatusLabel1.Text = status
        ToolStripStatusLabel1.ToolTipText = tip

    End Sub
    ''' <summary>
    ''' The toolbar button reuses the menu handler so both entry points behave the same.
    ''' </summary>
    Private Sub ToolStripButton28_Click(sender As Object, e As EventArgs) Handles ToolStripButton28.Click
        Call OpenToolStripMenuItem_Click(sender, New EventArgs())

    End Sub

    Private Sub ToolStripButton29_Click(sender As Object, e As EventArgs) Handles ToolStripButton29.Click
        Call LandscapeFeaturesToolStripMenuItem_Click(sender, New EventArgs())

    End Sub
    Private Sub LandscapeFeaturesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LandscapeFeaturesToolStripMenuItem.Click
        'new polygon layer for landscape features (LID and Land name fields)
        NewShapeFile(1, 1)

    End Sub
    Private Sub BiodiversityMonitoringToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BiodiversityMonitoringToolStripMenuItem.Click
        'new polygon layer for biodiversity monitoring records (BID, Species, Com name, IUCN, nubKey and Year fields)
        NewShapeFile(1, 2)

    End Sub
    ''' <summary>
    ''' Acts on current_layer, which is -1 when no layer is selected.
    ''' </summary>
    Private Sub ToolStripButton19_Click(sender As Object, e As EventArgs) Handles ToolStripButton19.Click
        Remove_Layer(current_layer)

    End Sub
    Private Sub ToolStripButton17_Click(sender As Object, e As EventArgs) Handles ToolStripButton17.Click
        ZoomToCurrentLayerToolStripMenuItem_Click(sender, New EventArgs())

    End Sub
    ''' <summary>
    ''' MoveLayerUp takes a draw position, not a layer handle, so the handle is converted first.
    ''' GridMoveRow(-1) then moves the LayerGrid row the same way, keeping the list in map order.
    ''' MapSaveFlag = 1 marks the map as changed.
    ''' </summary>
    Private Sub ToolStripButton30_Click(sender As Object, e As EventArgs) Handles ToolStripButton30.Click
        skipflag = 1
        AxMap1.MoveLayerUp(AxMap1.LayerPosition(current_layer))
        GridMoveRow(-1, LayerGrid)
        MapSaveFlag = 1
        skipflag = 0

    End Sub
    ''' <summary>
    ''' Mirror of the move-up button: the map layer and its grid row both move one place down.
    ''' </summary>
    Private Sub ToolStripButton31_Click(sender As Object, e As EventArgs) Handles ToolStripButton31.Click
        skipflag = 1
        AxMap1.MoveLayerDown(AxMap1.LayerPosition(current_layer))
        GridMoveRow(1, LayerGrid)
        MapSaveFlag = 1
        skipflag = 0

    End Sub
    ''' <summary>
    ''' The layer list is rebuilt so the cloned layer appears in the panel.
    ''' </summary>
    Private Sub CloneSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloneSelectedToolStripMenuItem.Click
        clone_layer("Copy", AxMap1, current_layer)
        Call LayerList(True)

    End Sub
    ''' <summary>
    ''' Applies the four LayerColGrid rows to layer LH: row 0 fill colour, row 1 opacity percent,
    ''' row 2 line colour, row 3 line width. Colours are read from the Value cell's back colour, not
    ''' its value. ToWin32 turns them into the integer colour form the map properties take.
    ''' </summary>
    Private Sub colours_set_Layer_colours(ByVal LH)
        Dim BGC As Color
        BGC = LayerColGrid.Rows(0).Cells("Value").Style.BackColor
        Dim BGC_rgb = ColorTranslator.ToWin32(BGC)
        AxMap1.ShapeLayerFillColor(LH) = BGC_rgb
        Dim BGC_trans = LayerColGrid.Rows(1).Cells("Value").Value
        ' A percent of 30 becomes 0.3, then 1 - 0.3 = 0.7 is written as the fill transparency.
        BGC_trans = BGC_trans / 100
        BGC_trans = 1 - BGC_trans
        AxMap1.ShapeLayerFillTransparency(LH) = BGC_trans
        BGC = LayerColGrid.Rows(2).Cells("Value").Style.BackColor
        BGC_rgb = ColorTranslator.ToWin32(BGC)
        AxMap1.ShapeLayerLineColor(LH) = BGC_rgb
        Dim BGC_width = LayerColGrid.Rows(3).Cells("Value").Value
        AxMap1.ShapeLayerLineWidth(LH) = BGC_width
        AxMap1.Redraw()
        ' The layer list is rebuilt with skipflag held at 1, and the argument to LayerList depends
        ' on whether line drawing is active.
        skipflag = 1
        If Draw_Line = True Then
            Call LayerList(False)
        Else
            Call LayerList(True)
        End If
        skipflag = 0
    End Sub
    ''' <summary>
    ''' Only the Value column (index 1) reacts to clicks, and only rows 0 (fill) and 2 (line) open a
    ''' colour picker. The other rows are edited as text.
    ''' </summary>
    Private Sub LayerColGrid_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles LayerColGrid.CellClick
        Dim selectedrowindex
        selectedrowindex = LayerColGrid.CurrentCell.RowIndex
        Dim selectedcolumnindex
        selectedcolumnindex = LayerColGrid.CurrentCell.ColumnIndex
        If selectedcolumnindex = 1 Then
            Dim MyColorPicker As New ColorDialog
            If selectedrowindex = 0 Then
                MyColorPicker.AllowFullOpen = True
                MyColorPicker.FullOpen = True
                MyColorPicker.Color = LayerColGrid.Rows(selectedrowindex).Cells("Value").Style.BackColor
                ' The dialog result is not checked. On Cancel, Color still holds the preset back
                ' colour, so the existing colour is simply re-applied.
                MyColorPicker.ShowDialog()
                ' The round trip through an HTML colour string yields an opaque colour with no
                ' alpha before it is stored and applied.
                Dim html_colour = ColorTranslator.ToHtml(MyColorPicker.Color)
                Dim picked_colour = ColorTranslator.FromHtml(html_colour)
                LayerColGrid.Rows(selectedrowindex).Cells("Value").Style.BackColor = picked_colour
                colours_set_Layer_colours(current_layer)

            End If
            If selectedrowindex = 2 Then
                MyColorPicker.AllowFullOpen = True
                MyColorPicker.FullOpen = True
                MyColorPicker.Color = LayerColGrid.Rows(selectedrowindex).Cells("Value").Style.BackColor
                MyColorPicker.ShowDialog()
                Dim html_colour = ColorTranslator.ToHtml(MyColorPicker.Color)
                Dim picked_colour = ColorTranslator.FromHtml(html_colour)
                LayerColGrid.Rows(selectedrowindex).Cells("Value").Style.BackColor = picked_colour
                colours_set_Layer_colours(current_layer)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Validates typed values after an edit and applies them to the current layer. Row 1 (opacity)
    ''' is clamped to 0–100. Row 3 (line width) is capped at 5, and negatives become 1.
    ''' </summary>
    Private Sub LayerColGrid_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles LayerColGrid.CellEndEdit
        Dim selectedrowindex
        selectedrowindex = LayerColGrid.CurrentCell.RowIndex
        Dim selectedcolumnindex
        selectedcolumnindex = LayerColGrid.CurrentCell.ColumnIndex
        If selectedrowindex = 1 Then
            If LayerColGrid.Rows(selectedrowindex).Cells("Value").Value > 100 Then
                LayerColGrid.Rows(selectedrowindex).Cells("Value").Value = 100
            End If
            If LayerColGrid.Rows(selectedrowindex).Cells("Value").Value < 0 Then
                LayerColGrid.Rows(selectedrowindex).Cells("Value").Value = 0
            End If
            Dim BGC_trans = LayerColGrid.Rows(selectedrowindex).Cells("Value").Value
            ' BGC_trans is divided by 100 here and multiplied back below, so the settings grid row
            ' 7 receives the clamped percent itself. For example, 120 is clamped to 100 and
            ' written as 100.
            BGC_trans = BGC_trans / 100


            Call colours_set_Layer_colours(current_layer)
            CatSettingsGrid.Rows(7).Cells("Value").Value = BGC_trans * 100
            CatSettingsGrid.Rows(7).Cells("Value hidden").Value = Nothing


        End If
        If selectedrowindex = 3 Then
            If LayerColGrid.Rows(selectedrowindex).Cells("Value").Value > 5 Then
                LayerColGrid.Rows(selectedrowindex).Cells("Value").Value = 5
            End If
            If LayerColGrid.Rows(selectedrowindex).Cells("Value").Value < 0 Then
                LayerColGrid.Rows(selectedrowindex).Cells("Value").Value = 1
            End If
            ' CInt rounds to the nearest whole width with ties to even, so 2.5 becomes 2 and 3.5
            ' becomes 4. A value of 0 passes both checks unchanged.
            LayerColGrid.Rows(selectedrowindex).Cells("Value").Value = CInt(LayerColGrid.Rows(selectedrowindex).Cells("Value").Value)

            Call colours_set_Layer_colours(current_layer)
        End If
    End Sub
    ''' <summary>
    ''' Attaches the digit filter to the editing TextBox when row 1 is edited. The grid reuses its
    ''' editing control, so the handler is removed before it is added to keep it from firing twice
    ''' per key.
    ''' </summary>
    Private Sub LayerColGrid_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles LayerColGrid.EditingControlShowing
        Dim selectedcolumnindex
        selectedcolumnindex = LayerColGrid.CurrentCell.ColumnIndex
        Dim selectedrowindex
        selectedrowindex = LayerColGrid.CurrentCell.RowIndex
        Dim ColumnValue As Object = Me.LayerColGrid.Rows(selectedrowindex).Cells.Item(selectedcolumnindex).Value

        If selectedrowindex = 1 Then
            Dim txtEdit3 As TextBox
            txtEdit3 = CType(e.Control, TextBox)
            RemoveHandler txtEdit3.KeyPress, AddressOf txtEdit3_Keypress
            AddHandler txtEdit3.KeyPress, AddressOf txtEdit3_Keypress

        End If
    End Sub
    ''' <summary>
    ''' The handler stays attached after row 1 is left, because the grid reuses the TextBox. That is
    ''' why it re-checks the current row before filtering.
    ''' </summary>
    Private Sub txtEdit3_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim selectedcolumnindex
        selectedcolumnindex = LayerColGrid.CurrentCell.ColumnIndex
        Dim selectedrowindex
        selectedrowindex = LayerColGrid.CurrentCell.RowIndex
        Dim ColumnValue As Object = Me.LayerColGrid.Rows(selectedrowindex).Cells.Item(selectedcolumnindex).Value
        Dim Ovalue_new As String
        Ovalue_new = CType(sender, TextBox).Text
        If selectedrowindex = 1 Then
            ' Backspace (code 8) is let through so the user can delete digits.
            If Asc(e.KeyChar) = 8 Then
                Exit Sub
            End If
            'only take 0-9
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                ' Replacing the key with the null character makes the TextBox insert nothing.
                ' Minus signs and decimal points cannot be typed, so row 1 holds whole percents.
                e.KeyChar = ChrW(0)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the UI to non-editing state: it re-applies the layer colours, shows the start-edit
    ''' button, hides the stop/cancel items and disables every shape-editing tool. It also clears
    ''' EditMode, turns off paste and resets current_edit_tool to 0.
    ''' </summary>
    Private Sub set_edit_mode_off()
        colours_set_Layer_colours(current_layer)
        ToolStripButton56.Visible = True
        ToolStripButton58.Visible = False
        CancelEditToolStripMenuItem.Visible = False
        ToolStripButton57.Enabled = False
        ToolStripButton59.Enabled = False
        ToolStripButton61.Enabled = False
        ToolStripButton62.Enabled = False
        ToolStripButton64.Enabled = False
        ToolStripButton63.Enabled = False
        ToolStripButton65.Enabled = False
        ToolStripButton66.Enabled = False
        ToolStripButton39.Enabled = False
        ToolStripButton40.Enabled = False
        SaveEditsToolStripMenuItem.Enabled = False
        AddShapeToolStripMenuItem.Enabled = False
        AddLineToolStripMenuItem.Enabled = False
        EditPointsToolStripMenuItem.Enabled = False
        MoveShapeToolStripMenuItem.Enabled = False
        DeleteShapeToolStripMenuItem.Enabled = False
        EditMode = False
        paste_switch(False)
        current_edit_tool = 0
    End Sub
    ''' <summary>
    ''' Abandons an edit session on the current layer and restores the normal map tools.
    ''' </summary>
    Private Sub cancel_layer_edits()
        LayerGrid.Enabled = True
        ' The scale is captured before the palette toolbar and its controls are hidden and set
        ' back afterwards, so the view keeps the same scale through the layout change.
        AMCS = AxMap1.CurrentScale
        ToolStrip14.Visible = False
        ToolStripLabel6.Visible = False
        ToolStripComboBox1.Visible = False
        ToolStripButton32.Visible = False
        ToolStripLabel8.Visible = False
        AxMap1.CurrentScale = AMCS
        LandscapeFeaturePaletteToolStripMenuItem.Enabled = False
        ToolStripButton33.Enabled = False
        If Draw_Line = True Then
            ' current_layer must be restored from the temporary store before the connections layer
            ' is removed. Otherwise the StopEditingShapes call below would target the wrong layer.
            current_layer = current_layer_temp_store
            remove_layer_by_name("3587 Connections", AxMap1)
            AxMap1.Redraw()
        End If
        Shape_Started = False
        Draw_Line = False
        Shapes_Added = False
        ToolStripButton6.Enabled = True
        ToolStripButton7.Enabled = True
        ToolStripButton8.Enabled = True
        ToolStripButton9.Enabled = True
        ToolStripButton48.Enabled = True
        With AxMap1.Shapefile(current_layer)
            ' The first argument False discards the unsaved shape changes rather than applying
            ' them.
            .StopEditingShapes(False, True, Nothing)
            .InteractiveEditing = False
        End With
        current_cursor = 0
        current_edit_tool = 0
        Call set_map_cursor(True)
        AxMap1.Redraw()
        set_edit_mode_off()
        ' The list of shapes queued for deletion is emptied so it does not carry over to the next
        ' session.
        DeleteList.Items.Clear()
    End Sub

    ''' <summary>
    ''' Does nothing without a selected layer. Otherwise it saves a screenshot of the map next to
    ''' the executable and runs display_map_properties(True). It then opens the map properties print
    ''' page under LAD_path.
    ''' </summary>
    Private Sub PrintMapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintMapToolStripMenuItem.Click
        If current_layer = -1 Then
            Exit Sub
        End If
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        screen_shot(Application.StartupPath & "\map_print.jpg")
        Dim sfile = LAD_path & "\map_properties_print.htm"
        display_map_properties(True)
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Call Open_File_Generic(sfile)
    End Sub
    Private Sub AreaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AreaToolStripMenuItem.Click
        ' Checking Area unchecks Distance. MeasureType is set to 1 whether the click checks or
        ' unchecks the item, and it is saved to the registry for later sessions.
        AreaToolStripMenuItem.Checked = Not AreaToolStripMenuItem.Checked
        DistanceToolStripMenuItem.Checked = False
        MeasureType = 1
        SaveSetting(Application.ProductName, "Settings", "MeasureType", MeasureType)
        set_map_cursor(True)
    End Sub
    Private Sub DistanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DistanceToolStripMenuItem.Click
        ' Same as the Area handler with MeasureType 2.
        DistanceToolStripMenuItem.Checked = Not DistanceToolStripMenuItem.Checked
        AreaToolStripMenuItem.Checked = False
        MeasureType = 2
        SaveSetting(Application.ProductName, "Settings", "MeasureType", MeasureType)
        set_map_cursor(True)
    End Sub
    Private Sub FindLocationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindLocationToolStripMenuItem.Click
        ' The internet check comes first because the lookup below needs an online geocoding
        ' service.
        Dim f_internet = internet_check_generic()
        If f_internet = False Then
            MsgBox("You do not appear to be connected to the internet. An internet connection is required to display a backgound map. Please check your connection and try again.", MsgBoxStyle.Critical, "Display background map")
            Exit Sub
        End If
        Dim location
        location = InputBox("Enter location:" & vbNewLine & vbNewLine & "(e.g. postcode, street, farm name, village, town, county, etc. or combinations of these)", "Find location")
        ' InputBox returns an empty string both for blank input and for Cancel, and both leave the
        ' map unchanged.
        If location = "" Then Exit Sub
        Dim p_result As New clsLatLon
        p_result = GetLatLon_locationIQ(location)
        ' The lookup returns Nothing when no match is found. Otherwise the map goes to scale 3000
        ' and is centred on the returned coordinates.
        If IsNothing(p_result) = True Then
            MsgBox("Not found", MsgBoxStyle.Information, "Find location")
        Else
            With AxMap1
                .CurrentScale = 3000
                .Longitude = p_result.Longitude
                .Latitude = p_result.Latitude
            End With
        End If
    End Sub
    ''' <summary>
    ''' Asks for a save path and creates a new project database there. It returns that path, or the
    ''' empty string when the dialog is cancelled, in which case nothing is created.
    ''' </summary>
    Private Function create_project_file()
        Dim new_file As Object = ""
        Dim f_file = modCreateFile.save_User_file_dialog(SaveFileDialog1, 2, False, True)
        If f_file = "" Then
            Return new_file
        End If
        modCreateFile.CreateNewMDB_FEAST(f_file, 64, 2)
        new_file = f_file
        Return new_file

    End Function
    ''' <summary>
    ''' Wraps the project load in a wait cursor and skipflag = 1, then records the file in the
    ''' recent-files list.
    ''' </summary>
    Sub open_file(ByVal sfile)
        skipflag = 1
        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True
        Call open_project_file_local(sfile, True, False)
        add_to_recent_files(sfile)
        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False
        skipflag = 0

    End Sub
    ''' <summary>
    ''' Empties the map and every layer-dependent grid and reloads the background map. It sets
    ''' current_layer and current_layer_SFT to -1 and clears MapSaveFlag, so the status bar reports
    ''' no layer selected.
    ''' </summary>
    Private Sub map_reset()
        AxMap1.RemoveAllLayers()
        ShapeGrid.Rows.Clear()
        BM = Background_Map(BM, True, AxMap1, Label5)
        current_layer = -1
        current_layer_SFT = -1
        MapSaveFlag = 0
        MapDataGrid.Rows.Clear()
        MapDataGrid.Columns.Clear()
        AttributeTableGrid.Rows.Clear()
        AttributeTableGrid.Columns.Clear()
        LayerList(True)
        reset_shapefile_selectable()
        colours_set_ColourGrid()
        status_text()

        CheckedListBox2.Items.Clear()
        MapFieldGrid.Rows.Clear()
        TextBox5.Text = ""
        ToolStripTextBox1.Text = ""
        AxMap1.Redraw()
    End Sub
    ''' <summary>
    ''' Opens project sfile in order: it validates the file, sets current_project and reads the
    ''' project, then clears the map unless the form is still loading. It then loads the map files,
    ''' the data file and the biodiversity file. Label4 shows progress in four stages, and each
    ''' Refresh repaints it during the long steps.
    ''' </summary>
    Sub open_project_file_local(ByVal sfile, ByVal reload_efa_central, ByVal formloading)
        Label4.Text = "Opening project files, please wait (1/4)."
        Label4.Visible = True
        Dim file_valid As Object = is_project_file_valid(sfile, False)
        ' An invalid file leaves current_project and the map as they were.
        If file_valid = False Then
            Label4.Visible = False
            Exit Sub
        End If
        ' current_project is set before map_reset, so the status text that map_reset writes
        ' already names the new project.
        current_project = sfile
        open_project_file(current_project)
        If formloading = False Then
            map_reset()
        End If
        Dim file_check = open_project_map_files()
        ' If the map files fail to open, the method stops here and the data files are not loaded.
        If file_check = False Then
            Label4.Visible = False
            Exit Sub
        End If
        Label4.Text = "Opening project files, please wait (2/4).."
        Me.Refresh()
        status_text()
        recent_files_menu()
        If current_fmdb <> "" Then
            Call load_EFA_file_local(current_fmdb, reload_efa_central)
        End If
        If current_BMDB <> "" Then
            Call load_BMD_file_local(current_BMDB)
        End If
        Label4.Text = "Opening project files, please wait (3/4)..."
        Me.Refresh()
        ' When current_layer_SFT is 1, indicators are drawn on the map. For any other type, the
        ' two report browsers are filled with the invalid-layer report instead.
        If current_layer_SFT = 1 Then
            indicators_on_map()
        Else
            report_for_invalid_layers(WebBrowser4, current_layer)
            report_for_invalid_layers(WebBrowser6, current_layer)
        End If
        Label4.Text = "Opening project files, please wait (4/4)...."
        Me.Refresh()
        ' The selected item of the combo box supplies current_IID when there is one. Otherwise the
        ' last saved registry value is used, defaulting to 0.
        If IsNothing(ToolStripComboBox15.SelectedItem) = False Then
            current_IID = CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData
        Else
            current_IID = GetSetting(Application.ProductName, "Settings", "SM_IID_Selected", 0)
        End If
        ' Saving and map-management commands are only enabled once a project has opened
        ' successfully.
        SaveFEASTProjectAsToolStripMenuItem.Enabled = True
        SaveMapAsToolStripMenuItem.Enabled = True
        NewMapToolStripMenuItem.Enabled = True
        OpenMapToolStripMenuItem.Enabled = True
        SaveMapToolStripMenuItem.Enabled = True

        Label4.Visible = False

    End Sub
    ''' <summary>
    ''' Opens the data file sfile with the map: its features are the land of the feature layers,
    ''' linked to their shapes by LID. With reload_efa_central the file is loaded and brought up to
    ''' date first, as when it is opened from the welcome screen; otherwise it is already loaded.
    ''' </summary>
    Private Sub load_EFA_file_local(ByVal sfile, ByVal reload_efa_central)
        Cursor.Current = Cursors.WaitCursor
        If reload_efa_central = True Then
            ' With reload_efa_central the file is fully loaded here. Otherwise it is only recorded
            ' as the current data file.
            load_EFA_file_central(sfile)
        Else
            current_fmdb = sfile
        End If
        ' The features of the file and their feature types.
        load_EFA_land_data_to_grid(LandDataGrid)
        ' The groups that new features drawn on the map can go in.
        land_groups_toolstripcombo(ToolStripComboBox1, False, 0)
        ' The status text is refreshed after current_fmdb is set, so it shows "Data: name".
        status_text()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Opens the biodiversity monitoring file sfile with the map. Its structure is brought up to
    ''' date as it is whenever it is loaded, and its records are then searched from the Bio Mon
    ''' Data tab.
    ''' </summary>
    Private Sub load_BMD_file_local(ByVal sfile)
        ' current_BMDB is set before the structure update, so the file is current even if the
        ' update changes it.
        current_BMDB = sfile
        update_bmd_dbstructure(sfile)
        ' Results and the status message from a previously opened biodiversity file are cleared so
        ' they are not shown against the new one.
        BioMonResults.Rows.Clear()
        ToolStripStatusLabel7.Text = ""
        status_text()
    End Sub

End Class
