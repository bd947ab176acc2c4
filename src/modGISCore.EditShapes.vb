' Routines that change geometry on a MapWinGIS map control: adding fixed-size rectangles, polygons
' and lines at a point, buffering layers, cutting overlaps between polygons, punching holes, and
' dissolving and intersecting polygon layers. They share module-level state: current_layer and
' current_shape choose the target layer and shape, and copy_layer_handle with copy_shape_index
' name the source that paste_shape reads, so callers set those two fields before calling it. Many
' routines add temporary layers, take the newest layer's handle as LayerHandle(NumLayers - 1)
' because AddLayer appends it last, and later remove those layers by name. The buffer and dissolve
' routines send layers through the reprojection helpers and carry on with the handle those return.
#Region "Imports"

Imports System.IO


Imports MapWinGIS

Imports Ionic.Zip

#End Region

Partial Module modGISCore

#Region "User instancing variables"
#End Region

#Region "Edit shape"

#Region "Alter_geometry"

#Region "Add"

    ''' <summary>
    ''' Builds a closed rectangle whose top-left corner is the clicked point, extending right by
    ''' xStep and down by yStep; for x=10, y=20, xStep=5, yStep=3 the ring is
    ''' (10,20),(15,20),(15,17),(10,17),(10,20), with the first point repeated to close it. The
    ''' result goes into the module field sf_add, which is left in interactive editing mode with
    ''' snapping off.
    ''' </summary>
    Public Sub add_poly_rectangle(ByVal x As Double, ByVal y As Double, ByVal xStep As Double, ByVal yStep As Double, ByVal Amap As AxMapWinGIS.AxMap)
        Dim shp As Shape
        Dim newid As Object
        sf_add = Amap.Shapefile(current_layer)
        sf_add.StartEditingShapes()
        sf_add.Snappable = False
        sf_add.InteractiveEditing = True

        shp = New Shape
        shp.Create(MapWinGIS.ShpfileType.SHP_POLYGON)
        shp.AddPoint(x, y)
        shp.AddPoint(x + xStep, y)
        shp.AddPoint(x + xStep, y - yStep)
        shp.AddPoint(x, y - yStep)
        shp.AddPoint(x, y)
        newid = sf_add.EditAddShape(shp)
        Amap.Redraw()
    End Sub

    ''' <summary>
    ''' Adds an L-shaped three-point polyline to the current layer, starting at (x, y), stepping
    ''' right and then down by one step. The step comes from convert_distance_by_latitude at the
    ''' map's latitude and is used for both axes.
    ''' </summary>
    Public Sub add_line(ByVal x As Double, ByVal y As Double, ByVal Amap As AxMapWinGIS.AxMap)
        Dim sf As Shapefile
        Dim shp As Shape
        Dim newid, extents, lat As Object, stepObj, stepYObj As Object
        sf = Amap.Shapefile(current_layer)
        shp = New Shape
        sf.StartEditingShapes()
        extents = Amap.MaxExtents
        lat = Amap.Latitude
        stepObj = convert_distance_by_latitude(lat)
        stepYObj = stepObj
        shp.Create(MapWinGIS.ShpfileType.SHP_POLYLINE)
        shp.AddPoint(x, y)
        shp.AddPoint(x + stepObj, y)
        shp.AddPoint(x + stepObj, y - stepYObj)
        newid = sf.EditAddShape(shp)
        Amap.Redraw()
    End Sub

    ''' <summary>
    ''' Adds a square polygon to the current layer with its top-left corner at (x, y). Both sides
    ''' take the length that convert_distance_by_latitude returns for the map's latitude. The ring
    ''' repeats its first point to close the square.
    ''' </summary>
    Public Sub add_poly(ByVal x As Double, ByVal y As Double, ByVal Amap As AxMapWinGIS.AxMap)
        Dim sf As Shapefile
        Dim shp As Shape
        Dim newid, extents, lat As Object, stepObj, stepYObj As Object
        sf = Amap.Shapefile(current_layer)
        shp = New Shape
        sf.StartEditingShapes()
        extents = Amap.MaxExtents
        lat = Amap.Latitude
        'converts distance to latitude
        stepObj = convert_distance_by_latitude(lat)
        stepYObj = stepObj
        shp.Create(MapWinGIS.ShpfileType.SHP_POLYGON)
        shp.AddPoint(x, y)
        shp.AddPoint(x + stepObj, y)
        shp.AddPoint(x + stepObj, y - stepYObj)
        shp.AddPoint(x, y - stepYObj)
        shp.AddPoint(x, y)
        newid = sf.EditAddShape(shp)
        Amap.Redraw()
    End Sub

    ''' <summary>
    ''' Buffers a layer by input_distance and returns the handle of the layer that holds the result.
    ''' When ESPG_return is 3857, the buffered layer passes through reproject_3035_to_3857 and the
    ''' intermediate layer is removed. Otherwise it is kept and renamed to lname. If the buffer
    ''' yields no shapes, the function exits without a return value and so returns Nothing.
    ''' </summary>
    Public Function add_poly_buffer(ByVal hndl As Integer, ByVal input_distance As Double, ByVal lname As String, ByVal layervisible As Boolean, ByVal ESPG_return As Integer, ByVal Amap As AxMapWinGIS.AxMap)

        Dim output_handle As Object = Nothing

        Dim shp_result As Shapefile = Nothing
        Dim shp_result_buffered As Shapefile = Nothing

        Dim long_buffer As Object
        Dim i As Object, newhandle, output_new_hndl As Object


        shp_result = Amap.Shapefile(hndl)

        long_buffer = input_distance
        ' MapWinGIS takes the arguments as distance, segment count for curved parts, selected
        ' shapes only, and merge results.
        shp_result_buffered = shp_result.BufferByDistance(long_buffer, 30, True, True)


        Dim temp As Shapefile
        temp = shp_result_buffered.Clone


        ' The empty case has to be caught here: the loop below reads Shape(0) before its exit
        ' test, and with zero shapes the test i = NumShapes - 1 (that is, -1) could never be met.
        If shp_result_buffered.NumShapes = 0 Then
            temp.Close()
            shp_result_buffered.Close()
            Exit Function
        End If

        i = -1
        ' Inserts each buffered shape into temp at the same index, so temp ends with shapes 0 to
        ' NumShapes - 1 in their original order.
        Do
            i = i + 1

            temp.EditInsertShape(shp_result_buffered.Shape(i).Clone, i)

            If i = shp_result_buffered.NumShapes - 1 Then
                Exit Do
            End If

        Loop
        Amap.AddLayer(temp, False)
        ' The layer just added is the last one, so its handle is read from index NumLayers - 1.
        newhandle = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.LayerName(newhandle) = "BX1"


        If ESPG_return = 3857 Then
            output_new_hndl = reproject_3035_to_3857(newhandle, lname, layervisible, Amap)
            Dim output_shp As Shapefile
            output_shp = Amap.Shapefile(output_new_hndl)

            output_handle = output_new_hndl

            temp.Close()
            Amap.RemoveLayer(newhandle)
        Else

            Amap.LayerName(newhandle) = lname

            output_handle = newhandle

        End If

        shp_result_buffered.Close()
        Amap.Redraw()

        Return output_handle

    End Function

    ''' <summary>
    ''' Buffers a layer, passes the buffer through reproject_3035_to_3857, and pastes that layer's
    ''' first shape into the current layer. The return value is the new shape's index from
    ''' paste_shape, or -1 if pasting fails. Three temporary layers are created along the way and
    ''' removed again by name: "BX1", "&lt;distance&gt;m buffer" (for example "50m buffer" when
    ''' input_distance is 50), and "Smaller field".
    ''' </summary>
    Public Function add_poly_margin(ByVal hndl As Integer, ByVal input_distance As Double, ByVal Amap As AxMapWinGIS.AxMap)

        Dim pasted_index As Object = Nothing

        Dim shp_result As Shapefile
        Dim shp_result_buffered As Shapefile
        Dim long_buffer As Object
        Dim i, newhandle, output_new_hndl, newshp, buff As Object
        shp_result = Amap.Shapefile(hndl)

        long_buffer = input_distance
        shp_result_buffered = shp_result.BufferByDistance(long_buffer, 30, True, True)

        Dim temp As Shapefile

        temp = shp_result_buffered.Clone


        If shp_result_buffered.NumShapes = 0 Then
            temp.Close()
            shp_result_buffered.Close()
            Exit Function
        End If

        i = -1
        Do
            i = i + 1

            temp.EditInsertShape(shp_result_buffered.Shape(i).Clone, i)

            If i = shp_result_buffered.NumShapes - 1 Then
                Exit Do
            End If
        Loop
        Amap.AddLayer(temp, False)


        newhandle = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.LayerName(newhandle) = "BX1"


        output_new_hndl = reproject_3035_to_3857(newhandle, CStr(input_distance) & "m buffer", True, Amap)
        Dim output_shp As Shapefile
        output_shp = Amap.Shapefile(output_new_hndl)
        ' The reprojected shapefile is added as one more layer so that paste_shape can reach it
        ' through a layer handle.
        Amap.AddLayer(output_shp, True)

        buff = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.LayerName(buff) = "Smaller field"

        ' paste_shape reads these two module fields as its source, so they must be set before the
        ' call; index 0 means only the first shape of the buffer is copied.
        copy_layer_handle = buff
        copy_shape_index = 0

        newshp = paste_shape(Amap)

        pasted_index = newshp

        'remove buffered shapefile
        temp.Close()
        shp_result_buffered.Close()

        remove_layer_by_name("BX1", Amap)
        remove_layer_by_name("Smaller field", Amap)
        remove_layer_by_name(CStr(input_distance) & "m buffer", Amap)

        Amap.Redraw()

        Return pasted_index

    End Function

    ''' <summary>
    ''' Removes overlaps by subtracting from each shape every later shape that intersects it, so
    ''' earlier shapes give up the shared area and later ones keep it. With overlapping shapes A, B
    ''' and C at indices 0, 1 and 2, A becomes A minus B minus C, B becomes B minus C, and C is left
    ''' as is. Null or pointless shapes are skipped.
    ''' </summary>
    Public Sub progressively_cut_intersecting_polygons(ByVal hndl As Integer, ByVal Amap As AxMapWinGIS.AxMap)
        'to stop overlapping polygons?

        Dim shp As Shapefile
        shp = Amap.Shapefile(hndl)
        Dim shp1, shp2, resultShape As Shape
        Dim intersect_bool As Boolean

        Dim i, j As Integer

        For i = 0 To shp.NumShapes - 1 Step 1
            shp1 = shp.Shape(i)

            If shp1 Is Nothing OrElse shp1.numPoints = 0 Then
                Continue For
            End If

            For j = i + 1 To shp.NumShapes - 1 Step 1
                shp2 = shp.Shape(j)

                If shp2 Is Nothing OrElse shp2.numPoints = 0 Then
                    Continue For
                End If

                intersect_bool = shp1.Intersects(shp2)

                If intersect_bool = True Then
                    resultShape = shp1.Clip(shp2, tkClipOperation.clDifference)
                    ' shp1 is replaced by the reduced shape, so later intersection tests in this
                    ' pass run against what remains after earlier cuts; an empty difference leaves
                    ' shp1 unchanged.
                    If Not resultShape Is Nothing AndAlso resultShape.numPoints > 0 Then shp1 = resultShape
                End If

            Next

            shp.EditUpdateShape(i, shp1)

        Next

    End Sub

    ''' <summary>
    ''' Cuts the polygons that intersect current_shape out of it. The intersecting shapes are copied
    ''' to a "holes" layer, the difference is computed into a "Shape with hole" layer, the original
    ''' shape is deleted, and the result is pasted back as a new shape at the end of the layer. The
    ''' LID and "Land name" values read at the start are then written onto the new shape.
    ''' </summary>
    Public Sub create_holes(ByVal Amap As AxMapWinGIS.AxMap)
        'cloning the layer wasn't working properly first time around 
        'so I have done this using the selection of shapes

        '////////////////////////////////////////////////////////////////////
        '23/03/2012

        'bug in amap. tool to create holes selects enclosing poly
        'NOT the intersecting polygons
        '////////////////////////////////////////////////////////////////////

        Dim sf As Shapefile, sfnew, shp_with_hole As Shapefile
        Dim LIDfield, landnamefield, LID, landname, x, hole_layer_handle As Object
        Dim i As Object

        sf = Amap.Shapefile(current_layer)

        LID = Nothing
        landname = Nothing

        LIDfield = get_field_index_from_name(sf, "LID")
        landnamefield = get_field_index_from_name(sf, "Land name")
        LID = sf.CellValue(LIDfield, current_shape)
        landname = sf.CellValue(landnamefield, current_shape)

        sf.SelectNone()

        ' The helper's return value is treated as the count of intersecting shapes, and zero stops
        ' the routine before any layer is created.
        i = select_intersecting_shapes(sf, current_shape)

        If i = 0 Then
            MsgBox("There are no intersecting polygons for the polygon selected, therefore no holes can be created", MsgBoxStyle.Information, "Cannot create holes in polygon")
            Exit Sub
        End If

        ' clone_layer exports only the selected shapes, which at this point are the intersecting
        ' ones, and appends them as the last layer.
        clone_layer("holes", Amap, current_layer)
        sfnew = Amap.Shapefile(Amap.LayerHandle(Amap.NumLayers - 1))

        'reselects hab shape to carry out difference
        sf.SelectNone()
        sf.ShapeSelected(current_shape) = True
        ' Only the reselected shape of sf is used, minus every shape in the holes layer.
        shp_with_hole = sf.Difference(True, sfnew, False)

        Amap.AddLayer(shp_with_hole, True)
        hole_layer_handle = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.LayerName(hole_layer_handle) = "Shape with hole"

        copy_layer_handle = hole_layer_handle
        copy_shape_index = 0

        ' The original shape is deleted before the paste, so its index no longer refers to the
        ' same shape; the attributes are written to the index x that paste_shape returns.
        sf.EditDeleteShape(current_shape)
        sf.Save()

        x = paste_shape(Amap)
        If Not IsNothing(LID) Then
            sf.StartEditingTable()
            ' Field indices are looked up again after the delete and paste, rather than reusing
            ' the ones found at the start.
            LIDfield = get_field_index_from_name(sf, "LID")
            landnamefield = get_field_index_from_name(sf, "Land name")
            sf.EditCellValue(LIDfield, x, LID)
            sf.EditCellValue(landnamefield, x, landname)
            sf.Save()
            sf.StopEditingTable()
        End If

        remove_layer_by_name("holes", Amap)
        remove_layer_by_name("Shape with hole", Amap)

        Amap.Redraw()

    End Sub

    ''' <summary>
    ''' Copies the shape at copy_shape_index in layer copy_layer_handle into the current layer. An
    ''' empty polygon is added first, and its geometry is then filled by CopyFrom. Returns the new
    ''' shape's index, or -1 if an exception occurs, after asking the user whether to report the
    ''' error.
    ''' </summary>
    Public Function paste_shape(ByVal Amap As AxMapWinGIS.AxMap)
        '/////////////////////////////////////////////////////////////////////////////////////
        '23/11/2011.
        'used to copy the selected shape into a different layer and shapefile
        '/////////////////////////////////////////////////////////////////////////////////////
        Dim result As Object = -1
        Dim msg_result As Object

        Try
            result = -1

            Dim newid, x As Object
            Dim sf_to As Shapefile
            Dim shp_from As Shapefile
            Dim shp_to As Shape

            sf_to = Amap.Shapefile(current_layer)

            shp_to = New Shape
            Dim temp As Shape

            shp_from = Amap.Shapefile(copy_layer_handle)
            temp = shp_from.Shape(copy_shape_index)

            shp_to.Create(MapWinGIS.ShpfileType.SHP_POLYGON)

            'purpose is to reinsert shapes into the original layer? 

            newid = sf_to.EditAddShape(shp_to)
            x = sf_to.Shape(newid).CopyFrom(temp)
            Amap.Redraw()

            result = newid


        Catch ex As Exception
            msg_result = MsgBox("An error occurred while attempting to a create a new polygon. Would you like to report this error via email?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "FEAST Software: Unknown error")

            If msg_result = vbYes Then
                report_Error(Err.Number, Err.Description, "paste_shape", "")
            End If

        End Try

        Return result

    End Function

#End Region

#Region "Edit"

    ''' <summary>
    ''' For each value i from 1 to maxval, selects the shapes whose "Hab count" equals i, dissolves
    ''' them, deletes the originals and appends the dissolved shape with Hab count i. The exit test
    ''' is an equality check after i is incremented, so maxval must be at least 1; with maxval 3 the
    ''' passes run for 1, 2 and 3.
    ''' </summary>
    Public Sub dissolve_shapes_using_stats_memory_layer(ByVal LH As Integer, ByVal maxval As Integer, ByVal mapvisible As Boolean, ByVal Amap As AxMapWinGIS.AxMap)
        Dim sf As Shapefile
        Dim hc_c, i, j As Object
        Dim x As Shapefile
        Dim shape_index As Object
        sf = Amap.Shapefile(LH)
        hc_c = get_field_index_from_name(sf, "Hab count")

        i = 0

        Do
            i = i + 1
            j = 0
            shape_index = -1
            ' Every shape is deselected unless its count matches, so the selection holds exactly
            ' the matching shapes. An empty layer skips the loop because -1 < -1 is false.
            Do While shape_index < sf.NumShapes - 1
                shape_index = shape_index + 1
                sf.ShapeSelected(shape_index) = False
                If sf.CellValue(hc_c, shape_index) = i Then
                    j = j + 1
                    sf.ShapeSelected(shape_index) = True
                End If
                If shape_index = sf.NumShapes - 1 Then
                    Exit Do
                End If
            Loop

            If j > 0 Then
                ' The True flag limits the dissolve to the selected shapes.
                x = sf.Dissolve(hc_c, True)
                sf.StartEditingShapes()
                ' delete all shapes from selection
                If sf.NumShapes > 0 Then
                    shape_index = sf.NumShapes

                    ' Deletes run from the last index down to 0, so removing a shape does not
                    ' shift the indices still to be checked.
                    Do
                        shape_index = shape_index - 1
                        If sf.ShapeSelected(shape_index) = True Then sf.EditDeleteShape(shape_index)
                        If shape_index = 0 Then Exit Do
                    Loop
                End If

                If Not IsNothing(x) Then
                    Dim merged_shape As Shape
                    ' Only the first shape of the dissolve result is appended.
                    merged_shape = x.Shape(0)
                    sf.EditAddShape(merged_shape)

                    sf.StartEditingTable()
                    sf.EditCellValue(hc_c, sf.NumShapes - 1, i)
                    sf.StopEditingTable()
                    sf.Save()
                End If

                sf.StopEditingShapes()
                sf.Save()
            End If

            If i = maxval Then Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' Reprojects the layer via reproject_3857_to_3035, dissolves all of its shapes on field 0,
    ''' reprojects the result back as "3857 Merged", and adds the HCID, Land name and Hab count
    ''' fields. Returns the merged layer's handle, or Nothing for an empty input layer. The
    ''' temporary "3035 Features" and "3035 Merged" layers are removed by name.
    ''' </summary>
    Public Function dissolve_shapes_memory_layer(ByVal LH As Integer, ByVal mapvisible As Boolean, ByVal Amap As AxMapWinGIS.AxMap)
        Dim output As Object = Nothing

        Dim sf_work, sf_new As Shapefile
        sf_work = Amap.Shapefile(LH)

        If sf_work.NumShapes = 0 Then
            Exit Function
        End If

        Dim LH_3035, new_3035_hndl As Integer
        Dim merged_handle As Object

        LH_3035 = reproject_3857_to_3035(LH, "3035 Features", False, Amap)
        sf_work = Amap.Shapefile(LH_3035)
        sf_new = sf_work.Dissolve(0, False)
        Amap.AddLayer(sf_new, False)
        new_3035_hndl = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.LayerName(new_3035_hndl) = "3035 Merged"

        reproject_3035_to_3857(new_3035_hndl, "3857 Merged", mapvisible, Amap)

        ' The handle is taken from the last layer, which assumes the reprojection call appends its
        ' output layer last.
        merged_handle = Amap.LayerHandle(Amap.NumLayers - 1)
        'add the LID etc.
        Add_Memory_Layer_Field(Amap, merged_handle)

        output = merged_handle

        remove_layer_by_name("3035 Features", Amap)
        remove_layer_by_name("3035 Merged", Amap)

        sf_work.SelectNone()

        Return output

    End Function

    ''' <summary>
    ''' Appends HCID, "Land name" and "Hab count" after the existing fields, then deletes field 0.
    ''' For a layer with fields [A], the steps give [A, HCID, Land name, Hab count] and then [HCID,
    ''' Land name, Hab count] at indices 0 to 2.
    ''' </summary>
    Public Sub Add_Memory_Layer_Field(ByVal Amap As AxMapWinGIS.AxMap, ByVal LH As Integer)
        Dim sf As Shapefile
        Dim fld As Field
        Dim edit_ok As Object

        sf = Amap.Shapefile(LH)
        fld = New Field
        fld.Name = "HCID"
        fld.Type = FieldType.INTEGER_FIELD
        edit_ok = sf.EditInsertField(fld, sf.NumFields)


        fld = New Field

        fld.Name = "Land name"
        fld.Type = FieldType.STRING_FIELD
        edit_ok = sf.EditInsertField(fld, sf.NumFields)

        fld = New Field

        fld.Name = "Hab count"
        fld.Type = FieldType.INTEGER_FIELD
        edit_ok = sf.EditInsertField(fld, sf.NumFields)
        edit_ok = sf.EditDeleteField(0)
    End Sub

    ''' <summary>
    ''' Compares every shape in layer LH1 with every shape in layer LH2 and appends results to layer
    ''' ILH. Without AddRemainder, each intersecting pair adds their overlap, and its Hab count is
    ''' the LH2 shape's count plus one; for example, 2 becomes 3. With AddRemainder, each
    ''' intersecting pair adds the LH1 shape minus that LH2 shape, with Hab count 1.
    ''' </summary>
    Public Sub Intersection_multipart_shapes_NEW(ByVal LH1 As Integer, ByVal LH2 As Integer, ByVal ILH As Integer, ByVal AddRemainder As Boolean, ByVal Amap As AxMapWinGIS.AxMap)
        'to create intersections etc. 

        Dim sfshapefile1, sfshapefile2, sfshapefileinter As Shapefile
        Dim shp1, shp2, shpres As Shape
        Dim cell_val, hab_count_field As Object
        Dim i, j As Integer

        sfshapefile1 = Amap.Shapefile(LH1)
        sfshapefile2 = Amap.Shapefile(LH2)

        sfshapefileinter = Amap.Shapefile(ILH)
        sfshapefileinter.StartEditingShapes()

        ' The index is looked up in the output layer but also used to read layer LH2, so both
        ' layers must hold "Hab count" at the same field position.
        hab_count_field = get_field_index_from_name(sfshapefileinter, "Hab count")

        For i = 0 To sfshapefile1.NumShapes - 1 Step 1
            shp1 = sfshapefile1.Shape(i)

            For j = 0 To sfshapefile2.NumShapes - 1 Step 1
                shp2 = sfshapefile2.Shape(j)

                If shp1.Intersects(shp2) Then
                    If AddRemainder = False Then
                        shpres = shp1.Clip(shp2, tkClipOperation.clClip)

                        If Not shpres Is Nothing AndAlso shpres.numPoints > 0 Then
                            sfshapefileinter.EditAddShape(shpres)

                            cell_val = CInt(sfshapefile2.CellValue(hab_count_field, j))
                            cell_val = cell_val + 1
                            sfshapefileinter.StartEditingTable()
                            sfshapefileinter.EditCellValue(hab_count_field, sfshapefileinter.NumShapes - 1, cell_val)
                            sfshapefileinter.StartEditingTable()
                            sfshapefileinter.Save()
                        End If
                    Else
                        'remainder = difference
                        shp2 = shp1.Clip(shp2, tkClipOperation.clDifference)

                        If Not shp2 Is Nothing AndAlso shp2.numPoints > 0 Then
                            sfshapefileinter.EditAddShape(shp2)
                            cell_val = 1
                            sfshapefileinter.StartEditingTable()
                            sfshapefileinter.EditCellValue(hab_count_field, sfshapefileinter.NumShapes - 1, cell_val)
                            sfshapefileinter.StartEditingTable()
                            sfshapefileinter.Save()
                        End If
                    End If
                End If

            Next

        Next

        sfshapefileinter.StopEditingShapes()
        sfshapefileinter.Save()
    End Sub

    ''' <summary>
    ''' Appends a two-point polyline from source to destination on sf. The routine starts shape
    ''' editing but does not stop it or redraw the map, which is left to the caller.
    ''' </summary>
    Public Sub DrawLine(ByVal sourceX As Double, ByVal sourceY As Double, ByVal destinyX As Double, ByVal destinyY As Double, ByVal sf As Shapefile, ByVal Amap As AxMapWinGIS.AxMap)
        Dim shp As Shape
        Dim newid, extents As Object
        shp = New Shape
        sf.StartEditingShapes()

        extents = Amap.MaxExtents
        shp.Create(MapWinGIS.ShpfileType.SHP_POLYLINE)
        shp.AddPoint(sourceX, sourceY)
        shp.AddPoint(destinyX, destinyY)
        newid = sf.EditAddShape(shp)

    End Sub

#End Region

#End Region

#Region "Used to create on screen layers"
    ''' <summary>
    ''' Exports only the selected shapes of layer LH into a new visible layer named lname. The new
    ''' layer is added last, so callers can find it at LayerHandle(NumLayers - 1). The parameter LH
    ''' is reused to hold the new layer's handle.
    ''' </summary>
    Public Sub clone_layer(ByVal lname As String, ByVal Amap As AxMapWinGIS.AxMap, ByVal LH As Integer)
        Dim sfnew, sf As Shapefile

        sf = Amap.Shapefile(LH)
        sfnew = sf.ExportSelection
        Amap.AddLayer(sfnew, True)
        LH = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.LayerName(LH) = lname
        Amap.Redraw()
    End Sub
#End Region

#End Region

End Module
