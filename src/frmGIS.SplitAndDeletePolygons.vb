' Rewrites the current layer's shapefile in place for two edits on land polygons: deleting the
' selected shapes, and splitting land into new parcels. Both copy the shapes to keep into a
' temporary map layer and stage their attributes in the DGV_DataSplit grid, keyed by field name.
' They then clear the original shapefile, re-add the shapes and write grid row k back onto shape
' k. That pairing holds only because rows and shapes are added in the same source order. A third
' routine writes grid values back to the shapes named by a "NEW SID" column.
Imports MapWinGIS

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

#Region "Split Delete functions TAB"
    ''' <summary>
    ''' Rebuilds the current layer without its selected shapes. Each removed shape's LID value goes
    ''' into DeleteList, and the kept shapes' attributes are left in DGV_DataSplit.
    ''' </summary>
    Private Sub delete_polygons()
        'delete the selected shapes from the layer
        Dim i As Integer
        Dim j As Integer
        Dim temp_holder, LIDtoDel, newrow As Object
        Dim SFtomodify, SFholder As Shapefile

        SFtomodify = AxMap1.Shapefile(current_layer)
        DeleteList.Items.Clear()
        temp_holder = create_memory_layer_features(AxMap1, "TEMP-345-DELETE", False)
        SFholder = AxMap1.Shapefile(temp_holder)
        SFholder.StartEditingShapes()
        SFholder.StartEditingTable()

        ' The temporary layer gets the source's fields in the same order, so field index k names
        ' the same column in both. The value EditInsertField returns only overwrites temp_holder
        ' and is never read.
        For i = 0 To SFtomodify.NumFields - 1
            Dim fld = New MapWinGIS.Field
            fld.Name = SFtomodify.Field(i).Name
            fld.Type = SFtomodify.Field(i).Type
            temp_holder = SFholder.EditInsertField(fld, SFholder.NumFields)
        Next

        ' With both arguments True, StopEditingShapes applies the changes and also ends table
        ' editing, so the new fields are saved before any shape is added.
        SFholder.StopEditingShapes(True, True)
        SFholder.Save()

        DGV_DataSplit.Rows.Clear()
        DGV_DataSplit.Columns.Clear()
        DGV_DataSplit.Columns.Add("SID", "SID")
        For i = 0 To SFtomodify.NumFields - 1
            temp_holder = SFtomodify.Field(i).Name
            DGV_DataSplit.Columns.Add(temp_holder, temp_holder)
        Next
        ' j is the column index of the "LID" field, read for every selected shape below.
        j = get_field_index_from_name(SFtomodify, "LID")
        newrow = -1
        SFholder.StartEditingShapes()
        SFholder.StartEditingTable()
        ' The loop starts at -1 and increments first. It leaves only through the check at the
        ' bottom, once the last shape index has been handled.
        i = -1
        Do
            i = i + 1
            ' Unselected shapes are kept, and each gets a grid row whose SID counts kept shapes
            ' from zero. For example, keeping shapes 0 and 2 of three gives rows with SID 0 and 1.
            If SFtomodify.ShapeSelected(i) = False Then 'so if it is NOT selected
                'we are copying the unselected shape to the out file
                newrow = newrow + 1
                DGV_DataSplit.Rows.Add()
                ' LIDtoDel is reused here as the grid row index; it equals newrow because the grid
                ' was cleared above.
                LIDtoDel = DGV_DataSplit.Rows.Count - 1
                DGV_DataSplit.Rows(LIDtoDel).Cells("SID").Value = newrow
                Dim my_shape As MapWinGIS.Shape
                my_shape = SFtomodify.Shape(i)
                Dim shape_index As Integer = SFholder.EditAddShape(my_shape)
                For k = 0 To SFtomodify.NumFields - 1
                    temp_holder = SFtomodify.Field(k).Name
                    Dim cpy_value = SFtomodify.CellValue(k, i)
                    ' The holder is written by field index, which matches because its fields were
                    ' created in source order. The grid is written by field name instead.
                    SFholder.EditCellValue(k, shape_index, cpy_value)
                    DGV_DataSplit.Rows(LIDtoDel).Cells(temp_holder).Value = SFtomodify.CellValue(k, i)
                Next k
            Else
                ' Here LIDtoDel holds the value of field j, which is looked up by the name LID.
                LIDtoDel = SFtomodify.CellValue(j, i)
                DeleteList.Items.Add(LIDtoDel)
            End If
            If i = SFtomodify.NumShapes - 1 Then Exit Do
        Loop

        SFholder.StopEditingTable(True)
        SFholder.StopEditingShapes(True, True)
        SFholder.Save()


        ''''now move the results back into the original shapefile
        SFtomodify.StartEditingShapes()
        SFtomodify.StartEditingTable()
        ' After EditClear, SFholder and the grid hold the only copy of the kept shapes and their
        ' values.
        SFtomodify.EditClear()
        SFtomodify.StopEditingTable(True)
        SFtomodify.StopEditingShapes(True, True)
        SFtomodify.Save()

        SFtomodify.StartEditingShapes()
        SFtomodify.StartEditingTable()


        ' Shapes are re-added in SFholder order, so the new shape i lines up with grid row i for
        ' the attribute pass below.
        i = -1
        Do While i < SFholder.NumShapes - 1
            i = i + 1
            'add the shape to the table
            Dim my_shape As MapWinGIS.Shape
            'add poly shape to shapefile
            my_shape = SFholder.Shape(i)
            newrow = SFtomodify.EditAddShape(my_shape)

            If i = SFholder.NumShapes - 1 Then Exit Do
        Loop

        SFtomodify.StopEditingTable(True)
        SFtomodify.StopEditingShapes(True, True)
        SFtomodify.Save()

        SFtomodify.StartEditingShapes()
        SFtomodify.StartEditingTable()

        ' Each shape i takes its values from grid row i, matched to fields by column name.
        i = -1
        Do While i < DGV_DataSplit.Rows.Count - 1
            i = i + 1

            'add the shape attributes
            For j = 0 To SFtomodify.NumFields - 1
                temp_holder = SFtomodify.Field(j).Name
                SFtomodify.EditCellValue(j, i, DGV_DataSplit.Rows(i).Cells(temp_holder).Value)
            Next j
            If i = DGV_DataSplit.Rows.Count - 1 Then Exit Do
        Loop


        SFtomodify.StopEditingTable(True)
        SFtomodify.StopEditingShapes(True, True)
        SFtomodify.Save()
        ' The temporary layer is removed by name only after everything has been saved back.
        remove_layer_by_name("TEMP-345-DELETE", AxMap1)
        ShapeList_Grid()
    End Sub

#End Region

#Region "Split Land TAB"
    'split land in half
    Private Sub ToolStripButton40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton40.Click
        'split land in two
        Dim i As Integer
        ' Splits the land record current_LID. Unselected shapes go to a temporary layer,
        ' Ungroup_Polygon fills NewLIDList, and each new LID gets a land record with its own area.
        ' The current layer is then rebuilt from the temporary layer before the original record is
        ' deleted.
        Dim temp_holder, areaToGet, ungrouped_layer As Object
        Dim SFtomodify, SFholder As Shapefile

        Dim land_FID, plugin_LID, plugin_group_LID, new_LID, new_SID, newrow As Object

        NewLIDList.Items.Clear()

        ' The group and the FID are looked up from the LID before any layer is changed.
        plugin_LID = current_LID
        plugin_group_LID = get_group_land_is_in(plugin_LID)

        land_FID = Land_Feature_data_dictionary.Item(plugin_LID)

        ungrouped_layer = create_memory_layer_features(AxMap1, "TEMP345", True)

        SFtomodify = AxMap1.Shapefile(current_layer)
        SFholder = AxMap1.Shapefile(ungrouped_layer)

        DGV_DataSplit.Rows.Clear()
        DGV_DataSplit.Columns.Clear()
        DGV_DataSplit.Columns.Add("SID", "SID")

        For i = 0 To SFtomodify.NumFields - 1
            temp_holder = SFtomodify.Field(i).Name
            DGV_DataSplit.Columns.Add(temp_holder, temp_holder)
        Next

        SFholder.StartEditingShapes()
        SFholder.StartEditingTable()
        For i = 0 To SFtomodify.NumFields - 1
            Dim fld = New MapWinGIS.Field
            fld.Name = SFtomodify.Field(i).Name
            ' "LID" and "Land name" get no field in the temporary layer. Every other field keeps
            ' its source type.
            If fld.Name = "LID" OrElse fld.Name = "Land name" Then Continue For
            fld.Type = SFtomodify.Field(i).Type
            temp_holder = SFholder.EditInsertField(fld, SFholder.NumFields)

        Next
        SFholder.StopEditingShapes(True, True)
        SFholder.Save()
        SFholder.StartEditingShapes()

        i = -1
        Do
            i = i + 1
            ' As in the delete routine, only unselected shapes are copied, and cell values are
            ' written by source field index.
            If SFtomodify.ShapeSelected(i) = False Then 'so if it is NOT selected
                'we are copying the unselected shape to the out file
                Dim my_shape As MapWinGIS.Shape
                'add poly shape to shapefile
                my_shape = SFtomodify.Shape(i)
                temp_holder = SFholder.EditAddShape(my_shape)
                'add the shape attributes
                For j As Integer = 0 To SFtomodify.NumFields - 1

                    SFholder.EditCellValue(j, temp_holder, SFtomodify.CellValue(j, i))

                Next j

            End If


            If i = SFtomodify.NumShapes - 1 Then Exit Do
        Loop
        'add data to file after polygons added
        SFholder.StopEditingShapes(True, True)
        SFholder.Save()

        ' Ungroup_Polygon gets both layers, the land's FID and group, and NewLIDList. The loop
        ' below reads that list, expecting clsItemData entries.
        Ungroup_Polygon(current_layer, ungrouped_layer, True, AxMap1, land_FID, plugin_group_LID, Me.NewLIDList)

        i = -1
        Do
            i = i + 1
            ' Each entry's text is parsed as the new LID, and its ItemData becomes current_shape.
            ' current_layer points at the temporary layer only around get_shape_Area, which is
            ' given just the map control, and is restored before copy_land.
            new_LID = CInt(NewLIDList.Items.Item(i).ToString)
            current_shape = CType(NewLIDList.Items(i), clsItemData).ItemData
            temp_holder = current_layer
            current_layer = ungrouped_layer
            areaToGet = get_shape_Area(AxMap1)
            current_layer = temp_holder
            'can add it to the land table and record that the original LID is now split
            copy_land(current_LID, new_LID, areaToGet)

            If i = NewLIDList.Items.Count - 1 Then Exit Do
        Loop


        'add layer to data browser and copy the polygons into SFtomodify
        new_SID = -1

        ' Grid rows get SID 0, 1, 2 in temporary-layer order. Columns come from the current
        ' layer's fields, and the cells are filled from the temporary layer's fields by name.
        i = -1
        Do
            i = i + 1
            new_SID = new_SID + 1
            DGV_DataSplit.Rows.Add()
            newrow = DGV_DataSplit.Rows.Count - 1
            DGV_DataSplit.Rows(newrow).Cells("SID").Value = new_SID
            'add the shape attributes
            For j As Integer = 0 To SFholder.NumFields - 1
                temp_holder = SFholder.Field(j).Name
                DGV_DataSplit.Rows(newrow).Cells(temp_holder).Value = SFholder.CellValue(j, i)
            Next j

            If i = SFholder.NumShapes - 1 Then Exit Do
        Loop

        'load the polygons into the Shapefile to modify

        SFtomodify.StartEditingShapes()
        SFtomodify.StartEditingTable()
        ' Once the current layer is cleared, the temporary layer and the grid are the source of
        ' every shape and value written back.
        SFtomodify.EditClear()
        SFtomodify.StopEditingTable(True)
        SFtomodify.StopEditingShapes(True, True)
        SFtomodify.Save()


        SFtomodify.StartEditingShapes()

        i = -1
        Do
            i = i + 1

            Dim my_shape As MapWinGIS.Shape
            'add poly shape to shapefile

            my_shape = SFholder.Shape(i)
            newrow = SFtomodify.EditAddShape(my_shape)

            If i = SFholder.NumShapes - 1 Then Exit Do
        Loop

        SFtomodify.StopEditingShapes(True, True)
        SFtomodify.Save()

        SFtomodify.StartEditingShapes()
        SFtomodify.StartEditingTable()

        ' Grid row i came from temporary shape i, which was re-added above as shape i, so index i
        ' pairs them.
        i = -1
        Do
            i = i + 1
            'add the shape attributes
            For j As Integer = 0 To SFtomodify.NumFields - 1
                temp_holder = SFtomodify.Field(j).Name
                SFtomodify.EditCellValue(j, i, DGV_DataSplit.Rows(i).Cells(temp_holder).Value)
            Next j
            If i = DGV_DataSplit.Rows.Count - 1 Then Exit Do
        Loop


        SFtomodify.StopEditingTable(True)
        SFtomodify.StopEditingShapes(True, True)
        SFtomodify.Save()


        remove_layer_by_name("TEMP345", AxMap1)

        ' The original land record is deleted and both dictionaries reloaded only after the layer
        ' is saved, so the lookups reflect the split from then on.
        delete_land(current_LID)
        load_land_feature_data_dictionary()
        load_land_Area_data_dictionary()
        ShapeList_Grid()

    End Sub

#End Region

#Region "Add map data to split shapes"
    ''' <summary>
    ''' Writes every DGV_DataSplit row into the current layer's table at the shape index in that
    ''' row's "NEW SID" cell, so a row with NEW SID 4 fills shape 4. The grid needs a "NEW SID"
    ''' column and one column per field name, and only table editing is started.
    ''' </summary>
    Private Sub add_map_data_to_split_shapes()
        Dim i As Integer
        Dim temp_holder As Object
        Dim SFtomodify As Shapefile

        SFtomodify = AxMap1.Shapefile(current_layer)

        SFtomodify.StartEditingTable()

        i = -1
        Do
            i = i + 1
            ' A cell holding Nothing converts to 0 under CInt, so such a row writes to shape 0.
            Dim new_sid = DGV_DataSplit.Rows(i).Cells("NEW SID").Value
            For j As Integer = 0 To SFtomodify.NumFields - 1
                temp_holder = SFtomodify.Field(j).Name
                SFtomodify.EditCellValue(j, CInt(new_sid), DGV_DataSplit.Rows(i).Cells(temp_holder).value)

            Next j
            If i = DGV_DataSplit.Rows.Count - 1 Then Exit Do
        Loop

        SFtomodify.StopEditingTable(True)
    End Sub

#End Region

End Class
