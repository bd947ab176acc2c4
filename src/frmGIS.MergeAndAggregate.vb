Imports MapWinGIS
Imports System.IO
Imports System.Threading.Thread
Imports System.Type
Imports System.Math
Imports MapWinGIS.Point
Imports MapWinGIS.ITool
Imports System.Convert
Imports System.IO.Compression
Imports System.Object
Imports Ionic.Zip


Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    Private Sub MergeSelectedBufferToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MergeSelectedBufferToolStripMenuItem.Click
        Dim buffer_lh, layer_position, merged_LH As Object

        ' The layer is added before the prompt, so it stays on the map even when the prompt is
        ' cancelled. A cancelled InputBox returns an empty string, which fails IsNumeric.
        Dim tempmap3 As New MapWinGIS.Shapefile
        tempmap3.CreateNewWithShapeID("", ShpfileType.SHP_POLYGON)
        AxMap1.AddLayer(tempmap3, True)
        ' AddLayer appends, so the new layer sits at position NumLayers - 1. Its handle is looked
        ' up from that position because the two can differ.
        layer_position = AxMap1.NumLayers - 1
        merged_LH = AxMap1.get_LayerHandle(layer_position)
        AxMap1.set_LayerName(merged_LH, "Merged buffer")
        LayerList(False)

        buffer_lh = InputBox("Buffer Layer Handle:", "Target test")

        If IsNumeric(buffer_lh) = False Then Exit Sub

        mymerged_shape(buffer_lh, merged_LH, False)
        AxMap1.Redraw()
        LayerList(True)
    End Sub

    Private Sub mymerged_shape(ByVal Buffer_LH As Object, ByVal Merged_LH As Object, ByVal selected_only As Object)
        Dim ID As Object
        Dim current_part, current_point, Part, poly_end_ID, num_points_this_part As Integer
        Dim shapefile_Buffer, Shapefile_Merged As Shapefile
        shapefile_Buffer = AxMap1.get_Shapefile(Buffer_LH)
        Shapefile_Merged = AxMap1.get_Shapefile(Merged_LH)


        Dim tempshape2 As New Shape
        tempshape2.Create(ShpfileType.SHP_POLYGON)

        ID = -1
        If shapefile_Buffer.NumShapes = 0 Then Exit Sub
        ' Do ... Loop Until runs the body once before testing. The GoTo jumps to the test, so
        ' unselected shapes still move the loop on.
        Do
            ID = ID + 1
            If selected_only = True Then
                If shapefile_Buffer.ShapeSelected(ID) = False Then GoTo skip
            End If
            Dim origin_shape = shapefile_Buffer.Shape(ID)

            For current_part = 0 To origin_shape.NumParts - 1
                Part = origin_shape.Part(current_part)
                ' The last part runs to the shape's final point and every other part ends just
                ' before the next part's start. Example: part starts 0 and 5 with 9 points give
                ' points 0 to 4 and 5 to 8.
                If current_part = origin_shape.NumParts - 1 Then
                    poly_end_ID = origin_shape.numPoints - 1 'the last PointID of the current Part
                Else
                    poly_end_ID = origin_shape.Part(current_part + 1) - 1
                End If
                num_points_this_part = poly_end_ID - Part + 1 'NumPoints in this part
                For current_point = Part To poly_end_ID
                    tempshape2.AddPoint(origin_shape.Point(current_point).x, origin_shape.Point(current_point).y)
                Next current_point

                ' Points of each part were just appended, so the part starts numPoints minus that
                ' part's count back, and it goes after all existing parts. Example: 10 points
                ' already there plus 5 added gives numPoints 15 and a part start of 10.
                tempshape2.InsertPart(tempshape2.numPoints - num_points_this_part, tempshape2.NumParts)
            Next current_part
skip:
        Loop Until ID = shapefile_Buffer.NumShapes - 1



        'put all the polygons into a single multi shape in the merge layer
        Dim field_index, num, x, LID_field, feature_type_name, GID, column_name, cell_value, column, feature_type_ID, Area As Object
        Dim TempID As Integer


        Shapefile_Merged.StartEditingShapes()
        ' TempID is the new shape's row index. The attribute edits below need that row to exist,
        ' so the shape is added first.
        TempID = Shapefile_Merged.EditAddShape(tempshape2)

        feature_type_ID = 42 'default feature type
        GID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        feature_type_name = Feature_Type_Name_data_dictionary.Item(feature_type_ID)

        'create a feature 
        Dim New_land_name As Object = get_new_feature_name(feature_type_name)

        add_new_land_withname(GID, New_land_name, feature_type_ID, 1)

        'load new features data into datagrid
        x = get_new_land_details(1)
        ' skipflag stays 1 through the grid load and the visibility changes and is reset to 0 only
        ' after them.
        skipflag = 1
        load_feature_data_local(x)

        num = TempID
        LID_field = get_field_index_from_name(Shapefile_Merged, "LID")
        Dim land_name_field = get_field_index_from_name(Shapefile_Merged, "Land name")
        Shapefile_Merged.StartEditingTable() '( Optional eventHandler As ICallback) 
        Shapefile_Merged.EditCellValue(LID_field, num, x)
        Shapefile_Merged.EditCellValue(land_name_field, num, New_land_name)

        column = 2
        ' column starts at 3, so the first three grid columns are never copied. Each later column
        ' is matched to a shapefile field by its column name. Values come from the grid's last
        ' row.
        Do
            column = column + 1
            column_name = Me.DGV_DataMerge.Columns.Item(column).name
            cell_value = Me.DGV_DataMerge.Rows.Item(Me.DGV_DataMerge.Rows.Count - 1).Cells.Item(column).Value

            field_index = get_field_index_from_name(Shapefile_Merged, column_name)

            Shapefile_Merged.EditCellValue(field_index, TempID, cell_value)
        Loop Until column = Me.DGV_DataMerge.Columns.Count - 1
        Shapefile_Merged.StopEditingTable()

        Shapefile_Merged.Save()

        current_shape = num

        FeatureDataGrid.Visible = True
        WebBrowser5.Visible = True
        ToolStrip16.Visible = True
        skipflag = 0

        'recalculate feature area
        Area = GetArea(x, True)


    End Sub


    Private Sub IntersectionOfMergedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntersectionOfMergedToolStripMenuItem.Click
        Dim layer_position, intersection_LH As Object

        ' As with the merged buffer, the empty layer is created before either handle is asked for
        ' and stays if the input is rejected.
        Dim tempmap4 As New MapWinGIS.Shapefile
        tempmap4.CreateNewWithShapeID("", ShpfileType.SHP_POLYGON)
        AxMap1.AddLayer(tempmap4, True)
        layer_position = AxMap1.NumLayers - 1
        intersection_LH = AxMap1.get_LayerHandle(layer_position)
        AxMap1.set_LayerName(intersection_LH, "Intersection")
        LayerList(False)

        Dim layer1_lh As Object = InputBox("Layer 1 Handle:", "Target test")
        Dim layer2_lh As Object
        If IsNumeric(layer1_lh) = False Then Exit Sub
        layer2_lh = InputBox("Layer 2 Handle:", "Target test")
        If IsNumeric(layer2_lh) = False Then Exit Sub

        Intersection_multipart_shapes_NEW(layer1_lh, layer2_lh, intersection_LH, False, AxMap1)
        AxMap1.Redraw()
        LayerList(True)
    End Sub


    Private Sub AggergateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggergateToolStripMenuItem.Click
        'This is the default aggregate method to join (merge) all of the polygons on a layer.
        'All of the features on the layer are selected before the aggregating is done.
        aggregate_shapes(current_layer)
    End Sub


    Private Sub aggregate_shapes(ByVal LH As Object)
        Dim i, aggregated As Object
        Dim tempfield As Field
        Dim Shapefile_in As MapWinGIS.Shapefile
        Dim aggregate_shapefile As MapWinGIS.Shapefile
        Shapefile_in = AxMap1.get_Shapefile(LH)

        ' The Do loop below always runs at least once, so an empty layer has to return here.
        If Shapefile_in.NumShapes = 0 Then Exit Sub

        'reproject from EPSG:3857 to EPSG:3035
        LH = reproject_3857_to_3035(LH, "3035 Features", False, AxMap1)
        aggregate_shapefile = AxMap1.get_Shapefile(LH)

        'add a TempID field
        tempfield = New Field
        tempfield.Name = "TempID"
        tempfield.Type = FieldType.INTEGER_FIELD
        aggregate_shapefile.EditInsertField(tempfield, Shapefile_in.NumFields)


        i = -1
        ' Every feature gets the same TempID value 1, so all of them fall into one aggregation
        ' group.
        Do
            i = i + 1
            aggregate_shapefile.ShapeSelected(i) = True 'select the feature
            'add the TempID to the feature attribute table
            aggregate_shapefile.EditCellValue(Shapefile_in.NumFields, i, 1)

        Loop Until i = Shapefile_in.NumShapes - 1

        'aggregate the selected polygons
        aggregated = aggregate_shapefile.AggregateShapes(True, Shapefile_in.NumFields)
        AxMap1.AddLayer(aggregated, False)
        ' The aggregated layer was just appended, so it is the last layer.
        LH = AxMap1.get_LayerHandle(AxMap1.NumLayers - 1)
        AxMap1.set_LayerName(LH, "3035 Aggregated")

        'reproject to WGS84 Pseudo-Mercator CRS EPSG:3857
        reproject_3035_to_3857(LH, "3857 Aggregated", False, AxMap1)

        aggregate_shapefile.SelectNone()
        AxMap1.Redraw()
        LayerList(True)
    End Sub


    Private Sub DissolveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DissolveToolStripMenuItem.Click
        'dissolve the selected polygons of the current layer into a memory layer
        dissolve_shapes_memory_layer(current_layer, True, AxMap1)
        AxMap1.Redraw()
        LayerList(True)
    End Sub
    Private Sub MyMergeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyMergeToolStripMenuItem.Click
        Aggregate_Features_00_Hub()
    End Sub
    Public Sub Aggregate_Features_00_Hub()
        'This method merges the selected polygons into one shape and deletes the selected origin polygons.
        'Each shape in the shapefile has an LID and a land name that link it to its data.


        Dim LID, FID As Object
        Dim copy_LID, Area, LID_field, ID, i, counter, plandataname, land_name_field, land_name_value As Object
        Dim oldFID, newFID As Object
        Dim Shapefile1 As Shapefile = AxMap1.get_Shapefile(current_layer)
        Dim state, answer, type_answer As Object
        Dim myinputbox As frmMyInputBox
        ' The selection scans below run their body at least once, so they depend on this check
        ' that the layer is not empty.
        If Shapefile1.NumShapes = 0 Then MsgBox("The current map layer has no features to aggregate.", MsgBoxStyle.Critical, "Cannot aggregate selected features into one polygon") : Exit Sub

        copy_LID = 0
        FID = 0
        LID_field = get_field_index_from_name(Shapefile1, "LID")
        land_name_field = get_field_index_from_name(Shapefile1, "Land name")

        'check to see if all of the features selected are the same feature type 
        oldFID = 0
        state = True
        counter = 0
        newFID = 0
        ID = -1
        Do
            ID = ID + 1
            If Shapefile1.ShapeSelected(ID) = True Then
                counter = counter + 1
                If state = True Then
                    LID = Shapefile1.CellValue(LID_field, ID)
                    newFID = Land_Feature_data_dictionary.Item(LID)

                    If oldFID = 0 Then
                        '1st pass
                        oldFID = newFID
                    Else
                        If newFID <> oldFID Then state = False
                    End If
                End If
            End If

        Loop Until ID = Shapefile1.NumShapes - 1

        ' FID stays 0 when the types differ. It becomes the default 42 further down unless the
        ' user picks one type.
        If state = True Then FID = newFID


        If counter = 0 Then
            MsgBox("No shapes have been selected. Please select the features you want to merge.", MsgBoxStyle.Critical, "Cannot merge selected features")
            Exit Sub
        End If


        ' This is the last point to back out before anything is changed. Only Yes continues.
        answer = MsgBox("This will merge the polygons and data for the features selected. It is recommended that you have a backup copy of the map layer before proceeding as the selected polygons will be deleted after they are merged." & vbCrLf & vbCrLf & "Do you want to proceed with merging the selected features?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNoCancel, "Merge selected features into one feature (polygon)")
        If answer = vbCancel Or answer = vbNo Then Exit Sub


        If state = False Then
            answer = MsgBox("The polygons selected are different feature types. Do you want to merge these into an aggregated feature type?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "Merge polygons")
            If answer = vbCancel Then Exit Sub
            ' Answering Yes to the aggregated-type question leaves state False. All selected
            ' shapes are then merged under the default type, and no source feature is offered for
            ' copying.
            If answer = vbNo Then
                type_answer = MsgBox("Do you want to only merge a specific feature type?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "Merge polygons")
                If type_answer = vbCancel Then Exit Sub
                If type_answer = vbYes Then
                    myinputbox_Type = 6
                    myinputbox = New frmMyInputBox
                    myinputbox.Location = Location
                    myinputbox.ListBox3.Items.Clear()

                    'get a list of all of the different feature types in the selection
                    ID = -1
                    Do
                        ID = ID + 1
                        If Shapefile1.ShapeSelected(ID) = True Then
                            LID = Shapefile1.CellValue(LID_field, ID)
                            newFID = Land_Feature_data_dictionary.Item(LID)
                            plandataname = Feature_Type_Name_data_dictionary.Item(newFID)

                            ' This is a linear search by name, so each feature type appears in the
                            ' list only once. A match jumps past the Add.
                            If myinputbox.ListBox3.Items.Count > 0 Then
                                i = -1
                                Do
                                    i = i + 1
                                    If myinputbox.ListBox3.Items.Item(i).ToString = plandataname Then GoTo skip1
                                    If i = myinputbox.ListBox3.Items.Count - 1 Then Exit Do
                                Loop
                            End If

                            myinputbox.ListBox3.Items.Add(New clsItemData(CStr(plandataname), CLng(newFID)))
skip1:
                        End If

                        If ID = Shapefile1.NumShapes - 1 Then Exit Do
                    Loop

                    myinputbox.ShowDialog()
                    ' If the dialog is cancelled, state stays False and the selection is left as
                    ' it was.
                    If myinputbox_Cancel = False Then
                        FID = myinputbox_ID

                        Aggregate_Features_01b_deselect_by_feature_type(FID, LID_field)
                        state = True
                    End If
                End If
            End If
        End If


        ' Each list item carries the shape's LID. The chosen one is stored in copy_LID, and 0
        ' means no data is copied.
        If state = True Then
            'present data entities for selected feature type and get the ID to be copied to the new aggregated multi shape

            myinputbox_Type = 6

            myinputbox = New frmMyInputBox
            myinputbox.Location = Location
            myinputbox.ListBox3.Items.Clear()

            ID = -1
            Do
                ID = ID + 1
                If Shapefile1.ShapeSelected(ID) = True Then
                    LID = Shapefile1.CellValue(LID_field, ID)
                    land_name_value = Shapefile1.CellValue(land_name_field, ID)

                    myinputbox.ListBox3.Items.Add(New clsItemData(CStr(land_name_value), CLng(LID)))
                End If

                If ID = Shapefile1.NumShapes - 1 Then Exit Do
            Loop

            myinputbox.ShowDialog()
            If myinputbox_Cancel = False Then copy_LID = myinputbox_ID

        End If

        ' Cancel here still aborts before any merge.
        answer = MsgBox("Deselect features with zero habitat suitability", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "Only suitable habitats")
        If answer = vbCancel Then Exit Sub
        If answer = vbYes Then
            ' This runs before the merge and shape-creation calls, so any deselection is in place
            ' when they run.
            Aggregate_Features_01_deselect_zero_HSI_features()
        End If

        Aggregate_Features_02_MergeData()

        Dim new_SID = Aggregate_Features_central_01_create_aggregate_shape(current_layer, current_layer, True, AxMap1)

        If FID = 0 Then FID = 42  'default feature type = 42

        LID = Aggregate_Features_03_add_data_to_shape(new_SID, Shapefile1, FID)

        'delete the selected origin polygons
        Aggregate_Features_central_02_delete_selected(AxMap1)

        LayerList(True)

        ' This finds the ShapeGrid row whose LID equals the new feature's ID and takes that row's
        ' shape index. If no row matches, ID stays 0.
        ID = 0
        i = -1
        Do
            i = i + 1
            If ShapeGrid.Rows.Item(i).Cells("LID").Value = LID Then
                ID = ShapeGrid.Rows.Item(i).Cells("SID").Value
                Exit Do
            End If
            If i = ShapeGrid.Rows.Count - 1 Then Exit Do
        Loop

        current_shape = ID
        skipflag = 1

        'load the new feature's data into the datagrid
        load_feature_data_local(LID)
        FeatureDataGrid.Visible = True
        WebBrowser5.Visible = True
        ToolStrip16.Visible = True
        skipflag = 0

        'recalculate feature area
        Area = GetArea(LID, True)

        'if copy_LID <> 0 then copy data from the selected original feature to the new feature
        If copy_LID <> 0 Then
            ' Copying runs after the area is recalculated so the new area can be passed along. The
            ' grid is then reloaded to show the copied data.
            copy_land(copy_LID, LID, Area)
            load_feature_data_local(LID)
        End If

        Aggregate_Features_05_save_aggregated_impact_values_to_data_file(LID, 42, Area)

        AxMap1.Redraw()
    End Sub


    ''' <summary>
    ''' Lindex is the field index of the LID column. Inside the loop, LID holds the shape's LID
    ''' value and land_FID the feature type looked up from it. Unselected shapes are never touched.
    ''' </summary>
    Public Sub Aggregate_Features_01b_deselect_by_feature_type(ByVal FID As Object, ByVal Lindex As Object)

        'deselect all features except FID for selected layer

        Dim tempShapefile As Shapefile = AxMap1.get_Shapefile(current_layer)
        Dim ID, LID, land_FID As Object
        ID = -1
        Do
            ID = ID + 1
            If tempShapefile.ShapeSelected(ID) = True Then
                LID = tempShapefile.CellValue(Lindex, ID)
                land_FID = Land_Feature_data_dictionary.Item(LID)
                If land_FID <> FID Then tempShapefile.ShapeSelected(ID) = False
            End If
            If ID = tempShapefile.NumShapes - 1 Then Exit Do
        Loop

    End Sub


End Class
