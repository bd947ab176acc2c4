' Stands in for the smaller classes of the MapWinGIS ActiveX GIS library that the program sets
' or reads: ShapefileCategories/ShapefileCategory/ShapeDrawingOptions, Labels, Tiles and
' TileProviders, WmsLayer, GlobalSettings/GlobalSettingsClass, Identifier, SelectionList,
' Image/ImageClass and Utils/UtilsClass. Tiles and WMS layers are held as settings; nothing is
' fetched.
Namespace MapWinGIS

    Public Class ShapeDrawingOptions
        Public Property FillColor As UInteger
        Public Property FillVisible As Boolean = True
        Public Property FillBgTransparent As Boolean
    End Class

    Public Class ShapefileCategory
        Friend Property Name As String = ""
        Public Property ValueType As tkCategoryValue
        Public Property Expression As String = ""
        Public ReadOnly Property DrawingOptions As New ShapeDrawingOptions()
    End Class

    Public Class ShapefileCategories
        Friend owner As Shapefile
        Friend ReadOnly items As New List(Of ShapefileCategory)
        ' the category of each shape after ApplyExpressions (-1: none)
        Friend ReadOnly shape_category As New List(Of Integer)

        Public Function Add(Name As String) As ShapefileCategory
            Dim c As New ShapefileCategory With {.Name = Name}
            items.Add(c)
            Return c
        End Function

        Friend Sub clear_all()
            items.Clear()
            shape_category.Clear()
        End Sub

        ' Each shape takes the first category whose expression it meets.
        Public Sub ApplyExpressions()
            shape_category.Clear()
            For s As Integer = 0 To owner.NumShapes - 1
                shape_category.Add(-1)
            Next
            For c As Integer = items.Count - 1 To 0 Step -1
                Dim rows As Object = Nothing
                Dim err As String = ""
                If owner.Table.Query(items(c).Expression, rows, err) Then
                    For Each r As Integer In CType(rows, Integer())
                        shape_category(r) = c
                    Next
                End If
            Next
        End Sub
    End Class

    Public Class Labels
        Friend owner As Shapefile
        ' text and position of each label made by Generate
        Friend ReadOnly items As New List(Of Tuple(Of String, Double, Double))

        Public Property FloatNumberFormat As String = "%g"
        Public Property FontColor As UInteger
        Public Property FontSize As Integer = 8
        Public Property FrameVisible As Boolean
        Public Property Visible As Boolean = True

        Public Sub Clear()
            items.Clear()
        End Sub

        ' One label per shape: the expression with each [field] replaced by the shape's value
        ' (numbers in FloatNumberFormat), at the centre or centroid of the shape.
        Public Function Generate(Expression As String, Method As tkLabelPositioning, LargestPartOnly As Boolean) As Integer
            Clear()
            Dim expr As String = If(Expression, "")
            For shape_index As Integer = 0 To owner.NumShapes - 1
                Dim s = shape_index
                Dim text = System.Text.RegularExpressions.Regex.Replace(expr, "\[([^\]]+)\]",
                    Function(m)
                        Dim fi = owner.Table.FieldIndexByName(m.Groups(1).Value)
                        If fi < 0 Then Return m.Value
                        Return format_value(owner.CellValue(fi, s))
                    End Function)
                Dim shp = owner.Shape(s)
                Dim p As Point = If(Method = tkLabelPositioning.lpCentroid, shp.Centroid, shp.Center)
                If p Is Nothing Then Continue For
                items.Add(Tuple.Create(text, p.x, p.y))
            Next
            Return items.Count
        End Function

        Private Function format_value(v As Object) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is Double Then
                Dim m = System.Text.RegularExpressions.Regex.Match(FloatNumberFormat, "%\.(\d+)f")
                If m.Success Then Return CDbl(v).ToString("F" & m.Groups(1).Value)
            End If
            Return CStr(v)
        End Function
    End Class

    Public Class TileProviders
        Private ReadOnly ids As New List(Of Integer)
        Private ReadOnly names As New List(Of String)
        Friend ReadOnly urls As New List(Of String)

        Public Function Add(ProviderId As Integer, Name As String, UrlPattern As String, Projection As tkTileProjection, MinZoom As Integer, MaxZoom As Integer, Optional Copyright As String = "") As Boolean
            If ids.Contains(ProviderId) Then Return False
            ids.Add(ProviderId)
            names.Add(Name)
            urls.Add(UrlPattern)
            Return True
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return ids.Count
            End Get
        End Property

        Public ReadOnly Property Name(Index As Integer) As String
            Get
                If Index < 0 OrElse Index >= names.Count Then Return ""
                Return names(Index)
            End Get
        End Property

        Public Sub Clear(ClearCache As Boolean)
            ids.Clear()
            names.Clear()
            urls.Clear()
        End Sub
    End Class

    Public Class Tiles
        Private ReadOnly caching As New Dictionary(Of tkCacheType, Boolean)
        Private ReadOnly using_cache As New Dictionary(Of tkCacheType, Boolean)

        Public Property Visible As Boolean = True
        Public Property ProviderId As Integer = -1
        Private cache_file As String = ""

        ' the tile cache: naming it creates the (empty) cache file where it is missing; no tiles are
        ' fetched into it here
        Public Property DiskCacheFilename As String
            Get
                Return cache_file
            End Get
            Set(value As String)
                cache_file = value
                Dim f As String = value.Replace("\", "/")
                If f <> "" AndAlso Not IO.File.Exists(f) Then IO.File.Create(f).Dispose()
            End Set
        End Property
        Public ReadOnly Property Providers As New TileProviders()

        Public Property DoCaching(CacheType As tkCacheType) As Boolean
            Get
                Return caching.ContainsKey(CacheType) AndAlso caching(CacheType)
            End Get
            Set(value As Boolean)
                caching(CacheType) = value
            End Set
        End Property

        Public Property UseCache(CacheType As tkCacheType) As Boolean
            Get
                Return using_cache.ContainsKey(CacheType) AndAlso using_cache(CacheType)
            End Get
            Set(value As Boolean)
                using_cache(CacheType) = value
            End Set
        End Property
    End Class

    Public Class WmsLayer
        Public Property BaseUrl As String = ""
        Public Property BoundingBox As Extents
        Public Property Contrast As Single = 1
        Public Property DoCaching As Boolean
        Public Property Epsg As Integer
        Public Property Format As String = ""
        Public Property Gamma As Single = 1
        Public Property Id As Integer
        Public Property Key As String = ""
        Public Property Layers As String = ""
        Public Property Name As String = ""
        Public Property Opacity As Byte = 255
        Public Property TransparentColor As UInteger
        Public Property UseCache As Boolean
        Public Property UseTransparentColor As Boolean
        Public Property Version As Integer
    End Class

    ' The settings are one set for the whole program, whichever instance sets them.
    Public Class GlobalSettings
        Private Shared allow_mismatch As Boolean
        Private Shared reproject_on_adding As Boolean
        Private Shared allow_without_projection As Boolean = True
        Private Shared bing_key As String = ""

        Public Property AllowProjectionMismatch As Boolean
            Get
                Return allow_mismatch
            End Get
            Set(value As Boolean)
                allow_mismatch = value
            End Set
        End Property

        Public Property ReprojectLayersOnAdding As Boolean
            Get
                Return reproject_on_adding
            End Get
            Set(value As Boolean)
                reproject_on_adding = value
            End Set
        End Property

        Public Property AllowLayersWithoutProjections As Boolean
            Get
                Return allow_without_projection
            End Get
            Set(value As Boolean)
                allow_without_projection = value
            End Set
        End Property

        Public Property BingApiKey As String
            Get
                Return bing_key
            End Get
            Set(value As String)
                bing_key = value
            End Set
        End Property
    End Class

    Public Class GlobalSettingsClass
        Inherits GlobalSettings
    End Class

    Public Class Identifier
        Public Property IdentifierMode As tkIdentifierMode
    End Class

    ' Shapes picked on the map: layer handle and shape index of each.
    Public Class SelectionList
        Friend ReadOnly layer_handles As New List(Of Integer)
        Friend ReadOnly shape_indices As New List(Of Integer)

        Public ReadOnly Property Count As Integer
            Get
                Return layer_handles.Count
            End Get
        End Property

        Public ReadOnly Property LayerHandle(Index As Integer) As Integer
            Get
                Return layer_handles(Index)
            End Get
        End Property

        Public ReadOnly Property ShapeIndex(Index As Integer) As Integer
            Get
                Return shape_indices(Index)
            End Get
        End Property
    End Class

    Public Enum ImageType
        BITMAP_FILE = 0
        GIF_FILE = 1
        JPEG_FILE = 7
        PNG_FILE = 8
        TIFF_FILE = 12
    End Enum

    ' A picture of the map.
    Public Class Image
        Friend bitmap As System.Drawing.Bitmap

        Public Function Save(ImageFileName As String, Optional WriteWorldFile As Boolean = False, Optional FileType As ImageType = ImageType.BITMAP_FILE, Optional cBack As Object = Nothing) As Boolean
            If bitmap Is Nothing Then Return False
            Dim format As System.Drawing.Imaging.ImageFormat
            Select Case FileType
                Case ImageType.GIF_FILE : format = System.Drawing.Imaging.ImageFormat.Gif
                Case ImageType.JPEG_FILE : format = System.Drawing.Imaging.ImageFormat.Jpeg
                Case ImageType.PNG_FILE : format = System.Drawing.Imaging.ImageFormat.Png
                Case ImageType.TIFF_FILE : format = System.Drawing.Imaging.ImageFormat.Tiff
                Case Else : format = System.Drawing.Imaging.ImageFormat.Bmp
            End Select
            Try
                bitmap.Save(Shapefile.disk_path(ImageFileName), format)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    Public Class ImageClass
        Inherits Image
    End Class

    Public Class Utils
        ' metres in one degree along the equator of the WGS 84 ellipsoid
        Private Const metres_per_degree As Double = 2 * Math.PI * 6378137 / 360

        Public Function ReprojectShapefile(sf As Shapefile, source As GeoProjection, target As GeoProjection) As Shapefile
            If sf Is Nothing OrElse source Is Nothing OrElse target Is Nothing Then Return Nothing
            Dim copy = sf.Clone()
            For Each i In sf.indices(False)
                copy.add_row_copy(sf.shapes(i), sf.Table.rows(i))
            Next
            copy.GeoProjection = source
            Dim count As Integer
            Return copy.Reproject(target, count)
        End Function

        Public Function ConvertDistance(sourceUnit As tkUnitsOfMeasure, targetUnit As tkUnitsOfMeasure, ByRef value As Double) As Boolean
            If sourceUnit = targetUnit Then Return True
            If sourceUnit = tkUnitsOfMeasure.umDecimalDegrees AndAlso targetUnit = tkUnitsOfMeasure.umMeters Then
                value *= metres_per_degree
            ElseIf sourceUnit = tkUnitsOfMeasure.umMeters AndAlso targetUnit = tkUnitsOfMeasure.umDecimalDegrees Then
                value /= metres_per_degree
            Else
                Return False
            End If
            Return True
        End Function
    End Class

    Public Class UtilsClass
        Inherits Utils
    End Class

End Namespace
