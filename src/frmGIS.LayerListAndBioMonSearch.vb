' Runs searches of the open biodiversity monitoring data and manages the grids around the map on
' this form. A search starts from the toolbar button or from picking a tree node. It builds a
' one-row filter grid from the name box and the chosen species group, and hands it to a shared
' search routine that fills BioMonResults. Those results can then be drawn onto the current type-2
' map layer as circles, with attribute values copied across. LayerList rebuilds the layer grid
' from the map and reselects current_layer. The setup routines define the column layouts that the
' shape, category-settings and metadata grids rely on.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    'Declarations - variables

    Private Sub feature_report_display()
        ' Shows an impacts page for the selected feature in whichever tab of TabControl8 is
        ' selected, reusing the single WebBrowser5 control.
        Dim impactreports As TabPage = Nothing
        Dim impacturl As Object
        ' A current_shape of -1 means no feature is selected, so no page is shown.
        If current_shape = -1 Then Exit Sub
        'process the impacts data
        impacturl = ""
        ' With impact display turned off, the "off" page is loaded whatever tab is selected;
        ' otherwise tab 0 needs no page, and tabs 1 and 2 pick the icon or data page.
        If US_DisplayImpactsLFM = False Then
            impacturl = LAD_path & "\lfm_impacts_off.htm" 'clears previous data that could have been entered
        ElseIf TabControl8.SelectedIndex = 0 Then
            Exit Sub 'don't need to do anything
        ElseIf TabControl8.SelectedIndex = 1 Then
            impacturl = LAD_path & "\impact_icons.htm"
        ElseIf TabControl8.SelectedIndex = 2 Then
            impacturl = LAD_path & "\impact_data.htm"
        End If
        'here we add the tab selected
        impactreports = TabControl8.SelectedTab
        ' WebBrowser5 is added to the selected tab only if it is not already there; a WinForms
        ' control has one parent, so adding it here takes it off the tab that held it before.
        If Not impactreports Is Nothing AndAlso Not impactreports.Controls.Contains(WebBrowser5) Then
            impactreports.Controls.Add(WebBrowser5)
        End If
        WebBrowser5.Navigate(impacturl)
    End Sub
    ''' <summary>
    ''' Rebuilds SimpleSearchFiltersGrid as a single row of filters and runs the shared search into
    ''' BioMonResults; it expects TreeView1 to have a selected node.
    ''' </summary>
    Private Sub treeview_search()
        Dim parent_code
        Dim current_code
        'sets up search for grid
        SimpleSearchFiltersGrid.Rows.Clear()
        SimpleSearchFiltersGrid.Columns.Clear()
        SimpleSearchFiltersGrid.Columns.Add("Scientific or common name", "Scientific or common name")
        SimpleSearchFiltersGrid.Rows.Add()
        SimpleSearchFiltersGrid.Rows(0).Cells("Scientific or common name").Value = ToolStripTextBox7.Text 'carries over current search text in ceiling box
        parent_code = get_details_from_node(TreeView1.SelectedNode, 1) 'gets category code of parent
        current_code = ""
        ' The selected node's code becomes the species-group filter value.
        current_code = get_details_from_node(TreeView1.SelectedNode, 2) 'gets current node -if a search was done using treeview -valid for biomon data only
        ' The "All" node adds no species-group column, so the search filters on the name column
        ' alone.
        If TreeView1.SelectedNode.Text <> "All" Then
            SimpleSearchFiltersGrid.Columns.Add("Species group", "Species group")
            SimpleSearchFiltersGrid.Rows(0).Cells("Species group").Value = current_code
        End If
        ' The results grid is hidden and DoEvents is called so the wait cursor shows before the
        ' search blocks the UI thread.
        Cursor.Current = Cursors.WaitCursor 'signifies data extract is in progress
        UseWaitCursor = True
        BioMonResults.Visible = False
        Application.DoEvents()
        ' Results are reset before searching so rows from an earlier search are not mixed with the
        ' new ones.
        reset_biomon_results_grid(BioMonResults, False)
        biomon_data_search_using_grid(SimpleSearchFiltersGrid, BioMonResults, ToolStripStatusLabel6, ToolStripProgressBar1, False) 'performs search
        ' The record count is taken after the search has filled the grid.
        ToolStripStatusLabel7.Text = "No. of records: " & CStr(BioMonResults.Rows.Count) 'update status label with number of records returned
        UseWaitCursor = False
        BioMonResults.Visible = True
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ToolStripButton51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton51.Click
        'search the biodiversity monitoring records (name in ToolStripTextBox7, group selected in TreeView1)
        If current_BMDB = "" Then
            ' A search needs an open monitoring data file; without one, the user is told and
            ' nothing runs.
            MsgBox("Please open a biodiversity monitoring data file to search.", MsgBoxStyle.Critical, "Search")
            Exit Sub
        End If
        treeview_search()
    End Sub

    ''' <summary>
    ''' Setting SelectedNode in code, as the right-click handler below does, also raises this event,
    ''' so a right click runs a search too.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' The species group picked is searched straight away; the tree is set up during the load
        ' with skipflag at 1.
        If skipflag = 1 Then Exit Sub
        ' With no data file open, picking a node does nothing and shows no message.
        If current_BMDB = "" Then Exit Sub
        treeview_search()
    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        ' A right click selects the node under the mouse, as a left click does.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim node As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)
            ' A right click on empty space finds no node and leaves the current selection as it
            ' was.
            If Not IsNothing(node) Then TreeView1.SelectedNode = node
        End If
    End Sub

    Private Sub ToolStripButton52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton52.Click
        'open a biodiversity monitoring data file for the map
        Dim sfile As Object = open_User_file_dialog(OpenFileDialog1, 2)
        ' An empty result from the file dialog stops here, before anything is loaded.
        If sfile = "" Then Exit Sub
        load_BMD_file_local(sfile)
    End Sub

    Private Sub ToolStripButton54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton54.Click
        'new biodiversity monitoring layer
        NewShapeFile(1, 2)
    End Sub

    ''' <summary>
    ''' Puts the records found (BioMonResults) on the current biodiversity monitoring layer: each
    ''' record becomes a 50 m circle at its location holding its BID, species, common name, IUCN
    ''' status, nubKey and year. The layer is put into edit mode, so the records are kept when the
    ''' edits are saved.
    ''' </summary>
    Private Sub ToolStripButton55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton55.Click
        ' Each of the following checks stops with a message before the layer is edited: a layer
        ' must be selected, be of type 2, and there must be results to add.
        If current_layer = -1 Then
            MsgBox("Please select a biodiversity monitoring map layer to add the records to.", MsgBoxStyle.Critical, "Add records to map")
            Exit Sub
        End If
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        If get_shapefile_feast_type(sf) <> 2 Then
            MsgBox("Please select a biodiversity monitoring map layer to add the records to.", MsgBoxStyle.Critical, "Add records to map")
            Exit Sub
        End If
        If BioMonResults.Rows.Count = 0 Then
            MsgBox("There are no records to import. Please adjust your search parameters.", MsgBoxStyle.Critical, "No data to import")
            Exit Sub
        End If
        ' Editing is started only when it is not already on, so a session already in progress is
        ' kept.
        If EditMode = False Then start_editing()

        Cursor.Current = Cursors.WaitCursor
        ' fields and columns are parallel arrays, pairing the shapefile field name with the
        ' results grid column. For example, k = 2 copies the "Common name" cell into the "Com
        ' name" field.
        Dim fields() As String = {"BID", "Species", "Com name", "IUCN", "nubKey", "Year"}
        Dim columns() As String = {"BID", "Species", "Common name", "IUCN Status", "nubkey", "Year"}
        Dim r, k, s, fidx, cv As Object
        ' The loop body runs before its exit test, so it depends on the zero-row check above. With
        ' 3 rows, r takes the values 0, 1 and 2, and the loop exits after row 2.
        r = -1
        Do
            r += 1
            create_circle_hub(BioMonResults.Rows(r).Cells("Longitude").Value, BioMonResults.Rows(r).Cells("Latitude").Value, AxMap1, 50)
            ' The circle is pasted as the layer's last shape.
            s = sf.NumShapes - 1
            For k = 0 To fields.Length - 1
                fidx = get_field_index_from_name(sf, fields(k))
                ' If a field is missing from the layer (index -1) or a column is missing from the
                ' results, that value is skipped. DBNull cells are also skipped, so the field
                ' keeps whatever default the new shape was given.
                If fidx <> -1 And BioMonResults.Columns.Contains(columns(k)) Then
                    cv = BioMonResults.Rows(r).Cells(columns(k)).Value
                    If Not IsDBNull(cv) Then sf.EditCellValue(fidx, s, cv)
                End If
            Next
            If r = BioMonResults.Rows.Count - 1 Then Exit Do
        Loop
        ' The shape list is rebuilt before redrawing so the new records appear in both the list
        ' and the map.
        ShapeList_Grid()
        AxMap1.Redraw()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Makes the ShapeGrid row whose LID equals the given value the current cell. It relies on the
    ''' grid having the LID and "Land name" columns, which setup_ShapeGrid creates only for type 1.
    ''' </summary>
    Public Sub select_shape(ByVal LID)
        Dim tempLID
        Dim fileShape As MapWinGIS.Shapefile
        Dim r
        Dim lid_index

        fileShape = AxMap1.get_Shapefile(current_layer)
        lid_index = get_field_index_from_name((fileShape), "LID") 'name coded column

        'set data grid selected cell if map feature clicked or Dropdown box chosen
        If ShapeGrid.Rows.Count > 0 Then 'ensures not trying to set a cell when columns are not set up
            ' The first matching row wins; if no row matches, the current cell is left unchanged.
            r = -1
            Do
                r = r + 1
                tempLID = ShapeGrid.Rows(r).Cells("LID").Value
                If tempLID = LID Then
                    ShapeGrid.CurrentCell = ShapeGrid.Rows(r).Cells("Land name")
                    Exit Do
                End If
                If r = ShapeGrid.Rows.Count - 1 Then Exit Do
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds LayerGrid from the map's layers, reselects current_layer, and rebuilds the shape
    ''' list when update_ShapeList is True.
    ''' </summary>
    Public Sub LayerList(ByVal update_ShapeList)
        Dim LH
        Dim lCount
        Dim fileShape As MapWinGIS.Shapefile
        Dim fileShpTypeI
        Dim r
        Dim layer_DBID

        LayerGrid.Rows.Clear()
        LayerGrid.Columns.Clear()
        LayerGrid.Columns.Add("LH", "")
        LayerGrid.Columns.Add("Visible", "")
        LayerGrid.Columns.Add("Layer", "Layer")
        LayerGrid.Columns.Add("Colour", "")
        LayerGrid.Columns.Add("DBID", "") ' - Col 4 is for DBID - this allows it to relate it to the database layers quickly
        LayerGrid.Columns(0).ReadOnly = True
        LayerGrid.Columns(1).ReadOnly = True
        LayerGrid.Columns(2).ReadOnly = True
        LayerGrid.Columns(3).ReadOnly = True
        LayerGrid.Columns(4).ReadOnly = True

        ' When HQ_flag is 0, the handle and DBID columns are hidden but still filled, because the
        ' selection step below reads them.
        If HQ_flag = 0 Then
            LayerGrid.Columns(0).Visible = False
            LayerGrid.Columns(4).Visible = False
        End If
        LayerGrid.Columns(1).Width = 30
        LayerGrid.Columns(3).Width = 30
        LayerGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        LayerGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        LayerGrid.Columns(3).DefaultCellStyle.Font = New Drawing.Font("Tahoma", 11, FontStyle.Bold)
        LayerGrid.ColumnHeadersVisible = False
        ' Layers are listed from the last position down to the first. With 3 layers, row 0 holds
        ' position 2 and row 2 holds position 0.
        If AxMap1.NumLayers > 0 Then
            lCount = AxMap1.NumLayers
            Do
                lCount = lCount - 1
                LH = AxMap1.get_LayerHandle(lCount)
                LayerGrid.Rows.Add()
                r = LayerGrid.Rows.Count - 1
                LayerGrid.Rows(r).Cells("LH").Value = LH
                LayerGrid.Rows(r).Cells("Layer").Value = AxMap1.get_LayerName(LH)
                fileShape = AxMap1.get_Shapefile(LH)
                fileShpTypeI = fileShape.ShapefileType 'get shapefile type
                ' Type 3 layers are shown as a dash drawn in the layer's line colour; every other
                ' type gets a cell background in its fill colour.
                If fileShpTypeI = 3 Then
                    LayerGrid.Rows(r).Cells("Colour").Value = "–"
                    LayerGrid.Rows(r).Cells("Colour").Style.ForeColor = AxMap1.get_ShapeLayerLineColor((LH))  'colour
                Else
                    LayerGrid.Rows(r).Cells("Colour").Style.BackColor = AxMap1.get_ShapeLayerFillColor((LH)) 'colour
                End If
                ' Without an open project there is no database to look up, so DBID is set to -1.
                If Not current_project = "" Then
                    LayerGrid.Rows(r).Cells("DBID").Value = get_layer_dbid_from_filename(AxMap1.get_LayerFilename(LH)) 'DBID
                Else
                    LayerGrid.Rows(r).Cells("DBID").Value = -1 'DBID
                End If
                If lCount = 0 Then Exit Do
            Loop

            'does the selecting
            If current_layer = -1 Then
                LayerGrid.ClearSelection()
            ElseIf AxMap1.NumLayers = 1 Then
                LayerGrid.CurrentCell = LayerGrid.Rows(0).Cells("Layer")
            Else
                ' Finds the row holding current_layer's handle, selects its name cell, and reads
                ' the layer's type from the database through that row's DBID.
                r = -1
                Do
                    r = r + 1
                    LH = LayerGrid.Rows(r).Cells("LH").Value
                    layer_DBID = LayerGrid.Rows(r).Cells("DBID").Value
                    If LH = current_layer Then
                        LayerGrid.CurrentCell = LayerGrid.Rows(r).Cells("Layer")
                        current_layer_SFT = get_layer_details_from_db(Nothing, layer_DBID, 17)
                        Exit Do
                    End If
                    ' The scan stops after NumLayers rows, which equals the number of rows added
                    ' above; if no handle matches, nothing is selected here.
                    If r = AxMap1.NumLayers - 1 Then Exit Do
                Loop
            End If
            If update_ShapeList = True Then
                ShapeList_Grid()
            End If
        End If
        ' Visibility check marks are set on every call, including when the map has no layers and
        ' the grid is empty.
        set_layers_visible_checked()
    End Sub

    ''' <summary>
    ''' Builds a one-row settings grid; the setting name is read-only, and only its value cell can
    ''' be edited.
    ''' </summary>
    Private Sub setup_MetSetGrid()
        Dim r
        MetSetGrid.Rows.Clear()
        MetSetGrid.Columns.Clear()
        MetSetGrid.Columns.Add("Setting", "Setting")
        MetSetGrid.Columns.Add("Value", "Value")
        MetSetGrid.Columns(0).ReadOnly = True
        MetSetGrid.Rows.Add()
        r = MetSetGrid.Rows.Count - 1
        MetSetGrid.Rows(r).Cells(0).Value = "Data on map layer"
        MetSetGrid.Rows(r).Cells(1).Value = "Per ha"
        MetSetGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
    End Sub

    ''' <summary>
    ''' Defines the 15 columns of the in-memory display settings grid. Users cannot add or delete
    ''' rows, so rows come only from update_MemCatSettingsGrid.
    ''' </summary>
    Private Sub setup_MemCatSettingsGrid()
        Dim r
        MemCatSettingsGrid.AllowUserToAddRows = False
        MemCatSettingsGrid.AllowUserToDeleteRows = False
        MemCatSettingsGrid.RowHeadersVisible = False
        MemCatSettingsGrid.Columns.Clear()
        MemCatSettingsGrid.Rows.Clear()
        MemCatSettingsGrid.Columns.Add("LH", "LH")
        MemCatSettingsGrid.Columns.Add("GIS Type", "GIS Type")
        MemCatSettingsGrid.Columns.Add("Visible", "Visible")
        MemCatSettingsGrid.Columns.Add("FillColour", "FillColour")
        MemCatSettingsGrid.Columns.Add("Transparency", "Transparency")
        MemCatSettingsGrid.Columns.Add("LineColour", "LineColour")
        MemCatSettingsGrid.Columns.Add("LineWidth", "LineWidth")
        MemCatSettingsGrid.Columns.Add("Labels", "Labels")
        MemCatSettingsGrid.Columns.Add("Cat Colour", "Cat Colour")
        MemCatSettingsGrid.Columns.Add("Cat Number", "Cat Number")
        MemCatSettingsGrid.Columns.Add("Cat Exclude NA", "Cat Exclude NA")
        MemCatSettingsGrid.Columns.Add("Cat Range Type", "Cat Range Type")
        MemCatSettingsGrid.Columns.Add("Cat Range Min", "Cat Range Min")
        MemCatSettingsGrid.Columns.Add("Cat Range Max", "Cat Range Max")
        MemCatSettingsGrid.Columns.Add("Cat Field ID", "Cat Field ID")
    End Sub

    ''' <summary>
    ''' Updates or inserts a row keyed on layer handle. For example, with rows for LH 4 and 7, a
    ''' call with LH 7 overwrites row 1, while a call with LH 9 appends row 2. All 15 cells are
    ''' overwritten each time.
    ''' </summary>
    Private Sub update_MemCatSettingsGrid(ByVal LH, ByVal GISType, ByVal LVis, ByVal FillColour, ByVal LTrans, ByVal LineColour, ByVal LineWidth, ByVal MapLabels, ByVal CatColour, ByVal CatNum, ByVal CatExclude, ByVal CatRangeType, ByVal CatMin, ByVal CatMax, ByVal CatFindex)
        Dim i
        Dim r
        If Not MemCatSettingsGrid.Rows.Count = 0 Then
            r = -1
            i = -1
            Do
                i = i + 1
                If MemCatSettingsGrid.Rows(i).Cells("LH").Value = LH Then
                    r = i
                    Exit Do
                End If
                If i = MemCatSettingsGrid.Rows.Count - 1 Then Exit Do
            Loop
            ' No row matched the handle, so a new row is appended for it.
            If r = -1 Then
                MemCatSettingsGrid.Rows.Add()
                r = MemCatSettingsGrid.Rows.Count - 1
            End If
        Else
            MemCatSettingsGrid.Rows.Add()
            r = MemCatSettingsGrid.Rows.Count - 1
        End If
        MemCatSettingsGrid.Rows(r).Cells("LH").Value = LH
        MemCatSettingsGrid.Rows(r).Cells("GIS Type").Value = GISType
        MemCatSettingsGrid.Rows(r).Cells("Visible").Value = LVis
        MemCatSettingsGrid.Rows(r).Cells("FillColour").Value = FillColour
        MemCatSettingsGrid.Rows(r).Cells("Transparency").Value = LTrans
        MemCatSettingsGrid.Rows(r).Cells("LineColour").Value = LineColour
        MemCatSettingsGrid.Rows(r).Cells("LineWidth").Value = LineWidth
        MemCatSettingsGrid.Rows(r).Cells("Labels").Value = MapLabels
        MemCatSettingsGrid.Rows(r).Cells("Cat Colour").Value = CatColour
        MemCatSettingsGrid.Rows(r).Cells("Cat Number").Value = CatNum
        MemCatSettingsGrid.Rows(r).Cells("Cat Exclude NA").Value = CatExclude
        MemCatSettingsGrid.Rows(r).Cells("Cat Range Type").Value = CatRangeType
        MemCatSettingsGrid.Rows(r).Cells("Cat Range Min").Value = CatMin
        MemCatSettingsGrid.Rows(r).Cells("Cat Range Max").Value = CatMax
        MemCatSettingsGrid.Rows(r).Cells("Cat Field ID").Value = CatFindex
    End Sub

    ''' <summary>
    ''' Sets up ShapeGrid columns for layer type SFT. Each known type hides its SID and id columns
    ''' and makes every column read-only. Any other SFT value leaves the grid with no columns.
    ''' </summary>
    Private Sub setup_ShapeGrid(ByVal SFT)
        ShapeGrid.Rows.Clear()
        ShapeGrid.Columns.Clear()
        ShapeGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        If SFT = 1 Then 'important for switching across layer types
            ShapeGrid.Columns.Add("SID", "SID")
            ShapeGrid.Columns.Add("LID", "LID")
            ShapeGrid.Columns.Add("Land name", "Land name")
            ShapeGrid.Columns(0).Visible = False
            ShapeGrid.Columns(1).Visible = False
            ShapeGrid.Columns(0).ReadOnly = True
            ShapeGrid.Columns(1).ReadOnly = True
            ShapeGrid.Columns(2).ReadOnly = True
        ElseIf SFT = 2 Then
            ' Type 2 gets the BID, species and common name columns, matching the attributes that
            ' are written onto type-2 layers when records are added.
            ShapeGrid.Columns.Add("SID", "SID")
            ShapeGrid.Columns.Add("BID", "BID")
            ShapeGrid.Columns.Add("Species", "Species")
            ShapeGrid.Columns.Add("Common name", "Common name")
            ShapeGrid.Columns(0).Visible = False
            ShapeGrid.Columns(1).Visible = False
            ShapeGrid.Columns(0).ReadOnly = True
            ShapeGrid.Columns(1).ReadOnly = True
            ShapeGrid.Columns(2).ReadOnly = True
            ShapeGrid.Columns(3).ReadOnly = True
        ElseIf SFT = 3 Then
            ' Type 3 keys its rows on HCID rather than LID, so select_shape's LID lookup does not
            ' apply to this layout.
            ShapeGrid.Columns.Add("SID", "SID")
            ShapeGrid.Columns.Add("HCID", "HCID")
            ShapeGrid.Columns.Add("Land name", "Land name")
            ShapeGrid.Columns(0).Visible = False
            ShapeGrid.Columns(1).Visible = False
            ShapeGrid.Columns(0).ReadOnly = True
            ShapeGrid.Columns(1).ReadOnly = True
            ShapeGrid.Columns(2).ReadOnly = True
        End If
    End Sub

End Class
