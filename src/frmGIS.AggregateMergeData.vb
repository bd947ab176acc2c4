' Builds an aggregate of the currently selected polygons of the active map layer in the
' DGV_DataMerge grid. Each selected shape contributes a row with its LID, land name, area looked
' up in Land_Area_data_dictionary, and its attribute fields from index 2 onward. A final "Group"
' row holds the total area and one combined value per field column.
' Aggregate_Features_03_add_data_to_shape then reads that last row back, so a merge must have
' filled the grid first. The grid, sortgrid, current_layer and skipflag are form-level state
' shared across these methods.
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

#Region "Did Not Work!"
    Sub Aggregate_Features_01_deselect_zero_HSI_features()

        Dim shapefile1 As MapWinGIS.Shapefile
        shapefile1 = AxMap1.get_Shapefile(current_layer)

        Dim j, i, hsi As Object
        ' j starts at -1 so the pre-incremented loop visits shapes 0 through NumShapes-1, stopping
        ' on the last index.
        j = -1
        Do
            j = j + 1

            ' Starting at 1 with a pre-increment makes field 2 the first one read, past the LID
            ' and name fields at 0 and 1.
            i = 1
            Do
                i = i + 1
                hsi = shapefile1.CellValue(i, j)

                ' Stops at the first field with a positive value, so hsi is left holding that
                ' value and the shape stays selected.
                If hsi > 0 Then
                    ' drop out on i
                    Exit Do
                End If

                If i = shapefile1.NumFields - 1 Then Exit Do
            Loop

            ' hsi here is the last value read: positive if any field was positive, otherwise the
            ' value of the final field.
            If hsi <= 0 Then
                shapefile1.ShapeSelected(j) = False
            End If

            ' drop out on j
            If j = shapefile1.NumShapes - 1 Then Exit Do
        Loop

    End Sub

    ' Click on AHSI data merge tab
    Private Sub Aggregate_Features_02_MergeData()

        Dim shapefile1 As MapWinGIS.Shapefile
        shapefile1 = AxMap1.get_Shapefile(current_layer)

        Dim i, r, c, area, total_area, LID, name As Object
        Dim shape1 As New MapWinGIS.Shape
        shape1.Create(MapWinGIS.ShpfileType.SHP_POLYGON)

        DGV_DataMerge.Rows.Clear()
        DGV_DataMerge.Columns.Clear()

        DGV_DataMerge.Columns.Add("LID", "LID")
        DGV_DataMerge.Columns.Add("Land name", "Land name")
        DGV_DataMerge.Columns.Add("Area", "Area")
        DGV_DataMerge.Columns.Add("Percent", "Percent")

        ' Field indexes 2 to NumFields-1 become grid columns 4 onward, after the four fixed
        ' columns.
        i = 1
        Do
            i = i + 1
            DGV_DataMerge.Columns.Add(shapefile1.Field(i).Name, shapefile1.Field(i).Name)
            If i = shapefile1.NumFields - 1 Then Exit Do
        Loop

        ' Add data 
        total_area = 0
        r = -1
        Do
            r = r + 1

            ' Only display selected shapes
            If shapefile1.ShapeSelected(r) = True Then

                DGV_DataMerge.Rows.Add()
                c = DGV_DataMerge.Rows.Count - 1

                LID = shapefile1.CellValue(0, r)
                DGV_DataMerge.Rows(c).Cells("LID").Value = LID

                name = shapefile1.CellValue(1, r)
                DGV_DataMerge.Rows(c).Cells("Land name").Value = name

                ' Area comes from the dictionary keyed by the LID in field 0, not from the shape
                ' geometry.
                area = Land_Area_data_dictionary.Item(LID)
                total_area = total_area + area
                DGV_DataMerge.Rows(c).Cells("Area").Value = area

                i = 1
                Do
                    i = i + 1
                    DGV_DataMerge.Rows(c).Cells(shapefile1.Field(i).Name).Value = shapefile1.CellValue(i, r)
                    If i = shapefile1.NumFields - 1 Then Exit Do
                Loop

            End If

            If r = shapefile1.NumShapes - 1 Then Exit Do
        Loop

        ' Runs before the group row exists, so every row is a real parcel; for example areas 30
        ' and 70 give a total of 100 and percents 30 and 70.
        r = -1
        Do
            r = r + 1
            area = DGV_DataMerge.Rows(r).Cells("Area").Value
            DGV_DataMerge.Rows(r).Cells("Percent").Value = (area / total_area) * 100
            If r = DGV_DataMerge.Rows.Count - 1 Then Exit Do
        Loop

        ' ''''add a group row 
        DGV_DataMerge.Rows.Add()
        c = DGV_DataMerge.Rows.Count - 1

        DGV_DataMerge.Rows(c).Cells("Land name").Value = "Group"
        DGV_DataMerge.Rows(c).Cells("Area").Value = total_area


        ' Add the hsi as named columns
        sortgrid.Columns.Add("HSI", "HSI")
        sortgrid.Columns.Add("Percent", "Percent")

        ' Pre-increment makes column 4, the first copied shapefile field, the first one
        ' aggregated.
        i = 3
        Do
            i = i + 1

            ' sortgrid is rebuilt for each field column, pairing each parcel's value with its
            ' percent.
            sortgrid.Rows.Clear()
            r = -1
            Do
                r = r + 1

                sortgrid.Rows.Add()
                c = sortgrid.Rows.Count - 1
                sortgrid.Rows(c).Cells("HSI").Value = DGV_DataMerge.Rows(r).Cells.Item(i).value
                sortgrid.Rows(c).Cells("Percent").Value = DGV_DataMerge.Rows(r).Cells("Percent").Value


                ' Remember to delete the average rows
                If r = DGV_DataMerge.Rows.Count - 2 Then Exit Do
            Loop

            ' Descending sort puts the highest values first, so the cutoff below keeps the best
            ' parcels.
            Dim direction = ComponentModel.ListSortDirection.Descending
            sortgrid.Sort(sortgrid.Columns("HSI"), direction)

            '''''''''''' now we have a sorted list that we can work with
            Dim Field_Name As Object
            Field_Name = DGV_DataMerge.Columns.Item(i).Name()

            Dim IID As Object
            IID = get_IID_from_DBFname(Field_Name)

            Dim IID_level As Object
            IID_level = IID_Area_Importance_data_dictionary.Item(IID)

            Dim cutoff As Object
            ' The importance level sets how much of the area, in percent, is averaged: "L" gives
            ' 10, "M" gives 50, and any other level gives 100.
            If IID_level = "L" Then
                cutoff = 10
            ElseIf IID_level = "M" Then
                cutoff = 50
            Else
                cutoff = 100
            End If

            Dim area_used, weighted_hsi, weighted_sum As Object
            area_used = 0
            weighted_sum = 0
            weighted_hsi = 0
            c = -1
            ' Accumulates a percent-weighted sum in sorted order. With cutoff 10 and sorted rows
            ' (0.8, 5%) and (0.6, 20%), area_used reaches 5 and then 25, which passes 10, so the
            ' result is (4+12)/25 = 0.64.
            Do
                c = c + 1

                weighted_sum = weighted_sum + sortgrid.Rows(c).Cells("HSI").Value * sortgrid.Rows(c).Cells("Percent").Value
                area_used = area_used + sortgrid.Rows(c).Cells("Percent").Value

                ' With cutoff 100 there is no early exit, so the average is recomputed over every
                ' row and ends as the all-parcel average.
                If cutoff = 100 Then
                    weighted_hsi = weighted_sum / area_used
                ElseIf area_used > cutoff Then
                    weighted_hsi = weighted_sum / area_used
                    Exit Do
                End If

                If c = sortgrid.Rows.Count - 1 Then Exit Do
            Loop

            ' If the cutoff was never passed, weighted_hsi is still 0, so the average falls back to all
            ' parcels.
            If weighted_hsi = 0 Then weighted_hsi = weighted_sum / area_used

            ' The last grid row is the Group row, which receives the value rounded to two
            ' decimals.
            DGV_DataMerge.Rows(DGV_DataMerge.Rows.Count - 1).Cells.Item(i).Value = Math.Round(weighted_hsi, 2)

            If i = DGV_DataMerge.Columns.Count - 1 Then Exit Do
        Loop

        If Display_Diagnostics = True Then PrintGrid("Data Merge", DGV_DataMerge)

    End Sub
#End Region

    Private Function Aggregate_Features_03_add_data_to_shape(ByVal SID As Integer, ByVal shapefile2 As MapWinGIS.Shapefile, ByVal FID As Integer)

        Dim GID As Object
        ' GID is taken from the ItemData of the item selected in the toolbar combo box.
        GID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)

        Dim fname As Object
        fname = Feature_Type_Name_data_dictionary.Item(FID) ' the name

        Dim fname_new As Object
        fname_new = get_new_feature_name(fname)

        ' Creates the new land record under the generated name before its LID is fetched on the
        ' next line.
        add_new_land_withname(GID, fname_new, FID, 1) ' updates ELA_uncertainties, land_data, and Shape_Land_Area_data_dictionary
        Dim LID As Object
        LID = get_new_land_details(1) ' updates ELA_uncertainties, land_data, and Shape_Land_Area_data_dictionary

        ' skipflag stays at 1 only while the new land's data is loaded, and is reset to 0 just
        ' before returning.
        skipflag = 1
        load_feature_data_local(LID) ' skips the tree and flag updates
        Dim LID_index As Object
        Dim name_index As Object

        LID_index = get_field_index_from_name(shapefile2, "LID")
        name_index = get_field_index_from_name(shapefile2, "Land name")


        ' Cell edits are bracketed by StartEditingTable and StopEditingTable, and Save then writes
        ' them to disk.
        shapefile2.StartEditingTable()
        shapefile2.EditCellValue(LID_index, SID, LID)
        shapefile2.EditCellValue(name_index, SID, fname_new)

        ' Add the HSI values
        Dim i As Object
        Dim j, name, val As Object
        ' Walks grid columns from index 3 to the last one, writing each Group-row value into the
        ' shapefile field with the same column name, on shape SID.
        i = 2
        Do
            i = i + 1

            name = DGV_DataMerge.Columns.Item(i).name
            val = DGV_DataMerge.Rows(DGV_DataMerge.Rows.Count - 1).Cells.Item(i).Value

            j = get_field_index_from_name(shapefile2, name)
            shapefile2.EditCellValue(j, SID, val)

            If i = DGV_DataMerge.Columns.Count - 1 Then Exit Do
        Loop

        shapefile2.StopEditingTable()

        shapefile2.Save()

        ' Returns the LID of the newly created land record.
        Aggregate_Features_03_add_data_to_shape = LID
        skipflag = 0

    End Function




    Private Sub Aggregate_Features_02_MergeData_OLD()

        Dim shapefile1 As MapWinGIS.Shapefile
        shapefile1 = AxMap1.get_Shapefile(current_layer)

        Dim i, hsi, r, c, area, total_area, LID, name As Object
        Dim shape1 As New MapWinGIS.Shape
        shape1.Create(MapWinGIS.ShpfileType.SHP_POLYGON)

        DGV_DataMerge.Rows.Clear()
        DGV_DataMerge.Columns.Clear()

        DGV_DataMerge.Columns.Add("LID", "LID")
        DGV_DataMerge.Columns.Add("Land name", "Land name")
        DGV_DataMerge.Columns.Add("Area", "Area")

        ' This layout has no Percent column, so field i maps directly to grid column i, starting
        ' at 3.
        i = 2
        Do
            i = i + 1
            DGV_DataMerge.Columns.Add(shapefile1.Field(i).Name, shapefile1.Field(i).Name)
            If i = shapefile1.NumFields - 1 Then Exit Do
        Loop

        ' Add data 
        total_area = 0
        r = -1
        Do
            r = r + 1

            ' Only display selected shapes
            If shapefile1.ShapeSelected(r) = True Then

                DGV_DataMerge.Rows.Add()
                c = DGV_DataMerge.Rows.Count - 1


                LID = shapefile1.CellValue(0, r)
                DGV_DataMerge.Rows(c).Cells("LID").Value = LID

                name = shapefile1.CellValue(1, r)
                DGV_DataMerge.Rows(c).Cells("Land name").Value = name

                area = Land_Area_data_dictionary.Item(LID)
                total_area = total_area + area
                DGV_DataMerge.Rows(c).Cells("Area").Value = area


                i = 2
                Do
                    i = i + 1
                    DGV_DataMerge.Rows(c).Cells(shapefile1.Field(i).Name).Value = shapefile1.CellValue(i, r)
                    If i = shapefile1.NumFields - 1 Then Exit Do
                Loop

            End If

            If r = shapefile1.NumShapes - 1 Then Exit Do
        Loop


        ' ''''add a group row 
        DGV_DataMerge.Rows.Add()
        c = DGV_DataMerge.Rows.Count - 1


        DGV_DataMerge.Rows(c).Cells("Land name").Value = "Group"
        DGV_DataMerge.Rows(c).Cells("Area").Value = total_area


        ' For each field column, computes an area-weighted mean over the parcel rows. Values 0.5
        ' over area 30 and 1.0 over area 70 give (15+70)/100 = 0.85.
        i = 2
        Do
            i = i + 1

            hsi = 0
            r = -1
            Do
                r = r + 1
                ' Cells(2) is the Area column. The inner loop stops at Rows.Count-2, which leaves
                ' out the Group row.
                hsi = hsi + DGV_DataMerge.Rows(r).Cells.Item(i).value * DGV_DataMerge.Rows(r).Cells(2).Value
                If r = DGV_DataMerge.Rows.Count - 2 Then Exit Do
            Loop

            hsi = hsi / total_area

            DGV_DataMerge.Rows(c).Cells.Item(i).Value = Math.Round(hsi, 2)

            If i = DGV_DataMerge.Columns.Count - 1 Then Exit Do
        Loop

        If Display_Diagnostics = True Then PrintGrid("Data Merge", DGV_DataMerge)


    End Sub

End Class
