' Builds GBIF occurrence-download links from polygons drawn on a map layer, and creates empty
' in-memory polygon layers with fixed attribute columns. It also splits a multipart polygon into
' single-part shapes in another layer, and each new shape gets a new land record. For the link,
' each vertex goes from projected map coordinates to pixels and then to degrees. The link is both
' copied to the clipboard and opened. Ungroup_Polygon writes the new land id to column 0 and the
' name to column 1, the order create_memory_layer_features gives its standard fields.
Imports System.IO
Imports MapWinGIS
Imports System.Math

Partial Module modGISCore

    ''' <summary>
    ''' An sindex of -1 builds one link from the first five shapes at most; any other value builds
    ''' it from that shape only. Vertices are read backwards, from the last point down to index 0.
    ''' Degrees are written with the invariant culture, so the decimal separator is always a dot,
    ''' and each pair is written as "x y".
    ''' </summary>
    Public Sub GBIF_polygon_search(ByVal Amap As AxMapWinGIS.AxMap, ByVal LH As Integer, ByVal sindex As Integer)

        Dim SF As MapWinGIS.Shapefile
        SF = Amap.get_Shapefile(LH)
        Dim long_str As String
        long_str = ""

        ' An empty layer means nothing has been drawn yet, so no link is built.
        If SF.NumShapes = 0 Then
            MsgBox("Please select an area on the map using one of tools (i.e. circle, rectangle, polygon).", MsgBoxStyle.Exclamation, "No area selected")
            Exit Sub
        End If

        If sindex = -1 Then
            Dim str_tot As String = ""
            ' long_str is reset for each shape so that polygons don't run into each other.
            For j = 0 To SF.NumShapes - 1 'step for each polygon
                long_str = ""
                Dim tot As Object = SF.Shape(j).numPoints
                Dim k As Object = SF.Shape(j).numPoints
                ' k starts at numPoints and is decremented before use, so a 4-point shape yields
                ' indices 3, 2, 1, 0.
                Do While (k > 0)
                    k = k - 1
                    Dim proj_x As Object = SF.Shape(j).Point(k).x
                    Dim proj_y As Object = SF.Shape(j).Point(k).y
                    Dim deg_x As Object = 0
                    Dim deg_y As Object = 0
                    Dim pix_x As Object = 0
                    Dim pix_y As Object = 0
                    ' There is no direct projected-to-degrees call here; the value goes through
                    ' pixel coordinates as an intermediate step.
                    Amap.ProjToPixel(proj_x, proj_y, pix_x, pix_y)
                    Amap.PixelToDegrees(pix_x, pix_y, deg_x, deg_y)
                    If long_str <> "" Then
                        long_str = long_str & ", "
                    End If
                    long_str = long_str & Convert.ToString(deg_x, System.Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(deg_y, System.Globalization.CultureInfo.InvariantCulture)

                Loop
                ' part1 already ends with "?", so only the second and later polygons need a
                ' leading "&". Two shapes give "geometry=POLYGON((...))&geometry=POLYGON((...))".
                If j > 0 Then
                    long_str = "&geometry=POLYGON((" & long_str & "))"
                Else
                    long_str = "geometry=POLYGON((" & long_str & "))"
                End If
                str_tot = str_tot & long_str
                ' The loop stops after index 4, so at most five geometry parameters are added.
                If j = 4 Then
                    Exit For
                End If
            Next

            Dim part1 As String = "https://www.gbif.org/occurrence/download?"
            Dim part3 As String = "&occurrence_status=present"
            ' The same string is placed on the clipboard and passed to Open_File_Generic.
            Clipboard.SetText(part1 & str_tot & part3)
            modGetDataGIS.Open_File_Generic(part1 & str_tot & part3)
        Else ' here the user is getting results for one polygon only

            ' Only this single-shape branch rejects shapes with fewer than 3 points; the
            ' multi-shape branch does not check.
            Dim tot As Object = SF.Shape(sindex).numPoints
            If tot <= 2 Then
                MsgBox("The polygon must have at least 3 points.", MsgBoxStyle.Exclamation, "Invalid polygon")
                Exit Sub
            End If

            Dim k As Object = SF.Shape(sindex).numPoints
            Do While (k > 0)
                k = k - 1
                Dim proj_x As Object = SF.Shape(sindex).Point(k).x
                Dim proj_y As Object = SF.Shape(sindex).Point(k).y
                Dim deg_x As Object = 0
                Dim deg_y As Object = 0
                Dim pix_x As Object = 0
                Dim pix_y As Object = 0
                Amap.ProjToPixel(proj_x, proj_y, pix_x, pix_y)
                Amap.PixelToDegrees(pix_x, pix_y, deg_x, deg_y)
                If long_str <> "" Then
                    long_str = long_str & ", "
                End If
                long_str = long_str & Convert.ToString(deg_x, System.Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(deg_y, System.Globalization.CultureInfo.InvariantCulture)
            Loop

            ' Here the POLYGON wrapper is split across part1 and part3 around the vertex list.
            Dim part1 As String = "https://www.gbif.org/occurrence/download?geometry=POLYGON(("
            Dim part2 As String = long_str
            Dim part3 As String = "))&occurrence_status=present"
            Clipboard.SetText(part1 & part2 & part3)
            modGetDataGIS.Open_File_Generic(part1 & part2 & part3)

        End If


    End Sub
    ''' <summary>
    ''' Returns the new layer handle, or Nothing if it fails before the handle is assigned. The
    ''' shapefile is created with a shape-ID column at index 0. The six biodiversity columns are
    ''' appended after it, and then column 0 is deleted.
    ''' </summary>
    Public Function create_memory_layer_biomon(ByVal Amap As AxMapWinGIS.AxMap, ByVal IGname As String)

        Dim edit_ok As Object
        Dim fld1 As MapWinGIS.Field
        Dim fld2 As MapWinGIS.Field
        Dim fld3 As MapWinGIS.Field
        Dim fld4 As MapWinGIS.Field
        Dim fld5 As MapWinGIS.Field
        Dim fld6 As MapWinGIS.Field
        Dim layer_num As Integer
        create_memory_layer_biomon = Nothing
        Dim SF As New MapWinGIS.Shapefile
        SF.CreateNewWithShapeID("", ShpfileType.SHP_POLYGON)
        Amap.AddLayer(SF, True)
        ' The layer just added is the last one, so its position NumLayers - 1 gives its handle.
        layer_num = Amap.get_LayerHandle(Amap.NumLayers - 1)
        Amap.set_LayerName(layer_num, IGname)

        create_memory_layer_biomon = layer_num
        Dim SF2 As MapWinGIS.Shapefile
        SF2 = Amap.get_Shapefile(layer_num)

        fld1 = New MapWinGIS.Field
        fld1.Name = "BID"
        fld1.Type = FieldType.INTEGER_FIELD
        ' Using NumFields as the insert index appends each field after the existing ones.
        Dim lastIndex As Integer = SF2.NumFields

        edit_ok = SF2.EditInsertField(fld1, lastIndex)

        fld2 = New MapWinGIS.Field
        fld2.Name = "Species"
        fld2.Type = FieldType.STRING_FIELD
        lastIndex = SF2.NumFields
        edit_ok = SF2.EditInsertField(fld2, lastIndex)

        fld3 = New MapWinGIS.Field
        fld3.Name = "Com name"
        fld3.Type = FieldType.STRING_FIELD
        lastIndex = SF2.NumFields
        edit_ok = SF2.EditInsertField(fld3, lastIndex)

        fld4 = New MapWinGIS.Field
        fld4.Name = "IUCN"
        fld4.Type = FieldType.STRING_FIELD
        lastIndex = SF2.NumFields
        edit_ok = SF2.EditInsertField(fld4, lastIndex)

        fld5 = New MapWinGIS.Field
        fld5.Name = "nubKey"
        fld5.Type = FieldType.STRING_FIELD
        lastIndex = SF2.NumFields
        edit_ok = SF2.EditInsertField(fld5, lastIndex)

        fld6 = New MapWinGIS.Field
        fld6.Name = "Year"
        fld6.Type = FieldType.STRING_FIELD
        lastIndex = SF2.NumFields
        edit_ok = SF2.EditInsertField(fld6, lastIndex)

        ' Deleting index 0 only after all inserts removes the shape-ID column and shifts the six
        ' fields down, so BID lands at 0 and Year at 5.
        edit_ok = SF2.EditDeleteField(0)

    End Function
    ''' <summary>
    ''' Same layer setup as create_memory_layer_biomon. When with_std_fields is False, nothing is
    ''' added before column 0 is deleted.
    ''' </summary>
    Public Function create_memory_layer_features(ByVal Amap As AxMapWinGIS.AxMap, ByVal IGname As String, ByVal with_std_fields As Boolean)

        Dim edit_ok As Object
        Dim fld1 As MapWinGIS.Field
        Dim fld2 As MapWinGIS.Field
        Dim layer_num As Integer
        create_memory_layer_features = Nothing
        Dim SF As New MapWinGIS.Shapefile
        SF.CreateNewWithShapeID("", ShpfileType.SHP_POLYGON)
        Amap.AddLayer(SF, True)
        layer_num = Amap.get_LayerHandle(Amap.NumLayers - 1)
        Amap.set_LayerName(layer_num, IGname)

        create_memory_layer_features = layer_num
        Dim SF2 As MapWinGIS.Shapefile
        SF2 = Amap.get_Shapefile(layer_num)

        If with_std_fields = True Then
            fld1 = New MapWinGIS.Field
            fld1.Name = "LID"
            fld1.Type = FieldType.INTEGER_FIELD
            Dim lastIndex As Integer = SF2.NumFields
            edit_ok = SF2.EditInsertField(fld1, lastIndex)

            fld2 = New MapWinGIS.Field
            fld2.Name = "Land name"
            fld2.Type = FieldType.STRING_FIELD
            lastIndex = SF2.NumFields
            edit_ok = SF2.EditInsertField(fld2, lastIndex)
        End If
        ' With the standard fields, this leaves LID at index 0 and Land name at 1, which
        ' Ungroup_Polygon overwrites for each new part.
        edit_ok = SF2.EditDeleteField(0)

    End Function

    ''' <summary>
    ''' Works on a single source shape, the one whose index comes from current_shape. Editing on the
    ''' destination is always closed and saved at dont_bother, even when the shape is skipped.
    ''' </summary>
    Public Sub Ungroup_Polygon(ByVal source_LH As Integer, ByVal destiny_LH As Integer, ByVal selected_only As Boolean, ByVal Amap As AxMapWinGIS.AxMap, ByVal FID As Integer, ByVal GID As Integer, ByVal NewLIDList As ListBox)
        Dim edit_ok As Object
        Dim SFsource As MapWinGIS.Shapefile
        SFsource = Amap.get_Shapefile(source_LH)
        Dim SFdest As MapWinGIS.Shapefile
        SFdest = Amap.get_Shapefile(destiny_LH)

        SFdest.StartEditingShapes(True)
        SFdest.StartEditingTable()

        Dim last_shape As Object = SFsource.NumShapes - 1
        Dim shape_counter As Object = current_shape
        Dim temp_shape As MapWinGIS.Shape
        Dim part_indx As Integer
        Dim max_point As Integer
        Dim part_start As Integer
        Dim shape_indx As Integer
        Dim temp_point As MapWinGIS.Point
        Dim point_indx As Integer
        Dim field_indx As Integer
        Dim new_land_id As Object

        ' When selected_only is set, an unselected shape jumps straight to the save step without
        ' copying anything.
        If selected_only Then
            If SFsource.ShapeSelected(shape_counter) = False Then GoTo dont_bother 'if selected_only is true, process only selected shapes
        End If

        ' Single-part shapes are not copied; only shapes with two or more parts are split.
        If SFsource.Shape(shape_counter).NumParts > 1 Then 'if shape has more than one piece ungroup
            SFsource.ShapeSelected(shape_counter) = True
            For part_indx = 0 To SFsource.Shape(shape_counter).NumParts - 1 'this is the step for each part destiny
                temp_shape = New MapWinGIS.Shape
                temp_shape.Create(SFsource.Shape(shape_counter).ShapeType)

                ' Part holds the start offset of each part in the shared point array. With starts
                ' [0,5,9] and 12 points, the parts span 0-4, 5-8 and 9-11.
                part_start = SFsource.Shape(shape_counter).Part(part_indx)
                If part_indx < SFsource.Shape(shape_counter).NumParts - 1 Then
                    max_point = SFsource.Shape(shape_counter).Part(part_indx + 1) - 1 'the begin of next part minus one
                Else
                    max_point = SFsource.Shape(shape_counter).numPoints - 1 'if last part, then max is the last shape point
                End If

                For point_indx = part_start To max_point
                    temp_point = SFsource.Shape(shape_counter).Point(point_indx)
                    ' Inserting at numPoints appends, which keeps the original vertex order.
                    edit_ok = temp_shape.InsertPoint(temp_point, temp_shape.numPoints)
                Next
                ' Appending at NumShapes makes shape_indx both the new shape's position and its
                ' attribute row.
                shape_indx = SFdest.NumShapes
                edit_ok = SFdest.EditInsertShape(temp_shape, shape_indx)

                ' Attributes are copied by column position, so the destination needs matching
                ' column order and at least as many fields.
                For field_indx = 0 To SFsource.NumFields - 1
                    edit_ok = SFdest.EditCellValue(field_indx, shape_indx, SFsource.CellValue(field_indx, shape_counter))
                Next

                ' A new land record is created before get_new_land_details(1) is read, so the id
                ' written next belongs to this part. The id and generated name then replace the
                ' copied values in columns 0 and 1.
                Dim Feature_Type_Name As Object = Feature_Type_Name_data_dictionary.Item(FID)
                Dim new_land_name As Object = get_new_feature_name(Feature_Type_Name)
                add_new_land_withname(GID, new_land_name, FID, 1)
                new_land_id = get_new_land_details(1)
                edit_ok = SFdest.EditCellValue(0, shape_indx, new_land_id)
                edit_ok = SFdest.EditCellValue(1, shape_indx, new_land_name)
                ' Records which new land id went to which destination shape index.
                NewLIDList.Items.Add(New clsItemData(new_land_id, shape_indx))
            Next

        End If
dont_bother:
        ' StopEditingShapes is called with its apply flags set to True before Save writes the
        ' layer.
        edit_ok = SFdest.StopEditingShapes(True, True)
        edit_ok = SFdest.Save()
    End Sub

End Module
