Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports DAO

Partial Module modGISCore

    ''' <summary>
    ''' Splits every multi-part shape of the source layer into one shape per part in the destination
    ''' layer, copies the source attributes onto each piece and lists each piece in the grid.
    ''' </summary>
    Public Sub Separate_Features_central_01_create_separate_shapes(ByVal source_LH As Integer, ByVal destiny_LH As Integer, ByVal selected_only As Boolean, ByVal Amap As AxMapWinGIS.AxMap, ByVal dgvnewshapes As DataGridView)
        Dim x As Object
        Dim sf As MapWinGIS.Shapefile = Amap.Shapefile(source_LH)
        Dim sf2 As MapWinGIS.Shapefile = Amap.Shapefile(destiny_LH)

        ' Both shape and table editing must be on before EditInsertShape and EditCellValue can
        ' write to sf2.
        sf2.StartEditingShapes() 'or =TRUE same thing...have to select the mode!
        sf2.StartEditingTable()

        For s As Integer = 0 To sf.NumShapes - 1

            Dim sh As MapWinGIS.Shape = sf.Shape(s)

            If sh.NumParts > 1 Then
                ' Each split source shape is left selected, so the source selection marks the
                ' features that were split.
                sf.ShapeSelected(s) = True
                For p As Integer = 0 To sh.NumParts - 1
                    Dim shnew As New MapWinGIS.Shape
                    shnew.Create(sh.ShapeType)

                    ' Part(p) is the index of the first point of part p, and a part ends just
                    ' before the next part starts. For example, parts starting at 0 and 5 in a 12
                    ' point shape give points 0..4 and 5..11.
                    Dim startposition As Integer = sh.Part(p)
                    Dim endposition As Integer
                    If p < sh.NumParts - 1 Then
                        endposition = sh.Part(p + 1) - 1
                    Else
                        endposition = sh.numPoints - 1
                    End If

                    For n As Integer = startposition To endposition
                        Dim pt As MapWinGIS.Point = sh.Point(n)
                        shnew.InsertPoint(pt, shnew.numPoints)
                    Next n

                    Dim moveto As Integer = sf2.NumShapes
                    sf2.EditInsertShape(shnew, moveto)
                    dgvnewshapes.Rows.Add()
                    x = dgvnewshapes.Rows.Count - 1
                    dgvnewshapes.Rows.Item(x).Cells(0).Value = moveto 'INDEX!!!
                    dgvnewshapes.Rows.Item(x).Cells(1).Value = 0
                    dgvnewshapes.Rows.Item(x).Cells(2).Value = "NEW"
                    For i As Integer = 0 To sf.NumFields - 1
                        dgvnewshapes.Rows.Item(x).Cells(i + 3).Value = sf.CellValue(i, s)
                        ' The same field index is used on both layers, so sf2 must have the source
                        ' fields in the same order.
                        sf2.EditCellValue(i, moveto, sf.CellValue(i, s)) 'VALUE

                    Next
                Next p
            Else

            End If


        Next s

        ' The edits are applied to the layer first, and Save then writes them to disk.
        sf2.StopEditingShapes(True, True)
        sf2.StopEditingTable(True)
        sf2.Save()

    End Sub


    ''' <summary>
    ''' Like the routine above, but it honours selected_only, can also copy single-part shapes, and
    ''' moves the progress bar once per source shape.
    ''' </summary>
    Public Sub Separate_Features_central_01_create_separate_shapes_original(ByVal source_LH As Integer, ByVal destiny_LH As Integer, ByVal selected_only As Boolean, _
                                                                             ByVal Amap As AxMapWinGIS.AxMap, ByVal keep_non_multipart As Boolean, pbr As ToolStripProgressBar)

        'keep_non_multipart=allows the original shapes with 1 part only to be copied over into the new sf2.shapefile
        'source and destiny lhs allow to get the sf and ID new layer to copy the separate features into

        'OK, go through SF shapefile

        Dim x As Object
        Dim sf As MapWinGIS.Shapefile = Amap.Shapefile(source_LH)
        Dim sf2 As MapWinGIS.Shapefile = Amap.Shapefile(destiny_LH)
        sf2.StartEditingShapes() 'or =TRUE same thing...have to select the mode!
        sf2.StartEditingTable()
        x = sf.NumShapes - 1
        ' The bar runs 0..NumShapes-1, so pbr.Value = s stays within range for every shape.
        pbr.Maximum = x
        For s As Integer = 0 To x

            pbr.Value = s

            Dim sh As MapWinGIS.Shape = sf.Shape(s)

            If selected_only Then
                ' Unselected shapes are skipped only when selected_only is set.
                If sf.ShapeSelected(s) = False Then Continue For

            End If

            If sh.NumParts > 1 Then
                sf.ShapeSelected(s) = True
                For p As Integer = 0 To sh.NumParts - 1
                    Dim shnew As New MapWinGIS.Shape
                    shnew.Create(sh.ShapeType)

                    Dim startposition As Integer = sh.Part(p)
                    Dim endposition As Integer
                    If p < sh.NumParts - 1 Then
                        endposition = sh.Part(p + 1) - 1
                    Else
                        endposition = sh.numPoints - 1
                    End If

                    For n As Integer = startposition To endposition
                        Dim pt As MapWinGIS.Point = sh.Point(n)
                        shnew.InsertPoint(pt, shnew.numPoints)
                    Next n

                    Dim moveto As Integer = sf2.NumShapes
                    sf2.EditInsertShape(shnew, moveto)
                    For i As Integer = 0 To sf.NumFields - 1
                        sf2.EditCellValue(i, moveto, sf.CellValue(i, s)) 'VALUE

                    Next
                Next p
            Else
                If keep_non_multipart Then
                    ' Single-part shapes are appended at the end of sf2 unchanged.
                    Dim moveto As Integer = sf2.NumShapes
                    sf2.EditInsertShape(sh, moveto) 'just copy the tiny one in sf2
                    For i As Integer = 0 To sf.NumFields - 1
                        sf2.EditCellValue(i, moveto, sf.CellValue(i, s)) 'VALUE

                    Next
                End If

            End If

next_s_point:

        Next s

        sf2.StopEditingShapes(True, True)

        sf2.Save()


    End Sub

    ''' <summary>
    ''' Builds a new in-memory layer from the split pieces, then appends every piece, with its
    ''' attributes, back onto the source layer.
    ''' </summary>
    Public Sub Separate_Features_central_01_create_separate_shapes_NEW(ByVal source_LH As Integer, ByVal destiny_LH As Integer, ByVal selected_only As Boolean, _
                                                                             ByVal Amap As AxMapWinGIS.AxMap)

        'source and destiny lhs allow to get the sf and ID new layer to copy the separate features into

        'initially create new sf2 (in memory)
        destiny_LH = create_memory_layer_shapeimport(Amap, "Imported shapes")

        'OK, go through SF shapefile

        Dim sf As MapWinGIS.Shapefile = Amap.Shapefile(source_LH)
        Dim sf2 As MapWinGIS.Shapefile = Amap.Shapefile(destiny_LH)
        sf2.StartEditingShapes() 'or =TRUE same thing...have to select the mode!
        sf2.StartEditingTable()


        'CREATE empty sf2 shapefile with all fields of the sf1 shapefile BEFORE editing

        For f As Integer = 0 To sf.NumFields - 1
            ' Fields are copied before any shape is inserted, so each field index in sf2 matches
            ' the source index used by EditCellValue below.
            sf2.EditInsertField(sf.Field(f), f)

        Next

        For s As Integer = 0 To sf.NumShapes - 1

            Dim sh As MapWinGIS.Shape = sf.Shape(s)

            If sh.NumParts > 1 Then
                sf.ShapeSelected(s) = True
                For n As Integer = 0 To sh.NumParts - 1
                    Dim shnew As New MapWinGIS.Shape
                    shnew.Create(sh.ShapeType)

                    Dim startposition As Integer = sh.Part(n)
                    Dim endposition As Integer
                    If n < sh.NumParts - 1 Then
                        endposition = sh.Part(n + 1) - 1
                    Else
                        endposition = sh.numPoints - 1
                    End If

                    For c As Integer = startposition To endposition
                        Dim pt As MapWinGIS.Point = sh.Point(c)
                        shnew.InsertPoint(pt, shnew.numPoints)
                    Next c

                    Dim moveto As Integer = sf2.NumShapes
                    sf2.EditInsertShape(shnew, moveto)
                    For i As Integer = 0 To sf.NumFields - 1
                        sf2.EditCellValue(i, moveto, sf.CellValue(i, s)) 'VALUE
                        ' Lets the form repaint while large layers are copied.
                        System.Windows.Forms.Application.DoEvents()
                    Next
                Next n
            Else

            End If

next_s_point:

        Next s


        sf2.StopEditingShapes(True, True)
        sf2.StopEditingTable(True)
        sf2.Save()

        'once IGIS2 updated with all the new feats, populate them into the original IGIS1 at the end!
        'only populate IGIS1 the rows of the newly separate features
        'easy now since in MM- usually corresponding rows 1on1, here IGIS2 for each, a row(s) in IGIS1!
        'update the text and value fields of each of the 2 columns in IGIS2 of old-new

        sf.StartEditingShapes()
        sf.StartEditingTable()

        Dim p As Object = -1

        ' If sf2 is empty, p stays at -1 and the loop never runs. Otherwise every sf2 shape from 0
        ' to NumShapes-1 is appended to sf.
        Do While p < sf2.NumShapes - 1

            p += 1

            Dim shnew As MapWinGIS.Shape = sf2.Shape(p)
            Dim moveto As Integer = sf.NumShapes
            sf.EditInsertShape(shnew, moveto)
            For i As Integer = 0 To sf.NumFields - 1
                Debug.WriteLine(sf2.CellValue(i, p)) 'VALUE
                sf.EditCellValue(i, moveto, sf2.CellValue(i, p)) 'VALUE
            Next
            If p = sf2.NumShapes - 1 Then 'SAVE now make it NEW SHAPES!
                Exit Do
            End If

        Loop

        sf.StopEditingShapes(True, True)
        sf.StopEditingTable(True)

        sf.Save()


    End Sub

    ''' <summary>
    ''' Returns the handle of a new empty polygon layer added to the map under the given name.
    ''' </summary>
    Public Function create_memory_layer_shapeimport(Amap As AxMapWinGIS.AxMap, IGname As String)

        create_memory_layer_shapeimport = Nothing

        Dim nsf As New MapWinGIS.Shapefile

        ' An empty file name keeps the shapefile in memory only.
        nsf.CreateNewWithShapeID("", MapWinGIS.ShpfileType.SHP_POLYGON)
        Amap.AddLayer(nsf, True)
        ' AddLayer puts the new layer last, so its handle is taken from the last position.
        Dim LH As Object = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.LayerName(LH) = IGname


        create_memory_layer_shapeimport = LH

    End Function

    ''' <summary>
    ''' Phase 1 appends each part of each multi-part source shape to sf2. Phase 2 copies the source
    ''' attributes onto those pieces, using pieces_of_shape to know which pieces belong to which source shape.
    ''' </summary>
    Public Sub Separate_Features_central_01_create_separate_shapes_NEW2(ByVal source_LH As Integer, ByVal destiny_LH As Integer, ByVal selected_only As Boolean, _
                                                                         ByVal Amap As AxMapWinGIS.AxMap)
        Dim sf As MapWinGIS.Shapefile = Amap.Shapefile(source_LH) 'sf1
        Dim sf2 As MapWinGIS.Shapefile = Amap.Shapefile(destiny_LH)
        sf2.StartEditingShapes() 'or =TRUE same thing...have to select the mode!
        sf2.StartEditingTable()

        'PHASE 1: INSERT ALL OF THE SEPARATE PIECES IN SF1 AS SEPARATE SHAPES IN SF2, A DBL PLYGON IN SF1 WILL BE ADDED TWICE IN SF2 AT the END of IT'S FILE
        'NEW DATA STRUCTURE KEEPS TRACK OF wHICH shapes in sf2 correspond to sf1, designed this way in order to be able DOUBLE BACK UPON SUCCESS/FINISH
        Dim pieces_of_shape As New Dictionary(Of Integer, List(Of Integer))

        For s As Integer = 0 To sf.NumShapes - 1

            Dim sh As MapWinGIS.Shape = sf.Shape(s)

            If sh.NumParts > 1 Then
                ' Only multi-part shapes get a key, so phase 2 touches only new pieces.
                pieces_of_shape(s) = New List(Of Integer)
                For p As Integer = 0 To sh.NumParts - 1 '           <=since updr
                    Dim shnew As New MapWinGIS.Shape
                    shnew.Create(sh.ShapeType)

                    Dim startposition As Integer = sh.Part(p)
                    Dim endposition As Integer
                    If p < sh.NumParts - 1 Then
                        endposition = sh.Part(p + 1) - 1
                    Else
                        endposition = sh.numPoints - 1
                    End If

                    For n As Integer = startposition To endposition
                        Dim pt As MapWinGIS.Point = sh.Point(n)
                        shnew.InsertPoint(pt, shnew.numPoints)
                    Next n

                    ' Appending at sf2.NumShapes makes moveto the exact index of the inserted
                    ' piece, which is what pieces_of_shape records.
                    Dim moveto As Integer = sf2.NumShapes  '           <=since updr
                    sf2.EditInsertShape(shnew, moveto) '                <=since updr
                    pieces_of_shape(s).Add(moveto) '                                <=since updr

                Next p
            Else

            End If


        Next s


        sf2.StopEditingShapes(True, True)
        sf2.StopEditingTable(True)
        sf2.Save()

        'PHASE 2 : need to get the values from sf2 and put them into their corresponding cells
        'once IGIS2 updated with all the new feats, populate them into the original IGIS1 at the end!
        'only populate IGIS1 the rows of the newly separate features
        'easy now since in MM- usually corresponding rows 1on1, here IGIS2 for each, a row(s) in IGIS1!
        'update the text and value fields of each of the 2 columns in IGIS2 of old-new


        'OK, go through SF shapefile


        Dim blnSuccess As Boolean
        Dim val As Object

        ' Shape editing was closed above, so only the table is reopened for the attribute pass.
        sf2 = Amap.Shapefile(destiny_LH)
        sf2.StartEditingTable()

        For Each k As Integer In pieces_of_shape.Keys


            For Each n As Integer In pieces_of_shape(k)

                'this function depends on the list, if not present, then excluded from spatial intersect, meaning, keep it simple do 1 to 1
                'so could allow for something to be picked up by point or line if the overlap is strong enough so more than one 1 can use this subroutine this is true
                'THESE SHAPES MUST BE NEW, from the PHASE 1 of THE SUBROUTINE ABOVE!!!

                For f As Integer = 0 To sf.NumFields - 1 'sf1
                    val = sf.CellValue(f, k) 'sf1


                    ' A failed write is ignored and that cell is left empty.
                    blnSuccess = sf2.EditCellValue(f, n, val)

                    If Not blnSuccess Then
                        'Don't bother assigning field values for ones that aren't supported (shapefile limitation)
                    End If

                Next f

            Next n


        Next

        sf2.StopEditingTable(True)

        sf2.Save()


    End Sub

    Public Sub Aggregate_Features_central_02_delete_selected_OLD(Amap As AxMapWinGIS.AxMap)

        ' Works on the layer whose handle is held in current_layer.
        Dim sf As MapWinGIS.Shapefile = Amap.Shapefile(current_layer)

        'changed a little the logic, no longer go from end to start, now go from start to end, all shapes get saved...before would only save when something found and it started from the end! So got around this problem indirectly!
start_again:

        Do Until 1 <> 1

            sf.StartEditingShapes(True)

            Dim y As Object = -1


            Do Until 1 <> 2


                y += 1


                If sf.ShapeSelected(y) = True Then

                    sf.EditDeleteShape(y)
                    sf.StopEditingShapes(True, True)
                    GoTo start_again


                End If

                If y >= sf.NumShapes - 1 Then

                    Exit Do 'leave DO UNTIL loop

                End If

            Loop

            Exit Do

        Loop

        sf.StopEditingShapes(True, True)
        sf.Save()

    End Sub

    Public Sub Add_Field_to_DBF(ByVal fn As String, ByVal ftype As Integer, LH As Integer, Amap As AxMapWinGIS.AxMap)
        ' A handle of -1 means no layer, so nothing is changed.
        If LH = -1 Then
            Exit Sub
        End If
        Dim z As Object
        Dim sf As MapWinGIS.Shapefile
        Dim newfield As MapWinGIS.Field
        Dim index As Integer
        sf = Amap.Shapefile(LH)
        newfield = New MapWinGIS.Field
        sf.StartEditingTable()
        ' 1 gives an integer field and 2 a double. 3 or any other value gives a 255-wide string
        ' field.
        If ftype = 1 Then
            newfield.Type = MapWinGIS.FieldType.INTEGER_FIELD
        ElseIf ftype = 2 Then
            newfield.Type = MapWinGIS.FieldType.DOUBLE_FIELD
            newfield.Width = 255
        ElseIf ftype = 3 Then
            newfield.Type = MapWinGIS.FieldType.STRING_FIELD
            newfield.Width = 255
        Else
            newfield.Type = MapWinGIS.FieldType.STRING_FIELD
            newfield.Width = 255
        End If

        newfield.Name = fn
        ' The new field is appended after all existing fields.
        index = sf.NumFields
        z = sf.EditInsertField(newfield, index)
        sf.StopEditingTable(True)
        sf.Save()

    End Sub

    Public Function GetShortName(ByVal sfile) As Object
        Dim r As Integer
        GetShortName = ""
        ' With no buffer, the call returns the needed buffer length in characters, including the
        ' terminating null. A result of 0 means the path could not be resolved.
        r = Interop.GetShortPathName(sfile, vbNullString, 0)
        If r = 0 Then Throw New Win32Exception(Marshal.GetLastWin32Error)
        Dim b As New System.Text.StringBuilder(r)
        Dim copied_len As Integer = Interop.GetShortPathName(sfile, b, b.Capacity)
        ' A non-zero result means the buffer was filled. Otherwise the function returns "".
        If copied_len Then
            Dim file As String = b.ToString
            GetShortName = file
        End If
    End Function

    Public Function GetShortName_OLD(ByVal sfile) As Object
        Dim r As Integer
        GetShortName_OLD = ""
        ' The buffer holds at most 1024 characters. The function returns "" when the call fails.
        Dim path As New System.Text.StringBuilder(1024)
        r = Interop.GetShortPathName(sfile, path, 1024)
        If r Then
            Dim file As String = path.ToString
            GetShortName_OLD = file

        End If
    End Function

    Public Function is_LID_on_any_layers(ByVal LID)
        is_LID_on_any_layers = False
        Dim sql As String
        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim y As Object
        ws = New DAO.DBEngine
        ' Reads the layer list from the project database in current_project.
        db = ws.OpenDatabase(current_project)
        sql = "SELECT * from [A01 Project files] where [Type] = 'Layer'"
        Dim s As DAO.Recordset = db.OpenRecordset(sql)
        If Not s.EOF Then
            ' DAO only counts the records it has visited, so MoveLast is needed before RecordCount
            ' gives the full count.
            s.MoveLast()
            Dim count1 As Object = s.RecordCount
            s.MoveFirst()
            Dim count As Object = -1
            Do Until 1 <> 2
                count += 1
                Dim fn As Object = s.Fields("File name").Value
                y = File.Exists(fn)
                If y = True Then
                    Dim shp_type As Object = get_shapefile_type_without_opening_file(fn)
                    If shp_type = 1 Then 'polygon
                        Dim x As Object = is_LID_on_map(LID, fn)
                        If x = True Then
                            is_LID_on_any_layers = True
                            Exit Do
                        End If
                    End If
                Else
                    MsgBox("Routine needed to address missing files in project file")
                End If
                If count = count1 - 1 Then
                    Exit Do
                Else
                    s.MoveNext()
                End If
            Loop
        End If
        ' The recordset and database are closed on every path that gets this far, including when
        ' no layer rows exist.
        s.Close()
        s = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Returns the index of the first shape whose LID equals the given value, or -1 if the file
    ''' will not open, has no LID field or has no match.
    ''' </summary>
    Public Function get_shape_index_by_LID(ByVal LID As String, ByVal sfile As String) As Integer
        Dim sql As String
        Dim sf As New MapWinGIS.Shapefile
        If sf.Open(sfile) = False Then
            Return -1
        End If
        Dim table As MapWinGIS.Table = sf.Table
        Dim LID_field_index As Integer = table.FieldIndexByName("LID")
        If LID_field_index = -1 Then
            sf.Close()
            Return -1
        End If
        Select Case table.Field(LID_field_index).Type
            Case MapWinGIS.FieldType.DOUBLE_FIELD, MapWinGIS.FieldType.INTEGER_FIELD
                ' Numeric fields are compared without quotes. A non-numeric LID makes CDbl throw
                ' here.
                sql = "[LID] = " & CDbl(LID)
            Case MapWinGIS.FieldType.STRING_FIELD
                ' Apostrophes are doubled so the value stays one string literal, e.g. A'1 becomes
                ' 'A''1'.
                sql = "[LID] = " & "'" & LID.Replace("'", "''") & "'"
            Case Else
                sql = "[LID] = " & "'" & LID.Replace("'", "''") & "'"
        End Select
        Dim result As Object = Nothing
        Dim Errorstring As String = ""
        Dim successful As Boolean = table.Query(sql, result, Errorstring)
        Dim found As Integer = -1
        If successful AndAlso (result IsNot Nothing) Then
            ' Query returns the matching shape indices, and only the first one is used when
            ' several shapes share the LID.
            Dim shapeidxs() As Integer = DirectCast(result, Integer())
            If shapeidxs.Length > 0 Then
                found = shapeidxs(0)
            End If
        ElseIf successful = False Then
            'Problem with query
        End If
        ' The file was opened here, so it is closed before returning.
        sf.Close()
        get_shape_index_by_LID = found
    End Function

End Module
