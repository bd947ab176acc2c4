' Reprojects vector layers already loaded in a MapWinGIS map control between Web Mercator (EPSG
' 3857) and ETRS89 LAEA (EPSG 3035), and writes fixed ESRI-style WKT projection text into a
' shapefile's .prj sidecar. The two functions read a layer by handle, build source and target
' GeoProjection objects from EPSG codes, and hand them to UtilsClass.ReprojectShapefile. Each
' result is added to the map as a new layer, and its handle is returned. The three subs never
' touch the map; they only overwrite a .prj file on disk. No state is shared between calls.
Imports System.IO

Module modGISprojection

    ''' <summary>
    ''' Returns the handle of the new layer, not a shapefile; the return type is untyped, so callers
    ''' receive an Object. The source layer is left in the map unchanged, so the map ends up holding
    ''' both copies.
    ''' </summary>
    Function reproject_3857_to_3035(ByVal LH3857 As Integer, ByVal sfname As String, ByVal display As Boolean, ByVal Amap As AxMapWinGIS.AxMap)
        Dim c3035, c3857
        Dim sf3857 As MapWinGIS.Shapefile
        Dim util As MapWinGIS.UtilsClass
        Dim sf2 As MapWinGIS.Shapefile
        Dim layer_handle

        ' LH3857 must be a layer handle in Amap; the code assumes that layer's coordinates really
        ' are in 3857, since nothing checks the shapefile's own projection.
        sf3857 = Amap.Shapefile(LH3857)
        util = New MapWinGIS.UtilsClass
        c3857 = New MapWinGIS.GeoProjection
        c3035 = New MapWinGIS.GeoProjection
        c3857.ImportFromEPSG(3857)
        c3035.ImportFromEPSG(3035)
        ' Source projection comes first and target second, so swapping c3857 and c3035 here gives
        ' the opposite direction, as in reproject_3035_to_3857.
        sf2 = util.ReprojectShapefile(sf3857, c3857, c3035)
        Amap.AddLayer(sf2, display)
        ' Looks up the new layer's handle by its position in the layer list, which relies on
        ' AddLayer placing it last: with 4 layers before the call, NumLayers is 5 and position 4
        ' is read.
        layer_handle = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.LayerName(layer_handle) = sfname
        Return (layer_handle)

    End Function

    ''' <summary>
    ''' Mirror of reproject_3857_to_3035 with the projections swapped; the same handle lookup and
    ''' naming rules apply.
    ''' </summary>
    Function reproject_3035_to_3857(ByVal LH3035 As Integer, ByVal sfname As String, ByVal display As Boolean, ByVal Amap As AxMapWinGIS.AxMap)
        Dim c3035, c3857
        Dim sf3035 As MapWinGIS.Shapefile
        Dim util As MapWinGIS.UtilsClass
        Dim sf2 As MapWinGIS.Shapefile
        Dim layer_handle
        sf3035 = Amap.Shapefile(LH3035)
        util = New MapWinGIS.UtilsClass
        c3035 = New MapWinGIS.GeoProjection
        c3857 = New MapWinGIS.GeoProjection
        c3035.ImportFromEPSG(3035)
        c3857.ImportFromEPSG(3857)
        sf2 = util.ReprojectShapefile(sf3035, c3035, c3857)
        Amap.AddLayer(sf2, display)
        layer_handle = Amap.LayerHandle(Amap.NumLayers - 1)
        Amap.LayerName(layer_handle) = sfname
        Return (layer_handle)
    End Function

    ''' <summary>
    ''' Only the .prj file is written; the .shp geometry is not reprojected, so this labels
    ''' coordinates rather than converting them.
    ''' </summary>
    Sub rewrite_projection_file_3857(ByVal sfile)
        Dim lyr = Path.GetFileNameWithoutExtension(sfile)
        Dim folder = Path.GetDirectoryName(sfile)
        ' Any extension in sfile is replaced, so "C:\data\roads.shp" becomes "C:\data\roads.prj".
        Dim lyr_prj As String = folder & "\" & lyr & ".prj"
        Dim pr = ""

        ' StreamWriter opened this way overwrites an existing .prj rather than appending to it.
        Using pw As IO.StreamWriter = New StreamWriter(lyr_prj)
            pr = "PROJCS["
            pr = pr & """"
            pr = pr & "WGS_1984_Web_Mercator_Auxiliary_Sphere"
            pr = pr & """"
            pr = pr & ",GEOGCS["
            pr = pr & """"
            pr = pr & "GCS_WGS_1984"
            pr = pr & """"
            pr = pr & ",DATUM["
            pr = pr & """"
            pr = pr & "D_WGS_1984"
            pr = pr & """"
            pr = pr & ",SPHEROID["
            pr = pr & """"
            pr = pr & "WGS_1984"
            pr = pr & """"
            ' The two spheroid numbers are the WGS 84 semi-major axis in metres and its inverse
            ' flattening.
            pr = pr & ",6378137.0,298.257223563]],PRIMEM["
            pr = pr & """"
            pr = pr & "Greenwich"
            pr = pr & """"
            pr = pr & ",0.0],UNIT["
            pr = pr & """"
            pr = pr & "Degree"
            pr = pr & """"
            ' 0.0174532925199433 is pi/180, the radians per degree used for the angular unit.
            pr = pr & ",0.0174532925199433]],PROJECTION["
            pr = pr & """"
            pr = pr & "Mercator_Auxiliary_Sphere"
            pr = pr & """"
            pr = pr & "],PARAMETER["
            pr = pr & """"
            pr = pr & "False_Easting"
            pr = pr & """"
            pr = pr & ",0.0],PARAMETER["
            pr = pr & """"
            pr = pr & "False_Northing"
            pr = pr & """"
            pr = pr & ",0.0],PARAMETER["
            pr = pr & """"
            pr = pr & "Central_Meridian"
            pr = pr & """"
            pr = pr & ",0.0],PARAMETER["
            pr = pr & """"
            pr = pr & "Standard_Parallel_1"
            pr = pr & """"
            pr = pr & ",0.0],PARAMETER["
            pr = pr & """"
            pr = pr & "Auxiliary_Sphere_Type"
            pr = pr & """"
            pr = pr & ",0.0],UNIT["
            pr = pr & """"
            pr = pr & "Meter"
            pr = pr & """"
            pr = pr & ",1.0]]"
            ' The WKT is written as one line, in the single-line form .prj files use.
            pw.WriteLine(pr)
            pw.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Writes the ETRS89 Lambert Azimuthal Equal Area definition that matches EPSG 3035 as used by
    ''' the reprojection functions above.
    ''' </summary>
    Sub rewrite_projection_file_3035(ByVal sfile)
        Dim lyr = Path.GetFileNameWithoutExtension(sfile)
        Dim folder = Path.GetDirectoryName(sfile)
        Dim lyr_prj As String = folder & "\" & lyr & ".prj"
        Dim pr = ""

        Using pw As IO.StreamWriter = New StreamWriter(lyr_prj)
            pr = "PROJCS["
            pr = pr & """"
            pr = pr & "ETRS_1989_LAEA"
            pr = pr & """"
            pr = pr & ",GEOGCS["
            pr = pr & """"
            pr = pr & "GCS_ETRS_1989"
            pr = pr & """"
            pr = pr & ",DATUM["
            pr = pr & """"
            pr = pr & "D_ETRS_1989"
            pr = pr & """"
            pr = pr & ",SPHEROID["
            pr = pr & """"
            pr = pr & "GRS_1980"
            pr = pr & """"
            pr = pr & ",6378137.0,298.257222101]],PRIMEM["
            pr = pr & """"
            pr = pr & "Greenwich"
            pr = pr & """"
            pr = pr & ",0.0],UNIT["
            pr = pr & """"
            pr = pr & "Degree"
            pr = pr & """"
            pr = pr & ",0.0174532925199433]],PROJECTION["
            pr = pr & """"
            pr = pr & "Lambert_Azimuthal_Equal_Area"
            pr = pr & """"
            pr = pr & "],PARAMETER["
            pr = pr & """"
            pr = pr & "False_Easting"
            pr = pr & """"
            ' False easting 4321000 and false northing 3210000 are added to projected coordinates,
            ' centred on 10° E and 52° N.
            pr = pr & ",4321000.0],PARAMETER["
            pr = pr & """"
            pr = pr & "False_Northing"
            pr = pr & """"
            pr = pr & ",3210000.0],PARAMETER["
            pr = pr & """"
            pr = pr & "Central_Meridian"
            pr = pr & """"
            pr = pr & ",10.0],PARAMETER["
            pr = pr & """"
            pr = pr & "Latitude_Of_Origin"
            pr = pr & """"
            pr = pr & ",52.0],UNIT["
            pr = pr & """"
            pr = pr & "Meter"
            pr = pr & """"
            pr = pr & ",1.0]]"
            pw.WriteLine(pr)
            pw.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Writes a geographic-only definition with no PROJCS wrapper, so coordinates are read as
    ''' degrees of longitude and latitude.
    ''' </summary>
    Sub rewrite_projection_file_4326(ByVal sfile)
        Dim lyr = Path.GetFileNameWithoutExtension(sfile)
        Dim folder = Path.GetDirectoryName(sfile)
        Dim lyr_prj As String = folder & "\" & lyr & ".prj"
        Dim pr = ""

        Using pw As IO.StreamWriter = New StreamWriter(lyr_prj)
            pr = "GEOGCS["
            pr = pr & """"
            pr = pr & "GCS_WGS_1984"
            pr = pr & """"
            pr = pr & ",DATUM["
            pr = pr & """"
            pr = pr & "D_WGS_1984"
            pr = pr & """"
            pr = pr & ",SPHEROID["
            pr = pr & """"
            pr = pr & "WGS_1984"
            pr = pr & """"
            pr = pr & ",6378137.0,298.257223563]],PRIMEM["
            pr = pr & """"
            pr = pr & "Greenwich"
            pr = pr & """"
            pr = pr & ",0.0],UNIT["
            pr = pr & """"
            pr = pr & "Degree"
            pr = pr & """"
            pr = pr & ",0.0174532925199433]]"
            pw.WriteLine(pr)
            pw.Close()
        End Using
    End Sub

End Module
