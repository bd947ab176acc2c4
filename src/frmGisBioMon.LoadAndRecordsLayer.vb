' Sets up the biodiversity monitoring map form and moves search results onto the map. On load it
' configures the map control and background map, builds the result grids, search trees, rank list,
' year filter and chart options, and fills the year range and filter lists when a BMD database
' path is set. It also creates an in-memory polygon layer whose handle is kept in current_layer.
' Import copies rows from BioMonResults into BioMonMapDataGrid, one row per species at a location,
' joins their years into a semicolon list, and draws a circle for each new row. Import and Start
' Edit both open editing on that layer; End Edit stops and saves it.
Imports System.Math
Imports MapWinGIS

Partial Public Class frmGISBioMon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters: the result grids must have their columns before the memory layer and filters
    ''' are filled, and ToolStripComboBox2 must be filled before its SelectedItem is read further
    ''' down.
    ''' </summary>
    Private Sub frmGISBioMon_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' skipflag stays 1 while the form is set up and is reset to 0 at the end.
        skipflag = 1
        ' The wait cursor covers the whole setup and is set back to the default at the end of this
        ' handler.
        Cursor.Current = Cursors.WaitCursor
        Me.Text = My.Application.Info.Title & " - " & dev_version & " Version: " _
                        & My.Application.Info.Version.ToString & ": Biodiversity monitoring mapping"
        ' When HQ_flag is 0 the Development menu is hidden.
        If HQ_flag = 0 Then DevelopmentToolStripMenuItem.Visible = False

        With AxMap1
            ' SendMouseDown must be True for AxMap1_MouseDownEvent, and so the right-click menu,
            ' to be raised.
            .SendMouseDown = True
            .CursorMode = MapWinGIS.tkCursorMode.cmPan
            .ScalebarUnits = MapWinGIS.tkScalebarUnits.Metric
            .ScalebarVisible = True
        End With
        ' Proj4 definition of spherical Mercator on a sphere of radius 6378137 m, in metres.
        mapProj = "+proj=merc +a=6378137 +b=6378137 +lat_ts=0.0 +lon_0=0.0 +x_0=0.0 +y_0=0 +k=1.0 +units=m +nadgrids=@null +wktext +no_defs"

        'the background map last chosen
        BM = GetSetting(Application.ProductName, "Settings", "US_BackgroundMap", 13)
        ' The combo box is set to the saved map before Background_Map draws it; GetSetting gives
        ' 13 when nothing has been saved yet.
        background_map_ToolStripComboBox(ToolStripComboBox1, BM)
        Background_Map(BM, True, AxMap1, Label5)

        'the records found, and the layer they are drawn on
        reset_biomon_results_grid(BioMonResults, False)
        setup_BioMonMapDataGrid()
        setup_MapDataSelectedGrid()
        EditMode = False
        ' current_layer keeps the handle of the new memory layer, which import, Start Edit and End
        ' Edit all look up through AxMap1.Shapefile.
        current_layer = biomon_create_memory_shapefile()

        'the search panel
        SpGH_treeview(TreeView1, "All", "All", True)
        ' Selecting Nodes(0) needs SpGH_treeview to have added at least one node.
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        SpGH_treeview(TreeView2, "All", "All", True)
        TreeView2.SelectedNode = TreeView2.Nodes(0)
        ComboBox2.Items.Clear()
        ' The ItemData numbers 1 to 6 give the rank order from Kingdom down to Genus.
        ComboBox2.Items.Add(New clsItemData("Kingdom", 1))
        ComboBox2.Items.Add(New clsItemData("Phylum", 2))
        ComboBox2.Items.Add(New clsItemData("Class", 3))
        ComboBox2.Items.Add(New clsItemData("Order", 4))
        ComboBox2.Items.Add(New clsItemData("Family", 5))
        ComboBox2.Items.Add(New clsItemData("Genus", 6))
        ComboBox2.SelectedIndex = 0
        YearFilterGrid.Rows.Clear()
        YearFilterGrid.Columns.Clear()
        YearFilterGrid.Columns.Add("Year (start)", "Year (start)")
        YearFilterGrid.Columns.Add("Year (end)", "Year (end)")

        'the charts: ItemData 2 is the chart by percent of the group chosen
        CheckedListBox3.Items.Clear()
        CheckedListBox3.Items.Add(New clsItemData("Number of observations", 1))
        CheckedListBox3.Items.Add(New clsItemData("Number of observations as percent of group", 2))
        CheckedListBox3.Items.Add(New clsItemData("Number of species", 3))
        biodiv_taxonomy_section_list(ToolStripComboBox2)

        ' Without an open BMD file the year filter keeps no row and the institution, status and
        ' taxonomy filter lists stay unfilled.
        If current_BMDB <> "" Then
            ToolStripStatusLabel1.Text = System.IO.Path.GetFileName(current_BMDB)
            YearFilterGrid.Rows.Add()
            ' The last argument picks the bound: 1 fills the start year and 2 the end year, over
            ' all taxa and groups.
            YearFilterGrid.Rows.Item(0).Cells("Year (start)").Value = biomon_data_get_min_max_year("All", "All", "", 1)
            YearFilterGrid.Rows.Item(0).Cells("Year (end)").Value = biomon_data_get_min_max_year("All", "All", "", 2)
            FEAST_species_search_filters_from_BMD_checkedlistbox(CheckedListBox1, "Institution")
            FEAST_species_search_filters_from_BMD_checkedlistbox(CheckedListBox2, "IUCN status")
            ' Uses the taxonomy section filled into ToolStripComboBox2 above, so it depends on
            ' that list having a selected item.
            FEAST_species_search_filters_from_BMD_ToolStripComboBox(ToolStripComboBox3, ToolStripComboBox2.SelectedItem.ToString)
        Else
            ToolStripStatusLabel1.Text = "No BMD database open"
        End If

        ' The menu check starts in step with the panel, so the click handler's toggle keeps the
        ' two matched.
        DataPanelToolStripMenuItem.Checked = Not SplitContainer2.Panel2Collapsed
        skipflag = 0
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows or hides the data panel (records and charts) below the map, keeping the map's scale.
    ''' </summary>
    Private Sub DataPanelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataPanelToolStripMenuItem.Click
        Dim map_scale As Double = AxMap1.CurrentScale 'to stop map zooming
        DataPanelToolStripMenuItem.Checked = Not DataPanelToolStripMenuItem.Checked
        SplitContainer2.Panel2Collapsed = Not DataPanelToolStripMenuItem.Checked
        ' Collapsing or showing Panel2 resizes the map control, so the saved scale is put back to
        ' keep the same zoom.
        AxMap1.CurrentScale = map_scale
    End Sub

    Private Sub ToolStripButton55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton55.Click
        biomon_import_data_to_memory_shapefile()
    End Sub


    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the chosen .bmd path, or an empty string when the dialog is closed without a file.
    ''' </summary>
    Private Function OpenBMDBFile_Dialog()
        Dim filename = ""
        Dim openfdlg As New OpenFileDialog
        openfdlg.Filter = "FEAST Biodiversity Monitoring Database (*.bmd)|*.bmd"
        openfdlg.Title = "Open FEAST BMD File"

        ' With no remembered folder the dialog starts on the desktop.
        If lastpath_bmd = "" Then
            openfdlg.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Else
            openfdlg.InitialDirectory = lastpath_bmd
        End If

        openfdlg.ShowDialog()
        If openfdlg.FileName <> "" Then
            filename = openfdlg.FileName
        Else : Return filename
        End If

        lastpath_bmd = System.IO.Path.GetDirectoryName(filename)
        ' The folder is stored in the registry settings so the next dialog opens where the last
        ' file was found.
        Call SaveSetting(Application.ProductName, "Settings", "lastpath_bmd", lastpath_bmd)

        Return filename
    End Function

    ''' <summary>
    ''' Returns the layer handle of a new polygon shapefile added to the map, or Nothing when
    ''' creation fails.
    ''' </summary>
    Private Function biomon_create_memory_shapefile()
        Dim new_layer_handle

        Dim MemoryShapefile As New MapWinGIS.Shapefile 'the memory shapefile for holding the bioipmp data while the editing session is occuring

        If MemoryShapefile.CreateNewWithShapeID("", MapWinGIS.ShpfileType.SHP_POLYGON) = False Then
            MsgBox("Failed to create new shapefile.")
            Exit Function
        Else
            'Create a New Layer and add the newly created shapefiles to it
            AxMap1.AddLayer(MemoryShapefile, True)
            ' AddLayer puts the new layer last, so its handle is read from the index NumLayers -
            ' 1.
            new_layer_handle = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
            AxMap1.LayerName(new_layer_handle) = "3587 Biomon Temp"
        End If
        Return new_layer_handle
    End Function

    ''' <summary>
    ''' For each result row: a row with a BID already on the map is skipped; a row at the same
    ''' latitude, longitude and species as a mapped row only adds its year there; any other row gets
    ''' a new map row, a new SID and a circle on the map.
    ''' </summary>
    Private Sub biomon_import_data_to_memory_shapefile()
        Dim x, lat, [long], last_SID As Object
        Dim record_number As Object
        Dim existing_row As Object
        Dim common_name_substring As Object
        Dim map_row As Object
        Dim ShpMemoryShpfile As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)

        'Begin the editing session with the new shapefile
        If EditMode = False Then
            ' Editing is opened only once; later imports find EditMode already True and reuse the
            ' session.
            ShpMemoryShpfile.StartEditingShapes(True)
            ShpMemoryShpfile.Snappable = False
            ShpMemoryShpfile.InteractiveEditing = True
            EditMode = True
        End If

        If EditMode = False Then
            MsgBox("Map needs to be in edit mode", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        ' This check keeps the Do loop below from reading row 0 of an empty results grid.
        If BioMonResults.Rows.Count = 0 Then
            MsgBox("There are no records to import. Please adjust your search parameters.", MsgBoxStyle.Critical, "No data to import")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        ToolStripStatusLabel2.Visible = True
        ToolStripStatusLabel2.Text = "Adding data to map..."

        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Maximum = BioMonResults.Rows.Count
        ' DoEvents lets the status label and progress bar repaint before the long loop starts.
        Application.DoEvents()

        ' SIDs carry on from the row count: with 3 mapped rows last_SID starts at 2 and the next
        ' new row gets SID 3.
        last_SID = BioMonMapDataGrid.Rows.Count - 1
        record_number = -1
        Do
            record_number = record_number + 1
            ' Rows.Count is read again on each pass, so rows added earlier in this same import are
            ' also matched.
            If BioMonMapDataGrid.Rows.Count > 0 Then
                'Do this if the data has already been added to the new data gridview
                existing_row = -1
                Do
                    existing_row = existing_row + 1
                    ' A matching BID jumps straight to skip, so neither a new row nor a year is
                    ' added for that record.
                    If BioMonMapDataGrid.Rows.Item(existing_row).Cells.Item("BID").Value = BioMonResults.Rows.Item(record_number).Cells.Item("BID").Value Then
                        GoTo skip

                    ElseIf BioMonMapDataGrid.Rows.Item(existing_row).Cells.Item("Latitude").Value = BioMonResults.Rows.Item(record_number).Cells.Item("Latitude").Value Then
                        If BioMonMapDataGrid.Rows.Item(existing_row).Cells.Item("Longitude").Value = BioMonResults.Rows.Item(record_number).Cells.Item("Longitude").Value Then
                            If BioMonMapDataGrid.Rows.Item(existing_row).Cells.Item("Species").Value = BioMonResults.Rows.Item(record_number).Cells.Item("Species").Value Then
                                ' Same place and species means one map row; only the year merge
                                ' below is run for it.
                                map_row = existing_row
                                GoTo add_year
                            End If
                        End If

                    End If

                    'Once we have reached the last field of BioMonMapDataGrid with actual data and if the current record does not belong to the same species
                    'or is the same species but has a different location, then add a new row to
                    'BioMonMapDataGrid and jump out of the loop below
                    If existing_row = BioMonMapDataGrid.Rows.Count - 1 Then

                        Exit Do
                    End If
                Loop
            End If

            'Add a new row for this record
            BioMonMapDataGrid.Rows.Add()
            ' The row just added is the last one, so its index is Count - 1.
            map_row = BioMonMapDataGrid.Rows.Count - 1

            lat = BioMonResults.Rows.Item(record_number).Cells.Item("Latitude").Value
            [long] = BioMonResults.Rows.Item(record_number).Cells.Item("Longitude").Value

            'Plot the record on the map
            create_circle_hub([long], lat, AxMap1, 50)

            'Assign SID to BioMonMapDataGrid
            last_SID = last_SID + 1
            BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("SID").Value = last_SID

            'Assign the Species (scientific as well as common name, BID to the new BioMonMapDataGrid
            BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("BID").Value = BioMonResults.Rows.Item(record_number).Cells.Item("BID").Value
            BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Species").Value = BioMonResults.Rows.Item(record_number).Cells.Item("Species").Value

            ' InStr is 1-based, so x - 1 below is the 0-based length of the first name: for "Red
            ' fox; Fox" x is 8 and Substring(0, 7) keeps "Red fox".
            x = InStr(BioMonResults.Rows.Item(record_number).Cells.Item("Common name").Value, ";") 'find out if there are multiple names
            If x = 0 Then
                BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Common name").Value = BioMonResults.Rows.Item(record_number).Cells.Item("Common name").Value 'only 1 name
            Else
                common_name_substring = BioMonResults.Rows.Item(record_number).Cells.Item("Common name").Value 'more than one name so discard everyting except the first name
                common_name_substring = common_name_substring.substring(0, x - 1)
                BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Common name").Value = common_name_substring
            End If


            BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("IUCN Status").Value = BioMonResults.Rows.Item(record_number).Cells.Item("IUCN Status").Value
            BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Latitude").Value = BioMonResults.Rows.Item(record_number).Cells.Item("Latitude").Value
            BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Longitude").Value = BioMonResults.Rows.Item(record_number).Cells.Item("Longitude").Value
            BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("nubkey").Value = BioMonResults.Rows.Item(record_number).Cells.Item("nubkey").Value

add_year:
            ' Records with a DBNull year add nothing here, so a map row can have an empty Year
            ' cell.
            If Not IsDBNull(BioMonResults.Rows.Item(record_number).Cells.Item("Year").Value) Then
                'both new and old rows can be in edit mode, so edit value accordingly
                If Not IsNothing(BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Year").Value) Then
                    'check for duplicates
                    x = InStr(BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Year").Value, BioMonResults.Rows.Item(record_number).Cells.Item("Year").Value)
                    ' The year is added only when it is not found in the text: "2001" plus 2005
                    ' gives "2001; 2005", while 2001 again is skipped.
                    If x = 0 Then
                        BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Year").Value = BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Year").Value & "; "
                        BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Year").Value = BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Year").Value & BioMonResults.Rows.Item(record_number).Cells.Item("Year").Value
                    Else
                        GoTo skip
                    End If
                Else
                    BioMonMapDataGrid.Rows.Item(map_row).Cells.Item("Year").Value = BioMonResults.Rows.Item(record_number).Cells.Item("Year").Value
                End If

            End If

skip:
            ' record_number runs from 0 to Count - 1, so the bar stops one step short of its
            ' Maximum.
            ToolStripProgressBar1.Value = record_number

            ' The loop ends after the last result row; the earlier count check makes sure at least
            ' one row exists.
            If record_number = BioMonResults.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel2.Visible = False
        ToolStripStatusLabel2.Text = "Status"

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The column names here are the keys the import reads and writes through Cells.Item, so they
    ''' must match exactly.
    ''' </summary>
    Public Sub setup_BioMonMapDataGrid()
        BioMonMapDataGrid.Rows.Clear()
        BioMonMapDataGrid.Columns.Clear()

        BioMonMapDataGrid.Columns.Add("SID", "SID")
        BioMonMapDataGrid.Columns.Add("BID", "BID")
        BioMonMapDataGrid.Columns.Add("Species", "Species")
        BioMonMapDataGrid.Columns.Add("Common name", "Common name")
        BioMonMapDataGrid.Columns.Add("IUCN Status", "IUCN Status")
        BioMonMapDataGrid.Columns.Add("Latitude", "Latitude")
        BioMonMapDataGrid.Columns.Add("Longitude", "Longitude")
        BioMonMapDataGrid.Columns.Add("Year", "Year")
        BioMonMapDataGrid.Columns.Add("nubkey", "nubkey")

    End Sub

    ''' <summary>
    ''' Uses the same column layout as BioMonMapDataGrid.
    ''' </summary>
    Public Sub setup_MapDataSelectedGrid()
        MapDataSelectedGrid.Rows.Clear()
        MapDataSelectedGrid.Columns.Clear()

        MapDataSelectedGrid.Columns.Add("SID", "SID")
        MapDataSelectedGrid.Columns.Add("BID", "BID")
        MapDataSelectedGrid.Columns.Add("Species", "Species")
        MapDataSelectedGrid.Columns.Add("Common name", "Common name")
        MapDataSelectedGrid.Columns.Add("IUCN Status", "IUCN Status")
        MapDataSelectedGrid.Columns.Add("Latitude", "Latitude")
        MapDataSelectedGrid.Columns.Add("Longitude", "Longitude")
        MapDataSelectedGrid.Columns.Add("Year", "Year")
        MapDataSelectedGrid.Columns.Add("nubkey", "nubkey")

    End Sub

    Private Sub EndEditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndEditToolStripMenuItem.Click
        Dim Shp As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)

        ' Stops editing the current_layer shapefile and keeps the changes before turning off
        ' interactive editing and saving.
        Shp.StopEditingShapes(True, True) 'add true to save the new
        Shp.InteractiveEditing = False
        Shp.Save()
    End Sub

    Private Sub AxMap1_MouseDownEvent(ByVal sender As System.Object, ByVal e As AxMapWinGIS._DMapEvents_MouseDownEvent) Handles AxMap1.MouseDownEvent
        ' The cursor mode is saved, set to none while the menu is shown, then put back.
        If e.button = 2 Then
            Dim cursor_mode

            'turn cursor mode off so it won't collide with the add points tool
            cursor_mode = AxMap1.CursorMode
            AxMap1.CursorMode = tkCursorMode.cmNone

            'display menu if you click the right key
            ContextMenuStrip1.Show()
            ' The menu is moved to the screen position of the mouse pointer after it is shown.
            ContextMenuStrip1.Left = System.Windows.Forms.Cursor.Position.X
            ContextMenuStrip1.Top = System.Windows.Forms.Cursor.Position.Y

            'return to current cursor mode
            AxMap1.CursorMode = cursor_mode
        End If
    End Sub

    Private Sub AxMap1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxMapWinGIS._DMapEvents_MouseUpEvent) Handles AxMap1.MouseUpEvent
    End Sub

    ''' <summary>
    ''' Runs the same steps that import does when no edit session is open, and setting EditMode
    ''' stops import from opening a second one.
    ''' </summary>
    Private Sub StartEditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartEditToolStripMenuItem.Click
        Dim ShpMemoryShpfile As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)

        'Begin the editing session with the new shapefile
        ShpMemoryShpfile.StartEditingShapes(True)
        ShpMemoryShpfile.Snappable = False
        ShpMemoryShpfile.InteractiveEditing = True

        EditMode = True

    End Sub

    Private Sub AxMap1_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles AxMap1.PreviewKeyDown
    End Sub

End Class
