' Stands in for the Shapefile, ShapefileClass and IShapefile types of the MapWinGIS ActiveX GIS
' library: a layer of shapes with its attribute table, read from and written to .shp/.shx/
' .dbf/.prj files by NetTopologySuite.IO.Esri.Shapefile, with the editing, selection and
' geoprocessing the program calls (overlays and buffers by NetTopologySuite).
Namespace MapWinGIS

    Public Interface IShapefile
        ReadOnly Property ShapefileType As ShpfileType
        ReadOnly Property Table As Table
        ReadOnly Property NumFields As Integer
        Function CreateNewWithShapeID(ShapefileName As String, ShapefileType As ShpfileType) As Boolean
    End Interface

    Public Class Shapefile
        Implements IShapefile

        Private shp_type As ShpfileType = ShpfileType.SHP_NULLSHAPE
        Friend ReadOnly shapes As New List(Of Shape)
        Friend ReadOnly selected As New List(Of Boolean)
        Private ReadOnly attributes As New Table()
        Private file_name As String = ""
        Private layer_projection As New GeoProjection()
        Private editing_shapes As Boolean
        Private editing_table As Boolean

        Public Property Selectable As Boolean = True
        Public Property Snappable As Boolean
        Public Property InteractiveEditing As Boolean
        Public ReadOnly Property Categories As New ShapefileCategories()
        Public ReadOnly Property Labels As New Labels()

        Public Sub New()
            Categories.owner = Me
            Labels.owner = Me
            attributes.owner = Me
        End Sub

        ' ---- files ----

        ' Paths come with backslashes from the program; the file system here wants its own separator.
        Friend Shared Function disk_path(path As String) As String
            If IO.Path.DirectorySeparatorChar <> "\"c Then Return path.Replace("\"c, IO.Path.DirectorySeparatorChar)
            Return path
        End Function

        Private Sub clear_all()
            shapes.Clear()
            selected.Clear()
            attributes.fields.Clear()
            attributes.rows.Clear()
            layer_projection = New GeoProjection()
            editing_shapes = False
            editing_table = False
            Categories.clear_all()
            Labels.Clear()
        End Sub

        Public Function Open(ShapefileName As String, Optional cBack As Object = Nothing) As Boolean
            clear_all()
            file_name = ""
            Dim path = disk_path(ShapefileName)
            If Not IO.File.Exists(path) Then Return False
            Try
                Using reader = NetTopologySuite.IO.Esri.Shapefile.OpenRead(path)
                    shp_type = CType(CInt(reader.ShapeType), ShpfileType)
                    For Each f In reader.Fields
                        Dim fld As New Field With {.Name = f.Name, .Width = f.Length, .Precision = f.NumericScale}
                        Select Case f.FieldType
                            Case NetTopologySuite.IO.Esri.Dbf.DbfType.Numeric, NetTopologySuite.IO.Esri.Dbf.DbfType.Float
                                fld.Type = If(f.NumericScale > 0 OrElse TypeOf f Is NetTopologySuite.IO.Esri.Dbf.Fields.DbfFloatField, FieldType.DOUBLE_FIELD, FieldType.INTEGER_FIELD)
                            Case Else
                                fld.Type = FieldType.STRING_FIELD
                        End Select
                        attributes.fields.Add(fld)
                    Next
                    While reader.Read()
                        Dim shp = from_geometry(reader.Geometry, shp_type)
                        If shp Is Nothing Then
                            shp = New Shape()
                            shp.Create(shp_type)
                        End If
                        shp.ShapeType = shp_type
                        shp.modified = False
                        shapes.Add(shp)
                        selected.Add(False)
                        Dim row As New List(Of Object)
                        For i As Integer = 0 To attributes.fields.Count - 1
                            Dim v = reader.Fields(i).Value
                            If TypeOf v Is String AndAlso attributes.fields(i).Type = FieldType.STRING_FIELD Then v = CStr(v).TrimEnd()
                            row.Add(Table.typed(attributes.fields(i), v))
                        Next
                        attributes.rows.Add(row)
                    End While
                    If Not String.IsNullOrWhiteSpace(reader.Projection) Then layer_projection.import_wkt(reader.Projection)
                End Using
            Catch ex As Exception
                clear_all()
                Return False
            End Try
            file_name = ShapefileName
            Return True
        End Function

        ' A new layer in memory; it goes to disk with Save/SaveAs (or on stopping editing when it
        ' was given a file name).
        Public Function CreateNew(ShapefileName As String, ShapefileType As ShpfileType) As Boolean
            clear_all()
            shp_type = ShapefileType
            file_name = If(ShapefileName, "")
            editing_shapes = True
            editing_table = True
            Return True
        End Function

        ' The same with a first field MWShapeID that numbers the shapes.
        Public Function CreateNewWithShapeID(ShapefileName As String, ShapefileType As ShpfileType) As Boolean Implements IShapefile.CreateNewWithShapeID
            CreateNew(ShapefileName, ShapefileType)
            attributes.fields.Add(New Field With {.Name = "MWShapeID", .Type = FieldType.INTEGER_FIELD, .Width = 10})
            Return True
        End Function

        Private Function esri_type() As NetTopologySuite.IO.Esri.ShapeType
            If is_polygon_type(shp_type) Then Return NetTopologySuite.IO.Esri.ShapeType.Polygon
            If is_polyline_type(shp_type) Then Return NetTopologySuite.IO.Esri.ShapeType.PolyLine
            If shp_type = ShpfileType.SHP_MULTIPOINT Then Return NetTopologySuite.IO.Esri.ShapeType.MultiPoint
            Return NetTopologySuite.IO.Esri.ShapeType.Point
        End Function

        ' The .dbf takes names of up to ten characters.
        Private Shared Function dbf_name(name As String) As String
            If name.Length > 10 Then Return name.Substring(0, 10)
            Return name
        End Function

        Private Sub write_files(ShapefileName As String)
            Dim path = disk_path(ShapefileName)
            Dim dir = IO.Path.GetDirectoryName(IO.Path.GetFullPath(path))
            If Not IO.Directory.Exists(dir) Then IO.Directory.CreateDirectory(dir)
            Dim dbf_fields As New List(Of NetTopologySuite.IO.Esri.Dbf.Fields.DbfField)
            Dim names As New List(Of String)
            For Each f In attributes.fields
                Dim n = dbf_name(f.Name)
                names.Add(n)
                Select Case f.Type
                    Case FieldType.INTEGER_FIELD
                        dbf_fields.Add(New NetTopologySuite.IO.Esri.Dbf.Fields.DbfNumericInt32Field(n, Math.Max(1, Math.Min(f.Width, 10))))
                    Case FieldType.DOUBLE_FIELD
                        Dim w = If(f.Width < 3, 18, f.Width)
                        Dim p = If(f.Precision <= 0, 6, Math.Min(f.Precision, w - 2))
                        dbf_fields.Add(New NetTopologySuite.IO.Esri.Dbf.Fields.DbfNumericDoubleField(n, w, p))
                    Case Else
                        dbf_fields.Add(New NetTopologySuite.IO.Esri.Dbf.Fields.DbfCharacterField(n, Math.Max(1, Math.Min(f.Width, 254))))
                End Select
            Next
            Dim options As New NetTopologySuite.IO.Esri.Shapefiles.Writers.ShapefileWriterOptions(esri_type(), dbf_fields.ToArray())
            If Not layer_projection.IsEmpty Then options.Projection = layer_projection.ExportToWKT()
            Using writer = NetTopologySuite.IO.Esri.Shapefile.OpenWrite(path, options)
                For s As Integer = 0 To shapes.Count - 1
                    writer.Geometry = shapes(s).Geometry()
                    For i As Integer = 0 To attributes.fields.Count - 1
                        Dim v = attributes.rows(s)(i)
                        If v IsNot Nothing AndAlso attributes.fields(i).Type = FieldType.STRING_FIELD Then
                            Dim t = CStr(v)
                            If t.Length > dbf_fields(i).Length Then v = t.Substring(0, dbf_fields(i).Length)
                        End If
                        writer.Fields(i).Value = v
                    Next
                    writer.Write()
                Next
            End Using
            If layer_projection.IsEmpty Then
                Dim prj = IO.Path.ChangeExtension(path, ".prj")
                If IO.File.Exists(prj) Then IO.File.Delete(prj)
            End If
            For Each s In shapes
                s.modified = False
            Next
        End Sub

        Public Function Save(Optional cBack As Object = Nothing) As Boolean
            If file_name = "" Then Return False
            Try
                write_files(file_name)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function SaveAs(ShapefileName As String, Optional cBack As Object = Nothing) As Boolean
            If String.IsNullOrEmpty(ShapefileName) Then Return False
            Try
                write_files(ShapefileName)
            Catch ex As Exception
                Return False
            End Try
            file_name = ShapefileName
            Return True
        End Function

        Public Function Close() As Boolean
            clear_all()
            file_name = ""
            shp_type = ShpfileType.SHP_NULLSHAPE
            Return True
        End Function

        Public ReadOnly Property Filename As String
            Get
                Return file_name
            End Get
        End Property

        Public Function CreateSpatialIndex(Optional ShapefileName As Object = Nothing) As Boolean
            ' shapes are searched in memory here; there is no index file to make
            Return True
        End Function

        ' ---- layer_projection ----

        Public Property GeoProjection As GeoProjection
            Get
                Return layer_projection
            End Get
            Set(value As GeoProjection)
                layer_projection = If(value Is Nothing, New GeoProjection(), value.Clone())
            End Set
        End Property

        Public Property Projection As String
            Get
                Return layer_projection.ExportToWKT()
            End Get
            Set(value As String)
                Dim p As New GeoProjection()
                If p.ImportFromAutoDetect(value) Then layer_projection = p
            End Set
        End Property

        ' A copy of the layer in another coordinate system.
        Public Function Reproject(newProjection As GeoProjection, ByRef reprojectedCount As Integer) As Shapefile
            reprojectedCount = 0
            If newProjection Is Nothing OrElse newProjection.IsEmpty OrElse layer_projection.IsEmpty Then Return Nothing
            Dim t = layer_projection.transform_to(newProjection)
            Dim result = Clone()
            result.layer_projection = newProjection.Clone()
            For s As Integer = 0 To shapes.Count - 1
                Dim c = shapes(s).Clone()
                For i As Integer = 0 To c.numPoints - 1
                    Dim pt = c.Point(i)
                    Dim x = pt.x, y = pt.y
                    GeoProjection.transform_point(t, x, y)
                    pt.x = x
                    pt.y = y
                Next
                result.add_row_copy(c, attributes.rows(s))
                reprojectedCount += 1
            Next
            Return result
        End Function

        ' ---- shapes ----

        Public ReadOnly Property ShapefileType As ShpfileType Implements IShapefile.ShapefileType
            Get
                Return shp_type
            End Get
        End Property

        Public ReadOnly Property NumShapes As Integer
            Get
                Return shapes.Count
            End Get
        End Property

        Public ReadOnly Property Shape(ShapeIndex As Integer) As Shape
            Get
                If ShapeIndex < 0 OrElse ShapeIndex >= shapes.Count Then Return Nothing
                Return shapes(ShapeIndex)
            End Get
        End Property

        Public Function StartEditingShapes(Optional StartEditTable As Boolean = True, Optional cBack As Object = Nothing) As Boolean
            editing_shapes = True
            If StartEditTable Then editing_table = True
            Return True
        End Function

        ' Applying the changes of a layer that has its files writes them out; not applying them
        ' reads the files back.
        Public Function StopEditingShapes(Optional ApplyChanges As Boolean = True, Optional StopEditTable As Boolean = True, Optional cBack As Object = Nothing) As Boolean
            Dim ok As Boolean = True
            If editing_shapes AndAlso file_name <> "" Then
                If ApplyChanges Then
                    ok = Save()
                ElseIf IO.File.Exists(disk_path(file_name)) Then
                    Dim keep = file_name
                    ok = Open(keep)
                End If
            End If
            editing_shapes = False
            If StopEditTable Then editing_table = False
            Return ok
        End Function

        Public Function StartEditingTable(Optional cBack As Object = Nothing) As Boolean
            editing_table = True
            Return True
        End Function

        Public Function StopEditingTable(Optional ApplyChanges As Boolean = True, Optional cBack As Object = Nothing) As Boolean
            Dim ok As Boolean = True
            If editing_table AndAlso ApplyChanges AndAlso file_name <> "" AndAlso Not editing_shapes Then ok = Save()
            editing_table = False
            Return ok
        End Function

        Private Sub number_shape(index As Integer)
            If attributes.fields.Count > 0 AndAlso attributes.fields(0).Name = "MWShapeID" Then
                Dim top As Integer = -1
                For Each r In attributes.rows
                    If r(0) IsNot Nothing Then top = Math.Max(top, CInt(r(0)))
                Next
                attributes.rows(index)(0) = top + 1
            End If
        End Sub

        Public Function EditInsertShape(Shape As Shape, ByRef ShapeIndex As Integer) As Boolean
            If Shape Is Nothing Then Return False
            If ShapeIndex < 0 OrElse ShapeIndex > shapes.Count Then ShapeIndex = shapes.Count
            shapes.Insert(ShapeIndex, Shape)
            selected.Insert(ShapeIndex, False)
            attributes.insert_row(ShapeIndex)
            Shape.modified = True
            number_shape(ShapeIndex)
            Return True
        End Function

        Public Function EditAddShape(Shape As Shape) As Integer
            Dim index As Integer = shapes.Count
            If Not EditInsertShape(Shape, index) Then Return -1
            Return index
        End Function

        Public Function EditUpdateShape(ShapeIndex As Integer, Shape As Shape) As Boolean
            If Shape Is Nothing OrElse ShapeIndex < 0 OrElse ShapeIndex >= shapes.Count Then Return False
            shapes(ShapeIndex) = Shape
            Shape.modified = True
            Return True
        End Function

        Public Function EditDeleteShape(ShapeIndex As Integer) As Boolean
            If ShapeIndex < 0 OrElse ShapeIndex >= shapes.Count Then Return False
            shapes.RemoveAt(ShapeIndex)
            selected.RemoveAt(ShapeIndex)
            attributes.rows.RemoveAt(ShapeIndex)
            Return True
        End Function

        Public Function EditClear() As Boolean
            shapes.Clear()
            selected.Clear()
            attributes.rows.Clear()
            Return True
        End Function

        Public ReadOnly Property ShapeModified(ShapeIndex As Integer) As Boolean
            Get
                If ShapeIndex < 0 OrElse ShapeIndex >= shapes.Count Then Return False
                Return shapes(ShapeIndex).modified
            End Get
        End Property

        ' ---- attributes ----

        Public ReadOnly Property Table As Table Implements IShapefile.Table
            Get
                Return attributes
            End Get
        End Property

        Public ReadOnly Property NumFields As Integer Implements IShapefile.NumFields
            Get
                Return attributes.NumFields
            End Get
        End Property

        Public ReadOnly Property Field(FieldIndex As Integer) As Field
            Get
                Return attributes.Field(FieldIndex)
            End Get
        End Property

        Public ReadOnly Property CellValue(FieldIndex As Integer, ShapeIndex As Integer) As Object
            Get
                Return attributes.CellValue(FieldIndex, ShapeIndex)
            End Get
        End Property

        Public Function EditCellValue(FieldIndex As Integer, ShapeIndex As Integer, NewVal As Object) As Boolean
            Return attributes.EditCellValue(FieldIndex, ShapeIndex, NewVal)
        End Function

        ' The field goes in as given (a field of another layer is copied, so the two stay apart).
        Public Function EditInsertField(NewField As Field, ByRef FieldIndex As Integer, Optional cBack As Object = Nothing) As Boolean
            If NewField Is Nothing Then Return False
            Dim f = NewField
            If attributes.fields.Contains(f) Then f = f.Copy()
            Return attributes.insert_field(f, FieldIndex)
        End Function

        Public Function EditDeleteField(FieldIndex As Integer, Optional cBack As Object = Nothing) As Boolean
            Return attributes.delete_field(FieldIndex)
        End Function

        ' ---- selection ----

        Public Property ShapeSelected(ShapeIndex As Integer) As Boolean
            Get
                If ShapeIndex < 0 OrElse ShapeIndex >= selected.Count Then Return False
                Return selected(ShapeIndex)
            End Get
            Set(value As Boolean)
                If ShapeIndex >= 0 AndAlso ShapeIndex < selected.Count Then selected(ShapeIndex) = value
            End Set
        End Property

        Public ReadOnly Property NumSelected As Integer
            Get
                Return selected.Where(Function(b) b).Count()
            End Get
        End Property

        Public Sub SelectNone()
            For i As Integer = 0 To selected.Count - 1
                selected(i) = False
            Next
        End Sub

        ' The indices of this layer's shapes that meet the relation with any shape of the other
        ' layer (its selected shapes only, if asked).
        Public Function SelectByShapefile(sf As Shapefile, Relation As tkSpatialRelation, SelectedOnly As Boolean, ByRef Result As Object, Optional cBack As Object = Nothing) As Boolean
            Result = Nothing
            If sf Is Nothing Then Return False
            Dim others = sf.indices(SelectedOnly).Select(Function(i) valid(sf.shapes(i).Geometry())).Where(Function(g) Not g.IsEmpty).ToList()
            Dim found As New List(Of Integer)
            For s As Integer = 0 To shapes.Count - 1
                Dim g = valid(shapes(s).Geometry())
                If g.IsEmpty Then Continue For
                For Each o In others
                    If g.EnvelopeInternal.Intersects(o.EnvelopeInternal) AndAlso g.Intersects(o) Then
                        found.Add(s)
                        Exit For
                    End If
                Next
            Next
            If found.Count = 0 Then Return False
            Result = found.ToArray()
            Return True
        End Function

        ' A new layer in memory with the selected shapes and their attributes.
        Public Function ExportSelection() As Shapefile
            Dim result = Clone()
            For Each i In indices(True)
                result.add_row_copy(shapes(i).Clone(), attributes.rows(i))
            Next
            Return result
        End Function

        ' ---- geoprocessing ----

        Friend Function indices(SelectedOnly As Boolean) As List(Of Integer)
            Dim l As New List(Of Integer)
            For i As Integer = 0 To shapes.Count - 1
                If Not SelectedOnly OrElse selected(i) Then l.Add(i)
            Next
            Return l
        End Function

        Friend Sub add_row_copy(shp As Shape, row As List(Of Object))
            shapes.Add(shp)
            selected.Add(False)
            attributes.rows.Add(New List(Of Object)(row))
        End Sub

        ' An empty layer in memory of the same kind, fields and layer_projection.
        Public Function Clone() As Shapefile
            Dim c As New Shapefile()
            c.CreateNew("", shp_type)
            For Each f In attributes.fields
                c.attributes.fields.Add(f.Copy())
            Next
            c.layer_projection = layer_projection.Clone()
            Return c
        End Function

        Private Function union_of(SelectedOnly As Boolean) As NG.Geometry
            Return union_all(indices(SelectedOnly).Select(Function(i) shapes(i).Geometry()))
        End Function

        ' Each shape of this layer less the shapes of the overlay, keeping its attributes; shapes
        ' wholly covered are left out.
        Public Function Difference(SelectedOnlySubject As Boolean, sfOverlay As Shapefile, SelectedOnlyOverlay As Boolean) As Shapefile
            If sfOverlay Is Nothing Then Return Nothing
            Dim other = sfOverlay.union_of(SelectedOnlyOverlay)
            Dim result = Clone()
            For Each i In indices(SelectedOnlySubject)
                Dim g = valid(shapes(i).Geometry())
                Dim r = If(other Is Nothing, g, g.Difference(other))
                If r.IsEmpty Then Continue For
                Dim shp = from_geometry(r, shp_type)
                If shp IsNot Nothing Then result.add_row_copy(shp, attributes.rows(i))
            Next
            Return result
        End Function

        ' A polygon layer of the shapes grown by the distance (in map units), nSegments to a
        ' quarter circle; merged into one shape when asked, else one per shape with its attributes.
        Public Function BufferByDistance(Distance As Double, nSegments As Integer, SelectedOnly As Boolean, MergeResults As Boolean) As Shapefile
            Dim result As New Shapefile()
            result.CreateNew("", ShpfileType.SHP_POLYGON)
            result.layer_projection = layer_projection.Clone()
            Dim buffers As New List(Of NG.Geometry)
            Dim rows As New List(Of List(Of Object))
            For Each i In indices(SelectedOnly)
                Dim g = valid(shapes(i).Geometry())
                If g.IsEmpty Then Continue For
                buffers.Add(g.Buffer(Distance, Math.Max(1, nSegments)))
                rows.Add(attributes.rows(i))
            Next
            If MergeResults Then
                Dim u = union_all(buffers)
                Dim shp = from_geometry(u, ShpfileType.SHP_POLYGON)
                If shp IsNot Nothing Then result.add_row_copy(shp, New List(Of Object))
            Else
                For Each f In attributes.fields
                    result.attributes.fields.Add(f.Copy())
                Next
                For b As Integer = 0 To buffers.Count - 1
                    Dim shp = from_geometry(buffers(b), ShpfileType.SHP_POLYGON)
                    If shp IsNot Nothing Then result.add_row_copy(shp, rows(b))
                Next
            End If
            Return result
        End Function

        ' Groups the shapes by the value of a field (all into one with FieldIndex -1) and hands
        ' each group to make, which gives its geometry.
        Private Function group_by(FieldIndex As Integer, SelectedOnly As Boolean, make As Func(Of List(Of NG.Geometry), NG.Geometry)) As Shapefile
            Dim result As New Shapefile()
            result.CreateNew("", shp_type)
            result.layer_projection = layer_projection.Clone()
            Dim with_field = FieldIndex >= 0 AndAlso FieldIndex < attributes.fields.Count
            If with_field Then result.attributes.fields.Add(attributes.fields(FieldIndex).Copy())
            Dim keys As New List(Of Object)
            Dim groups As New List(Of List(Of NG.Geometry))
            For Each i In indices(SelectedOnly)
                Dim key As Object = If(with_field, attributes.rows(i)(FieldIndex), Nothing)
                Dim k As Integer = keys.FindIndex(Function(x) Object.Equals(x, key))
                If k < 0 Then
                    keys.Add(key)
                    groups.Add(New List(Of NG.Geometry))
                    k = keys.Count - 1
                End If
                groups(k).Add(shapes(i).Geometry())
            Next
            For k As Integer = 0 To keys.Count - 1
                Dim shp = from_geometry(make(groups(k)), shp_type)
                If shp Is Nothing Then Continue For
                Dim row As New List(Of Object)
                If with_field Then row.Add(keys(k))
                result.add_row_copy(shp, row)
            Next
            Return result
        End Function

        ' Shapes with the same value of the field merged into one (shared borders dissolved).
        Public Function Dissolve(FieldIndex As Integer, SelectedOnly As Boolean) As Shapefile
            Return group_by(FieldIndex, SelectedOnly, Function(l) union_all(l))
        End Function

        ' Shapes with the same value of the field put together as the parts of one shape.
        Public Function AggregateShapes(SelectedOnly As Boolean, Optional FieldIndex As Integer = -1) As Shapefile
            Return group_by(FieldIndex, SelectedOnly, Function(l) factory.BuildGeometry(l.Where(Function(g) Not g.IsEmpty).ToList()))
        End Function

    End Class

    Public Class ShapefileClass
        Inherits Shapefile
    End Class

End Namespace
