' Stands in for the GeoProjection class of the MapWinGIS ActiveX GIS library: the coordinate
' system of a shapefile or map, held as a ProjNET coordinate system. It knows EPSG 4326
' (WGS 84), 3857 (web mercator) and 3035 (ETRS89 LAEA Europe), from codes, WKT (.prj) and
' proj4 text.
Namespace MapWinGIS

    Public Class GeoProjection
        Friend cs As ProjNet.CoordinateSystems.CoordinateSystem
        Friend epsg As Integer
        ' the text the projection was read from, written back unchanged to a .prj
        Friend source_wkt As String = ""

        Private Shared ReadOnly csf As New ProjNet.CoordinateSystems.CoordinateSystemFactory()

        Private Const wkt_4326 As String = "GEOGCS[""WGS 84"",DATUM[""WGS_1984"",SPHEROID[""WGS 84"",6378137,298.257223563,AUTHORITY[""EPSG"",""7030""]],AUTHORITY[""EPSG"",""6326""]],PRIMEM[""Greenwich"",0,AUTHORITY[""EPSG"",""8901""]],UNIT[""degree"",0.0174532925199433,AUTHORITY[""EPSG"",""9122""]],AUTHORITY[""EPSG"",""4326""]]"
        Private Const wkt_3035 As String = "PROJCS[""ETRS89 / LAEA Europe"",GEOGCS[""ETRS89"",DATUM[""European_Terrestrial_Reference_System_1989"",SPHEROID[""GRS 1980"",6378137,298.257222101,AUTHORITY[""EPSG"",""7019""]],TOWGS84[0,0,0,0,0,0,0],AUTHORITY[""EPSG"",""6258""]],PRIMEM[""Greenwich"",0,AUTHORITY[""EPSG"",""8901""]],UNIT[""degree"",0.0174532925199433,AUTHORITY[""EPSG"",""9122""]],AUTHORITY[""EPSG"",""4258""]],PROJECTION[""Lambert_Azimuthal_Equal_Area""],PARAMETER[""latitude_of_center"",52],PARAMETER[""longitude_of_center"",10],PARAMETER[""false_easting"",4321000],PARAMETER[""false_northing"",3210000],UNIT[""metre"",1,AUTHORITY[""EPSG"",""9001""]],AUTHORITY[""EPSG"",""3035""]]"

        Public Function ImportFromEPSG(projCode As Integer) As Boolean
            Select Case projCode
                Case 4326
                    cs = ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84
                Case 3857, 900913
                    cs = ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator
                    projCode = 3857
                Case 3035
                    cs = csf.CreateFromWkt(wkt_3035)
                Case Else
                    Return False
            End Select
            epsg = projCode
            source_wkt = ""
            Return True
        End Function

        Public Function SetGoogleMercator() As Boolean
            Return ImportFromEPSG(3857)
        End Function

        ' WKT (as in a .prj file), proj4 text or "EPSG:n".
        Public Function ImportFromAutoDetect(proj As String) As Boolean
            If proj Is Nothing Then Return False
            Dim t = proj.Trim()
            If t.StartsWith("+") Then Return import_proj4(t)
            If t.StartsWith("EPSG:", StringComparison.OrdinalIgnoreCase) Then
                Dim code As Integer
                If Integer.TryParse(t.Substring(5), code) Then Return ImportFromEPSG(code)
                Return False
            End If
            Return import_wkt(t)
        End Function

        Private Function import_proj4(text As String) As Boolean
            Dim p As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each token In text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim kv = token.TrimStart("+"c).Split({"="c}, 2)
                p(kv(0)) = If(kv.Length > 1, kv(1), "")
            Next
            Dim value = Function(k As String) As Double
                            Dim d As Double
                            If p.ContainsKey(k) AndAlso Double.TryParse(p(k), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Return d
                            Return 0
                        End Function
            Dim kind = If(p.ContainsKey("proj"), p("proj").ToLowerInvariant(), "")
            Select Case kind
                Case "longlat", "latlong", "lonlat", "latlon"
                    If (p.ContainsKey("datum") AndAlso p("datum").ToUpperInvariant() = "WGS84") OrElse (p.ContainsKey("ellps") AndAlso p("ellps").ToUpperInvariant() = "WGS84") Then Return ImportFromEPSG(4326)
                Case "merc"
                    ' web mercator: a sphere of the WGS 84 major axis, no false origin
                    If value("a") = 6378137 AndAlso value("b") = 6378137 AndAlso value("lon_0") = 0 AndAlso value("x_0") = 0 AndAlso value("y_0") = 0 Then Return ImportFromEPSG(3857)
                Case "laea"
                    If value("lat_0") = 52 AndAlso value("lon_0") = 10 AndAlso value("x_0") = 4321000 AndAlso value("y_0") = 3210000 Then Return ImportFromEPSG(3035)
            End Select
            Return False
        End Function

        ' A .prj text: read by ProjNET where it can, else known by the names it gives (the Esri
        ' spelling of web mercator).
        Friend Function import_wkt(wkt As String) As Boolean
            If String.IsNullOrWhiteSpace(wkt) Then Return False
            Dim upper = wkt.ToUpperInvariant()
            Dim code As Integer = 0
            If upper.Contains("MERCATOR_AUXILIARY_SPHERE") OrElse upper.Contains("WEB_MERCATOR") OrElse upper.Contains("PSEUDO-MERCATOR") OrElse upper.Contains("PSEUDO_MERCATOR") OrElse upper.Contains("GOOGLE") Then
                code = 3857
            ElseIf upper.Contains("LAEA") OrElse upper.Contains("LAMBERT_AZIMUTHAL_EQUAL_AREA") Then
                If upper.Contains("ETRS") AndAlso upper.Contains("4321000") AndAlso upper.Contains("3210000") Then code = 3035
            ElseIf upper.StartsWith("GEOGCS") AndAlso (upper.Contains("WGS_1984") OrElse upper.Contains("WGS 84") OrElse upper.Contains("WGS84")) Then
                code = 4326
            End If
            If code <> 0 Then
                ImportFromEPSG(code)
                source_wkt = wkt
                Return True
            End If
            Try
                cs = csf.CreateFromWkt(wkt)
                epsg = CInt(If(cs.AuthorityCode > 0 AndAlso String.Equals(cs.Authority, "EPSG", StringComparison.OrdinalIgnoreCase), cs.AuthorityCode, 0))
                source_wkt = wkt
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Friend ReadOnly Property IsEmpty As Boolean
            Get
                Return cs Is Nothing
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                If cs Is Nothing Then Return ""
                Return cs.Name
            End Get
        End Property

        Friend Function ExportToWKT() As String
            If cs Is Nothing Then Return ""
            If source_wkt <> "" Then Return source_wkt
            Return cs.WKT
        End Function

        Friend Function IsSame(proj As GeoProjection) As Boolean
            If proj Is Nothing OrElse proj.cs Is Nothing OrElse cs Is Nothing Then Return False
            If epsg <> 0 AndAlso proj.epsg <> 0 Then Return epsg = proj.epsg
            Return cs.EqualParams(proj.cs)
        End Function

        Friend Function Clone() As GeoProjection
            Return New GeoProjection With {.cs = cs, .epsg = epsg, .source_wkt = source_wkt}
        End Function

        ' Moves a point by a transformation.
        Friend Shared Sub transform_point(t As ProjNet.CoordinateSystems.Transformations.MathTransform, ByRef x As Double, ByRef y As Double)
            Dim r = t.Transform(New Double() {x, y})
            x = r(0)
            y = r(1)
        End Sub

        ' The transformation from this coordinate system to another.
        Friend Function transform_to(target As GeoProjection) As ProjNet.CoordinateSystems.Transformations.MathTransform
            Dim f As New ProjNet.CoordinateSystems.Transformations.CoordinateTransformationFactory()
            Return f.CreateFromCoordinateSystems(cs, target.cs).MathTransform
        End Function

    End Class

End Namespace
