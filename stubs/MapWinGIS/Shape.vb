' Stands in for the Shape and ShapeClass classes of the MapWinGIS ActiveX GIS library: one
' shape of a shapefile (parts of vertices); its measures and overlays are worked out by
' NetTopologySuite.
Namespace MapWinGIS

    Public Class Shape
        Private shp_type As ShpfileType = ShpfileType.SHP_NULLSHAPE
        Private ReadOnly points As New List(Of Point)
        Private ReadOnly parts As New List(Of Integer)
        ' changed since the layer was read or saved
        Friend modified As Boolean

        Public Function Create(ShpType As ShpfileType) As Boolean
            shp_type = ShpType
            points.Clear()
            parts.Clear()
            Return True
        End Function

        Public Property ShapeType As ShpfileType
            Get
                Return shp_type
            End Get
            Friend Set(value As ShpfileType)
                shp_type = value
            End Set
        End Property

        Public ReadOnly Property numPoints As Integer
            Get
                Return points.Count
            End Get
        End Property

        Public ReadOnly Property NumParts As Integer
            Get
                Return parts.Count
            End Get
        End Property

        ' A first vertex of a line or polygon opens its first part.
        Private Sub open_first_part()
            If parts.Count = 0 AndAlso Not is_point_type(shp_type) AndAlso shp_type <> ShpfileType.SHP_MULTIPOINT Then parts.Add(0)
        End Sub

        Public Function AddPoint(x As Double, y As Double) As Integer
            open_first_part()
            points.Add(New Point With {.x = x, .y = y})
            modified = True
            Return points.Count - 1
        End Function

        Public Function InsertPoint(NewPoint As Point, ByRef PointIndex As Integer) As Boolean
            If NewPoint Is Nothing Then Return False
            open_first_part()
            If PointIndex < 0 Then PointIndex = 0
            If PointIndex > points.Count Then PointIndex = points.Count
            points.Insert(PointIndex, New Point With {.x = NewPoint.x, .y = NewPoint.y})
            modified = True
            ' parts starting after the new vertex move along by one
            For p As Integer = 0 To parts.Count - 1
                If parts(p) > PointIndex Then parts(p) += 1
            Next
            Return True
        End Function

        Public ReadOnly Property Point(PointIndex As Integer) As Point
            Get
                If PointIndex < 0 OrElse PointIndex >= points.Count Then Return Nothing
                Return points(PointIndex)
            End Get
        End Property

        Public Function InsertPart(PointIndex As Integer, ByRef PartIndex As Integer) As Boolean
            If PartIndex < 0 Then PartIndex = 0
            If PartIndex > parts.Count Then PartIndex = parts.Count
            parts.Insert(PartIndex, PointIndex)
            modified = True
            Return True
        End Function

        ' Takes out the part and its vertices.
        Public Function DeletePart(PartIndex As Integer) As Boolean
            If PartIndex < 0 OrElse PartIndex >= parts.Count Then Return False
            Dim first As Integer = parts(PartIndex)
            Dim last As Integer = If(PartIndex < parts.Count - 1, parts(PartIndex + 1), points.Count)
            Dim count As Integer = Math.Max(0, last - first)
            points.RemoveRange(first, count)
            parts.RemoveAt(PartIndex)
            modified = True
            For p As Integer = PartIndex To parts.Count - 1
                parts(p) -= count
            Next
            Return True
        End Function

        Public ReadOnly Property Part(PartIndex As Integer) As Integer
            Get
                If PartIndex < 0 OrElse PartIndex >= parts.Count Then Return -1
                Return parts(PartIndex)
            End Get
        End Property

        Public Sub Move(xProjOffset As Double, yProjOffset As Double)
            For Each pt In points
                pt.x += xProjOffset
                pt.y += yProjOffset
            Next
            modified = True
        End Sub

        Public Function Clone() As Shape
            Dim c As New Shape()
            c.shp_type = shp_type
            For Each pt In points
                c.points.Add(New Point With {.x = pt.x, .y = pt.y})
            Next
            c.parts.AddRange(parts)
            Return c
        End Function

        ' Takes the kind, parts and vertices of another shape.
        Public Function CopyFrom(sourceShape As Shape) As Boolean
            If sourceShape Is Nothing Then Return False
            Dim c = sourceShape.Clone()
            shp_type = c.shp_type
            points.Clear()
            points.AddRange(c.points)
            parts.Clear()
            parts.AddRange(c.parts)
            modified = True
            Return True
        End Function

        Public ReadOnly Property Extents As Extents
            Get
                Dim e As New Extents()
                If points.Count > 0 Then
                    e.SetBounds(points.Min(Function(p) p.x), points.Min(Function(p) p.y), 0, points.Max(Function(p) p.x), points.Max(Function(p) p.y), 0)
                End If
                Return e
            End Get
        End Property

        Friend Function Geometry() As NG.Geometry
            Return to_geometry(Me)
        End Function

        Public ReadOnly Property Area As Double
            Get
                If Not is_polygon_type(shp_type) Then Return 0
                Return Geometry().Area
            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                Return Geometry().Length
            End Get
        End Property

        ' The middle of the shape's bounding box.
        Public ReadOnly Property Center As Point
            Get
                Dim e = Extents
                Return New Point With {.x = (e.xMin + e.xMax) / 2, .y = (e.yMin + e.yMax) / 2}
            End Get
        End Property

        Public ReadOnly Property Centroid As Point
            Get
                Dim g = Geometry()
                If g.IsEmpty Then Return Nothing
                Dim c = g.Centroid
                Return New Point With {.x = c.X, .y = c.Y}
            End Get
        End Property

        Public Function Intersects(Shape As Shape) As Boolean
            If Shape Is Nothing Then Return False
            Return valid(Geometry()).Intersects(valid(Shape.Geometry()))
        End Function

        Public Function PointInThisPoly(pt As Point) As Boolean
            If pt Is Nothing Then Return False
            Return valid(Geometry()).Covers(factory.CreatePoint(New NG.Coordinate(pt.x, pt.y)))
        End Function

        Public Function Distance(Shape As Shape) As Double
            Return Geometry().Distance(Shape.Geometry())
        End Function

        ' A two-vertex line from the point of this shape nearest the other shape to the nearest
        ' point of the other shape.
        Public Function ClosestPoints(Shape As Shape) As Shape
            If Shape Is Nothing Then Return Nothing
            Dim pair = NetTopologySuite.Operation.Distance.DistanceOp.NearestPoints(Geometry(), Shape.Geometry())
            If pair Is Nothing Then Return Nothing
            Dim line As New Shape()
            line.Create(ShpfileType.SHP_POLYLINE)
            line.AddPoint(pair(0).X, pair(0).Y)
            line.AddPoint(pair(1).X, pair(1).Y)
            Return line
        End Function

        ' The overlay of this shape with another; Nothing when it leaves nothing of this shape's kind.
        Public Function Clip(ClippingShape As Shape, ClipOperation As tkClipOperation) As Shape
            If ClippingShape Is Nothing Then Return Nothing
            Dim a = valid(Geometry())
            Dim b = valid(ClippingShape.Geometry())
            Dim r As NG.Geometry
            Select Case ClipOperation
                Case tkClipOperation.clDifference
                    r = a.Difference(b)
                Case Else
                    r = a.Intersection(b)
            End Select
            If r.IsEmpty Then Return Nothing
            Return from_geometry(r, shp_type)
        End Function

    End Class

    Public Class ShapeClass
        Inherits Shape
    End Class

End Namespace
