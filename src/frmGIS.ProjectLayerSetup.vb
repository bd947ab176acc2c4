' Restores each project layer's saved display settings onto the map control, and handles a few
' map-menu and feature-grid events. setup_layers_from_project_data walks the layer grid from the
' last row to the first. For each row marked visible, it reads the visibility flag, the
' current-layer flag, the fill and line styling, the categorisation and the label field from the
' database by numeric detail index, then applies them to the map. cat_load rebuilds the category
' key grid for one layer. Once a current layer has been found, the dependent lists and grids are
' refreshed and the view is positioned.
Imports MapWinGIS
Imports System.Drawing.Drawing2D
Imports FEAST.modChart
Imports FEAST.modImportNZPD
Imports FEAST.modGISCore
Imports FEAST.modGetDataGIS
Imports FEAST.modGetDataCore
Imports FEAST.modLists
Imports FEAST.modGetDataUser
Imports FEAST.modRTF
Imports FEAST.modMain

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    Sub setup_layers_from_project_data()

        'this loads all the layer data stored against this project

        If AxMap1.NumLayers = 0 Then
            Exit Sub
        Else
        End If

        Dim layer_visible As Object
        Dim fillcolour As Object
        Dim lineColour As Object
        Dim LH As Object
        Dim layer_current As Object
        Dim col As Object
        Dim Fill_Trans, line_width As Object
        Dim win_col As Object
        Dim dbid As Object

        ChartCounter = 0

        ' ii indexes both the map's layer count and the LayerGrid rows, while the map handle
        ' itself comes from each row's LH column.
        For ii = AxMap1.NumLayers - 1 To 0 Step -1

            ' Only rows whose Visible cell holds "X" get settings applied; other rows keep
            ' whatever the map already has.
            If LayerGrid.Rows(ii).Cells("Visible").Value = "X" Then

                dbid = LayerGrid.Rows(ii).Cells("DBID").Value
                LH = LayerGrid.Rows(ii).Cells("LH").Value


                ' Detail index 3 shows the layer only for "Y" and hides it for any other stored
                ' value; a missing value defaults to visible.
                layer_visible = get_layer_details_from_db(current_user_map, dbid, 3)

                If IsNothing(layer_visible) = False Then
                    If layer_visible = "Y" Then
                        AxMap1.LayerVisible(LH) = True
                    Else
                        AxMap1.LayerVisible(LH) = False
                    End If
                Else

                    AxMap1.LayerVisible(LH) = True
                End If

                ' If several rows are flagged "Y", the last one processed (the lowest row index)
                ' becomes current_layer, because the loop runs downward.
                layer_current = get_layer_details_from_db(current_user_map, dbid, 4)
                If IsNothing(layer_current) = False Then
                    If layer_current = "Y" Then
                        current_layer = LH
                        LayerGrid.CurrentCell = LayerGrid.Rows(ii).Cells("Layer")
                        cat_load_CatSettingsGrid(current_layer, dbid)
                    End If

                End If

                fillcolour = get_layer_details_from_db(current_user_map, dbid, 5)


                If IsNothing(fillcolour) = False Then

                    ' Colours are stored as HTML strings and converted to Win32 colour integers;
                    ' for example "#FF0000" becomes 255, since Win32 packs the channels in
                    ' blue-green-red order.
                    col = ColorTranslator.FromHtml(fillcolour)
                    win_col = ColorTranslator.ToWin32(col)

                    AxMap1.ShapeLayerFillColor(LH) = win_col

                End If


                Fill_Trans = get_layer_details_from_db(current_user_map, dbid, 6)
                If IsNothing(Fill_Trans) = False Then
                    AxMap1.ShapeLayerFillTransparency(LH) = Fill_Trans
                End If


                lineColour = get_layer_details_from_db(current_user_map, dbid, 7)

                If IsNothing(lineColour) = False Then
                    col = ColorTranslator.FromHtml(lineColour)
                    win_col = ColorTranslator.ToWin32(col)

                    AxMap1.ShapeLayerLineColor(LH) = win_col

                End If


                line_width = get_layer_details_from_db(current_user_map, dbid, 8)
                If IsNothing(line_width) = False Then
                    AxMap1.ShapeLayerLineWidth(LH) = line_width
                End If


                ' Categorisation runs after the base fill and line colours are set, so category
                ' colouring is applied on top of them.
                cat_load(LH, dbid)

                'setting labels
                Dim lbl_fld As Object
                ' Detail index 16 names the label field; labels are regenerated at shape centres
                ' and numbers are formatted to two decimals.
                lbl_fld = get_layer_details_from_db(current_user_map, dbid, 16)

                Dim thisShapefile As MapWinGIS.Shapefile
                thisShapefile = AxMap1.Shapefile(LH)

                With thisShapefile.Labels
                    .FloatNumberFormat = "%.2f" 'sets rounding on any numbers
                    .Generate(lbl_fld, tkLabelPositioning.lpCenter, False)
                End With

            End If

            If ii = 0 Then Exit For

        Next

        ' current_layer is not reset in this method, so a value set before the call also counts
        ' here; -1 skips all the refresh work.
        If current_layer = -1 Then
            Exit Sub
        Else
            LayerList(False)
            status_text()

            colours_set_ColourGrid()

            Dim shp As MapWinGIS.Shapefile
            shp = AxMap1.Shapefile(current_layer)
            ' An empty shapefile has no extent to zoom to, so the user's default view is used
            ' instead; when US_DefaultScale equals -1000, europe_view is called rather than the
            ' stored scale and centre.
            If shp.NumShapes = 0 Then

                If US_DefaultScale = -1000 Then
                    europe_view(AxMap1)
                Else
                    AxMap1.CurrentScale = US_DefaultScale
                    AxMap1.Longitude = US_DefaultLong
                    AxMap1.Latitude = US_DefaultLat
                End If

            Else
                AxMap1.ZoomToLayer(current_layer)
            End If


            shp_fields_grid(MapFieldGrid, False, False)
            shp_fields_checkedlistbox(CheckedListBox3, True, True)
            ShapeList_Grid()
            enable_disable_controls_by_layer_type()
        End If


    End Sub


    ''' <summary>
    ''' Rebuilds the categorised colouring and the KeyGrid legend for one layer. A category type of
    ''' 0 (detail 13) leaves both the map and KeyGrid untouched.
    ''' </summary>
    Sub cat_load(ByVal LH As Object, ByVal dbid As Object)

        Dim CatType As Object
        CatType = get_layer_details_from_db(current_user_map, dbid, 13)

        If CatType = 0 Then
        Else

            'make sure layer exists
            If IsNothing(dbid) = True Then Exit Sub

            Dim ExclVals As Object
            Dim LabelCol As Object
            Dim CatColour, CatNumber, CatExclude As Object
            Dim Lowval, Highval As Object
            Dim thisShapefile As MapWinGIS.Shapefile
            thisShapefile = AxMap1.Shapefile(LH)
            Dim FieldId As Object

            'need to preclear the grids here...
            KeyGrid.Rows.Clear()

            KeyGrid.Columns.Clear()

            Dim ty As Object
            ty = get_layer_details_from_db(Nothing, dbid, 17)

            Dim colid_field As Object
            Dim colid As Object = get_layer_details_from_db(current_user_map, dbid, 9)
            If IsNothing(colid) = True Then Exit Sub
            ' A negative colid is a shapefile field index stored as a negative number (for example
            ' -3 means field 3); if that field lookup throws, the method gives up. A non-negative
            ' colid is an indicator id whose name comes from get_indicator_details.
            If colid < 0 Then
                FieldId = Math.Abs(colid)

                Try
                    colid_field = thisShapefile.Field(FieldId).Name
                Catch ex As Exception
                    Exit Sub
                End Try

            Else
                colid_field = (get_indicator_details(colid, 1))
            End If

            CatColour = get_layer_details_from_db(current_user_map, dbid, 10)
            CatNumber = get_layer_details_from_db(current_user_map, dbid, 11)
            CatExclude = get_layer_details_from_db(current_user_map, dbid, 12)
            Lowval = get_layer_details_from_db(current_user_map, dbid, 14)
            Highval = get_layer_details_from_db(current_user_map, dbid, 15)
            ExclVals = CatExclude
            LabelCol = colid

            ty = get_layer_details_from_db(Nothing, dbid, 17)

            Dim lyr_field_name As Object

            ' The layer type (detail 17, read without a user map) selects how the categorised
            ' field name is found. Type 1 uses the shapefile field name for negative ids, or
            ' get_DBF_name of the indicator id otherwise. Other types treat colid directly as a
            ' shapefile field index.
            If ty = 1 Then

                If colid < 0 Then
                    lyr_field_name = colid_field

                Else
                    lyr_field_name = get_DBF_name(LabelCol)
                End If

            Else
                lyr_field_name = thisShapefile.Field(LabelCol).Name
                colid_field = lyr_field_name
            End If

            cat_categorise(lyr_field_name, CatColour, ExclVals, LH, CatType, Lowval, Highval, CatNumber, AxMap1, KeyGrid, CatTempGrid, ToolStripProgressBar1, ToolStripStatusLabel6)

            ' For type 3 the legend's first column is blanked and the second column is numbered
            ' from 1; for example, three rows get 1, 2 and 3.
            If ty = 3 Then
                Dim i As Object = -1
                Do
                    i = i + 1


                    KeyGrid.Rows(i).Cells(0).Value = Nothing


                    KeyGrid.Rows(i).Cells(1).Value = i + 1

                    If i = KeyGrid.Rows.Count - 1 Then Exit Do
                Loop
            End If
        End If
    End Sub


    Private Sub ClearCachedMapsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearCachedMapsToolStripMenuItem.Click
        ClearTileCache(AxMap1)
    End Sub

    ''' <summary>
    ''' Refreshes the cache-size figure each time this menu is clicked, using 1,000,000 bytes per
    ''' MB; assigning the division result to a Long rounds it, so 2,600,000 bytes shows as 3.
    ''' </summary>
    Private Sub BackgroundMapToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BackgroundMapToolStripMenuItem.Click

        Dim file_info As System.IO.FileInfo
        file_info = New System.IO.FileInfo(tile_cache_file)
        Dim size As Long
        size = file_info.Length / 1000000

        ClearCachedMapsToolStripMenuItem.Text = "Clear cached maps (" & size & " MB)"

    End Sub

    ''' <summary>
    ''' Only column 2 is editable. For recognised indicator ids, the plain cell is swapped for a
    ''' combo box built from that indicator's options before editing begins.
    ''' </summary>
    Private Sub FeatureDataGrid_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles FeatureDataGrid.CellBeginEdit

        'need to figure out whether this can be edited

        Dim lindex As Object
        Dim current_TREAT_col As Object
        current_TREAT_col = FeatureDataGrid.CurrentCell.ColumnIndex
        If current_TREAT_col <> 2 Then
            e.Cancel = True
            Exit Sub
        End If

        Dim current_cell_value As Object
        Dim current_COINDID As Object
        Dim current_row As Object = FeatureDataGrid.CurrentCell.RowIndex
        current_cell_value = FeatureDataGrid.Rows(current_row).Cells.Item(current_TREAT_col).Value

        ' Column 0 holds the indicator id. Negative ids other than -3 and -2 return without
        ' cancelling, so the plain text cell is edited as normal.
        current_COINDID = CInt(FeatureDataGrid.Rows(current_row).Cells(0).Value)
        If current_COINDID < 0 Then
            If current_COINDID <> -3 And current_COINDID <> -2 Then
                Exit Sub
            End If
        End If

        Dim LID As Object
        ' The land id comes from the toolbar combo's selected item when that toolbar is visible,
        ' otherwise from current_LID; it is used only by the auto-save below.
        If ToolStrip4.Visible = True Then
            lindex = ToolStripComboBox3.SelectedIndex
            LID = CInt(DirectCast(ToolStripComboBox3.Items(lindex), clsItemData).ItemData)
        Else
            LID = current_LID
        End If

        Dim grid_combo_col2 As New DataGridViewComboBoxCell
        Dim is_sorted_col As Object = False

        If current_COINDID = -3 Then
            pop_grid_combo_features(grid_combo_col2, False)
            is_sorted_col = True
        ElseIf current_COINDID = -2 Then
            pop_grid_combo_existingnew(grid_combo_col2)
        ElseIf current_COINDID = 206 Then
            pop_grid_combo_user_treatments(grid_combo_col2)
        ElseIf current_COINDID = 59 Then

            ' Indicator 59 is edited through a dialog rather than a combo. The dialog's text is
            ' written to the cell and auto-saved when confirmed, and the grid edit is always
            ' cancelled, including on any exception.
            Try
                myinputbox_PID = current_COINDID
                myinputbox_Text = current_cell_value
                myinputbox_Type = 3
                Dim MyForm As New frmMyInputBox

                MyForm.Text = "Select crop species"
                MyForm.ShowDialog()

                If myinputbox_Cancel = False Then

                    FeatureDataGrid.Rows(current_row).Cells.Item(current_TREAT_col).Value = myinputbox_Text

                    If US_AutoSave = True Then
                        save_land_data_single_local(LID, current_COINDID, 1, False, False, False, False)
                    End If

                End If
                e.Cancel = True
            Catch ex As Exception
                e.Cancel = True
            End Try

            Exit Sub
        Else
            pop_grid_combo_parameter_classes(current_COINDID, grid_combo_col2)

            is_sorted_col = is_parameter_sorted(current_COINDID)

        End If

        grid_combo_col2.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing

        ' The new combo cell replaces the existing cell, then is read back as a combo cell so that
        ' its Sorted flag can be set.
        FeatureDataGrid.Item(current_TREAT_col, current_row) = grid_combo_col2

        Dim dgcell As System.Windows.Forms.DataGridViewComboBoxCell
        dgcell = FeatureDataGrid.Rows(current_row).Cells(current_TREAT_col)
        dgcell.Sorted = is_sorted_col

        ' The item matching the previous text is reselected; otherwise the first item is used. If
        ' there are no items, no value is set on the new cell.
        For i = 0 To dgcell.Items.Count - 1
            'this resets the cell to the unadulterated version
            If dgcell.Items(i).ToString = current_cell_value Then
                dgcell.Value = dgcell.Items(i).ToString
                Exit Sub
            End If
        Next

        If dgcell.Items.Count > 0 Then
            dgcell.Value = dgcell.Items(0).ToString
        End If

    End Sub

End Class
