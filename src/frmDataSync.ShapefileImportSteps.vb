' Runs the shapefile import workflow on this form. A tab-separated import schema is read into
' ImportSchemaGrid, and its rows are matched against the chosen field of the import layer in
' MapDataImportGrid to give each shape an action. Shapes marked Delete, shapes encompassed by a
' same-valued shape, and shapes grouped by merge ID are then removed or aggregated on AxMap2.
' Separation builds the import layer, sets current_layer to 1 and loads MapDataImportGrid, which
' the later steps read by SID and column name. The handlers share form state such as
' current_layer, skipflag, MergeCount and the last-used folders.
Imports System.IO
Imports MapWinGIS


Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

#Region "  ***Import new data***"

    Private Sub ToolStripButton28_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton28.Click
        'Open CSV file
        Dim csvfile As Object = OpenCSVFile_Dialog()
        ' OpenCSVFile_Dialog returns "" when the dialog closes without a file, so nothing is
        ' loaded.
        If csvfile = "" Then Exit Sub

        import_setup_ImportSchemaGrid()

        Dim UQS_line_count As Int32 = File.ReadAllLines(csvfile).Length

        Dim csvline As Object
        Dim linenumber As Object = 0
        Dim tab As Char = vbTab

        Dim rowidx As Object = 0
        Dim cellidx As Object = 0

        'go into file
        For Each line In System.IO.File.ReadAllLines(csvfile)
            linenumber = linenumber + 1
            If linenumber = 1 Then
                If Not line = "FEAST import schema" Then
                    MsgBox("Thie file is not a valid FEAST import schema. Please select a different file", MsgBoxStyle.Exclamation, "Invalid file")
                    Exit Sub
                End If
            ElseIf linenumber = 2 Then

                csvline = line
                Dim ind As Object = -1
                Do
                    ind = ind + 1
                    If ToolStripComboBox7.Items.Item((ind)).ToString = csvline Then
                        ToolStripComboBox7.SelectedIndex = ind
                        'reload grids
                        import_setup_ImportSchemaGrid()
                        Exit Do
                    End If
                    If ind = ToolStripComboBox7.Items.Count - 1 Then
                        MsgBox("The import field cannot be found in the shapefile selected for import. There the import schema may not be valid.", MsgBoxStyle.Critical, "Import field not found")
                        Exit Do
                    End If
                Loop

            ElseIf linenumber = 3 Then
                'header, do nothing

            Else
                ImportSchemaGrid.Rows.Add()
                rowidx = ImportSchemaGrid.Rows.Count - 1
                Dim words As String() = line.Split(tab)

                ' Word 0 goes to cell 0 and word w (w of 1 or more) goes to cell w+1, which leaves
                ' cell 1 for the feature type name. For example, a line with four words fills
                ' cells 0, 2, 3 and 4.
                For w As Integer = 0 To words.GetUpperBound(0)
                    If w = 0 Then
                        cellidx = 0
                    Else
                        cellidx = w + 1
                    End If
                    ImportSchemaGrid.Rows(rowidx).Cells.Item(cellidx).Value = words(w)

                    ' The third word holds the feature code. Its name from
                    ' Feature_Type_Name_data_dictionary fills cell 1, or "Unknown" when the code
                    ' is blank.
                    If w = 2 Then
                        If words(w) = "" Then
                            ImportSchemaGrid.Rows(rowidx).Cells(1).Value = "Unknown"
                        Else
                            Dim feature_code As Object = CInt(words(w))
                            If Not IsNothing(feature_code) = True Then
                                ImportSchemaGrid.Rows(rowidx).Cells(1).Value = Feature_Type_Name_data_dictionary(feature_code)
                            End If
                        End If
                    End If

                Next
            End If

        Next

        ' Rows are ordered by the value they match in the shapefile before the FEAST lookups run
        ' over them.
        ImportSchemaGrid.Sort(ImportSchemaGrid.Columns("Import data"), System.ComponentModel.ListSortDirection.Ascending)

        ' After the schema is in the grid, FEAST features and then their parameters are fetched,
        ' and attributes are translated last.
        import_get_FEAST_features()
        import_get_FEAST_feature_parameters()
        Import_translate_attributes()

        ImportSchemaGrid.Visible = True

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Returns the chosen path, or "" when no file is picked. The folder is remembered in
    ''' lastpath_csv and saved as a setting, so the next dialog opens there.
    ''' </summary>
    Private Function OpenCSVFile_Dialog()
        OpenCSVFile_Dialog = ""
        Dim ImportDataDlg As New OpenFileDialog
        ImportDataDlg.Filter = "Data File (*.csv)|*.csv"
        ImportDataDlg.Title = "Open FEAST import schema"
        Dim importdatapath As Object
        If lastpath_csv = "" Then
            ImportDataDlg.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Else
            ImportDataDlg.InitialDirectory = lastpath_csv
        End If

        ImportDataDlg.ShowDialog()

        If Not ImportDataDlg.FileName = "" Then
            importdatapath = ImportDataDlg.FileName
        Else
            Exit Function
        End If

        lastpath_csv = Path.GetDirectoryName(importdatapath)
        SaveSetting(Application.ProductName, "Settings", "lastpath_csv", lastpath_csv)

        OpenCSVFile_Dialog = importdatapath
    End Function

    ''' <summary>
    ''' Assigns each shape its schema action first, because the merge identification that follows
    ''' works on the grid holding those actions.
    ''' </summary>
    Private Sub ToolStripButton14_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton14.Click
        import_03a_add_action_to_grid()
        import_05_merge_identify_polygons()
    End Sub

    ''' <summary>
    ''' Works on AxMap1's first layer rather than AxMap2, and leaves current_layer set to 0.
    ''' </summary>
    Private Sub ToolStripButton16_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton16.Click
        current_layer = 0
        Dim shapefile_import_layer As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        shapefile_import_layer.SelectNone()
        AxMap1.Redraw()
    End Sub

    ''' <summary>
    ''' For each merge ID from 1 to MergeCount, selects every grid row carrying that MergeID and
    ''' aggregates those shapes into a new shape. The field value of the last matching shape is
    ''' written onto the new shape. Once every merge ID is done, all the original shapes are
    ''' selected and deleted together.
    ''' </summary>
    Private Sub import_06_merge_polygons()
        If MergeCount = 0 Then Exit Sub

        'get polygons to merge
        Dim shapefile_layer As MapWinGIS.Shapefile = AxMap2.Shapefile(current_layer)


        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel8.Text = "Merging polygons..."
        Me.ToolStripProgressBar2.Maximum = MergeCount
        Me.ToolStripProgressBar2.Visible = True
        Me.ToolStripStatusLabel8.Visible = True
        Dim merged_sids As New ListBox
        Application.DoEvents()

        ' c starts at 1 and the loop exits after c equals MergeCount, so it runs exactly
        ' MergeCount times and doubles as the progress value.
        Dim c As Object = 0
        Do
            c = c + 1
            ToolStripProgressBar2.Value = c
            shapefile_layer.SelectNone()

            Dim ids As Object = c
            Dim i3 As Object = 0
            Dim i2 As Object = -1
            Do
                i2 = i2 + 1
                ' Scans every grid row on each pass. i3 keeps the SID of the last row that
                ' matched, and that shape is the source of dval.
                If MapDataImportGrid.Rows(i2).Cells("MergeID").Value = ids Then
                    i3 = MapDataImportGrid.Rows(i2).Cells("SID").Value
                    shapefile_layer.ShapeSelected(i3) = True
                    merged_sids.Items.Add(i3)
                End If
                If i2 = MapDataImportGrid.Rows.Count - 1 Then Exit Do
            Loop

            ' Treats the combo's selected index as the shapefile field index, which holds while
            ' the combo lists the layer's fields in field order.
            Dim fieldind As Object = ToolStripComboBox7.SelectedIndex
            Dim dval As Object = shapefile_layer.CellValue(fieldind, i3)

            Dim i As Object = Aggregate_Features_central_01_create_aggregate_shape(current_layer, current_layer, True, AxMap2)
            Dim result As Object = Aggregate_Features_03_add_data_to_shape _
            (i, shapefile_layer, dval, fieldind)


            If c = MergeCount Then
                Exit Do
            End If
        Loop

        ' Deletion waits until every merge is done, and the grid's SIDs serve as shape indices all
        ' through the merge loop.
        shapefile_layer.SelectNone()
        Dim ind As Object = -1
        Do
            ind = ind + 1
            Dim i As Object = CInt(merged_sids.Items.Item((ind)).ToString)
            shapefile_layer.ShapeSelected(i) = True
            If ind = merged_sids.Items.Count - 1 Then Exit Do
        Loop

        Aggregate_Features_central_02_delete_selected(AxMap2)
        Me.ToolStripProgressBar2.Visible = False
        Me.ToolStripStatusLabel8.Visible = False


    End Sub
    ''' <summary>
    ''' Writes dval into field findex of shape SID between start and stop of editing, with the stop
    ''' call saving the edits. The return value is always Nothing.
    ''' </summary>
    Private Function Aggregate_Features_03_add_data_to_shape(ByVal SID As Integer, ByVal shapefile2 As MapWinGIS.Shapefile, ByVal dval As String, ByVal findex As Integer)
        Aggregate_Features_03_add_data_to_shape = Nothing

        'begin editing
        shapefile2.StartEditingShapes(True)
        shapefile2.StartEditingTable()

        'add value to cell
        shapefile2.EditCellValue(findex, SID, dval)

        shapefile2.StopEditingShapes(True, True)
    End Function
    Private Sub ToolStripComboBox7_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ToolStripComboBox7.SelectedIndexChanged
        ' When skipflag is 1 the selection change is ignored and the fields are not reloaded.
        If skipflag = 1 Then Exit Sub
        import_Load_shapefile_fields()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Creates an in-memory "Import layer" on AxMap2 and copies every field name and type from
    ''' layer 0 into it. It then fills the new layer with separated shapes from layer 0, showing
    ''' progress on ToolStripProgressBar2. The import grid is hidden while separation runs.
    ''' </summary>
    Private Sub import_01_separate()
        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        'create layer
        current_layer = create_memory_layer_features(AxMap2, "Import layer", False)

        'copy over fields
        Dim shapefile_old As MapWinGIS.Shapefile = AxMap2.Shapefile(0)
        Dim shapefile_import As MapWinGIS.Shapefile = AxMap2.Shapefile(current_layer)
        shapefile_import.StartEditingTable()

        ' Each field is appended at the end, so the new layer keeps layer 0's field order, which
        ' the field-index use of ToolStripComboBox7 depends on.
        For fn = 0 To shapefile_old.NumFields - 1
            Dim new_field As MapWinGIS.Field = New MapWinGIS.Field
            new_field.Name = shapefile_old.Field(fn).Name
            new_field.Type = shapefile_old.Field(fn).Type

            Dim nfind As Object = shapefile_import.EditInsertField(new_field, shapefile_import.NumFields)

        Next

        'create separate polygons
        MapDataImportGrid.Visible = False

        Separate_Features_central_01_create_separate_shapes_original _
        (0, current_layer, False, AxMap2, True, ToolStripProgressBar2)

        ' Refills ToolStripComboBox7 with the field names used for matching.
        get_map_layer_fields(ToolStripComboBox7, False)
        MapDataImportGrid.Visible = True

        'clear selection
        shapefile_old.SelectNone()

        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False
    End Sub
    ''' <summary>
    ''' Separation reads layer 0. The grid is then loaded from layer 1, which the later steps use as
    ''' current_layer.
    ''' </summary>
    Private Sub ToolStripButton17_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton17.Click
        current_layer = 0
        import_01_separate()
        current_layer = 1
        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)

    End Sub

    Private Sub ToolStripButton39_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton39.Click
        'merge poygons
        import_06_merge_polygons()
        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
    End Sub

    Private Sub ToolStripButton18_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton18.Click
        import_08_add_data()
    End Sub

    Private Sub ToolStripButton19_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton19.Click
        import_03a_add_action_to_grid()
        import_03b_delete_unwanted()
        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
    End Sub
    ''' <summary>
    ''' Adds an "Import action" column. For each schema row, its Action is copied to every grid row
    ''' whose value in the selected field equals the schema's Import data. If several schema rows
    ''' match the same grid row, the last one wins. For example, a schema row with Import data "A12"
    ''' and Action "Delete" marks every shape whose field value is "A12".
    ''' </summary>
    Public Sub import_03a_add_action_to_grid()
        MapDataImportGrid.Columns.Add("Import action", "Import action")
        Dim excel_import_data As Object
        Dim shapefile_original_data As Object

        Dim fieldname As Object = ToolStripComboBox7.SelectedItem.ToString

        Dim i1 As Object = -1
        Do
            i1 = i1 + 1
            Dim action As Object = ImportSchemaGrid.Rows(i1).Cells("Action").Value
            excel_import_data = ImportSchemaGrid.Rows(i1).Cells("Import data").Value
            ' DBNull is turned into Nothing on both sides so that blank cells can be compared with
            ' = instead of raising an error.
            If IsDBNull(excel_import_data) = True Then excel_import_data = Nothing

            Dim i2 As Object = -1
            Do
                i2 = i2 + 1
                shapefile_original_data = MapDataImportGrid.Rows(i2).Cells.Item(fieldname).value
                If IsDBNull(shapefile_original_data) = True Then shapefile_original_data = Nothing
                If shapefile_original_data = excel_import_data Then
                    MapDataImportGrid.Rows(i2).Cells.Item("Import action").Value = action
                End If
                If i2 = MapDataImportGrid.Rows.Count - 1 Then Exit Do
            Loop


            If i1 = ImportSchemaGrid.Rows.Count - 1 Then Exit Do
        Loop

    End Sub


    ''' <summary>
    ''' Deletes every field except "LID" and "Land name". It walks from the last field down to index
    ''' 0, so deleting a field never shifts the index of a field still to be visited.
    ''' </summary>
    Private Sub import_10_delete_data_fields()
        Dim shapefile_layer As MapWinGIS.Shapefile = AxMap2.Shapefile(current_layer)

        shapefile_layer.StartEditingShapes(True)
        shapefile_layer.StartEditingTable()
        Dim c As Object
        c = shapefile_layer.NumFields()

        Do
            c = c - 1
            If shapefile_layer.Field(c).Name <> "LID" And _
            shapefile_layer.Field(c).Name <> "Land name" Then
                shapefile_layer.EditDeleteField(c)
            End If

            If c = 0 Then Exit Do
        Loop

        shapefile_layer.StopEditingShapes(True, True)

    End Sub

    ''' <summary>
    ''' Selects exactly the shapes whose grid row has the action "Delete", clearing selection on all
    ''' the others and marking their SID cells orange, then deletes the selection in one call.
    ''' </summary>
    Private Sub import_03b_delete_unwanted()
        Dim shapefile_import_layer As MapWinGIS.Shapefile = AxMap2.Shapefile(current_layer)
        shapefile_import_layer.SelectNone()

        Dim ip As Object = -1
        Dim ind As Object

        Do
            ip = ip + 1
            ind = MapDataImportGrid.Rows(ip).Cells("SID").Value

            If MapDataImportGrid.Rows(ip).Cells("Import action").Value = "Delete" Then
                MapDataImportGrid.Rows(ip).Cells("SID").Style.BackColor = Color.Orange
                shapefile_import_layer.ShapeSelected(ind) = True
            Else
                shapefile_import_layer.ShapeSelected(ind) = False
            End If

            If ip = MapDataImportGrid.Rows.Count - 1 Then Exit Do
        Loop


        Aggregate_Features_central_02_delete_selected(AxMap2)

    End Sub
    ''' <summary>
    ''' Takes each shape c in turn on a reprojected copy of the layer. Every other shape with the
    ''' same field value whose polygon lies wholly inside c is marked Delete. Shapes already marked
    ''' are skipped both as container and as candidate, so of two identical shapes only one is
    ''' removed.
    ''' </summary>
    Private Sub import_04_delete_encompassed()
        MapDataImportGrid.Columns.Add("Import action", "Import action")

        ToolStripProgressBar2.Visible = True
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel8.Text = "Deleting polygons encompassed..."
        Application.DoEvents()
        ToolStripProgressBar2.Maximum = MapDataImportGrid.Rows.Count - 1

        Dim shapefile_layer As MapWinGIS.Shapefile = AxMap2.Shapefile(current_layer)

        'make sure both shapefiles are in the same projection
        Dim proj_layer As Object = reproject_3857_to_3035(current_layer, "3035", False, AxMap2)

        Dim shapefile_layer_3035 As MapWinGIS.Shapefile = AxMap2.Shapefile(proj_layer)

        'get ids for shapes to delete
        Dim al_del As New Collections.Generic.List(Of Integer)

        Dim c As Integer
        For c = 0 To shapefile_layer_3035.NumShapes - 1
            ToolStripProgressBar2.Value = c
            Dim sid As Object = MapDataImportGrid.Rows(c).Cells("SID").Value
            Dim shape_y As MapWinGIS.Shape = shapefile_layer_3035.Shape(c)

            'get featuid(s) to check
            Dim fieldind As Object = ToolStripComboBox7.SelectedIndex
            Dim dval As Object = shapefile_layer_3035.CellValue(fieldind, sid)

            ' A shape already marked for deletion is not used as a container for others.
            If al_del.Contains(c) Then Continue For

            'now do each of the others against the first
            Dim b As Integer
            For b = 0 To shapefile_layer_3035.NumShapes - 1
                If c = b Then Continue For
                If al_del.Contains(b) Then Continue For
                Dim shape_x As MapWinGIS.Shape = shapefile_layer_3035.Shape(b)
                Dim other_val As String = shapefile_layer_3035.CellValue(fieldind, b).ToString
                If Not dval = other_val Then Continue For

                ' For example, if shapes 2 and 5 share the value "X" and 5 lies inside 2, then at
                ' c=2 shape 5 joins al_del and its row is marked Delete.
                Dim is_cont As Boolean = IsShapeContained(shape_x, shape_y)
                If is_cont = True Then
                    al_del.Add(b)
                    MapDataImportGrid.Rows(b).Cells("Import action").Value = "Delete"

                End If

            Next
        Next

        'remove reprojected layer from map
        remove_layer_by_name("3035", AxMap2)

        ' Deletion is applied to the original layer, not the reprojected copy, by selecting the
        ' rows marked Delete by their SID.
        shapefile_layer.SelectNone()
        Dim ind As Object = -1
        Do
            ind = ind + 1
            Dim sid As Object = MapDataImportGrid.Rows(ind).Cells("SID").Value
            If MapDataImportGrid.Rows(ind).Cells("Import action").Value = "Delete" Then
                MapDataImportGrid.Rows(ind).Cells("SID").Style.BackColor = Color.Orange
                shapefile_layer.ShapeSelected(sid) = True
            Else
                shapefile_layer.ShapeSelected(sid) = False
            End If

            If ind = MapDataImportGrid.Rows.Count - 1 Then Exit Do
        Loop
        Aggregate_Features_central_02_delete_selected(AxMap2)

        ToolStripProgressBar2.Visible = False
        ToolStripStatusLabel8.Visible = False

    End Sub

    ''' <summary>
    ''' The bounding-box test is a cheap early rejection. After it, every vertex of inner must fall
    ''' inside outer. Only vertices are tested, not the edges between them.
    ''' </summary>
    Function IsShapeContained(inner As MapWinGIS.Shape, outer As MapWinGIS.Shape) As Boolean
        If Not ExtentsContained(inner.Extents, outer.Extents) Then Return False
        Dim p As Integer
        For p = 0 To inner.numPoints - 1
            'Test each point
            Dim ip As New MapWinGIS.Point
            ip.x = inner.Point(p).x
            ip.y = inner.Point(p).y
            If Not outer.PointInThisPoly(ip) Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Bounds are inclusive, so equal extents count as contained. For example, an inner x range of
    ''' 2 to 5 fits inside an outer range of 0 to 5.
    ''' </summary>
    Function ExtentsContained(ByVal inner As MapWinGIS.Extents, ByVal outer As MapWinGIS.Extents) As Boolean
        If inner.xMin >= outer.xMin AndAlso inner.xMax <= outer.xMax Then
            If inner.yMin >= outer.yMin AndAlso inner.yMax <= outer.yMax Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Leaving tab 0 while import data is unsaved (Import_file_Save_Status 1) asks whether to save.
    ''' Cancel returns to tab 0. Yes returns to tab 0 and saves. No goes on to open the project
    ''' files and resets current_layer to 0.
    ''' </summary>
    Private Sub TabControl6_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl6.SelectedIndexChanged
        If TabControl6.SelectedIndex = 0 Then Exit Sub

        If Import_file_Save_Status = 1 Then
            Dim MsgB2 As Object = MsgBox("The data for the previous import has not been saved yet. Do you want to save this data file?", _
            MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Shapefile import")

            If MsgB2 = MsgBoxResult.Cancel Then
                'change tab index back
                TabControl6.SelectedIndex = 0
                Exit Sub

            ElseIf MsgB2 = MsgBoxResult.Yes Then
                TabControl6.SelectedIndex = 0
                save_imported_data()
                Exit Sub
            End If

        End If

        open_project_files(True)
        land_groups_toolstripcombo(ToolStripComboBox3, True, 0)
        current_layer = 0

    End Sub


    Private Sub ToolStripButton23_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton23.Click
        Dim shapefile_import_layer As MapWinGIS.Shapefile = AxMap2.Shapefile(current_layer)
        shapefile_import_layer.SelectNone()
        AxMap2.Redraw()

        ' The feature records report is refreshed only when the import layer (index 1) is current.
        If current_layer = 1 Then
            import_report(WebBrowser4, 1)
        End If


    End Sub


    ''' <summary>
    ''' Selects the polygons of the current layer that intersect any polygon of a shapefile the user
    ''' opens, in place of the selection there was. A cancelled dialog leaves the selection as it is.
    ''' </summary>
    Private Sub ToolStripButton38_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton38.Click
        If AxMap2.NumLayers = 0 Then Exit Sub
        Dim OpenFileDialog1 As OpenFileDialog = New OpenFileDialog()
        OpenFileDialog1.Filter = "Shapefile (*.shp)|*.shp"
        OpenFileDialog1.Title = "Open Shapefile"
        If lastpath_shp = "" Then
            OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            OpenFileDialog1.InitialDirectory = lastpath_shp
        End If
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName = "" Then Exit Sub
        lastpath_shp = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
        SaveSetting(Application.ProductName, "Settings", "lastpath_shp", lastpath_shp)

        Dim sfSelect As MapWinGIS.Shapefile = New ShapefileClass()
        sfSelect.Open(OpenFileDialog1.FileName)
        Dim shapefile_layer As MapWinGIS.Shapefile = AxMap2.Shapefile(current_layer)
        Dim selected_shapes As Object = Nothing
        shapefile_layer.SelectNone()
        ' SelectByShapefile returns the matching shape indices in selected_shapes, and they are
        ' applied by setting ShapeSelected on each one. When no shape intersects, the selection
        ' stays cleared.
        If shapefile_layer.SelectByShapefile(sfSelect, tkSpatialRelation.srIntersects, False, selected_shapes) Then
            For Each sIndex As Integer In selected_shapes
                shapefile_layer.ShapeSelected(sIndex) = True
            Next
        End If
        ' The selecting shapefile is closed once its shapes have been used, and it is never added
        ' to the map.
        sfSelect.Close()
        AxMap2.Redraw()

        'Refresh feature records report
        import_report(WebBrowser4, 1)
    End Sub

    Private Sub ToolStripButton20_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton20.Click
        add_labels(AxMap2, ToolStripComboBox9)
    End Sub

    Private Sub ToolStripButton21_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton21.Click
        clear_labels(AxMap2)
    End Sub


    Private Sub ToolStripComboBox10_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ToolStripComboBox10.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ' Sets the transparency of the current layer from the combo, unless skipflag is 1.
        set_layer_trans(AxMap2, ToolStripComboBox10, current_layer)
    End Sub


    Private Sub ToolStripButton22_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton22.Click
        ' Collapses the second panel of SplitContainer4.
        Me.SplitContainer4.Panel2Collapsed = True
    End Sub


#End Region

End Class
