' Stands in for the enumerations of the MapWinGIS ActiveX GIS library (shape types, field
' types and the tk… settings): the members the program names, with the library's values.
Namespace MapWinGIS

    ' The shape type codes of the .shp format itself.
    Public Enum ShpfileType
        SHP_NULLSHAPE = 0
        SHP_POINT = 1
        SHP_POLYLINE = 3
        SHP_POLYGON = 5
        SHP_MULTIPOINT = 8
        SHP_POINTZ = 11
        SHP_POLYLINEZ = 13
        SHP_POLYGONZ = 15
        SHP_MULTIPOINTZ = 18
        SHP_POINTM = 21
        SHP_POLYLINEM = 23
        SHP_POLYGONM = 25
        SHP_MULTIPOINTM = 28
    End Enum

    Public Enum FieldType
        STRING_FIELD = 0
        INTEGER_FIELD = 1
        DOUBLE_FIELD = 2
    End Enum

    Public Enum tkClipOperation
        clDifference = 0
        clIntersection = 1
        clClip = 4
        ' the intersection under its older name (subject AND clip)
        clAnd = 1
    End Enum

    Public Enum tkSpatialRelation
        srIntersects = 4
    End Enum

    Public Enum tkUnitsOfMeasure
        umDecimalDegrees = 0
        umMeters = 6
    End Enum

    Public Enum tkCursorMode
        cmZoomIn = 0
        cmZoomOut = 1
        cmPan = 2
        cmSelection = 3
        cmNone = 4
        cmMeasure = 5
        cmSplitByPolyline = 8
        cmIdentify = 9
        cmMoveShapes = 10
        cmEraseByPolygon = 13
    End Enum

    Public Enum tkCursor
        crsrMapDefault = 0
        crsrWait = 13
    End Enum

    Public Enum tkIdentifierMode
        imAllLayers = 0
    End Enum

    Public Enum tkLabelPositioning
        lpCenter = 0
        lpCentroid = 1
    End Enum

    Public Enum tkMapProjection
        PROJECTION_NONE = 0
        PROJECTION_GOOGLE_MERCATOR = 2
    End Enum

    Public Enum tkScalebarUnits
        suMetric = 0
        ' the same setting under its short name
        Metric = 0
    End Enum

    Public Enum tkCategoryValue
        cvRange = 1
    End Enum

    Public Enum tkCacheType
        Disk = 1
    End Enum

    Public Enum tkRedrawType
        RedrawAll = 0
        RedrawSkipDataLayers = 1
        RedrawTempObjectsOnly = 4
    End Enum

    Public Enum tkTileProjection
        SphericalMercator = 0
    End Enum

    Public Enum tkTileProvider
        OpenStreetMap = 0
        BingMaps = 3
        BingSatellite = 4
        BingHybrid = 5
        ProviderNone = -1
        ProviderCustom = 1024
    End Enum

End Namespace
