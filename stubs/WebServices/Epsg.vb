' Stands in for the epsg.io coordinate transformation (epsg.io/trans?x=&y=&z=&s_srs=&t_srs=
' &callback=): the point x, y moved from system s_srs to system t_srs by ProjNET, for EPSG 4326
' (WGS 84), 3857 (web mercator), 3035 (ETRS89 LAEA Europe) and the WGS 84 UTM zones (326zz north,
' 327zz south). z, a height, is handed back as given. The answer is laid out as epsg.io writes
' it, which the program reads by position: {"x": "X", "y": "Y", "z": "Z"}, wrapped in the
' callback's name when one is given.

Module Epsg

    Private Const wkt_3035 As String = "PROJCS[""ETRS89 / LAEA Europe"",GEOGCS[""ETRS89"",DATUM[""European_Terrestrial_Reference_System_1989"",SPHEROID[""GRS 1980"",6378137,298.257222101,AUTHORITY[""EPSG"",""7019""]],TOWGS84[0,0,0,0,0,0,0],AUTHORITY[""EPSG"",""6258""]],PRIMEM[""Greenwich"",0,AUTHORITY[""EPSG"",""8901""]],UNIT[""degree"",0.0174532925199433,AUTHORITY[""EPSG"",""9122""]],AUTHORITY[""EPSG"",""4258""]],PROJECTION[""Lambert_Azimuthal_Equal_Area""],PARAMETER[""latitude_of_center"",52],PARAMETER[""longitude_of_center"",10],PARAMETER[""false_easting"",4321000],PARAMETER[""false_northing"",3210000],UNIT[""metre"",1,AUTHORITY[""EPSG"",""9001""]],AUTHORITY[""EPSG"",""3035""]]"

    Friend Function trans(ByVal query As Specialized.NameValueCollection, ByRef status As Integer) As String
        Dim source = system_of(query("s_srs")), target = system_of(query("t_srs"))
        If source Is Nothing Or target Is Nothing Then
            status = 400
            Return "{""status"": ""error"", ""message"": ""Unknown coordinate system""}"
        End If
        Dim x = Double.Parse(query("x"), CultureInfo.InvariantCulture)
        Dim y = Double.Parse(query("y"), CultureInfo.InvariantCulture)
        Dim z = If(query("z") & "" = "", 0, Double.Parse(query("z"), CultureInfo.InvariantCulture))
        Dim moved = New Transformations.CoordinateTransformationFactory().CreateFromCoordinateSystems(source, target).MathTransform.Transform(New Double() {x, y})
        Dim json = "{""x"": """ & number(moved(0)) & """, ""y"": """ & number(moved(1)) & """, ""z"": """ & number(z) & """}"
        If query("callback") & "" <> "" Then json = query("callback") & "(" & json & ")"
        Return json
    End Function

    ' The coordinate system of an EPSG code ("3035" or "EPSG:3035"); Nothing for one not known.
    Private Function system_of(ByVal srs As String) As CoordinateSystem
        Dim code As Integer
        If Not Integer.TryParse(Replace(UCase(srs & ""), "EPSG:", ""), code) Then Return Nothing
        Select Case code
            Case 4326
                Return GeographicCoordinateSystem.WGS84
            Case 3857
                Return ProjectedCoordinateSystem.WebMercator
            Case 3035
                Return New CoordinateSystemFactory().CreateFromWkt(wkt_3035)
            Case 32601 To 32660
                Return ProjectedCoordinateSystem.WGS84_UTM(code - 32600, True)
            Case 32701 To 32760
                Return ProjectedCoordinateSystem.WGS84_UTM(code - 32700, False)
        End Select
        Return Nothing
    End Function

    Private Function number(ByVal v As Double) As String
        Return v.ToString("R", CultureInfo.InvariantCulture)
    End Function

End Module
