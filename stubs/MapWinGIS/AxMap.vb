' Stands in for AxMapWinGIS.AxMap, the map control (ActiveX) of the MapWinGIS GIS library, and
' its _DMapEvents_… event arguments. A plain Windows Forms control and renderer: it keeps the
' layers (handles, names, visibility, order, their shapefiles and colours), the view (extents,
' scale, zoom), converts between pixels, map units and degrees, and raises the mouse,
' selection and identify events with map coordinates. Each visible shapefile is drawn as plain
' outlines; tiles and WMS layers are held as settings and not fetched. The control's own
' measuring, erasing and splitting tools are not carried out: in those modes it only raises the
' mouse events.
Namespace AxMapWinGIS

    Public Class _DMapEvents_MouseDownEvent
        Public button As Short
        Public shift As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(button As Short, shift As Short, x As Integer, y As Integer)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    Public Class _DMapEvents_MouseUpEvent
        Public button As Short
        Public shift As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(button As Short, shift As Short, x As Integer, y As Integer)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    Public Class _DMapEvents_MouseMoveEvent
        Public button As Short
        Public shift As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(button As Short, shift As Short, x As Integer, y As Integer)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    Public Class _DMapEvents_ShapeIdentifiedEvent
        Public layerHandle As Integer
        Public shapeIndex As Integer
        Public pointX As Double
        Public pointY As Double
        Public Sub New(layerHandle As Integer, shapeIndex As Integer, pointX As Double, pointY As Double)
            Me.layerHandle = layerHandle : Me.shapeIndex = shapeIndex : Me.pointX = pointX : Me.pointY = pointY
        End Sub
    End Class

    Public Class _DMapEvents_SelectionChangedEvent
        Public layerHandle As Integer
        Public Sub New(layerHandle As Integer)
            Me.layerHandle = layerHandle
        End Sub
    End Class

    Public Class _DMapEvents_SelectBoxFinalEvent
        Public left As Integer
        Public right As Integer
        Public bottom As Integer
        Public top As Integer
        Public Sub New(left As Integer, right As Integer, bottom As Integer, top As Integer)
            Me.left = left : Me.right = right : Me.bottom = bottom : Me.top = top
        End Sub
    End Class

    Public Class _DMapEvents_ProjectionMismatchEvent
        Public layerHandle As Integer
        Public cancelAdding As Boolean
        Public reproject As Boolean
        Public Sub New(layerHandle As Integer, cancelAdding As Boolean, reproject As Boolean)
            Me.layerHandle = layerHandle : Me.cancelAdding = cancelAdding : Me.reproject = reproject
        End Sub
    End Class

    Public Class _DMapEvents_ChooseLayerEvent
        Public xProj As Double
        Public yProj As Double
        Public layerHandle As Integer
        Public Sub New(xProj As Double, yProj As Double, layerHandle As Integer)
            Me.xProj = xProj : Me.yProj = yProj : Me.layerHandle = layerHandle
        End Sub
    End Class

    ' One layer of the map.
    Friend Class MapLayer
        Public handle As Integer
        Public name As String = ""
        Public visible As Boolean = True
        Public data As Object
        Public fill_color As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 255, 255, 255)
        Public line_color As System.Drawing.Color = System.Drawing.Color.Black
        Public fill_transparency As Single = 1
        Public line_width As Single = 1

        Public ReadOnly Property shapefile As MapWinGIS.Shapefile
            Get
                Return TryCast(data, MapWinGIS.Shapefile)
            End Get
        End Property
    End Class

    ' The map's layers and their indexed properties (AxMap adds the get_/set_ forms of them).
    Public Class AxMapBase
        Inherits System.Windows.Forms.UserControl

        Friend ReadOnly layers As New Dictionary(Of Integer, MapLayer)
        ' handles from the bottom layer (position 0) to the top
        Friend ReadOnly order As New List(Of Integer)

        Friend Function layer(LayerHandle As Integer) As MapLayer
            Dim l As MapLayer = Nothing
            layers.TryGetValue(LayerHandle, l)
            Return l
        End Function

        ' a new layer takes the lowest free handle, so handles start again at 0 once the map is cleared
        Friend Function new_layer(data As Object, visible As Boolean) As MapLayer
            Dim handle As Integer = 0
            While layers.ContainsKey(handle)
                handle += 1
            End While
            Dim l As New MapLayer With {.handle = handle, .data = data, .visible = visible}
            layers(l.handle) = l
            order.Add(l.handle)
            Return l
        End Function

        Friend Sub layers_changed()
            Invalidate()
        End Sub

        Public ReadOnly Property NumLayers As Integer
            Get
                Return order.Count
            End Get
        End Property

        ' The handle of the layer at a position (0 is the bottom); -1 when there is none.
        Public ReadOnly Property LayerHandle(LayerPosition As Integer) As Integer
            Get
                If LayerPosition < 0 OrElse LayerPosition >= order.Count Then Return -1
                Return order(LayerPosition)
            End Get
        End Property

        Public ReadOnly Property LayerPosition(LayerHandle As Integer) As Integer
            Get
                Return order.IndexOf(LayerHandle)
            End Get
        End Property

        Public Property LayerName(LayerHandle As Integer) As String
            Get
                Dim l = layer(LayerHandle)
                Return If(l Is Nothing, "", l.name)
            End Get
            Set(value As String)
                Dim l = layer(LayerHandle)
                If l IsNot Nothing Then l.name = value
            End Set
        End Property

        Public Property LayerVisible(LayerHandle As Integer) As Boolean
            Get
                Dim l = layer(LayerHandle)
                Return l IsNot Nothing AndAlso l.visible
            End Get
            Set(value As Boolean)
                Dim l = layer(LayerHandle)
                If l IsNot Nothing Then
                    l.visible = value
                    layers_changed()
                End If
            End Set
        End Property

        Public ReadOnly Property LayerFilename(LayerHandle As Integer) As String
            Get
                Dim l = layer(LayerHandle)
                If l Is Nothing OrElse l.shapefile Is Nothing Then Return ""
                Return l.shapefile.Filename
            End Get
        End Property

        Public Property Shapefile(LayerHandle As Integer) As MapWinGIS.Shapefile
            Get
                Dim l = layer(LayerHandle)
                If l Is Nothing Then Return Nothing
                Return l.shapefile
            End Get
            Set(value As MapWinGIS.Shapefile)
                Dim l = layer(LayerHandle)
                If l IsNot Nothing Then
                    l.data = value
                    layers_changed()
                End If
            End Set
        End Property

        ' Colours come back as Color and go in as Color or as a Win32 colour number.
        Private Shared Function to_color(value As Object) As System.Drawing.Color
            If TypeOf value Is System.Drawing.Color Then Return CType(value, System.Drawing.Color)
            If value Is Nothing Then Return System.Drawing.Color.Black
            Return System.Drawing.ColorTranslator.FromWin32(CInt(CLng(value) And &HFFFFFFL))
        End Function

        Public Property ShapeLayerFillColor(LayerHandle As Integer) As Object
            Get
                Dim l = layer(LayerHandle)
                Return If(l Is Nothing, System.Drawing.Color.Black, l.fill_color)
            End Get
            Set(value As Object)
                Dim l = layer(LayerHandle)
                If l IsNot Nothing Then
                    l.fill_color = to_color(value)
                    layers_changed()
                End If
            End Set
        End Property

        Public Property ShapeLayerLineColor(LayerHandle As Integer) As Object
            Get
                Dim l = layer(LayerHandle)
                Return If(l Is Nothing, System.Drawing.Color.Black, l.line_color)
            End Get
            Set(value As Object)
                Dim l = layer(LayerHandle)
                If l IsNot Nothing Then
                    l.line_color = to_color(value)
                    layers_changed()
                End If
            End Set
        End Property

        ' 1 is opaque, 0 fully transparent.
        Public Property ShapeLayerFillTransparency(LayerHandle As Integer) As Single
            Get
                Dim l = layer(LayerHandle)
                Return If(l Is Nothing, 0, l.fill_transparency)
            End Get
            Set(value As Single)
                Dim l = layer(LayerHandle)
                If l IsNot Nothing Then
                    l.fill_transparency = Math.Max(0, Math.Min(1, value))
                    layers_changed()
                End If
            End Set
        End Property

        Public Property ShapeLayerLineWidth(LayerHandle As Integer) As Single
            Get
                Dim l = layer(LayerHandle)
                Return If(l Is Nothing, 0, l.line_width)
            End Get
            Set(value As Single)
                Dim l = layer(LayerHandle)
                If l IsNot Nothing Then
                    l.line_width = value
                    layers_changed()
                End If
            End Set
        End Property
    End Class

    Public Class AxMap
        Inherits AxMapBase
        Implements System.ComponentModel.ISupportInitialize

        ' ---- events ----

        Public Event MouseDownEvent(sender As Object, e As _DMapEvents_MouseDownEvent)
        Public Event MouseUpEvent(sender As Object, e As _DMapEvents_MouseUpEvent)
        Public Event MouseMoveEvent(sender As Object, e As _DMapEvents_MouseMoveEvent)
        Public Event DblClick(sender As Object, e As EventArgs)
        Public Event ShapeIdentified(sender As Object, e As _DMapEvents_ShapeIdentifiedEvent)
        Public Event SelectionChanged(sender As Object, e As _DMapEvents_SelectionChangedEvent)
        Public Event SelectBoxFinal(sender As Object, e As _DMapEvents_SelectBoxFinalEvent)
        Public Event ProjectionMismatch(sender As Object, e As _DMapEvents_ProjectionMismatchEvent)
        Public Event ChooseLayer(sender As Object, e As _DMapEvents_ChooseLayerEvent)

        ' ---- settings held for the program ----

        Public Property OcxState As System.Windows.Forms.AxHost.State
        Public Property SendMouseDown As Boolean
        Public Property SendMouseUp As Boolean
        Public Property SendMouseMove As Boolean
        Public Property SendSelectBoxFinal As Boolean
        Public Property ScalebarUnits As tkScalebarUnits
        Public Property ScalebarVisible As Boolean
        Public Property MapUnits As tkUnitsOfMeasure = tkUnitsOfMeasure.umMeters
        Public Property ShowZoomBar As Boolean
        Public Property MapCursor As tkCursor
        Public Property TileProvider As tkTileProvider = tkTileProvider.OpenStreetMap
        Public ReadOnly Property Tiles As New Tiles()
        Public ReadOnly Property Identifier As New Identifier()
        Public ReadOnly Property IdentifiedShapes As New SelectionList()

        Private cursor_mode As tkCursorMode = tkCursorMode.cmZoomIn
        Private map_projection As tkMapProjection = tkMapProjection.PROJECTION_NONE
        Private ReadOnly map_geo As New GeoProjection()

        ' the view: map coordinates of the control's centre and map units per pixel
        Private centre_x As Double
        Private centre_y As Double
        Private units_per_pixel As Double = 1

        Public Sub New()
            DoubleBuffered = True
            BackColor = System.Drawing.Color.White
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ' ---- get_/set_ forms of the indexed properties ----

        Public Shadows Function get_LayerHandle(LayerPosition As Integer) As Integer
            Return LayerHandle(LayerPosition)
        End Function

        Public Shadows Function get_LayerName(LayerHandle As Integer) As String
            Return LayerName(LayerHandle)
        End Function

        Public Shadows Sub set_LayerName(LayerHandle As Integer, value As String)
            LayerName(LayerHandle) = value
        End Sub

        Public Shadows Function get_LayerVisible(LayerHandle As Integer) As Boolean
            Return LayerVisible(LayerHandle)
        End Function

        Public Shadows Sub set_LayerVisible(LayerHandle As Integer, value As Boolean)
            LayerVisible(LayerHandle) = value
        End Sub

        Public Shadows Function get_LayerFilename(LayerHandle As Integer) As String
            Return LayerFilename(LayerHandle)
        End Function

        Public Shadows Function get_Shapefile(LayerHandle As Integer) As MapWinGIS.Shapefile
            Return Shapefile(LayerHandle)
        End Function

        Public Shadows Function get_ShapeLayerFillColor(LayerHandle As Integer) As Object
            Return ShapeLayerFillColor(LayerHandle)
        End Function

        Public Shadows Sub set_ShapeLayerFillColor(LayerHandle As Integer, value As Object)
            ShapeLayerFillColor(LayerHandle) = value
        End Sub

        Public Shadows Function get_ShapeLayerLineColor(LayerHandle As Integer) As Object
            Return ShapeLayerLineColor(LayerHandle)
        End Function

        Public Shadows Sub set_ShapeLayerLineColor(LayerHandle As Integer, value As Object)
            ShapeLayerLineColor(LayerHandle) = value
        End Sub

        Public Shadows Sub set_ShapeLayerFillTransparency(LayerHandle As Integer, value As Single)
            ShapeLayerFillTransparency(LayerHandle) = value
        End Sub

        Public Shadows Sub set_ShapeLayerLineWidth(LayerHandle As Integer, value As Single)
            ShapeLayerLineWidth(LayerHandle) = value
        End Sub

        ' ---- layers ----

        ' Adds a shapefile (or a WMS layer or image, held only) on top; returns its handle.
        Public Function AddLayer(Obj As Object, Visible As Boolean) As Integer
            If Obj Is Nothing Then Return -1
            Dim first_layer = (order.Count = 0)
            Dim l = new_layer(Obj, Visible)
            Dim sf = l.shapefile
            If sf IsNot Nothing Then
                l.name = IO.Path.GetFileNameWithoutExtension(MapWinGIS.Shapefile.disk_path(sf.Filename))
                If Not map_geo.IsEmpty AndAlso Not sf.GeoProjection.IsEmpty AndAlso Not map_geo.IsSame(sf.GeoProjection) Then
                    Dim e As New _DMapEvents_ProjectionMismatchEvent(l.handle, False, False)
                    RaiseEvent ProjectionMismatch(Me, e)
                    If e.cancelAdding Then
                        RemoveLayer(l.handle)
                        Return -1
                    End If
                End If
                If first_layer AndAlso map_geo.IsEmpty Then ZoomToLayer(l.handle)
            End If
            layers_changed()
            Return l.handle
        End Function

        Public Sub RemoveLayer(LayerHandle As Integer)
            If layers.Remove(LayerHandle) Then
                order.Remove(LayerHandle)
                layers_changed()
            End If
        End Sub

        Public Sub RemoveAllLayers()
            layers.Clear()
            order.Clear()
            layers_changed()
        End Sub

        Public Function MoveLayerUp(InitialPosition As Integer) As Boolean
            If InitialPosition < 0 OrElse InitialPosition >= order.Count - 1 Then Return False
            Dim h = order(InitialPosition)
            order.RemoveAt(InitialPosition)
            order.Insert(InitialPosition + 1, h)
            layers_changed()
            Return True
        End Function

        Public Function MoveLayerDown(InitialPosition As Integer) As Boolean
            If InitialPosition <= 0 OrElse InitialPosition >= order.Count Then Return False
            Dim h = order(InitialPosition)
            order.RemoveAt(InitialPosition)
            order.Insert(InitialPosition - 1, h)
            layers_changed()
            Return True
        End Function

        ' ---- projection ----

        Public Property Projection As tkMapProjection
            Get
                Return map_projection
            End Get
            Set(value As tkMapProjection)
                map_projection = value
                Select Case value
                    Case tkMapProjection.PROJECTION_GOOGLE_MERCATOR
                        map_geo.ImportFromEPSG(3857)
                    Case Else
                        map_geo.cs = Nothing
                        map_geo.epsg = 0
                End Select
            End Set
        End Property

        Public ReadOnly Property GeoProjection As GeoProjection
            Get
                Return map_geo
            End Get
        End Property

        Private Function wgs84() As GeoProjection
            Dim g As New GeoProjection()
            g.ImportFromEPSG(4326)
            Return g
        End Function

        ' Map coordinates to degrees (the map's own coordinates when it has no projection).
        Private Sub map_to_degrees(x As Double, y As Double, ByRef lon As Double, ByRef lat As Double)
            lon = x : lat = y
            If map_geo.IsEmpty OrElse map_geo.epsg = 4326 Then Exit Sub
            MapWinGIS.GeoProjection.transform_point(map_geo.transform_to(wgs84()), lon, lat)
        End Sub

        Private Sub degrees_to_map(lon As Double, lat As Double, ByRef x As Double, ByRef y As Double)
            x = lon : y = lat
            If map_geo.IsEmpty OrElse map_geo.epsg = 4326 Then Exit Sub
            MapWinGIS.GeoProjection.transform_point(wgs84().transform_to(map_geo), x, y)
        End Sub

        ' ---- view ----

        Private ReadOnly Property view_width As Integer
            Get
                Return Math.Max(1, ClientSize.Width)
            End Get
        End Property

        Private ReadOnly Property view_height As Integer
            Get
                Return Math.Max(1, ClientSize.Height)
            End Get
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Invalidate()
        End Sub

        ' Shows the box as large as the control allows.
        Private Sub fit(xmin As Double, ymin As Double, xmax As Double, ymax As Double)
            centre_x = (xmin + xmax) / 2
            centre_y = (ymin + ymax) / 2
            Dim w = Math.Abs(xmax - xmin), h = Math.Abs(ymax - ymin)
            Dim upp = Math.Max(w / view_width, h / view_height)
            If upp > 0 Then units_per_pixel = upp
            Invalidate()
        End Sub

        Public Property Extents As MapWinGIS.Extents
            Get
                Dim e As New MapWinGIS.Extents()
                e.SetBounds(centre_x - units_per_pixel * view_width / 2, centre_y - units_per_pixel * view_height / 2, 0,
                            centre_x + units_per_pixel * view_width / 2, centre_y + units_per_pixel * view_height / 2, 0)
                Return e
            End Get
            Set(value As MapWinGIS.Extents)
                If value IsNot Nothing Then fit(value.xMin, value.yMin, value.xMax, value.yMax)
            End Set
        End Property

        ' The extents of all the shapefiles on the map.
        Public ReadOnly Property MaxExtents As MapWinGIS.Extents
            Get
                Dim e As New MapWinGIS.Extents()
                Dim found = False
                Dim x0, y0, x1, y1 As Double
                For Each h In order
                    Dim sf = layer(h).shapefile
                    If sf Is Nothing Then Continue For
                    For s As Integer = 0 To sf.NumShapes - 1
                        Dim se = sf.Shape(s).Extents
                        If sf.Shape(s).numPoints = 0 Then Continue For
                        If Not found Then
                            x0 = se.xMin : y0 = se.yMin : x1 = se.xMax : y1 = se.yMax
                            found = True
                        Else
                            x0 = Math.Min(x0, se.xMin) : y0 = Math.Min(y0, se.yMin)
                            x1 = Math.Max(x1, se.xMax) : y1 = Math.Max(y1, se.yMax)
                        End If
                    Next
                Next
                If found Then e.SetBounds(x0, y0, 0, x1, y1, 0)
                Return e
            End Get
        End Property

        Private Function shapes_extents(sf As MapWinGIS.Shapefile, only As Integer) As MapWinGIS.Extents
            Dim found = False
            Dim x0, y0, x1, y1 As Double
            For s As Integer = 0 To sf.NumShapes - 1
                If only >= 0 AndAlso s <> only Then Continue For
                Dim shp = sf.Shape(s)
                If shp.numPoints = 0 Then Continue For
                Dim se = shp.Extents
                If Not found Then
                    x0 = se.xMin : y0 = se.yMin : x1 = se.xMax : y1 = se.yMax
                    found = True
                Else
                    x0 = Math.Min(x0, se.xMin) : y0 = Math.Min(y0, se.yMin)
                    x1 = Math.Max(x1, se.xMax) : y1 = Math.Max(y1, se.yMax)
                End If
            Next
            If Not found Then Return Nothing
            Dim e As New MapWinGIS.Extents()
            e.SetBounds(x0, y0, 0, x1, y1, 0)
            Return e
        End Function

        ' A box of one map unit is widened to show something around a point.
        Private Sub fit_extents(e As MapWinGIS.Extents)
            If e Is Nothing Then Exit Sub
            Dim w = e.xMax - e.xMin, h = e.yMax - e.yMin
            If w = 0 AndAlso h = 0 Then
                centre_x = e.xMin : centre_y = e.yMin
                Invalidate()
                Exit Sub
            End If
            fit(e.xMin, e.yMin, e.xMax, e.yMax)
        End Sub

        Public Sub ZoomToLayer(LayerHandle As Integer)
            Dim l = layer(LayerHandle)
            If l Is Nothing OrElse l.shapefile Is Nothing Then Exit Sub
            fit_extents(shapes_extents(l.shapefile, -1))
        End Sub

        Public Sub ZoomToShape(LayerHandle As Integer, Shape As Integer)
            Dim l = layer(LayerHandle)
            If l Is Nothing OrElse l.shapefile Is Nothing Then Exit Sub
            fit_extents(shapes_extents(l.shapefile, Shape))
        End Sub

        ' Screen pixels per metre (96 dots to the inch).
        Private Const pixels_per_metre As Double = 96 / 0.0254
        ' Map units per pixel at tile zoom level 0 (256 pixels for the whole web mercator world).
        Private Const zoom0_units_per_pixel As Double = 2 * Math.PI * 6378137 / 256

        ' The scale 1:n of the view, n = ground metres per metre of screen.
        Public Property CurrentScale As Double
            Get
                Return units_per_pixel * metres_per_unit() * pixels_per_metre
            End Get
            Set(value As Double)
                If value > 0 Then
                    units_per_pixel = value / pixels_per_metre / metres_per_unit()
                    Invalidate()
                End If
            End Set
        End Property

        Private Function metres_per_unit() As Double
            If map_geo.epsg = 4326 Then Return 2 * Math.PI * 6378137 / 360
            Return 1
        End Function

        ' The tile zoom level nearest the view's scale.
        Public Property CurrentZoom As Integer
            Get
                Dim z = Math.Log(zoom0_units_per_pixel / (units_per_pixel * metres_per_unit()), 2)
                Return CInt(Math.Max(0, Math.Round(z)))
            End Get
            Set(value As Integer)
                ZoomToTileLevel(value)
            End Set
        End Property

        Public Function ZoomToTileLevel(zoom As Integer) As Boolean
            If zoom < 0 Then Return False
            units_per_pixel = zoom0_units_per_pixel / Math.Pow(2, zoom) / metres_per_unit()
            Invalidate()
            Return True
        End Function

        ' The centre of the view in degrees.
        Public Property Latitude As Single
            Get
                Dim lon, lat As Double
                map_to_degrees(centre_x, centre_y, lon, lat)
                Return CSng(lat)
            End Get
            Set(value As Single)
                Dim lon, lat As Double
                map_to_degrees(centre_x, centre_y, lon, lat)
                degrees_to_map(lon, value, centre_x, centre_y)
                Invalidate()
            End Set
        End Property

        Public Property Longitude As Single
            Get
                Dim lon, lat As Double
                map_to_degrees(centre_x, centre_y, lon, lat)
                Return CSng(lon)
            End Get
            Set(value As Single)
                Dim lon, lat As Double
                map_to_degrees(centre_x, centre_y, lon, lat)
                degrees_to_map(value, lat, centre_x, centre_y)
                Invalidate()
            End Set
        End Property

        ' ---- conversions ----

        Public Sub PixelToProj(pixelX As Double, pixelY As Double, ByRef projX As Double, ByRef projY As Double)
            projX = centre_x + (pixelX - view_width / 2) * units_per_pixel
            projY = centre_y - (pixelY - view_height / 2) * units_per_pixel
        End Sub

        Public Sub ProjToPixel(projX As Double, projY As Double, ByRef pixelX As Double, ByRef pixelY As Double)
            pixelX = (projX - centre_x) / units_per_pixel + view_width / 2
            pixelY = view_height / 2 - (projY - centre_y) / units_per_pixel
        End Sub

        Public Sub PixelToDegrees(pixelX As Double, pixelY As Double, ByRef degreesLngX As Double, ByRef degreesLatY As Double)
            Dim x, y As Double
            PixelToProj(pixelX, pixelY, x, y)
            map_to_degrees(x, y, degreesLngX, degreesLatY)
        End Sub

        Public Sub DegreesToPixel(degreesLngX As Double, degreesLatY As Double, ByRef pixelX As Double, ByRef pixelY As Double)
            Dim x, y As Double
            degrees_to_map(degreesLngX, degreesLatY, x, y)
            ProjToPixel(x, y, pixelX, pixelY)
        End Sub

        ' The distance in metres along the WGS 84 ellipsoid between two points in map coordinates
        ' (Vincenty's inverse formula).
        Public Function GeodesicDistance(projX1 As Double, projY1 As Double, projX2 As Double, projY2 As Double) As Double
            Dim lon1, lat1, lon2, lat2 As Double
            map_to_degrees(projX1, projY1, lon1, lat1)
            map_to_degrees(projX2, projY2, lon2, lat2)
            Return vincenty(lat1, lon1, lat2, lon2)
        End Function

        Friend Shared Function vincenty(lat1 As Double, lon1 As Double, lat2 As Double, lon2 As Double) As Double
            Const a As Double = 6378137, f As Double = 1 / 298.257223563
            Dim b = a * (1 - f)
            Dim rad = Math.PI / 180
            Dim L = (lon2 - lon1) * rad
            Dim U1 = Math.Atan((1 - f) * Math.Tan(lat1 * rad))
            Dim U2 = Math.Atan((1 - f) * Math.Tan(lat2 * rad))
            Dim sinU1 = Math.Sin(U1), cosU1 = Math.Cos(U1), sinU2 = Math.Sin(U2), cosU2 = Math.Cos(U2)
            Dim lambda = L, lambda_prev As Double
            Dim sinSigma, cosSigma, sigma, cosSqAlpha, cos2SigmaM As Double
            For iteration As Integer = 1 To 200
                Dim sinLambda = Math.Sin(lambda), cosLambda = Math.Cos(lambda)
                sinSigma = Math.Sqrt((cosU2 * sinLambda) ^ 2 + (cosU1 * sinU2 - sinU1 * cosU2 * cosLambda) ^ 2)
                If sinSigma = 0 Then Return 0
                cosSigma = sinU1 * sinU2 + cosU1 * cosU2 * cosLambda
                sigma = Math.Atan2(sinSigma, cosSigma)
                Dim sinAlpha = cosU1 * cosU2 * sinLambda / sinSigma
                cosSqAlpha = 1 - sinAlpha * sinAlpha
                cos2SigmaM = If(cosSqAlpha <> 0, cosSigma - 2 * sinU1 * sinU2 / cosSqAlpha, 0)
                Dim C = f / 16 * cosSqAlpha * (4 + f * (4 - 3 * cosSqAlpha))
                lambda_prev = lambda
                lambda = L + (1 - C) * f * sinAlpha * (sigma + C * sinSigma * (cos2SigmaM + C * cosSigma * (-1 + 2 * cos2SigmaM * cos2SigmaM)))
                If Math.Abs(lambda - lambda_prev) < 0.000000000001 Then Exit For
            Next
            Dim uSq = cosSqAlpha * (a * a - b * b) / (b * b)
            Dim AA = 1 + uSq / 16384 * (4096 + uSq * (-768 + uSq * (320 - 175 * uSq)))
            Dim BB = uSq / 1024 * (256 + uSq * (-128 + uSq * (74 - 47 * uSq)))
            Dim deltaSigma = BB * sinSigma * (cos2SigmaM + BB / 4 * (cosSigma * (-1 + 2 * cos2SigmaM * cos2SigmaM) - BB / 6 * cos2SigmaM * (-3 + 4 * sinSigma * sinSigma) * (-3 + 4 * cos2SigmaM * cos2SigmaM)))
            Return b * AA * (sigma - deltaSigma)
        End Function

        ' ---- drawing ----

        Public Sub Redraw()
            Invalidate()
        End Sub

        Public Sub Redraw3(Optional redrawType As tkRedrawType = tkRedrawType.RedrawAll, Optional reloadTiles As Boolean = False)
            Invalidate()
        End Sub

        Private Sub draw(g As System.Drawing.Graphics)
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            For Each h In order
                Dim l = layer(h)
                If Not l.visible OrElse l.shapefile Is Nothing Then Continue For
                Dim sf = l.shapefile
                Using pen As New System.Drawing.Pen(l.line_color, Math.Max(1, l.line_width)),
                      sel_pen As New System.Drawing.Pen(System.Drawing.Color.Yellow, Math.Max(2, l.line_width + 1))
                    For s As Integer = 0 To sf.NumShapes - 1
                        Dim shp = sf.Shape(s)
                        Dim p = If(sf.ShapeSelected(s), sel_pen, pen)
                        For Each part In part_coordinates(shp)
                            If part.Length = 0 Then Continue For
                            Dim pts(part.Length - 1) As System.Drawing.PointF
                            For i As Integer = 0 To part.Length - 1
                                Dim px, py As Double
                                ProjToPixel(part(i).X, part(i).Y, px, py)
                                pts(i) = New System.Drawing.PointF(CSng(Math.Max(-100000, Math.Min(100000, px))), CSng(Math.Max(-100000, Math.Min(100000, py))))
                            Next
                            If pts.Length = 1 OrElse is_point_type(shp.ShapeType) OrElse shp.ShapeType = ShpfileType.SHP_MULTIPOINT Then
                                For Each pt In pts
                                    g.DrawEllipse(p, pt.X - 3, pt.Y - 3, 6, 6)
                                Next
                            ElseIf is_polygon_type(shp.ShapeType) AndAlso pts.Length > 2 Then
                                g.DrawPolygon(p, pts)
                            Else
                                g.DrawLines(p, pts)
                            End If
                        Next
                    Next
                End Using
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            draw(e.Graphics)
        End Sub

        ' A picture of the map over the given extents, at the control's size.
        Public Function SnapShot(BoundBox As MapWinGIS.Extents) As MapWinGIS.Image
            Dim keep_x = centre_x, keep_y = centre_y, keep_upp = units_per_pixel
            If BoundBox IsNot Nothing Then fit(BoundBox.xMin, BoundBox.yMin, BoundBox.xMax, BoundBox.yMax)
            Dim bmp As New System.Drawing.Bitmap(view_width, view_height)
            Using g = System.Drawing.Graphics.FromImage(bmp)
                g.Clear(BackColor)
                draw(g)
            End Using
            centre_x = keep_x : centre_y = keep_y : units_per_pixel = keep_upp
            Return New MapWinGIS.Image With {.bitmap = bmp}
        End Function

        ' ---- mouse ----

        Public Property CursorMode As tkCursorMode
            Get
                Return cursor_mode
            End Get
            Set(value As tkCursorMode)
                cursor_mode = value
                drag_start = Nothing
            End Set
        End Property

        Private drag_start As System.Drawing.Point?
        Private drag_centre_x, drag_centre_y As Double

        Private Shared Function button_code(b As System.Windows.Forms.MouseButtons) As Short
            Select Case b
                Case System.Windows.Forms.MouseButtons.Left : Return 1
                Case System.Windows.Forms.MouseButtons.Right : Return 2
                Case System.Windows.Forms.MouseButtons.Middle : Return 4
            End Select
            Return 0
        End Function

        Private Shared Function shift_code() As Short
            Dim k = System.Windows.Forms.Control.ModifierKeys
            Dim s As Short = 0
            If (k And System.Windows.Forms.Keys.Shift) <> 0 Then s = s Or 1S
            If (k And System.Windows.Forms.Keys.Control) <> 0 Then s = s Or 2S
            If (k And System.Windows.Forms.Keys.Alt) <> 0 Then s = s Or 4S
            Return s
        End Function

        Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseDown(e)
            If SendMouseDown Then RaiseEvent MouseDownEvent(Me, New _DMapEvents_MouseDownEvent(button_code(e.Button), shift_code(), e.X, e.Y))
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                drag_start = e.Location
                drag_centre_x = centre_x
                drag_centre_y = centre_y
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseMove(e)
            If SendMouseMove Then RaiseEvent MouseMoveEvent(Me, New _DMapEvents_MouseMoveEvent(button_code(e.Button), shift_code(), e.X, e.Y))
            If cursor_mode = tkCursorMode.cmPan AndAlso drag_start.HasValue Then
                centre_x = drag_centre_x - (e.X - drag_start.Value.X) * units_per_pixel
                centre_y = drag_centre_y + (e.Y - drag_start.Value.Y) * units_per_pixel
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseUp(e)
            If SendMouseUp Then RaiseEvent MouseUpEvent(Me, New _DMapEvents_MouseUpEvent(button_code(e.Button), shift_code(), e.X, e.Y))
            If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso drag_start.HasValue Then
                Dim start = drag_start.Value
                drag_start = Nothing
                Dim dragged = Math.Abs(e.X - start.X) > 3 OrElse Math.Abs(e.Y - start.Y) > 3
                Select Case cursor_mode
                    Case tkCursorMode.cmZoomIn
                        If dragged Then
                            Dim x0, y0, x1, y1 As Double
                            PixelToProj(start.X, start.Y, x0, y0)
                            PixelToProj(e.X, e.Y, x1, y1)
                            fit(Math.Min(x0, x1), Math.Min(y0, y1), Math.Max(x0, x1), Math.Max(y0, y1))
                        Else
                            zoom_at(e.X, e.Y, 0.5)
                        End If
                    Case tkCursorMode.cmZoomOut
                        zoom_at(e.X, e.Y, 2)
                    Case tkCursorMode.cmSelection
                        select_box(Math.Min(start.X, e.X), Math.Max(start.X, e.X), Math.Max(start.Y, e.Y), Math.Min(start.Y, e.Y))
                    Case tkCursorMode.cmIdentify, tkCursorMode.cmMoveShapes
                        ' picking a shape to look at or to move identifies it; the program
                        ' moves shapes itself from the mouse events
                        identify(e.X, e.Y)
                End Select
            End If
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            RaiseEvent DblClick(Me, EventArgs.Empty)
        End Sub

        Private Sub zoom_at(x As Integer, y As Integer, factor As Double)
            Dim px, py As Double
            PixelToProj(x, y, px, py)
            units_per_pixel *= factor
            ' the point under the mouse stays where it is
            centre_x = px - (x - view_width / 2) * units_per_pixel
            centre_y = py + (y - view_height / 2) * units_per_pixel
            Invalidate()
        End Sub

        ' The shapes of a layer under a box of map coordinates (a click is a box a few pixels wide).
        Private Function shapes_at(sf As MapWinGIS.Shapefile, box As NG.Geometry) As List(Of Integer)
            Dim l As New List(Of Integer)
            For s As Integer = 0 To sf.NumShapes - 1
                Dim g = sf.Shape(s).Geometry()
                If g.IsEmpty Then Continue For
                If g.EnvelopeInternal.Intersects(box.EnvelopeInternal) AndAlso valid(g).Intersects(box) Then l.Add(s)
            Next
            Return l
        End Function

        Private Function pixel_box(left As Integer, right As Integer, bottom As Integer, top As Integer) As NG.Geometry
            Dim x0, y0, x1, y1 As Double
            PixelToProj(left, bottom, x0, y0)
            PixelToProj(right, top, x1, y1)
            Return factory.ToGeometry(New NG.Envelope(x0, x1, y0, y1))
        End Function

        ' Selects the shapes of the selectable layers within the box (in pixels) and tells the
        ' program about each layer whose selection changed.
        Private Sub select_box(left As Integer, right As Integer, bottom As Integer, top As Integer)
            If right - left < 3 Then left -= 2 : right += 2
            If bottom - top < 3 Then top -= 2 : bottom += 2
            Dim box = pixel_box(left, right, bottom, top)
            Dim additive = (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Control) <> 0
            For Each h In order.ToList()
                Dim l = layer(h)
                Dim sf = l.shapefile
                If sf Is Nothing OrElse Not l.visible OrElse Not sf.Selectable Then Continue For
                If Not additive Then sf.SelectNone()
                For Each s In shapes_at(sf, box)
                    sf.ShapeSelected(s) = True
                Next
                RaiseEvent SelectionChanged(Me, New _DMapEvents_SelectionChangedEvent(h))
            Next
            If SendSelectBoxFinal Then RaiseEvent SelectBoxFinal(Me, New _DMapEvents_SelectBoxFinalEvent(left, right, bottom, top))
            Invalidate()
        End Sub

        ' Finds the shapes under a click, top layer first, keeps them in IdentifiedShapes and
        ' raises ShapeIdentified for the first one.
        Private Sub identify(x As Integer, y As Integer)
            Dim box = pixel_box(x - 3, x + 3, y + 3, y - 3)
            IdentifiedShapes.layer_handles.Clear()
            IdentifiedShapes.shape_indices.Clear()
            For p As Integer = order.Count - 1 To 0 Step -1
                Dim l = layer(order(p))
                If l.shapefile Is Nothing OrElse Not l.visible Then Continue For
                For Each s In shapes_at(l.shapefile, box)
                    IdentifiedShapes.layer_handles.Add(l.handle)
                    IdentifiedShapes.shape_indices.Add(s)
                Next
            Next
            If IdentifiedShapes.Count > 0 Then
                Dim px, py As Double
                PixelToProj(x, y, px, py)
                RaiseEvent ShapeIdentified(Me, New _DMapEvents_ShapeIdentifiedEvent(IdentifiedShapes.LayerHandle(0), IdentifiedShapes.ShapeIndex(0), px, py))
            End If
        End Sub

    End Class

End Namespace
