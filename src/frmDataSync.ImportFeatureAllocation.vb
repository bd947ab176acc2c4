' Turns imported shapefile attributes into data-model entries by filling two grids:
' ImportSchemaGrid holds one row per imported value, and MapDataImportGrid holds one row per
' shape, keyed by its SID shape index. The import steps are called separately and share form
' state: current_layer, current_shape, MergeCount and the columns each step adds to the grids. The
' merge, area and data steps each get a layer from reproject_3857_to_3035, read shapes and areas
' from it, and remove the layer named "3035" at the end. The remaining handlers show the selected
' shape, reload the grid from the layer, or write grid edits back into the layer's attribute
' table.
Imports MapWinGIS
Imports System.Data.OleDb
Imports Ionic.Zip
Imports Ionic.Crc
Imports System.Text.RegularExpressions

Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each PID cell holds entries shaped like "&lt;12-3&gt;&lt;7-1&gt;". Each entry is turned into
    ''' "parameter name: class" text, and entries are joined with "; ". An empty grid is left as it
    ''' is.
    ''' </summary>
    Private Sub Import_translate_attributes()
        ' Both loops below start at row 0 and stop only at Count - 1, so they need at least one
        ' row.
        If ImportSchemaGrid.Rows.Count = 0 Then Exit Sub

        ' These are typed Object, so InStr, substring and length resolve by late binding on the
        ' cell's string value.
        Dim new_value, pos, old_value, old_length, new_length, delimiter_pos, pid_text, value As Object
        Dim row, attributes As Object

        ' Starting at -1 and incrementing first makes the first pass read row 0.
        row = -1
        Do
            row = row + 1

            attributes = ImportSchemaGrid.Rows(row).Cells("PID").Value

            new_value = ""

            ' A row whose PID cell is Nothing keeps its existing Attributes cell.
            If IsNothing(attributes) = False Then
                Do
                    ' pos is the 1-based index of the first ">". For "<12-3><7-1>", pos is 6.
                    pos = InStr(attributes, ">")
                    If pos = 0 Then Exit Do
                    ' This skips the leading "<" and stops before ">": substring(1, 4) gives
                    ' "12-3".
                    old_value = attributes.substring(1, pos - 2)

                    ' For "12-3", delimiter_pos is 3 (1-based), so substring(0, 2) gives the PID
                    ' "12". Each entry must contain "-".
                    delimiter_pos = InStr(old_value, "-")
                    pid_text = old_value.substring(0, delimiter_pos - 1)

                    old_length = CInt(old_value.length)
                    ' substring(3, 4 - 3) gives the class "3". CInt below converts both parts, so
                    ' both must be numeric text.
                    value = old_value.substring(delimiter_pos, old_length - delimiter_pos)

                    Dim pid = CInt(pid_text)
                    Dim cid = CInt(value)

                    If new_value <> "" Then
                        new_value = new_value & "; "
                    End If
                    new_value = new_value & get_parameter_name_fromID(pid) & ": " & parameter_class_from_ID(pid, cid, 1)

                    ' In the example, pos 6 is short of length 11, so the rest "<7-1>" is kept. On
                    ' the next pass pos is 5, which equals the length, so the loop ends.
                    If pos = attributes.length Then
                        Exit Do
                    Else
                        new_length = attributes.length
                        attributes = attributes.substring(pos, new_length - pos)
                    End If
                Loop

                ' The whole Attributes cell is replaced, e.g. "<name of 12>: <class 12/3>; <name
                ' of 7>: <class 7/1>".
                ImportSchemaGrid.Rows(row).Cells("Attributes").Value = new_value
            End If


            If row = ImportSchemaGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

    End Sub

    Private Sub import_05_merge_identify_polygons()

        Dim row, grid_row, sid, selected_shape, parid, colid, merge_id As Object
        Dim search_result

        ' shpfile is the displayed layer, where the grouped shapes are shown selected.
        ' original_shpfile is the reprojected layer, used for the grouping search.
        Dim shpfile = AxMap2.Shapefile(current_layer)

        Dim proj_layer As Object
        proj_layer = reproject_3857_to_3035(current_layer, "3035", False, AxMap2)
        Dim original_shpfile = AxMap2.Shapefile(proj_layer)

        parid = ToolStripComboBox7.SelectedItem.ToString '-- column name for PARCEL ID

        MapDataImportGrid.Columns.Add("MergeID", "MergeID")

        ToolStripProgressBar2.Visible = True
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel8.Text = "Allocating polygons to be grouped..."
        Application.DoEvents()

        ' The maximum is Count - 1 because the bar is set to the 0-based row index.
        ToolStripProgressBar2.Maximum = MapDataImportGrid.Rows.Count - 1
        merge_id = 0
        MergeCount = 0


        row = -1
        Do
            row = row + 1

            ToolStripProgressBar2.Value = row

            If MapDataImportGrid.Rows(row).Cells("Import action").Value = "Merge" Then
                ' A row that already has a MergeID joined an earlier group, so it does not start a
                ' new one.
                search_result = IsNothing(MapDataImportGrid.Rows(row).Cells("MergeID").Value)
                If search_result = True Then
                    selected_shape = MapDataImportGrid.Rows(row).Cells("SID").Value
                    ' colid is the index of the chosen parcel field, as CellValue expects.
                    colid = ToolStripComboBox7.SelectedIndex
                    parid = original_shpfile.CellValue(colid, selected_shape)

                    merge_XX_select_shapes_connected_recursive(original_shpfile, selected_shape, colid, parid)

                    ' Only the selection count is checked, so a group is numbered only when the
                    ' search selected at least one shape.
                    If original_shpfile.NumSelected > 0 Then
                        merge_id = merge_id + 1
                        MergeCount = MergeCount + 1
                        ' The start shape is selected too, so the scan below also copies it to the
                        ' displayed layer.
                        original_shpfile.ShapeSelected(selected_shape) = True
                        MapDataImportGrid.Rows(row).Cells("MergeID").Value = merge_id

                        ' Rows map to shapes through SID, so each selected shape index in the
                        ' reprojected layer marks the same index in the displayed layer.
                        grid_row = -1
                        Do
                            grid_row = grid_row + 1
                            sid = MapDataImportGrid.Rows(grid_row).Cells("SID").Value

                            search_result = original_shpfile.ShapeSelected(sid)
                            If search_result = True Then
                                shpfile.ShapeSelected(sid) = True
                                MapDataImportGrid.Rows(grid_row).Cells("MergeID").Value = merge_id
                            End If

                            search_result = grid_row = MapDataImportGrid.Rows.Count - 1
                            If search_result = True Then
                                Exit Do
                            End If
                        Loop

                        ' Clearing here makes NumSelected for the next group count only that
                        ' group's shapes. Selections on shpfile are not cleared, so they build up
                        ' across groups.
                        original_shpfile.SelectNone()

                    End If
                End If
            End If

            search_result = row = MapDataImportGrid.Rows.Count - 1
            If search_result = True Then
                Exit Do
            End If
        Loop

        remove_layer_by_name("3035", AxMap2)
        ToolStripProgressBar2.Visible = False
        ToolStripStatusLabel8.Visible = False

    End Sub

    ''' <summary>
    ''' Returns True at the first column whose Name equals columnName, and False when none matches,
    ''' including when the grid has no columns.
    ''' </summary>
    Private Function ColumnExists(dgv As DataGridView, columnName As String) As Boolean

        Dim column As DataGridViewColumn
        Dim result As Boolean

        For Each column In dgv.Columns
            result = (column.Name = columnName)
            If result = True Then
                Return True
            End If
        Next

        Return False

    End Function

    Private Sub import_07a_add_areas()

        Dim row, selected_shape As Object
        Dim search_result

        Dim shpfile = AxMap2.Shapefile(current_layer)

        Dim proj_layer As Object
        proj_layer = reproject_3857_to_3035(current_layer, "3035", False, AxMap2)
        Dim original_shpfile = AxMap2.Shapefile(proj_layer)

        Dim shp As Object
        Dim area As Double

        ' The area and data steps can both run, so the column is added only once.
        search_result = Not ColumnExists(MapDataImportGrid, "Area")
        If search_result = True Then
            MapDataImportGrid.Columns.Add("Area", "Area")
        End If

        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel8.Text = "Calculating areas..."
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar2.Visible = True
        Application.DoEvents()

        ToolStripProgressBar2.Maximum = ImportSchemaGrid.Rows.Count - 1
        row = -1

        Do
            row = row + 1
            selected_shape = MapDataImportGrid.Rows(row).Cells("SID").Value
            ' current_shape is form state. After the loop it holds the last row's SID.
            current_shape = selected_shape
            shp = original_shpfile.Shape(current_shape)
            ' The area comes from the reprojected layer, so its units follow that layer's
            ' projection.
            area = shp.Area

            ' Math.Round with 0 digits rounds halves to even: 1234.5 becomes 1234, and 1235.5
            ' becomes 1236.
            area = Math.Round(area, 0)

            MapDataImportGrid.Rows(row).Cells("Area").Value = area

            search_result = row = MapDataImportGrid.Rows.Count - 1
            If search_result = True Then
                Exit Do
            End If
        Loop

        remove_layer_by_name("3035", AxMap2)
        ToolStripProgressBar2.Visible = False
        ToolStripStatusLabel8.Visible = False

    End Sub

    Private Sub import_08_add_data()

        Dim feast_feature_ID, current_row, feast_feature_name, gid, group_name, parid, colid, group_index, answer As Object
        Dim search_result
        Dim attribute_name, current_attribute, feast_feature_group, feast_pid As Object
        Dim sid, shp, shpfile, proj_layer As Object
        Dim area As Double

        shpfile = AxMap2.Shapefile(current_layer)

        proj_layer = reproject_3857_to_3035(current_layer, "3035", False, AxMap2)
        Dim original_shpfile = AxMap2.Shapefile(proj_layer)

        parid = ToolStripComboBox7.SelectedItem.ToString '-- column name for PARCEL ID 

        MapDataImportGrid.Columns.Add("FID", "FID")
        MapDataImportGrid.Columns.Add("Feature name", "Feature name")

        search_result = Not ColumnExists(MapDataImportGrid, "Area")
        If search_result = True Then
            MapDataImportGrid.Columns.Add("Area", "Area")
        End If

        MapDataImportGrid.Columns.Add("GID", "GID")
        MapDataImportGrid.Columns.Add("PID", "PID")
        MapDataImportGrid.Columns.Add("CID", "CID")

        ImportSchemaGrid.Columns.Add("GID", "GID")

        ' Mode 1 puts every schema row into the group chosen in the combo box. Mode 2 gives each
        ' distinct feature name its own group. Any other value creates one new group for all rows.
        If US_Shape_Import_Grouping = 1 Then
            group_index = ToolStripComboBox3.SelectedIndex
            ' An ItemData of 0 means no real group is chosen.
            gid = CInt(CType(ToolStripComboBox3.Items(group_index), clsItemData).ItemData)
            If gid = 0 Then
                ' Yes falls through to create a group.
                answer = MsgBox("No group has been selected. Do you want to create a new group?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Group for imported features")
                ' On No or Cancel, the columns added above and the temporary layer are removed, so
                ' a later run can add them again without clashing.
                If answer = MsgBoxResult.Cancel OrElse answer = MsgBoxResult.No Then
                    remove_layer_by_name("3035", AxMap2)
                    MapDataImportGrid.Columns.Remove("FID")
                    MapDataImportGrid.Columns.Remove("Feature name")
                    MapDataImportGrid.Columns.Remove("GID")
                    MapDataImportGrid.Columns.Remove("PID")
                    MapDataImportGrid.Columns.Remove("CID")
                    ImportSchemaGrid.Columns.Remove("GID")
                End If
                If answer = MsgBoxResult.Cancel Then Exit Sub
                If answer = MsgBoxResult.No Then
                    MsgBox("Please select a group for the import", MsgBoxStyle.Information, "Group for imported features")
                    Exit Sub
                End If

                add_new_group()
                gid = get_new_group_details(1)
                save_group_level(gid, 1, 0)
            End If

            current_row = -1
            Do
                current_row = current_row + 1
                ImportSchemaGrid.Rows(current_row).Cells("GID").Value = gid
                search_result = current_row = ImportSchemaGrid.Rows.Count - 1
                If search_result = True Then
                    Exit Do
                End If
            Loop

        ElseIf US_Shape_Import_Grouping = 2 Then
            current_row = -1
            Do
                current_row = current_row + 1

                group_name = ImportSchemaGrid.Rows(current_row).Cells("FEAST feature").Value

                ' Rows with no feature name are grouped under "Unknown". Names that already have a
                ' group reuse its ID, so equal names share one GID.
                If IsNothing(group_name) Then
                    group_name = "Unknown"
                End If

                search_result = does_group_exist(group_name)
                If search_result = False Then
                    add_new_group_withname(group_name)
                    gid = get_new_group_details(1)
                    save_group_level(gid, 1, 0)
                Else
                    gid = get_group_ID_from_name(group_name)
                End If
                ImportSchemaGrid.Rows(current_row).Cells("GID").Value = gid

                search_result = current_row = ImportSchemaGrid.Rows.Count - 1
                If search_result = True Then
                    Exit Do
                End If
            Loop
        Else
            add_new_group()
            gid = get_new_group_details(1)
            save_group_level(gid, 1, 0)

            current_row = -1
            Do
                current_row = current_row + 1
                ImportSchemaGrid.Rows(current_row).Cells("GID").Value = gid
                search_result = current_row = ImportSchemaGrid.Rows.Count - 1
                If search_result = True Then
                    Exit Do
                End If
            Loop
        End If


        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel8.Text = "Allocating FEAST features..."
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar2.Visible = True
        Application.DoEvents()

        ToolStripProgressBar2.Maximum = ImportSchemaGrid.Rows.Count - 1

        current_row = -1
        Do
            current_row = current_row + 1

            ToolStripProgressBar2.Value = current_row

            ' The "Import data" cell holds the parcel value that this schema row stands for.
            attribute_name = ImportSchemaGrid.Rows(current_row).Cells("Import data").Value
            feast_feature_ID = ImportSchemaGrid.Rows(current_row).Cells("FID").Value

            feast_feature_name = ImportSchemaGrid.Rows(current_row).Cells("FEAST feature").Value

            If IsNothing(feast_feature_name) Then
                feast_feature_name = "Unknown"
            End If

            feast_feature_group = ImportSchemaGrid.Rows(current_row).Cells("GID").Value
            feast_pid = ImportSchemaGrid.Rows(current_row).Cells("PID").Value
            colid = ImportSchemaGrid.Rows(current_row).Cells("CID").Value

            current_attribute = -1
            ' Every map row is scanned for each schema row, so the work is schema rows times map
            ' rows. All map rows with a matching parcel value take this schema row's IDs and name.
            Do
                current_attribute = current_attribute + 1
                ' The cell is found by column name, through late binding on value.
                If MapDataImportGrid.Rows(current_attribute).Cells.Item(parid).value = attribute_name Then
                    MapDataImportGrid.Rows(current_attribute).Cells("GID").Value = feast_feature_group
                    MapDataImportGrid.Rows(current_attribute).Cells("FID").Value = feast_feature_ID
                    MapDataImportGrid.Rows(current_attribute).Cells("PID").Value = feast_pid
                    MapDataImportGrid.Rows(current_attribute).Cells("CID").Value = colid
                    MapDataImportGrid.Rows(current_attribute).Cells("Feature name").Value = feast_feature_name

                    sid = MapDataImportGrid.Rows(current_attribute).Cells("SID").Value
                    current_shape = sid

                    ' The area is read from the reprojected layer and rounded the same way as in
                    ' import_07a_add_areas.
                    shp = original_shpfile.Shape(current_shape)
                    area = shp.Area

                    area = Math.Round(area, 0)

                    MapDataImportGrid.Rows(current_attribute).Cells("Area").Value = area
                End If
                search_result = current_attribute = MapDataImportGrid.Rows.Count - 1
                If search_result = True Then
                    Exit Do
                End If
            Loop

            search_result = current_row = ImportSchemaGrid.Rows.Count - 1
            If search_result = True Then
                Exit Do
            End If
        Loop

        remove_layer_by_name("3035", AxMap2)
        ToolStripProgressBar2.Visible = False
        ToolStripStatusLabel8.Visible = False

    End Sub

    Private Sub MapDataImportGrid_Click(sender As Object, e As EventArgs) Handles MapDataImportGrid.Click

        ' The shape is shown only while the split container's second panel is visible.
        If SplitContainer4.Panel2Collapsed = False Then
            show_selected_shape_on_map(True)
        End If

    End Sub

    Private Sub MapDataImportGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MapDataImportGrid.KeyDown
        dgv_key_down_generic(MapDataImportGrid, e)
    End Sub

    Private Sub ToolStripButton36_Click(sender As Object, e As EventArgs) Handles ToolStripButton36.Click
        'refresh the grid from the layer, dropping edits not saved
        If AxMap2.NumLayers = 0 Then Exit Sub
        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
    End Sub

    ''' <summary>
    ''' Writes the cells edited in the grid into the attribute table of the layer. Each row's SID is
    ''' its shape index, and each field takes the cell of the grid column of the same name.
    ''' </summary>
    Private Sub ToolStripButton37_Click(sender As Object, e As EventArgs) Handles ToolStripButton37.Click
        If MapDataImportGrid.Rows.Count = 0 Then Exit Sub
        Dim shapefile_layer As MapWinGIS.Shapefile = AxMap2.Shapefile(current_layer)
        Dim fname As String
        ' EditCellValue needs the table to be in edit mode. StopEditingTable(True) then applies
        ' the changes.
        shapefile_layer.StartEditingTable()
        For Each grid_row As DataGridViewRow In MapDataImportGrid.Rows
            For f As Integer = 0 To shapefile_layer.NumFields - 1
                fname = shapefile_layer.Field(f).Name
                ' Fields with no grid column of the same name keep their values, and grid-only
                ' columns such as MergeID or Area are never written.
                If MapDataImportGrid.Columns.Contains(fname) Then
                    ' The SID cell gives the shape index, so rows can be in any order.
                    shapefile_layer.EditCellValue(f, grid_row.Cells("SID").Value, grid_row.Cells(fname).Value)
                End If
            Next
        Next
        shapefile_layer.StopEditingTable(True)
    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click

        ' The grid is reloaded from current_layer afterwards, so it shows the layer's attributes
        ' as they are after this step.
        import_09_features_to_data_file()

        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)

    End Sub

End Class
