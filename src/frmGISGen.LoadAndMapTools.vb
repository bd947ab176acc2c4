' Builds and drives the map viewer form. On load it sets up the map control and the background
' map, then opens layers for the viewer's mode: one project layer, a project map read from the
' database, or biodiversity records drawn into an in-memory layer. The layers are then mirrored
' into LayerGrid and the layer box. LayerGrid is the shared index: its hidden LH column holds map
' layer handles, which the visibility marks, the project styling and the layer box read back. The
' shared skipflag is set to 1 around rebuilds so that change handlers checking it return early.
' Toolbar and menu handlers switch cursor modes, find places, reorder layers, show shape data and
' write an HTML key report; on closing, the view is saved to settings and map_cancel is set for
' the caller.
Imports MapWinGIS
Imports System.IO
Imports System.IO.Path

Partial Public Class frmGISGen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the layer grid from the map with the top layer first. The loop walks layer
    ''' positions from NumLayers-1 down to 0, so with three layers row 0 holds position 2 (drawn on
    ''' top) and row 2 holds position 0. Each row carries the handle (hidden LH), the name, a colour
    ''' swatch and the project layer ID (hidden DBID).
    ''' </summary>
    Public Sub LayerList(ByVal update_ShapeList)

        skipflag = 1 'This flag prevents related routines from running at the same time
        ' Clearing both rows and columns means each call starts from an empty grid, so repeated
        ' calls do not add the columns twice.
        LayerGrid.Rows.Clear()
        LayerGrid.Columns.Clear()

        LayerGrid.Columns.Add("LH", "")
        LayerGrid.Columns.Add("Visible", "")
        LayerGrid.Columns.Add("Layer", "Layer")
        LayerGrid.Columns.Add("Colour", "")
        LayerGrid.Columns.Add("DBID", "")

        ' Every column is read-only, so cell contents change only through code.
        LayerGrid.Columns(0).ReadOnly = True
        LayerGrid.Columns(1).ReadOnly = True
        LayerGrid.Columns(2).ReadOnly = True
        LayerGrid.Columns(3).ReadOnly = True
        LayerGrid.Columns(4).ReadOnly = True

        ' LH and DBID are hidden keys. Other methods find cells by the names "LH", "Layer" and
        ' "DBID", so these column names must stay as they are.
        LayerGrid.Columns(0).Visible = False
        LayerGrid.Columns(4).Visible = False
        LayerGrid.Columns(1).Width = 30
        LayerGrid.Columns(3).Width = 30
        LayerGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        LayerGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' The Colour cell shows either a filled background (polygon layers) or a dash in the line
        ' colour (all other layers), hence the larger bold font for the dash.
        LayerGrid.Columns(3).DefaultCellStyle.Font = New Font("Tahoma", 11, FontStyle.Bold)

        LayerGrid.ColumnHeadersVisible = False

        Dim i, LH, Count

        ' With no layers the grid stays empty and no visibility marks are set.
        If AxMap1.NumLayers > 0 Then

            ' i starts one past the last position and is decremented before use, so the first pass
            ' reads position NumLayers-1 and the loop exits after position 0 has been handled.
            i = AxMap1.NumLayers
            Do
                i = i - 1
                LH = AxMap1.get_LayerHandle(i)
                LayerGrid.Rows.Add()
                ' The index of the row just added, which is the row filled below.
                Count = LayerGrid.Rows.Count - 1
                '****************************************
                LayerGrid.Rows(Count).Cells("LH").Value = LH
                LayerGrid.Rows(Count).Cells("Layer").Value = AxMap1.get_LayerName(LH)
                Dim sf As Shapefile = AxMap1.get_Shapefile(LH)
                ' Polygon layers (plain or Z) show their fill colour as the cell background; any
                ' other shape type gets a dash drawn in its line colour.
                Select Case DirectCast(sf, IShapefile).ShapefileType
                    Case ShpfileType.SHP_POLYGON, ShpfileType.SHP_POLYGONZ
                        LayerGrid.Rows(Count).Cells("Colour").Style.BackColor = AxMap1.get_ShapeLayerFillColor(LH)
                    Case Else
                        LayerGrid.Rows(Count).Cells("Colour").Value = "–"
                        LayerGrid.Rows(Count).Cells("Colour").Style.ForeColor = AxMap1.get_ShapeLayerLineColor(LH)
                End Select
                ' Without an open project there is no database to look the layer up in, so DBID is
                ' -1.
                If current_project <> "" Then
                    LayerGrid.Rows(Count).Cells("DBID").Value = get_layer_dbid_from_filename(AxMap1.get_LayerFilename(LH))
                Else
                    LayerGrid.Rows(Count).Cells("DBID").Value = -1
                End If
                If i = 0 Then Exit Do
            Loop

            ' current_layer -1 means no layer is chosen, so nothing is highlighted; otherwise the
            ' row whose handle matches becomes the current cell.
            If current_layer = -1 Then
                LayerGrid.ClearSelection()
            Else
                ' With a single layer, row 0 is made current without comparing its handle to
                ' current_layer.
                If AxMap1.NumLayers = 1 Then
                    LayerGrid.CurrentCell = LayerGrid.Rows(0).Cells("Layer")
                Else
                    ' Scans rows from 0 and stops at the matching handle or after row NumLayers-1,
                    ' the last row since there is one row per layer; with no match the current
                    ' cell is left as the grid set it.
                    i = -1
                    Do
                        i = i + 1
                        LH = LayerGrid.Rows(i).Cells("LH").Value
                        If LH = current_layer Then
                            LayerGrid.CurrentCell = LayerGrid.Rows(i).Cells("Layer")
                            Exit Do
                        End If
                        If i = AxMap1.NumLayers - 1 Then Exit Do
                    Loop
                End If
            End If

            ' Runs after every row exists, because it reads each row's handle.
            set_layers_visible_checked()

        End If

        skipflag = 0 'This flag prevents related routines from running at the same time

    End Sub

    ''' <summary>
    ''' Writes "X" in the Visible column for each row whose layer the map reports visible, and
    ''' blanks it otherwise. It reads handles from the LH column, so it only works after LayerList
    ''' has filled the grid.
    ''' </summary>
    Public Sub set_layers_visible_checked()

        Dim i, LH
        ' The Do loop reads row 0 before testing for the end, so an empty grid must return here.
        If LayerGrid.Rows.Count = 0 Then Exit Sub
        i = -1
        Do
            i = i + 1
            LH = LayerGrid.Rows(i).Cells("LH").Value
            If AxMap1.get_LayerVisible(LH) Then
                LayerGrid.Rows(i).Cells("Visible").Value = "X"
            Else
                LayerGrid.Rows(i).Cells("Visible").Value = ""
            End If
            If i = LayerGrid.Rows.Count - 1 Then Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' Writes map_report.htm into LAD_path and shows it in the browser panel. The report holds a
    ''' header, the chosen layer's name as its title, the key when displaykey is True, and a
    ''' references section only when RID is not 0.
    ''' </summary>
    Private Sub key_report(ByVal RID)
        ' The scale read here is put back at the end, after the report panel has been opened, so
        ' the map keeps the scale it had.
        AMCS = AxMap1.CurrentScale
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim filename As String = LAD_path & "\map_report.htm"
        ' Using closes the file before Navigate, so the browser reads the finished report.
        Using writer As New System.IO.StreamWriter(filename)
            General_header(writer, "report2")
            writer.WriteLine("<div class=nonPrintable><div id=main>")
            writer.WriteLine("</div></div>")
            ' SelectedItem must not be Nothing; the caller ToolStripButton6 returns early when
            ' chosen_layer() is -1, which guarantees a chosen item.
            Dim title = ToolStripComboBox2.SelectedItem.ToString
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            writer.WriteLine("<h1>" & title & "</h1>")

            If displaykey = True Then
                html_key(writer, title)
            End If

            If RID <> 0 Then
                writer.WriteLine("<p><b>References</b></p>")
                html_geodata_citation(writer, RID)
            End If
            writer.WriteLine("</div>")
            Endrep(writer) ' This inserts the data strings and footer
        End Using
        System.Windows.Forms.Cursor.Current = Cursors.Default

        WebBrowser1.Navigate(filename)

        ' Opens the panel that ToolStripButton50 collapses.
        SplitContainer1.Panel2Collapsed = False

        AxMap1.CurrentScale = AMCS

    End Sub

    ''' <summary>
    ''' Writes a key heading, adding the title when include_title_in_key is True, then one table row
    ''' per KeyGrid row. Each row has a 20px cell coloured with cell 0's back colour and a cell with
    ''' cell 1's text. ColorTranslator.ToHtml gives "#FF0000" for an unnamed colour of RGB 255,0,0.
    ''' </summary>
    Private Sub html_key(ByVal writer, ByVal title, Optional ByVal include_title_in_key = False)
        Dim count_GD, Colour
        If include_title_in_key = True Then
            writer.WriteLine("<h1>" & title & ": Key</h1>")
        Else
            writer.WriteLine("<h1>Key</h1>")
        End If

        ' The Do loop reads row 0 before testing for the end, so with no KeyGrid rows only the
        ' heading is written.
        If KeyGrid.Rows.Count > 0 Then

            writer.WriteLine("<p><table style=""width: 100%;"" cellpadding=""4"" cellspacing=""2"">")
            writer.WriteLine("<tbody>")
            count_GD = -1
            Do
                count_GD = count_GD + 1
                writer.WriteLine("<tr>")
                Colour = System.Drawing.ColorTranslator.ToHtml(KeyGrid.Rows(count_GD).Cells(0).Style.BackColor)
                writer.WriteLine("<td style=""background-color: " & Colour & "; width: 20px;" & """" & "></td>")
                writer.WriteLine("<td>" & KeyGrid.Rows(count_GD).Cells(1).Value & "</td>")
                writer.WriteLine("</tr>")
                If count_GD = KeyGrid.Rows.Count - 1 Then Exit Do
            Loop
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table></p>")
        End If

    End Sub

    ''' <summary>
    ''' Sets the map up for the mode it is opened in (MapViewer_Mode): 2 shows one layer of the
    ''' project (layertoview), 5 the project's map current_user_map, BioMonEditor the records of the
    ''' open biodiversity monitoring file at their sampling points; the modes that ask for a location
    ''' (1 and 3) start where the record or the last map was.
    ''' </summary>
    ''' <summary>
    ''' The error handlers the load added go with the form, so errors after it has closed are not
    ''' reported as errors of this screen.
    ''' </summary>
    Private Sub frmGISGen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler Application.ThreadException, AddressOf Application_ThreadException
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
    End Sub
    Private Sub frmGISGen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each load adds these handlers once, and FormClosed removes them again.
        AddHandler Application.ThreadException, AddressOf Application_ThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
        ' skipflag stays 1 while the map is set up and is reset to 0 at the end.
        skipflag = 1
        Cursor.Current = Cursors.WaitCursor
        Me.Text = My.Application.Info.Title & " - " & dev_version & " Version: " & My.Application.Info.Version.ToString & ": Map viewer"

        With AxMap1
            ' Turns on the control's mouse-down and final select-box events and starts the cursor
            ' in pan mode with a metric scale bar.
            .SendMouseDown = True
            .SendSelectBoxFinal = True
            .CursorMode = MapWinGIS.tkCursorMode.cmPan
            .ScalebarUnits = MapWinGIS.tkScalebarUnits.Metric
            .ScalebarVisible = True
        End With

        'the background map last chosen
        Dim BM As Object = GetSetting(Application.ProductName, "Settings", "US_BackgroundMap", 13)
        ' The saved choice (13 when no setting exists) picks the combo entry and draws that
        ' background. skipflag is already 1, so the combo's SelectedIndexChanged handler returns
        ' without redrawing or saving.
        background_map_ToolStripComboBox(ToolStripComboBox1, BM)
        Background_Map(BM, True, AxMap1, Label5)

        ' No layer is chosen yet; the BioMonEditor case and the project styling below can set one.
        current_layer = -1
        selected_clicked = False
        ' OK and Cancel are for the screens that ask for a location; records are added where the
        ' viewer is opened to add them.
        ToolStripButton1.Visible = (MapViewer_Mode = PageItems.select_target_sites_on_biodiversity_map Or MapViewer_Mode = PageItems.biodiversity_map_assessment)
        ToolStripButton2.Visible = ToolStripButton1.Visible
        ' The add-record button is shown only in BioMonEditor mode.
        ToolStripButton3.Visible = (MapViewer_Mode = MapViewerMode.BioMonEditor)

        Select Case MapViewer_Mode
            Case 2
                ' A missing file shows a message, and the map keeps only its background.
                If File.Exists(layertoview) Then
                    open_shapefile(layertoview, True)
                Else
                    MsgBox("The map layer " & layertoview & " is missing. Please locate this file to view it.", MsgBoxStyle.Critical, "Missing map layer")
                End If
            Case 5
                open_user_map_layers()
            Case MapViewerMode.BioMonEditor
                ' The new layer's handle becomes current_layer, so the colours, the circles drawn
                ' next and the final zoom all apply to it.
                current_layer = biomon_create_memory_shapefile()
                colours_set_Layer_colours(current_layer)
                biomon_records_to_map()
            Case Else
                ' A scale of 0 or -1000 means no location is known, so the background map's
                ' default view stays.
                If current_scale > 0 Then
                    AxMap1.CurrentScale = current_scale
                    AxMap1.Latitude = current_lat
                    AxMap1.Longitude = current_long
                End If
        End Select

        ' The order matters. The grid must exist before the project styling, which reads each
        ' row's DBID and handle and may change current_layer. layer_combo runs last so that it can
        ' choose the final current_layer.
        LayerList(True)
        If MapViewer_Mode = 2 Or MapViewer_Mode = 5 Then
            setup_layers_from_project_data()
        End If
        layer_combo()

        ' Back to 0 so the change handlers respond to the user from here on.
        skipflag = 0
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the layers of the project's map current_user_map as the map editor keeps them in
    ''' [M02 Map details]: the highest Order first, so that Order 0 is drawn on top.
    ''' </summary>
    Private Sub open_user_map_layers()
        ' Without a project there is no database to read the map from.
        If current_project = "" Then Exit Sub
        Dim dbe As New DAO.DBEngine
        Dim db As DAO.Database = dbe.OpenDatabase(current_project)
        ' The map ID is bound as a Long parameter rather than pasted into the SQL text.
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "PARAMETERS [map] Long; SELECT * from [M02 Map details] where [MapID] = [map] ORDER BY [Order] DESC")
        qdf.Parameters("map").Value = current_user_map
        Dim data As DAO.Recordset = qdf.OpenRecordset()
        Do While Not data.EOF
            ' The first missing file stops loading: layers already opened stay, the rest are
            ' skipped, and one message is shown.
            If File.Exists(data.Fields("File name").Value) Then
                open_shapefile(data.Fields("File name").Value, True)
            Else
                MsgBox("One or more map layers are missing. Please locate these files to view this map", MsgBoxStyle.Critical, "Missing map layers")
                Exit Do
            End If
            data.MoveNext()
        Loop
        data.Close()
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Draws the layers as the project keeps them for the map (visibility, colours, transparency,
    ''' line width, categories and labels), as the map editor does. The layer the project marks as
    ''' current becomes current_layer.
    ''' </summary>
    Private Sub setup_layers_from_project_data()
        Dim layer_visible, fillcolour, lineColour, Fill_Trans, line_width, lbl_fld, dbid, LH, ii
        Dim thisShapefile As MapWinGIS.Shapefile

        ' Walks the grid from its bottom row up, which is from the lowest map position up. For
        ' each layer, settings are read by DBID for current_user_map, and a Nothing result leaves
        ' the map's own value unchanged.
        For ii = LayerGrid.Rows.Count - 1 To 0 Step -1
            dbid = LayerGrid.Rows(ii).Cells("DBID").Value
            LH = LayerGrid.Rows(ii).Cells("LH").Value

            ' A saved "Y" shows the layer and any other saved value hides it.
            layer_visible = get_layer_details_from_db(current_user_map, dbid, 3)
            If Not IsNothing(layer_visible) Then AxMap1.set_LayerVisible(LH, layer_visible = "Y")
            ' When several layers are marked, the last one visited wins; walking bottom up, that
            ' is the highest marked layer.
            If get_layer_details_from_db(current_user_map, dbid, 4) = "Y" Then current_layer = LH

            ' Colours are kept as HTML strings, e.g. "#FF0000".
            fillcolour = get_layer_details_from_db(current_user_map, dbid, 5)
            ' ToWin32 turns the colour into the integer the control takes, with red in the low
            ' byte; "#FF0000" becomes 255.
            If Not IsNothing(fillcolour) Then AxMap1.set_ShapeLayerFillColor(LH, ColorTranslator.ToWin32(ColorTranslator.FromHtml(fillcolour)))
            Fill_Trans = get_layer_details_from_db(current_user_map, dbid, 6)
            If Not IsNothing(Fill_Trans) Then AxMap1.set_ShapeLayerFillTransparency(LH, Fill_Trans)
            lineColour = get_layer_details_from_db(current_user_map, dbid, 7)
            If Not IsNothing(lineColour) Then AxMap1.set_ShapeLayerLineColor(LH, ColorTranslator.ToWin32(ColorTranslator.FromHtml(lineColour)))
            line_width = get_layer_details_from_db(current_user_map, dbid, 8)
            If Not IsNothing(line_width) Then AxMap1.set_ShapeLayerLineWidth(LH, line_width)

            cat_load(LH, dbid)

            ' Labels are generated at shape centres from the field the project keeps for the
            ' layer.
            lbl_fld = get_layer_details_from_db(current_user_map, dbid, 16)
            thisShapefile = AxMap1.get_Shapefile(LH)
            With thisShapefile.Labels
                .FloatNumberFormat = "%.2f" 'sets rounding on any numbers
                .Generate(lbl_fld, tkLabelPositioning.lpCenter, False)
            End With
        Next
        ' Visibility may have changed above, so the marks are refreshed, and Redraw shows the new
        ' styles.
        set_layers_visible_checked()
        AxMap1.Redraw()
    End Sub

    ''' <summary>
    ''' Lists the map's layers (top first) in the layer box, the current layer chosen.
    ''' </summary>
    Private Sub layer_combo()
        ' Items carry the layer name and handle in grid order, so item i matches grid row i and
        ' the top layer is first.
        Dim i
        ToolStripComboBox2.Items.Clear()
        For i = 0 To LayerGrid.Rows.Count - 1
            ToolStripComboBox2.Items.Add(New clsItemData(LayerGrid.Rows(i).Cells("Layer").Value, LayerGrid.Rows(i).Cells("LH").Value))
            If LayerGrid.Rows(i).Cells("LH").Value = current_layer Then ToolStripComboBox2.SelectedIndex = i
        Next
        ' If no row's handle equals current_layer (for example when it is -1), the top layer is
        ' chosen, unless the box is empty.
        If ToolStripComboBox2.SelectedIndex = -1 And ToolStripComboBox2.Items.Count > 0 Then ToolStripComboBox2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Draws each record of the open biodiversity monitoring file that has a location as a small
    ''' circle on the records layer (current_layer), then shows them all.
    ''' </summary>
    Private Sub biomon_records_to_map()
        ' With no open monitoring file, nothing is drawn.
        If current_BMDB = "" Then Exit Sub
        Dim dbEngine1 As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine1.OpenDatabase(current_BMDB)
        ' Only records with both coordinates are read; each becomes a circle through
        ' create_circle_hub.
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [BioMonData] where [Latitude] is not null and [Longitude] is not null")
        ToolStripStatusLabel4.Text = "Adding records to map..."
        ' Lets the status text repaint before the loop, which can take a while.
        Application.DoEvents()
        Do While Not rs.EOF
            create_circle_hub(rs.Fields("Longitude").Value, rs.Fields("Latitude").Value, AxMap1, 50)
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        db = Nothing
        ToolStripStatusLabel4.Text = "Status"
        ' Zooms only when at least one circle was added, so an empty layer leaves the view as it
        ' is.
        If AxMap1.get_Shapefile(current_layer).NumShapes > 0 Then AxMap1.ZoomToLayer(current_layer)
    End Sub

    ''' <summary>
    ''' Saves the view both to the shared variables, which the location modes read on the next load,
    ''' and to settings.
    ''' </summary>
    Private Sub frmGISGen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        current_scale = AxMap1.CurrentScale 'Save current_scale before form closes
        current_lat = AxMap1.Latitude
        current_long = AxMap1.Longitude

        SaveSetting(Application.ProductName, "Settings", "current_lat", current_lat)
        SaveSetting(Application.ProductName, "Settings", "current_long", current_long)
        SaveSetting(Application.ProductName, "Settings", "current_scale", current_scale)

        ' Empties the map before the form closes.
        AxMap1.RemoveAllLayers()

        ' Only the OK button sets selected_clicked, so closing by any other route counts as
        ' cancel.
        If selected_clicked = True Then
            map_cancel = False
        Else
            map_cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Creates an empty in-memory polygon shapefile (no file name) with shape IDs, adds it visible,
    ''' names it, and returns its handle. Just after AddLayer the new layer is at position
    ''' NumLayers-1, the top.
    ''' </summary>
    Private Function biomon_create_memory_shapefile()
        Dim shp As Shapefile = New Shapefile
        DirectCast(shp, IShapefile).CreateNewWithShapeID("", ShpfileType.SHP_POLYGON) 'add polygon so the records can be selected one by one by clicking - polygons are clickable by filled/outline, whereas lines, or points with symbol images are only 'clickable' if the mouse is directly on the image or shape - makes user interface more difficult.
        AxMap1.AddLayer(shp, True)
        Dim LH = AxMap1.get_LayerHandle(AxMap1.NumLayers - 1)
        AxMap1.set_LayerName(LH, "3587 Biomon Temp")
        Return LH
    End Function

    ''' <summary>
    ''' Fill and outline both take Label1's back colour; fill transparency is 1 - 0.5 = 0.5 and the
    ''' line is 1 wide.
    ''' </summary>
    Private Sub colours_set_Layer_colours(LH)

        AxMap1.set_ShapeLayerFillColor(LH, System.Drawing.ColorTranslator.ToWin32(Label1.BackColor))
        AxMap1.set_ShapeLayerFillTransparency(LH, 1 - 0.5)

        AxMap1.set_ShapeLayerLineColor(LH, System.Drawing.ColorTranslator.ToWin32(Label1.BackColor)) 'anysource
        AxMap1.set_ShapeLayerLineWidth(LH, 1) 'anysource

        AxMap1.Redraw()

    End Sub

    ''' <summary>
    ''' Each cursor tool ticks only its own menu item and sets the matching cursor mode; the menu
    ''' items call these handlers, so a menu item and its button behave the same.
    ''' </summary>
    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        PanToolStripMenuItem.Checked = False
        SelectToolStripMenuItem.Checked = False
        ZoomInToolStripMenuItem.Checked = True
        ZoomOutToolStripMenuItem.Checked = False
        AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomIn
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        PanToolStripMenuItem.Checked = False
        SelectToolStripMenuItem.Checked = False
        ZoomInToolStripMenuItem.Checked = False
        ZoomOutToolStripMenuItem.Checked = True
        AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomOut
    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        PanToolStripMenuItem.Checked = True
        SelectToolStripMenuItem.Checked = False
        ZoomInToolStripMenuItem.Checked = False
        ZoomOutToolStripMenuItem.Checked = False
        AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmPan
    End Sub

    ''' <summary>
    ''' Resets any shape being added, then picks the cursor by mode: box selection in the download
    ''' and land register modes; in target-site mode, identify on all layers when selection_mode is
    ''' 1 and box selection otherwise; identify in every other mode.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        current_edit_tool = 1
        Shape_Started = False
        Add_Shape_Dynamic = False

        PanToolStripMenuItem.Checked = False
        SelectToolStripMenuItem.Checked = True
        ZoomInToolStripMenuItem.Checked = False
        ZoomOutToolStripMenuItem.Checked = False

        If MapViewer_Mode = PageItems.download_map_area_xy Or MapViewer_Mode = PageItems.agri_register_map_user_land Then
            AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmSelection
        ElseIf MapViewer_Mode = PageItems.select_target_sites_on_biodiversity_map Then
            If selection_mode = 1 Then
                AxMap1.Identifier.IdentifierMode = tkIdentifierMode.imAllLayers
                AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmIdentify
            Else
                AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmSelection
            End If
        Else
            AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmIdentify
        End If
    End Sub

    Private Sub ToolStripButton36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton36.Click

        ' The connection is checked first, and a failed check ends the search with a message.
        Dim ok = internet_check_generic()

        If ok = False Then
            MsgBox("You do not appear to be connected to the internet. An internet connection is required to display a backgound map. Please check your connection and try again.", MsgBoxStyle.Critical, "Display background map")
            Exit Sub
        End If

        Dim res = InputBox("Enter location:" & vbCrLf & vbCrLf & "(e.g. postcode, street, farm name, village, town, county, etc. or combinations of these)", "Find location")

        ' An empty entry, which is also what Cancel returns, ends the search.
        If res = "" Then Exit Sub

        Dim position As New clsLatLon
        position = GetLatLon_locationIQ(res)

        ' A found place is shown at scale 3000, centred on its coordinates.
        If IsNothing(position) Then
            MsgBox("Not found", MsgBoxStyle.Information, "Find location")
        Else

            With AxMap1
                .CurrentScale = 3000
                .Longitude = position.Longitude
                .Latitude = position.Latitude
            End With
        End If
    End Sub

    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click
        ' The menu items reuse the toolbar handlers so both paths share one behaviour.
        ToolStripButton15_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click
        ToolStripButton16_Click(sender, New System.EventArgs)
    End Sub

    Private Sub PanToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanToolStripMenuItem.Click
        ToolStripButton17_Click(sender, New System.EventArgs)
    End Sub

    Private Sub SelectToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectToolStripMenuItem.Click
        ToolStripButton12_Click(sender, New System.EventArgs)
    End Sub

    Private Sub FindToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FindToolStripMenuItem.Click
        ToolStripButton36_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' FormClosing recomputes map_cancel from selected_clicked, which is False here, so the
        ' result is cancel either way; the selected coordinates are set to -1000.
        map_cancel = True
        selected_clicked = False
        selected_lat = -1000
        selected_long = -1000
        Me.Close()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        selected_clicked = True
        ' The coordinates come from the status labels, latitude in label 2 and longitude in label
        ' 3, and are taken only when both are numeric; otherwise the earlier values stay.
        If IsNumeric(ToolStripStatusLabel2.Text) And IsNumeric(ToolStripStatusLabel3.Text) Then
            selected_lat = CType(ToolStripStatusLabel2.Text, Double) 'record selected lat and long for future reference and/or general information reporting
            selected_long = CType(ToolStripStatusLabel3.Text, Double)
        End If

        If MapViewer_Mode = PageItems.biodiversity_map_assessment Then
            If FeatureInfoGrid.Rows.Count = 0 Then
                Dim result = MsgBox("No location has been selected." & vbCrLf & vbCrLf & "Do you want to select a location on the map?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "No location selected")
                ' Yes and Cancel return to the map to pick a location; No falls through and closes
                ' the form.
                If result = MsgBoxResult.Cancel Or result = MsgBoxResult.Yes Then Exit Sub
            Else
                map_cancel = False

                ' The three grids are processed and stored before the form closes.
                process_and_store_geodata(FeatureInfoGrid, GeoDataSumGrid, GeoDataMajGrid)
            End If
        End If

        Me.Close()
    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged

        ' Ignored while skipflag is 1, during load and during the re-selection below.
        If skipflag = 1 Then Exit Sub
        Dim r As Object = CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData
        ' Background_Map can return a different map from the one asked for. The combo is then
        ' moved to that map under skipflag so this handler does not run again, and the map
        ' actually shown is the one saved.
        Dim rr As Object = Background_Map(r, False, AxMap1, Label5)

        If r <> rr Then
            skipflag = 1
            background_map_ToolStripComboBox(ToolStripComboBox1, rr)
            skipflag = 0
        End If
        SaveSetting(Application.ProductName, "Settings", "US_BackgroundMap", rr)

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        ' A record needs numeric coordinates in the status labels. They are stored,
        ' BioMonDataSearchFlag is set to 1, and frmDataAdd opens modally at this form's position.
        If IsNumeric(ToolStripStatusLabel2.Text) And IsNumeric(ToolStripStatusLabel3.Text) Then
            Try
                selected_lat = CType(ToolStripStatusLabel2.Text, Double) 'record selected lat and long for future reference and/or general information reporting
                selected_long = CType(ToolStripStatusLabel3.Text, Double)
                BioMonDataSearchFlag = 1
                Dim FORM As New frmDataAdd
                FORM.Location = Me.Location
                FORM.ShowDialog()

            Catch ex As Exception

            End Try

        Else
            MsgBox("No location selected. Please select a location on the map for the record", MsgBoxStyle.Critical, "Add biodiversity monitoring record")
        End If


    End Sub


    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        AxMap1.ZoomToLayer(0)
    End Sub

    ''' <summary>
    ''' Makes one column per field of the layer, named after the field with header text from
    ''' get_impact_from_DBF_name. display_data_horizontal finds its cells by these names.
    ''' </summary>
    Private Sub setup_display_data_grid_horizontal(ByVal LH)

        MapDataGrid.Rows.Clear()
        MapDataGrid.Columns.Clear()

        Dim sf As Shapefile = AxMap1.get_Shapefile(LH)
        With DirectCast(sf, IShapefile)
            For f As Integer = 0 To .NumFields - 1
                MapDataGrid.Columns.Add(DirectCast(sf, IShapefile).Table.Field(f).Name, get_impact_from_DBF_name(DirectCast(sf, IShapefile).Table.Field(f).Name))
            Next
        End With

    End Sub

    ''' <summary>
    ''' Appends one row for shape shp_id; the columns must already exist, so it returns when there
    ''' are none. A numeric value of -999 leaves its cell empty, while, for example, 12.5 is shown;
    ''' non-numeric values are copied as they are.
    ''' </summary>
    Private Sub display_data_horizontal(ByVal shp_id, ByVal Lhandle)

        Dim sf As Shapefile = AxMap1.get_Shapefile(Lhandle)
        If MapDataGrid.Columns.Count = 0 Then Exit Sub
        MapDataGrid.Rows.Add()
        Dim Count = MapDataGrid.Rows.Count - 1

        With DirectCast(sf, IShapefile)
            For f As Integer = 0 To .NumFields - 1
                If IsNumeric(sf.CellValue(f, shp_id)) Then
                    If sf.CellValue(f, shp_id) <> -999 Then MapDataGrid.Rows(Count).Cells(DirectCast(sf, IShapefile).Table.Field(f).Name).Value = sf.CellValue(f, shp_id)
                Else
                    MapDataGrid.Rows(Count).Cells(DirectCast(sf, IShapefile).Table.Field(f).Name).Value = sf.CellValue(f, shp_id)
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Resets the vertical grid to two columns, one for the field name and one for its value.
    ''' </summary>
    Private Sub setup_display_data_grid_vertical()

        MapDataGridVert.Rows.Clear()
        MapDataGridVert.Columns.Clear()
        MapDataGridVert.Columns.Add("Field", "Field")
        MapDataGridVert.Columns.Add("Value", "Value")

    End Sub

    ''' <summary>
    ''' Appends one Field/Value row per field without clearing the grid, so calls for several shapes
    ''' stack their rows; setup_display_data_grid_vertical must have created the columns first.
    ''' </summary>
    Private Sub display_data_vertical(ByVal shp_id, ByVal Lhandle)

        Dim sf As Shapefile = AxMap1.get_Shapefile(Lhandle)

        With DirectCast(sf, IShapefile)
            For f As Integer = 0 To .NumFields - 1
                MapDataGridVert.Rows.Add()
                Dim Count = MapDataGridVert.Rows.Count - 1
                MapDataGridVert.Rows(Count).Cells("Field").Value = DirectCast(sf, IShapefile).Table.Field(f).Name
                MapDataGridVert.Rows(Count).Cells("Value").Value = sf.CellValue(f, shp_id)
            Next
        End With

    End Sub

#Region "panels and layer tools"

    ''' <summary>
    ''' The layer handle of the layer chosen in the layer box, or -1 when none is chosen.
    ''' </summary>
    Private Function chosen_layer() As Integer
        If ToolStripComboBox2.SelectedIndex = -1 Then Return -1
        ' ItemData holds the layer handle stored by layer_combo.
        Return CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
    End Function

    Private Sub MapPropertiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MapPropertiesToolStripMenuItem.Click
        ' The tab change happens under skipflag so the tab handler does not also run, and the
        ' properties are then shown once by the direct call.
        skipflag = 1
        TabControl1.SelectedIndex = 0
        skipflag = 0
        display_map_properties()
    End Sub

    ''' <summary>
    ''' Each tab of the data panel shows the map as it is now: its properties, its layers, or the
    ''' data of the chosen layer's shapes.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Ignored while skipflag is 1. Tab 3 rebuilds the data grid and adds one row per shape of
        ' the chosen layer, and does nothing when no layer is chosen.
        If skipflag = 1 Then Exit Sub
        Dim LH As Integer = chosen_layer()
        Select Case TabControl1.SelectedIndex
            Case 0
                display_map_properties()
            Case 1
                LayerList(False)
            Case 3
                If LH = -1 Then Exit Sub
                setup_display_data_grid_horizontal(LH)
                Dim shp_id As Integer
                For shp_id = 0 To AxMap1.get_Shapefile(LH).NumShapes - 1
                    display_data_horizontal(shp_id, LH)
                Next
        End Select
    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' The key of the chosen layer, from its categories, in the key panel.
        If chosen_layer() = -1 Then Exit Sub
        displaykey = True
        key_report(0)
    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        SplitContainer2.Panel2Collapsed = False
        ' Opens the data panel, then refreshes whichever tab is selected by calling the tab
        ' handler directly.
        TabControl1_SelectedIndexChanged(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton50_Click(sender As Object, e As EventArgs) Handles ToolStripButton50.Click
        SplitContainer1.Panel2Collapsed = True
    End Sub

    Private Sub ToolStripButton53_Click(sender As Object, e As EventArgs) Handles ToolStripButton53.Click
        SplitContainer2.Panel2Collapsed = True
    End Sub

    Private Sub ToolStripButton13_Click(sender As Object, e As EventArgs) Handles ToolStripButton13.Click
        ' Select by identifying the shapes under the pointer on all layers.
        selection_mode = 1
        ' Reapplies the select tool so the cursor mode follows the new selection_mode.
        ToolStripButton12_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton14_Click(sender As Object, e As EventArgs) Handles ToolStripButton14.Click
        ' Select the shapes within a box drawn on the map.
        selection_mode = 2
        ToolStripButton12_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton18_Click(sender As Object, e As EventArgs) Handles ToolStripButton18.Click
        If chosen_layer() = -1 Then Exit Sub
        AxMap1.ZoomToLayer(chosen_layer())
    End Sub

    ''' <summary>
    ''' Selects the shapes of the chosen layer with a value holding the text typed in the box, and
    ''' shows the first of them.
    ''' </summary>
    Private Sub ToolStripButton19_Click(sender As Object, e As EventArgs) Handles ToolStripButton19.Click
        Dim LH As Integer = chosen_layer()
        If LH = -1 Or ToolStripTextBox1.Text = "" Then Exit Sub
        Dim sf As Shapefile = AxMap1.get_Shapefile(LH)
        ' Searches every cell of every shape, ignoring case; appending "" turns a Null cell into
        ' text. A shape is selected at its first matching field, and the inner loop moves on;
        ' typing "oak" matches "Oak Wood".
        Dim shp_id, f, first_found
        first_found = -1
        sf.SelectNone()
        For shp_id = 0 To sf.NumShapes - 1
            For f = 0 To sf.NumFields - 1
                If InStr(sf.CellValue(f, shp_id) & "", ToolStripTextBox1.Text, CompareMethod.Text) > 0 Then
                    sf.ShapeSelected(shp_id) = True
                    If first_found = -1 Then first_found = shp_id
                    Exit For
                End If
            Next
        Next
        If first_found = -1 Then
            MsgBox("Not found", MsgBoxStyle.Information, "Find in layer")
        Else
            AxMap1.ZoomToShape(LH, first_found)
        End If
        ' Redraws even when nothing is found, because SelectNone cleared the earlier selection.
        AxMap1.Redraw()
    End Sub

    Private Sub ToolStripButton20_Click(sender As Object, e As EventArgs) Handles ToolStripButton20.Click
        ' Moves the chosen layer up, over the layer above it.
        Dim LH As Integer = chosen_layer()
        If LH = -1 Then Exit Sub
        ' MoveLayerUp takes a position, so the handle is converted first. current_layer is set so
        ' the moved layer stays chosen after the grid and the layer box are rebuilt.
        AxMap1.MoveLayerUp(AxMap1.LayerPosition(LH))
        current_layer = LH
        LayerList(False)
        layer_combo()
    End Sub

    Private Sub ToolStripButton21_Click(sender As Object, e As EventArgs) Handles ToolStripButton21.Click
        ' Moves the chosen layer down, under the layer below it.
        Dim LH As Integer = chosen_layer()
        If LH = -1 Then Exit Sub
        ' Same as moving up: position from the handle, then the rebuilt grid and layer box keep
        ' the moved layer chosen.
        AxMap1.MoveLayerDown(AxMap1.LayerPosition(LH))
        current_layer = LH
        LayerList(False)
        layer_combo()
    End Sub

    Private Sub ToolStripButton22_Click(sender As Object, e As EventArgs) Handles ToolStripButton22.Click
        ' Clears the selection on every layer.
        Dim i As Integer
        ' Gets each position's handle, then that layer's shapefile.
        For i = 0 To AxMap1.NumLayers - 1
            AxMap1.get_Shapefile(AxMap1.get_LayerHandle(i)).SelectNone()
        Next
        ' The identified-feature grid is cleared along with the map selection.
        FeatureInfoGrid.Rows.Clear()
        AxMap1.Redraw()
    End Sub

    Private Sub FinishAddingShapeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FinishAddingShapeToolStripMenuItem.Click
        ' Ends the shape being added; the map goes back to selecting.
        Shape_Started = False
        Add_Shape_Dynamic = False
        ' Reapplying the select tool sets the cursor mode that suits the viewer's mode.
        ToolStripButton12_Click(sender, New System.EventArgs)
    End Sub

#End Region
End Class
