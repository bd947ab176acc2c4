Imports MapWinGIS
Imports System.IO
Imports System.IO.Path

Partial Public Class frmGISGen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' skipflag stays at 1 for the whole rebuild, so handlers that check it ignore the selection
    ''' changes made here.
    ''' </summary>
    Public Sub LayerList(ByVal update_ShapeList)

        skipflag = 1 'This flag prevents related routines from running at the same time
        LayerGrid.Rows.Clear()
        LayerGrid.Columns.Clear()

        LayerGrid.Columns.Add("LH", "")
        LayerGrid.Columns.Add("Visible", "")
        LayerGrid.Columns.Add("Layer", "Layer")
        LayerGrid.Columns.Add("Colour", "")
        LayerGrid.Columns.Add("DBID", "")

        LayerGrid.Columns(0).ReadOnly = True
        LayerGrid.Columns(1).ReadOnly = True
        LayerGrid.Columns(2).ReadOnly = True
        LayerGrid.Columns(3).ReadOnly = True
        LayerGrid.Columns(4).ReadOnly = True

        LayerGrid.Columns(0).Visible = False
        LayerGrid.Columns(4).Visible = False
        LayerGrid.Columns(1).Width = 30
        LayerGrid.Columns(3).Width = 30
        LayerGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        LayerGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        LayerGrid.Columns(3).DefaultCellStyle.Font = New Font("Tahoma", 11, FontStyle.Bold)

        LayerGrid.ColumnHeadersVisible = False

        Dim i, LH, Count

        If AxMap1.NumLayers > 0 Then

            ' Rows are built from the top layer (highest index) down to index 0, so the grid lists
            ' layers in drawing order, top first. The Do loop is safe because NumLayers > 0 is
            ' checked above.
            i = AxMap1.NumLayers
            Do
                i = i - 1
                LH = AxMap1.get_LayerHandle(i)
                LayerGrid.Rows.Add()
                Count = LayerGrid.Rows.Count - 1
                '****************************************
                LayerGrid.Rows(Count).Cells("LH").Value = LH
                LayerGrid.Rows(Count).Cells("Layer").Value = AxMap1.get_LayerName(LH)
                Dim sf As Shapefile = AxMap1.get_Shapefile(LH)
                Select Case DirectCast(sf, IShapefile).ShapefileType
                    Case ShpfileType.SHP_POLYGON, ShpfileType.SHP_POLYGONZ
                        LayerGrid.Rows(Count).Cells("Colour").Style.BackColor = AxMap1.get_ShapeLayerFillColor(LH)
                    Case Else
                        LayerGrid.Rows(Count).Cells("Colour").Value = "–"
                        LayerGrid.Rows(Count).Cells("Colour").Style.ForeColor = AxMap1.get_ShapeLayerLineColor(LH)
                End Select
                ' Without an open project no database id can be looked up, so -1 marks the layer
                ' as having none.
                If current_project <> "" Then
                    LayerGrid.Rows(Count).Cells("DBID").Value = get_layer_dbid_from_filename(AxMap1.get_LayerFilename(LH))
                Else
                    LayerGrid.Rows(Count).Cells("DBID").Value = -1
                End If
                If i = 0 Then Exit Do
            Loop

            If current_layer = -1 Then
                LayerGrid.ClearSelection()
            Else
                ' With a single layer, that row is made current whether or not it matches
                ' current_layer.
                If AxMap1.NumLayers = 1 Then
                    LayerGrid.CurrentCell = LayerGrid.Rows(0).Cells("Layer")
                Else
                    i = -1
                    Do
                        i = i + 1
                        LH = LayerGrid.Rows(i).Cells("LH").Value
                        If LH = current_layer Then
                            LayerGrid.CurrentCell = LayerGrid.Rows(i).Cells("Layer")
                            Exit Do
                        End If
                        ' There is one row per layer, so NumLayers - 1 is the last row index. If
                        ' no handle matches, the current cell is left as it is.
                        If i = AxMap1.NumLayers - 1 Then Exit Do
                    Loop
                End If
            End If

            set_layers_visible_checked()

        End If

        skipflag = 0 'This flag prevents related routines from running at the same time

    End Sub

    Public Sub set_layers_visible_checked()

        Dim i, LH
        ' The Do loop runs its body at least once, so an empty grid must be caught here.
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

    Private Sub key_report(ByVal RID)
        ' The scale is captured before the report panel is expanded and put back afterwards, so
        ' showing the report leaves the map zoom as it was.
        AMCS = AxMap1.CurrentScale
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim filename As String = LAD_path & "\map_report.htm"
        Using writer As New System.IO.StreamWriter(filename)
            General_header(writer, "report2")
            writer.WriteLine("<div class=nonPrintable><div id=main>")
            writer.WriteLine("</div></div>")
            ' An item must be selected in ToolStripComboBox2, or SelectedItem is Nothing and this
            ' line throws.
            Dim title = ToolStripComboBox2.SelectedItem.ToString
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            writer.WriteLine("<h1>" & title & "</h1>")

            If displaykey = True Then
                html_key(writer, title)
            End If

            ' An RID of 0 means no references section is written.
            If RID <> 0 Then
                writer.WriteLine("<p><b>References</b></p>")
                html_geodata_citation(writer, RID)
            End If
            writer.WriteLine("</div>")
            Endrep(writer) ' This inserts the data strings and footer
        End Using
        System.Windows.Forms.Cursor.Current = Cursors.Default

        WebBrowser1.Navigate(filename)

        SplitContainer1.Panel2Collapsed = False

        AxMap1.CurrentScale = AMCS

    End Sub

    Private Sub html_key(ByVal writer, ByVal title, Optional ByVal include_title_in_key = False)
        Dim count_GD, Colour
        If include_title_in_key = True Then
            writer.WriteLine("<h1>" & title & ": Key</h1>")
        Else
            writer.WriteLine("<h1>Key</h1>")
        End If

        ' Column 0 of KeyGrid holds the swatch colour and column 1 the label. The check is needed
        ' because the Do loop always runs at least once.
        If KeyGrid.Rows.Count > 0 Then

            writer.WriteLine("<p><table style=""width: 100%;"" cellpadding=""4"" cellspacing=""2"">")
            writer.WriteLine("<tbody>")
            count_GD = -1
            Do
                count_GD = count_GD + 1
                writer.WriteLine("<tr>")
                ' ToHtml gives the name for named colours and "#RRGGBB" for others, e.g. RGB(18,
                ' 52, 86) gives "#123456".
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

    Private Sub frmGISGen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        current_scale = AxMap1.CurrentScale 'Save current_scale before form closes
        current_lat = AxMap1.Latitude
        current_long = AxMap1.Longitude

        SaveSetting(Application.ProductName, "Settings", "current_lat", current_lat)
        SaveSetting(Application.ProductName, "Settings", "current_long", current_long)
        SaveSetting(Application.ProductName, "Settings", "current_scale", current_scale)

        AxMap1.RemoveAllLayers()

        ' map_cancel is decided here from selected_clicked alone, so whatever a button set before
        ' calling Close is overwritten at this point.
        If selected_clicked = True Then
            map_cancel = False
        Else
            map_cancel = True
        End If

    End Sub

    Private Function biomon_create_memory_shapefile()
        ' An empty filename keeps the shapefile in memory only, with no file written.
        Dim shp As Shapefile = New Shapefile
        DirectCast(shp, IShapefile).CreateNewWithShapeID("", ShpfileType.SHP_POLYGON) 'add polygon so the records can be selected one by one by clicking - polygons are clickable by filled/outline, whereas lines, or points with symbol images are only 'clickable' if the mouse is directly on the image or shape - makes user interface more difficult.
        AxMap1.AddLayer(shp, True)
        ' The layer just added is the last one, so its handle is at index NumLayers - 1. The
        ' handle is returned for later calls.
        Dim LH = AxMap1.get_LayerHandle(AxMap1.NumLayers - 1)
        AxMap1.set_LayerName(LH, "3587 Biomon Temp")
        Return LH
    End Function

    Private Sub colours_set_Layer_colours(LH)

        ' ToWin32 packs the colour as 0x00BBGGRR for the control, e.g. pure red (255, 0, 0) gives
        ' 255. Fill and outline use the same colour, and the fill is drawn at 0.5 transparency.
        AxMap1.set_ShapeLayerFillColor(LH, System.Drawing.ColorTranslator.ToWin32(Label1.BackColor))
        AxMap1.set_ShapeLayerFillTransparency(LH, 1 - 0.5)

        AxMap1.set_ShapeLayerLineColor(LH, System.Drawing.ColorTranslator.ToWin32(Label1.BackColor)) 'anysource
        AxMap1.set_ShapeLayerLineWidth(LH, 1) 'anysource

        AxMap1.Redraw()

    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        ' Exactly one of the four tool menu items stays checked, matching the cursor mode set
        ' below.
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

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        current_edit_tool = 1
        Shape_Started = False
        Add_Shape_Dynamic = False

        PanToolStripMenuItem.Checked = False
        SelectToolStripMenuItem.Checked = True
        ZoomInToolStripMenuItem.Checked = False
        ZoomOutToolStripMenuItem.Checked = False

        ' The cursor depends on the viewer mode. In the biodiversity target-site mode,
        ' selection_mode 1 identifies features on every layer, and any other value uses rectangle
        ' selection.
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

        Dim ok = internet_check_generic()

        If ok = False Then
            MsgBox("You do not appear to be connected to the internet. An internet connection is required to display a backgound map. Please check your connection and try again.", MsgBoxStyle.Critical, "Display background map")
            Exit Sub
        End If

        Dim res = InputBox("Enter location:" & vbCrLf & vbCrLf & "(e.g. postcode, street, farm name, village, town, county, etc. or combinations of these)", "Find location")

        ' An empty entry, which is also what InputBox returns on Cancel, ends the search.
        If res = "" Then Exit Sub

        Dim position As New clsLatLon
        position = GetLatLon_locationIQ(res)

        If IsNothing(position) Then
            MsgBox("Not found", MsgBoxStyle.Information, "Find location")
        Else

            With AxMap1
                ' Found places are shown at a fixed scale of 3000, centred on the returned
                ' coordinates.
                .CurrentScale = 3000
                .Longitude = position.Longitude
                .Latitude = position.Latitude
            End With
        End If
    End Sub

    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click
        ' The menu items call the toolbar handlers so both paths set the same checks and cursor
        ' mode.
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
        map_cancel = True
        ' -1000 lies outside every valid latitude (-90 to 90) and longitude (-180 to 180), so it
        ' marks that no location was chosen.
        selected_lat = -1000
        selected_long = -1000
        Me.Close()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        selected_clicked = True
        ' If either status label is not numeric, the previous selected_lat and selected_long are
        ' kept.
        If IsNumeric(ToolStripStatusLabel2.Text) And IsNumeric(ToolStripStatusLabel3.Text) Then
            selected_lat = CType(ToolStripStatusLabel2.Text, Double) 'record selected lat and long for future reference and/or general information reporting
            selected_long = CType(ToolStripStatusLabel3.Text, Double)
        End If

        If MapViewer_Mode = PageItems.biodiversity_map_assessment Then
            If FeatureInfoGrid.Rows.Count = 0 Then
                Dim result = MsgBox("No location has been selected." & vbCrLf & vbCrLf & "Do you want to select a location on the map?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "No location selected")
                ' Yes and Cancel keep the form open. No closes it, and because selected_clicked is
                ' already set, FormClosing then records map_cancel as False.
                If result = MsgBoxResult.Cancel Or result = MsgBoxResult.Yes Then Exit Sub
            Else
                map_cancel = False

                process_and_store_geodata(FeatureInfoGrid, GeoDataSumGrid, GeoDataMajGrid)
            End If
        End If

        Me.Close()
    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged

        ' Guards against re-entry while LayerList or the block below changes the selection in
        ' code.
        If skipflag = 1 Then Exit Sub
        Dim r As Object = CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData
        Dim rr As Object = Background_Map(r, False, AxMap1, Label5)

        ' Background_Map can apply a different map from the one requested. The combo is then moved
        ' to match, with skipflag raised so this handler does not run again, and the saved setting
        ' is always the map actually applied.
        If r <> rr Then
            skipflag = 1
            background_map_ToolStripComboBox(ToolStripComboBox1, rr)
            skipflag = 0
        End If
        SaveSetting(Application.ProductName, "Settings", "US_BackgroundMap", rr)

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        If IsNumeric(ToolStripStatusLabel2.Text) And IsNumeric(ToolStripStatusLabel3.Text) Then
            Try
                selected_lat = CType(ToolStripStatusLabel2.Text, Double) 'record selected lat and long for future reference and/or general information reporting
                selected_long = CType(ToolStripStatusLabel3.Text, Double)
                ' BioMonDataSearchFlag and the selected coordinates are set before the dialog
                ' opens so frmDataAdd sees them.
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
        ' The argument is a layer handle, so this zooms to the layer with handle 0.
        AxMap1.ZoomToLayer(0)
    End Sub

    Private Sub setup_display_data_grid_horizontal(ByVal LH)

        MapDataGrid.Rows.Clear()
        MapDataGrid.Columns.Clear()

        Dim sf As Shapefile = AxMap1.get_Shapefile(LH)
        With DirectCast(sf, IShapefile)
            For f As Integer = 0 To .NumFields - 1
                ' Each column is named after its DBF field, and display_data_horizontal fills
                ' cells by that name. The header text comes from get_impact_from_DBF_name instead.
                MapDataGrid.Columns.Add(DirectCast(sf, IShapefile).Table.Field(f).Name, get_impact_from_DBF_name(DirectCast(sf, IShapefile).Table.Field(f).Name))
            Next
        End With

    End Sub

    Private Sub display_data_horizontal(ByVal shp_id, ByVal Lhandle)

        Dim sf As Shapefile = AxMap1.get_Shapefile(Lhandle)
        ' setup_display_data_grid_horizontal must have been run first, for the same layer, so that
        ' every field name has a column.
        If MapDataGrid.Columns.Count = 0 Then Exit Sub
        MapDataGrid.Rows.Add()
        Dim Count = MapDataGrid.Rows.Count - 1

        With DirectCast(sf, IShapefile)
            For f As Integer = 0 To .NumFields - 1
                If IsNumeric(sf.CellValue(f, shp_id)) Then
                    ' Numeric values of -999 leave the cell empty. Other values are copied as they
                    ' are.
                    If sf.CellValue(f, shp_id) <> -999 Then MapDataGrid.Rows(Count).Cells(DirectCast(sf, IShapefile).Table.Field(f).Name).Value = sf.CellValue(f, shp_id)
                Else
                    MapDataGrid.Rows(Count).Cells(DirectCast(sf, IShapefile).Table.Field(f).Name).Value = sf.CellValue(f, shp_id)
                End If
            Next
        End With

    End Sub

    Private Sub setup_display_data_grid_vertical()

        MapDataGridVert.Rows.Clear()
        MapDataGridVert.Columns.Clear()
        MapDataGridVert.Columns.Add("Field", "Field")
        MapDataGridVert.Columns.Add("Value", "Value")

    End Sub

    ''' <summary>
    ''' This appends one Field/Value row per field without clearing first, so
    ''' setup_display_data_grid_vertical must be run before it to clear the grid and create the two
    ''' columns.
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

End Class
