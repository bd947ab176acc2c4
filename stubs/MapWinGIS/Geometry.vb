' Part of the stand-in for the MapWinGIS ActiveX GIS library: turns its shapes (parts of
' vertices) into NetTopologySuite geometries and back, so that the geometry work is done there.
Namespace MapWinGIS

    Friend Module Geometry

        Friend ReadOnly factory As New NG.GeometryFactory()

        Friend Function is_polygon_type(t As ShpfileType) As Boolean
            Return t = ShpfileType.SHP_POLYGON OrElse t = ShpfileType.SHP_POLYGONZ OrElse t = ShpfileType.SHP_POLYGONM
        End Function

        Friend Function is_polyline_type(t As ShpfileType) As Boolean
            Return t = ShpfileType.SHP_POLYLINE OrElse t = ShpfileType.SHP_POLYLINEZ OrElse t = ShpfileType.SHP_POLYLINEM
        End Function

        Friend Function is_point_type(t As ShpfileType) As Boolean
            Return t = ShpfileType.SHP_POINT OrElse t = ShpfileType.SHP_POINTZ OrElse t = ShpfileType.SHP_POINTM
        End Function

        ' The vertices of each part of a shape.
        Friend Function part_coordinates(shp As Shape) As List(Of NG.Coordinate())
            Dim parts As New List(Of NG.Coordinate())
            Dim n As Integer = shp.numPoints
            Dim np As Integer = shp.NumParts
            ' points and multipoints keep their vertices without parts
            If np = 0 AndAlso n > 0 Then np = 1
            For p As Integer = 0 To np - 1
                Dim first As Integer = If(shp.NumParts = 0, 0, shp.Part(p))
                Dim last As Integer = If(p < np - 1, shp.Part(p + 1), n) - 1
                Dim cs As New List(Of NG.Coordinate)
                For i As Integer = first To last
                    Dim pt As Point = shp.Point(i)
                    cs.Add(New NG.Coordinate(pt.x, pt.y))
                Next
                parts.Add(cs.ToArray())
            Next
            Return parts
        End Function

        Private Function closed_ring(cs As NG.Coordinate()) As NG.LinearRing
            Dim l As New List(Of NG.Coordinate)
            For Each c In cs
                If l.Count = 0 OrElse Not l(l.Count - 1).Equals2D(c) Then l.Add(c)
            Next
            If l.Count > 1 AndAlso l(0).Equals2D(l(l.Count - 1)) Then l.RemoveAt(l.Count - 1)
            If l.Count < 3 Then Return Nothing
            l.Add(l(0).Copy())
            Return factory.CreateLinearRing(l.ToArray())
        End Function

        ' The shape as a geometry. The rings of a polygon are sorted into outer rings and holes by
        ' how they nest, whichever way they are drawn.
        Friend Function to_geometry(shp As Shape) As NG.Geometry
            Dim parts = part_coordinates(shp)
            Dim t = shp.ShapeType
            If is_polygon_type(t) Then
                Dim rings As New List(Of NG.LinearRing)
                For Each cs In parts
                    Dim r = closed_ring(cs)
                    If r IsNot Nothing Then rings.Add(r)
                Next
                If rings.Count = 0 Then Return factory.CreatePolygon()
                If rings.Count = 1 Then Return factory.CreatePolygon(rings(0))
                Dim areas = rings.Select(Function(r) factory.CreatePolygon(r)).ToList()
                Dim depth(rings.Count - 1) As Integer
                Dim parent(rings.Count - 1) As Integer
                For i As Integer = 0 To rings.Count - 1
                    parent(i) = -1
                    Dim probe As NG.Geometry = factory.CreatePoint(rings(i).GetCoordinateN(0))
                    For j As Integer = 0 To rings.Count - 1
                        If i <> j AndAlso areas(j).Area > areas(i).Area AndAlso areas(j).Covers(probe) Then
                            depth(i) += 1
                            If parent(i) < 0 OrElse areas(j).Area < areas(parent(i)).Area Then parent(i) = j
                        End If
                    Next
                Next
                Dim polys As New List(Of NG.Polygon)
                For i As Integer = 0 To rings.Count - 1
                    If depth(i) Mod 2 = 0 Then
                        Dim holes As New List(Of NG.LinearRing)
                        For j As Integer = 0 To rings.Count - 1
                            If parent(j) = i AndAlso depth(j) Mod 2 = 1 Then holes.Add(rings(j))
                        Next
                        polys.Add(factory.CreatePolygon(rings(i), holes.ToArray()))
                    End If
                Next
                If polys.Count = 1 Then Return polys(0)
                Return factory.CreateMultiPolygon(polys.ToArray())
            ElseIf is_polyline_type(t) Then
                Dim lines As New List(Of NG.LineString)
                For Each cs In parts
                    If cs.Length >= 2 Then lines.Add(factory.CreateLineString(cs))
                Next
                If lines.Count = 0 Then Return factory.CreateLineString()
                If lines.Count = 1 Then Return lines(0)
                Return factory.CreateMultiLineString(lines.ToArray())
            Else
                Dim pts As New List(Of NG.Point)
                For Each cs In parts
                    For Each c In cs
                        pts.Add(factory.CreatePoint(c))
                    Next
                Next
                If pts.Count = 0 Then Return factory.CreatePoint()
                If pts.Count = 1 AndAlso is_point_type(t) Then Return pts(0)
                Return factory.CreateMultiPoint(pts.ToArray())
            End If
        End Function

        Private Sub add_part(shp As Shape, cs As NG.Coordinate())
            Dim index As Integer = shp.NumParts
            shp.InsertPart(shp.numPoints, index)
            For Each c In cs
                shp.AddPoint(c.X, c.Y)
            Next
        End Sub

        ' Outer rings go in clockwise and holes anticlockwise, as the .shp format wants them.
        Private Sub add_polygon(shp As Shape, poly As NG.Polygon)
            If poly.IsEmpty Then Exit Sub
            Dim shell = poly.ExteriorRing.Coordinates
            If NetTopologySuite.Algorithm.Orientation.IsCCW(shell) Then Array.Reverse(shell)
            add_part(shp, shell)
            For Each hole In poly.InteriorRings
                Dim cs = hole.Coordinates
                If Not NetTopologySuite.Algorithm.Orientation.IsCCW(cs) Then Array.Reverse(cs)
                add_part(shp, cs)
            Next
        End Sub

        Private Sub collect(g As NG.Geometry, polys As List(Of NG.Polygon), lines As List(Of NG.LineString), pts As List(Of NG.Point))
            For i As Integer = 0 To g.NumGeometries - 1
                Dim e = g.GetGeometryN(i)
                If TypeOf e Is NG.GeometryCollection Then
                    collect(e, polys, lines, pts)
                ElseIf TypeOf e Is NG.Polygon Then
                    If Not e.IsEmpty Then polys.Add(CType(e, NG.Polygon))
                ElseIf TypeOf e Is NG.LineString Then
                    If Not e.IsEmpty Then lines.Add(CType(e, NG.LineString))
                ElseIf TypeOf e Is NG.Point Then
                    If Not e.IsEmpty Then pts.Add(CType(e, NG.Point))
                End If
            Next
        End Sub

        ' A geometry as a shape of the given kind (the parts of other kinds are left out), or
        ' Nothing when nothing of that kind is left.
        Friend Function from_geometry(g As NG.Geometry, t As ShpfileType) As Shape
            If g Is Nothing Then Return Nothing
            Dim polys As New List(Of NG.Polygon)
            Dim lines As New List(Of NG.LineString)
            Dim pts As New List(Of NG.Point)
            collect(g, polys, lines, pts)
            Dim shp As New Shape()
            If is_polygon_type(t) Then
                If polys.Count = 0 Then Return Nothing
                shp.Create(ShpfileType.SHP_POLYGON)
                For Each p In polys
                    add_polygon(shp, p)
                Next
            ElseIf is_polyline_type(t) Then
                If lines.Count = 0 Then Return Nothing
                shp.Create(ShpfileType.SHP_POLYLINE)
                For Each l In lines
                    add_part(shp, l.Coordinates)
                Next
            Else
                If pts.Count = 0 Then Return Nothing
                shp.Create(If(pts.Count = 1, ShpfileType.SHP_POINT, ShpfileType.SHP_MULTIPOINT))
                For Each p In pts
                    shp.AddPoint(p.X, p.Y)
                Next
            End If
            Return shp
        End Function

        ' The kind of shape a geometry makes.
        Friend Function type_of(g As NG.Geometry) As ShpfileType
            Dim polys As New List(Of NG.Polygon)
            Dim lines As New List(Of NG.LineString)
            Dim pts As New List(Of NG.Point)
            collect(g, polys, lines, pts)
            If polys.Count > 0 Then Return ShpfileType.SHP_POLYGON
            If lines.Count > 0 Then Return ShpfileType.SHP_POLYLINE
            If pts.Count > 1 Then Return ShpfileType.SHP_MULTIPOINT
            Return ShpfileType.SHP_POINT
        End Function

        ' Geometries made valid before overlay work (self-touching rings drawn by hand).
        Friend Function valid(g As NG.Geometry) As NG.Geometry
            If g.IsValid Then Return g
            Return NetTopologySuite.Geometries.Utilities.GeometryFixer.Fix(g)
        End Function

        Friend Function union_all(geoms As IEnumerable(Of NG.Geometry)) As NG.Geometry
            Dim l = geoms.Where(Function(x) x IsNot Nothing AndAlso Not x.IsEmpty).Select(Function(x) valid(x)).ToList()
            If l.Count = 0 Then Return Nothing
            Return NetTopologySuite.Operation.Union.UnaryUnionOp.Union(l)
        End Function

    End Module

End Namespace
