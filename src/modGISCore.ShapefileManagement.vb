' Answers attribute queries on MapWinGIS shapefiles and edits their tables and geometry. The
' queries find the minimum or maximum of a field, and sum land areas for shapes whose field value
' matches a condition. The table code tags a layer as a linkage or biodiversity layer by inserting
' ID fields, or strips other data fields from it. The geometry code adds circle or square polygons
' and builds a buffered circle through temporary layers. Several routines read or set module-level
' state (current_layer, sf_add, copy_layer_handle, copy_shape_index, Land_Area_data_dictionary)
' instead of taking it as a parameter.
Partial Module modGISCore

#Region "searching"


    ''' <summary>
    ''' Scans every shape's value in field fn and returns the maximum when tp = 1, otherwise the
    ''' minimum. excl_vals filters first: 1 skips negatives, 2 skips zero and negatives, 4 skips
    ''' positives, 5 skips zero and positives, and any other code keeps all values. Example: values
    ''' 3, -2, 0, 5 with excl_vals = 2 and tp = 1 leave 3 and 5, giving 5. Returns Nothing when no
    ''' value passes.
    ''' </summary>
    Public Function cat_get_max_and_min(ByVal fn As String, ByVal tp As Integer, ByVal LH As Integer, ByVal sf As MapWinGIS.Shapefile, ByVal excl_vals As Integer)
        Dim shpcount
        Dim fieldcount As Integer
        Dim cat_value
        Dim return_value = Nothing

            shpcount = -1
            ' Starting at -1 and incrementing first visits shapes 0 to NumShapes-1; with zero
            ' shapes the test fails at once and Nothing is returned.
            Do While shpcount < sf.NumShapes - 1
            shpcount = shpcount + 1
            ' Every field whose name equals fn is compared, so duplicate column names each
            ' contribute a value.
            For fieldcount = 0 To sf.NumFields - 1
                If sf.Table.Field(fieldcount).Name = fn Then
                    cat_value = sf.CellValue(fieldcount, shpcount)

                    If excl_vals = 1 Then
                        ' The jump lands inside the matching If, so only this value is skipped and
                        ' the field scan continues.
                        If cat_value < 0 Then GoTo skipme
                    ElseIf excl_vals = 2 Then
                        If cat_value <= 0 Then GoTo skipme
                    ElseIf excl_vals = 4 Then
                        If cat_value > 0 Then GoTo skipme
                    ElseIf excl_vals = 5 Then
                        If cat_value >= 0 Then GoTo skipme
                    End If


                    If tp = 1 Then 'return max
                        ' The first accepted value seeds the result, so no sentinel number is
                        ' needed for either max or min.
                        If IsNothing(return_value) Then
                            return_value = cat_value
                        ElseIf cat_value > return_value Then
                            return_value = cat_value
                        End If
                    Else 'return min
                        If IsNothing(return_value) Then
                            return_value = cat_value
                        ElseIf cat_value < return_value Then
                            return_value = cat_value
                        End If
                    End If

skipme:
                End If
            Next
            Loop
            cat_get_max_and_min = return_value
    End Function

    ''' <summary>
    ''' Sums the area of shapes on the current_layer map layer whose value in field index dindex
    ''' passes a test. vmin and vmax pick the test: equal values mean exact match, Nothing for vmin
    ''' means "up to vmax", Nothing for vmax means strictly above vmin, and both set means an
    ''' inclusive range. Each area is divided by 10000 and the sum is rounded to 2 decimals, e.g.
    ''' 25000 and 12345 give 2.5 + 1.2345 = 3.73.
    ''' </summary>
    Public Function get_area_data_for_in_value_range_from_map_layer(ByVal dindex As Integer, ByVal vmin As Object, ByVal vmax As Object, ByVal cat_exclude As Integer, ByVal AxMap1 As AxMapWinGIS.AxMap)
        Dim shpcount
        Dim sf As MapWinGIS.Shapefile, is_in_range
        Dim cat_value, lid_index, lid_value, area_sum
        Dim result As Double = 0, rounded_result
        sf = AxMap1.Shapefile(current_layer)
        area_sum = 0
        ' Needed because Do...Loop Until runs its body once before testing, which would read shape
        ' 0 of an empty layer.
        If sf.NumShapes > 0 Then
            shpcount = -1
            Do
                shpcount = shpcount + 1
                cat_value = sf.CellValue(dindex, shpcount)
                is_in_range = False

                If vmin = vmax Then 'EQUAL
                    If cat_value = vmax Then is_in_range = True

                ElseIf IsNothing(vmin) Then 'LESS THAN 
                    ' In "up to vmax" mode cat_exclude narrows the sign: 1 keeps 0..vmax, 2 keeps
                    ' values above 0 up to vmax, 4 keeps non-positive values up to vmax, and any
                    ' unlisted code keeps values strictly below vmax.
                    If cat_exclude = 1 Then
                        If (cat_value >= 0 And cat_value <= vmax) Then is_in_range = True
                    ElseIf cat_exclude = 2 Then
                        If (cat_value > 0 And cat_value <= vmax) Then is_in_range = True
                    ElseIf cat_exclude = 4 Then
                        If (cat_value <= 0 And cat_value <= vmax) Then is_in_range = True
                    ElseIf cat_exclude = 5 Then
                        If (cat_value < 0 And cat_value >= vmax) Then is_in_range = True
                    Else
                        If cat_value < vmax Then is_in_range = True
                    End If


                ElseIf IsNothing(vmax) Then 'GREATER THAN
                    ' Strictly greater, while the range branch below includes both ends (range
                    ' 2..5 accepts 2 and 5).
                    If cat_value > vmin Then is_in_range = True
                Else 'RANGE
                    If (cat_value >= vmin And cat_value <= vmax) Then is_in_range = True
                End If

                If is_in_range = True Then
                    'get LID INDEX
                    lid_index = get_field_index_from_name(sf, "LID")
                    lid_value = sf.CellValue(lid_index, shpcount)
                    area_sum = area_sum + Land_Area_data_dictionary(lid_value) / 10000
                End If

            Loop Until shpcount = sf.NumShapes - 1
        End If
        rounded_result = Math.Round(area_sum, 2)
        get_area_data_for_in_value_range_from_map_layer = rounded_result

    End Function

    ''' <summary>
    ''' Classifies a layer by the first ID field found in field order: LID gives 1, BID 2, HCID 3.
    ''' No such field gives 0, and a Nothing shapefile or one with no fields gives -1. Example:
    ''' fields Name, BID, LID return 2 because BID comes first.
    ''' </summary>
    Public Function get_shapefile_feast_type(ByVal sf As MapWinGIS.Shapefile)
        Dim field_index

        get_shapefile_feast_type = 0

        If IsNothing(sf) Then
            get_shapefile_feast_type = -1
            Exit Function
        End If

        ' Guards the post-tested loop below, which would otherwise read field 0 of an empty table
        ' and never meet its end condition.
        If sf.NumFields = 0 Then
            get_shapefile_feast_type = -1
            Exit Function
        End If

        field_index = -1
        Do
            field_index = field_index + 1
            If sf.Table.Field(field_index).Name = "LID" Then
                get_shapefile_feast_type = 1
                Exit Function
            ElseIf sf.Table.Field(field_index).Name = "BID" Then
                get_shapefile_feast_type = 2
                Exit Function
            ElseIf sf.Table.Field(field_index).Name = "HCID" Then
                get_shapefile_feast_type = 3
                Exit Function
            End If
        Loop Until field_index = sf.NumFields - 1
    End Function

    ''' <summary>
    ''' Returns the index of the first field named exactly fname, or -1 when no field matches or the
    ''' table has no fields; the early exit keeps the post-tested loop off an empty table.
    ''' </summary>
    Public Function get_field_index_from_name(ByVal sf As MapWinGIS.Shapefile, ByVal fname As String)
        Dim fieldcount
        get_field_index_from_name = -1
        If sf.NumFields = 0 Then
            Exit Function
        End If
        fieldcount = -1
        Do
            fieldcount = fieldcount + 1
            If sf.Table.Field(fieldcount).Name = fname Then
                get_field_index_from_name = fieldcount
                Exit Function
            End If
        Loop Until fieldcount = sf.NumFields - 1
    End Function
#End Region


#Region "FEAST shapefile management"
    ''' <summary>
    ''' Opens table editing, adds the ID fields for the chosen layer type, then commits and saves.
    ''' Type 1 gets LID and Land name; any other type gets BID, Species, Com name, IUCN, nubKey and
    ''' Year.
    ''' </summary>
    Public Sub convert_shapefile_to_FEAST(ByVal Amap As AxMapWinGIS.AxMap, ByVal LH As Integer, ByVal FEAST_type As Integer)
        Dim sf As MapWinGIS.Shapefile
        Dim fe_landname As MapWinGIS.Field
        Dim fe_lid As MapWinGIS.Field
        Dim febid As MapWinGIS.Field
        Dim fespecies As MapWinGIS.Field
        Dim fecom As MapWinGIS.Field
        Dim feiucn As MapWinGIS.Field
        Dim fenub As MapWinGIS.Field
        Dim feyear As MapWinGIS.Field
        Dim bid_added, species_added, com_name_added, iucn_added, nubkey_added, year_added
        sf = Amap.Shapefile(LH)
        sf.StartEditingTable()
        If FEAST_type = 1 Then 'LINKAGE LAYER
            fe_landname = New MapWinGIS.Field()
            fe_landname.Name = "Land name"
            fe_landname.Type = MapWinGIS.FieldType.STRING_FIELD
            sf.EditInsertField(fe_landname, 0)

            fe_lid = New MapWinGIS.Field()
            fe_lid.Name = "LID"
            fe_lid.Type = MapWinGIS.FieldType.INTEGER_FIELD
            ' Inserting at 0 after Land name pushes Land name to index 1, leaving LID first and
            ' Land name second.
            sf.EditInsertField(fe_lid, 0)

        Else 'BIODIVERSITY LAYER
            'BID
            febid = New MapWinGIS.Field()
            febid.Name = "BID"
            febid.Type = MapWinGIS.FieldType.INTEGER_FIELD
            bid_added = sf.EditInsertField(febid, 0)

            'Species name
            fespecies = New MapWinGIS.Field()
            fespecies.Name = "Species"
            fespecies.Type = MapWinGIS.FieldType.STRING_FIELD
            ' Position NumFields appends after the current last field, so the biodiversity fields
            ' follow BID's position in the order written.
            species_added = sf.EditInsertField(fespecies, sf.NumFields)

            'Common name
            fecom = New MapWinGIS.Field()
            fecom.Name = "Com name"
            fecom.Type = MapWinGIS.FieldType.STRING_FIELD
            com_name_added = sf.EditInsertField(fecom, sf.NumFields)

            'IUCN code
            feiucn = New MapWinGIS.Field()
            feiucn.Name = "IUCN"
            feiucn.Type = MapWinGIS.FieldType.STRING_FIELD
            iucn_added = sf.EditInsertField(feiucn, sf.NumFields)

            'GBIF NUB KEY
            fenub = New MapWinGIS.Field()
            fenub.Name = "nubKey"
            fenub.Type = MapWinGIS.FieldType.STRING_FIELD
            nubkey_added = sf.EditInsertField(fenub, sf.NumFields)

            'GBIF YEAR OF RECORD
            feyear = New MapWinGIS.Field()
            feyear.Name = "Year"
            feyear.Type = MapWinGIS.FieldType.STRING_FIELD
            year_added = sf.EditInsertField(feyear, sf.NumFields)
        End If
        ' Editing is closed before Save so the added fields are included in what is written.
        sf.StopEditingTable()
        sf.Save()
    End Sub

    ''' <summary>
    ''' With delete_field_ID True, removes fields one at a time until one remains, adds LID and Land
    ''' name back on current_layer, then deletes field 0. Otherwise removes every field not named
    ''' LID or Land name and stops once two fields remain. Saves the table at the end.
    ''' </summary>
    Public Sub reset_DBF_data_fields(ByVal delete_field_ID As Boolean, ByVal Amap As AxMapWinGIS.AxMap, ByVal LH As Integer)
        Dim fieldcount
        Dim sf = Amap.Shapefile(LH)
        Dim fe_lid = New MapWinGIS.Field

' Each deletion shifts later field indexes and changes NumFields, so the scan restarts from field
' 0 after every removal.
startagain:
        Do While True

            If delete_field_ID = True Then 'DELETE DATA COLUMNS

                If sf.NumFields = 1 Then 'OK ONLY FID LEFT OR NOTHING AT ALL
                    If delete_field_ID = True Then 'ADD LID AND LAND NAME FIELD BACK
                        ' The replacement ID fields are added before the last old field is deleted
                        ' below.
                        Add_Field_to_DBF("LID", 1, current_layer, Amap)
                        Add_Field_to_DBF("Land name", 3, current_layer, Amap)
                    End If
                    sf.StartEditingTable()
                    sf.EditDeleteField(0)
                    sf.StopEditingTable()
                    GoTo skipme
                End If

            Else 'REMOVE DATA COLUMNS, KEEP ID NAMES COLUMN
                If sf.NumFields = 2 Then 'OK ONLY ID NAMES LEFT 
                    GoTo skipme
                End If
            End If

            fieldcount = -1
            Do

                fieldcount = fieldcount + 1
                ' In delete-all mode the first pass deletes field 0, so columns are removed from
                ' the front, one per restart.
                If delete_field_ID = True Then
                    sf.StartEditingTable()
                    sf.EditDeleteField(fieldcount)
                    sf.StopEditingTable()
                    GoTo startagain
                ElseIf sf.Table.Field(fieldcount).Name <> "LID" And sf.Table.Field(fieldcount).Name <> "Land name" Then
                    sf.StartEditingTable()
                    sf.EditDeleteField(fieldcount)
                    sf.StopEditingTable()
                    GoTo startagain
                End If

            Loop Until fieldcount = sf.NumFields - 1
            ' Reached only when a full scan found no field to delete.
            Exit Do
        Loop
skipme:
        sf.Save()
    End Sub

    ''' <summary>
    ''' Works like reset_DBF_data_fields but for biodiversity layers: delete-all mode re-adds BID,
    ''' Species, Com name, IUCN, nubKey and Year on layer LH, and keep mode removes fields whose
    ''' names are not among those six.
    ''' </summary>
    Public Sub biomon_reset_DBF_data_fields(ByVal delete_field_ID As Boolean, ByVal Amap As AxMapWinGIS.AxMap, ByVal LH As Integer)
        Dim fieldcount
        Dim sf = Amap.Shapefile(LH)
        Dim fe_lid = New MapWinGIS.Field

startagain:
        Do While True
            If delete_field_ID = True Then 'DELETE DATA COLUMNS

                If sf.NumFields = 1 Then 'OK ONLY FID LEFT OR NOTHING AT ALL
                    If delete_field_ID = True Then 'ADD BIODIVERSITY ID FIELDS BACK
                        Add_Field_to_DBF("BID", 1, LH, Amap)
                        Add_Field_to_DBF("Species", 3, LH, Amap)
                        Add_Field_to_DBF("Com name", 3, LH, Amap)
                        Add_Field_to_DBF("IUCN", 3, LH, Amap)
                        Add_Field_to_DBF("nubKey", 3, LH, Amap)
                        Add_Field_to_DBF("Year", 3, LH, Amap)
                    End If
                    sf.StartEditingTable()
                    sf.EditDeleteField(0)
                    sf.StopEditingTable()
                    GoTo skipme
                End If
            Else 'REMOVE DATA COLUMNS, KEEP ID NAMES COLUMN
                If sf.NumFields = 5 Then 'OK ONLY ID NAMES LEFT 
                    GoTo skipme
                End If
            End If

                    fieldcount = -1
            Do
                fieldcount = fieldcount + 1
                If delete_field_ID = True Then
                    sf.StartEditingTable()
                    sf.EditDeleteField(fieldcount)
                    sf.StopEditingTable()
                    GoTo startagain
                ElseIf sf.Table.Field(fieldcount).Name <> "BID" And sf.Table.Field(fieldcount).Name <> "Species" And sf.Table.Field(fieldcount).Name <> "Com name" And sf.Table.Field(fieldcount).Name <> "IUCN" And sf.Table.Field(fieldcount).Name <> "nubKey" And sf.Table.Field(fieldcount).Name <> "Year" Then
                    sf.StartEditingTable()
                    sf.EditDeleteField(fieldcount)
                    sf.StopEditingTable()
                    GoTo startagain
                End If

            Loop Until fieldcount = sf.NumFields - 1
            Exit Do
        Loop
skipme:
        sf.Save()
    End Sub
#End Region

    ''' <summary>
    ''' Converts a longitude/latitude to map coordinates and draws a tiny circle (radius 0.1) on a
    ''' new temporary "Circle" layer. It reprojects that layer to 3035 and buffers it by radius
    ''' metres. The newest layer's shape 0 is then handed to paste_shape through copy_layer_handle
    ''' and copy_shape_index. Finally the three temporary layers are removed by name.
    ''' </summary>
    Sub create_circle_hub(ByVal maplong As Double, ByVal maplat As Double, ByVal Amap As AxMapWinGIS.AxMap, ByVal radius As Double)
        Dim circle_LH
        Dim circle_buffer_LH
        Dim circle_3035_LH
        Dim cpixel_x, cpixel_y, cproj_x, cproj_y
        Dim sf As MapWinGIS.Shapefile

        Dim newshapefile = New MapWinGIS.Shapefile
        newshapefile.CreateNewWithShapeID("", MapWinGIS.ShpfileType.SHP_POLYGON)
        Amap.AddLayer(newshapefile, True)
        ' The layer just added is the last in the map, so its handle is read from index
        ' NumLayers-1.
        circle_LH = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.set_LayerName(circle_LH, "Circle")
        cpixel_x = Nothing
        cpixel_y = Nothing
        cproj_x = Nothing
        cproj_y = Nothing

        ' Degrees go to screen pixels, then pixels to the map projection; the ByRef outputs were
        ' set to Nothing above.
        Amap.DegreesToPixel(maplong, maplat, cpixel_x, cpixel_y)

        Amap.PixelToProj(cpixel_x, cpixel_y, cproj_x, cproj_y)


        add_poly_circle(cproj_x, cproj_y, circle_LH, 0.1, Amap)

        circle_3035_LH = reproject_3857_to_3035(circle_LH, "3035 circle", False, Amap)

        sf = Amap.Shapefile(circle_3035_LH)
        sf.ShapeSelected(0) = True

        circle_buffer_LH = add_poly_buffer(circle_3035_LH, radius, radius & "m buffer", True, 3857, Amap)

        ' paste_shape reads these module fields, so they must be set first; the newest layer here
        ' is the one added by the buffer step.
        copy_layer_handle = Amap.LayerHandle(Amap.NumLayers - 1)
        copy_shape_index = 0

        Dim ret_value = paste_shape(Amap)

        ' Names are rebuilt the same way they were given, e.g. radius 500 removes "500m buffer".
        remove_layer_by_name(radius & "m buffer", Amap)
        remove_layer_by_name("Circle", Amap)
        remove_layer_by_name("3035 circle", Amap)

        Amap.Redraw()

    End Sub

    ''' <summary>
    ''' Adds a circle polygon around (x, y) on layer LH through the module field sf_add. It uses 37
    ''' vertices at 10-degree steps (PI/18). Angles run from 10 to 370 degrees, so the last vertex
    ''' repeats the first and closes the ring. Example: radius 0.1, point 9 is at 90 degrees, giving
    ''' (x, y - 0.1).
    ''' </summary>
    Public Sub add_poly_circle(ByVal x As Double, ByVal y As Double, ByVal LH As Integer, ByVal radius As Double, ByVal Amap As AxMapWinGIS.AxMap)
        Dim point_no
        Dim nx As Double
        Dim ny As Double
        Dim newid

        sf_add = Amap.Shapefile(LH)

        sf_add.StartEditingShapes(True)

        sf_add.Snappable = False
        sf_add.InteractiveEditing = True

        Dim addedshape = New MapWinGIS.ShapeClass()
        'Create the shape
        addedshape.Create(MapWinGIS.ShpfileType.SHP_POLYGON)

        'Add the points to the shape
        point_no = 0
        Do
            point_no = point_no + 1
            nx = x + (radius * Math.Cos((point_no * Math.PI) / 18))
            ' Subtracting the sine term makes the vertices run clockwise when y grows upward.
            ny = y - (radius * Math.Sin((point_no * Math.PI) / 18))
            addedshape.AddPoint(nx, ny)
            If point_no = 37 Then Exit Do
        Loop
        newid = sf_add.EditAddShape(addedshape)
        Amap.Redraw()
    End Sub

    ''' <summary>
    ''' Adds a 100 by 100 square to current_layer through sf_add. The square's top-left corner is
    ''' (x, y) and vertices run clockwise; the first point is repeated to close the ring.
    ''' </summary>
    Public Sub add_poly_square(ByVal x As Double, ByVal y As Double, ByVal Amap As AxMapWinGIS.AxMap)
        Dim newid
        sf_add = Amap.Shapefile(current_layer)
        sf_add.StartEditingShapes(True)
        sf_add.Snappable = False
        sf_add.InteractiveEditing = True

        Dim addedshape = New MapWinGIS.ShapeClass()

        Dim changex = 100
        Dim changey = 100

        'Create the shape
        addedshape.Create(MapWinGIS.ShpfileType.SHP_POLYGON)

        'Add the points to the shape
        addedshape.AddPoint(x, y)
        addedshape.AddPoint(x + changex, y)
        addedshape.AddPoint(x + changex, y - changey)
        addedshape.AddPoint(x, y - changey)
        addedshape.AddPoint(x, y)
        newid = sf_add.EditAddShape(addedshape)
        Amap.Redraw()
    End Sub

End Module
