' Holds map state shared across the program and the routines that set up the map control's
' background tiles. Background_Map takes a numeric background code. For codes 1 to 3 it checks a
' stored or prompted Bing Maps key through Check_Bing_Key and switches to code 13 when no valid
' key is available. It then sets the projection, tile provider, disk cache and attribution label
' on the AxMap it is given. Codes 13 and above are first registered by
' Background_Map_Add_Custom_Providers under id 1024 + code, which Background_Map then selects.
' ClearTileCache swaps the disk cache between two files, europe_view sets a fallback extent, and
' GetLatLon_Bing turns a place name into a clsLatLon.
Imports MapWinGIS
Imports System.Net

Partial Module modGISCore
    Public Amap_trans As AxMapWinGIS.AxMap
    Public current_user_map As Integer 'The number of the user map being looked at in the table of user layers
    Public current_layer As Integer 'each layer has a sequential unique, so can be referred to by a number relative to FEAST (but NOT to Mapwindow)
    Public current_layer_SFT As Integer
    Public current_shape As Integer
    Public copy_layer_handle As Integer
    Public copy_shape_index As Integer
    ''' <summary>
    ''' Declared without As, so it is typed Object and its members are resolved at run time.
    ''' </summary>
    Public shp_add = New Shape
    Public sf_add As Shapefile

    Public current_lat As Double
    Public current_long As Double
    Public current_scale As Double

    Public selected_lat As Double
    Public selected_long As Double
    Public layertoview As String 'Layer to view on find - full path
    Public layertoviewID As Integer
    Public MapViewer_Mode As Integer
    Public MapViewer_Source As Integer 'Flag for calling MapViewer Code


    Public PromptToLink As Boolean
    Public AutoAdd As Boolean
    Public AutoArea As Boolean



    ''' <summary>
    ''' Returns True only when the service answers with HTTP 200 and the body contains the literal
    ''' text "statusCode":200. A non-OK status, a body without that text, or any exception leaves
    ''' the initial False. That includes the WebException that GetResponse raises for error
    ''' statuses.
    ''' </summary>
    Function Check_Bing_Key(ByVal query As String, ByVal Bkey As String) As Boolean
        '***********************************************************************************
        '* Runs a geocode query via web request for locations of a place
        '* enter a location (place name) and a Bing Maps key
        '* Returns a boolean variable if valid key
        '***********************************************************************************

        Check_Bing_Key = False

        Try
            Dim Bing_key = Bkey

            Dim response_text As String 'response body
            Dim q As Object
            ' Chr(34) supplies the double quotes, so the search text is "statusCode":200 exactly
            ' as written in the JSON body, with no spaces.
            Dim searchstring = Chr(34) & "statusCode" & Chr(34) & ":200"

            ' Query and key are inserted without escaping, so callers pass plain text such as the
            ' fixed place name Background_Map uses.
            Dim url As String = String.Format("http://dev.virtualearth.net/REST/v1/Locations?q={0}&key={1}", query, Bing_key)
            Dim request As WebRequest = WebRequest.Create(url)
            Dim response As HttpWebResponse = request.GetResponse()
            If response.StatusCode = HttpStatusCode.OK Then
                Dim ms As New System.IO.MemoryStream()
                Dim reader As System.IO.Stream = response.GetResponseStream()
                ' buff(2048) declares 2049 bytes. The loop appends whatever each Read returns
                ' until Read returns 0 at end of stream, so bodies longer than the buffer are kept
                ' whole.
                Dim buff(2048) As Byte
                Dim read As Integer = reader.Read(buff, 0, buff.Length)
                Do While (read > 0)
                    ms.Write(buff, 0, read)
                    read = reader.Read(buff, 0, buff.Length)
                Loop
                reader.Close()
                ms.Close()
                ' MemoryStream.ToArray still returns the written bytes after Close, so closing
                ' first does not lose the body.
                Dim result() As Byte = ms.ToArray()
                Dim enc As New System.Text.ASCIIEncoding()
                response_text = enc.GetString(result)  ' This is the requested information

                ' InStr is 1-based and returns 0 when the text is absent; this is the only test
                ' made on the body.
                q = InStr(response_text, searchstring)

                If q = 0 Then
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception

        End Try


    End Function


    ''' <summary>
    ''' Returns the code actually applied, which differs from tp when the key check switches it to
    ''' 13. Returns Nothing when no connection is found, because the GoTo jumps past the final
    ''' assignment.
    ''' </summary>
    Function Background_Map(ByVal tp As Integer, ByVal reset_extent As Boolean, ByVal Amap As AxMapWinGIS.AxMap, ByVal maplabel As Label)
        'Sets up / adds the background map
        'Set up a variable for use at various times later on
        Background_Map = Nothing

        ' Codes 1 to 3 all draw Bing tiles and need a key. The saved key is tested with a fixed
        ' geocode query, and the user is asked only when that test fails. The answer is saved even
        ' when it failed, so the next call asks again.
        If tp = 1 Or tp = 2 Or tp = 3 Then
            US_Bing_Maps_Key = GetSetting(Application.ProductName, "Settings", "US_Bing_Maps_Key", "") 'If bing maps is used we need a key

            If check_Bing_Key("London", US_Bing_Maps_Key) = False Then
                US_Bing_Maps_Key = ""
            End If

            If US_Bing_Maps_Key = "" Then
                US_Bing_Maps_Key = InputBox("Please enter your Bing Maps Key:", "Bing Maps Key")

                If check_Bing_Key("London", US_Bing_Maps_Key) = False Then
                    US_Bing_Maps_Key = ""
                End If
                SaveSetting(Application.ProductName, "Settings", "US_Bing_Maps_Key", US_Bing_Maps_Key)
                If US_Bing_Maps_Key = "" Then
                    MsgBox("Unable to display Bing Maps without a valid Bing Maps key", MsgBoxStyle.Critical, "Bing Maps Key")
                    tp = 13 ' If we don't have a valid key skip over the bing maps and goto ESRI World Imagery
                End If
            End If
        End If

        ' The first Select handles the no-background case and checks connectivity for every other
        ' code before any provider is set. The second Select then applies the provider for codes 1
        ' to 4 and 13 upwards. Codes 5 to 12, or below 0, pass the connection check but match
        ' nothing in the second Select. They only cause a redraw and are returned unchanged.
        Select Case tp
            Case 0 'No background map
                ' GlobalSettings properties apply library-wide, so a new instance per case is
                ' enough. Allowing a projection mismatch and reprojection on adding lets layers in
                ' other projections sit on the Google Mercator map.
                Dim t As New GlobalSettings
                Amap.Projection = tkMapProjection.PROJECTION_GOOGLE_MERCATOR
                Amap.GeoProjection.SetGoogleMercator()
                t.AllowProjectionMismatch = True
                t.ReprojectLayersOnAdding = True
                t.AllowLayersWithoutProjections = True
                ' ProviderNone together with Tiles.Visible False leaves the map without a
                ' background. Projection and cache are still set the same way as in the tiled
                ' cases.
                Amap.TileProvider = tkTileProvider.ProviderNone
                t.BingApiKey = US_Bing_Maps_Key
                If reset_extent Then
                    ' A value of -1000 in US_DefaultScale means the europe_view extent is used;
                    ' otherwise the saved scale and centre are restored. The same test is repeated
                    ' in each case below.
                    If US_DefaultScale = -1000 Then
                        europe_view(Amap)
                    Else
                        Amap.CurrentScale = US_DefaultScale
                        Amap.Longitude = US_DefaultLong
                        Amap.Latitude = US_DefaultLat
                    End If
                End If
                ' Points the disk cache at tile_cache_file, the file that ClearTileCache
                ' alternates.
                Amap.Tiles.DiskCacheFilename = tile_cache_file
                Amap.Tiles.DoCaching(tkCacheType.Disk) = True
                Amap.Tiles.UseCache(tkCacheType.Disk) = True
                Amap.Tiles.Visible = False
                'reset the map label
                maplabel.Text = "None"

            Case Else
                ' Every code other than 0 fetches tiles, so the connection is checked once here
                ' instead of in each provider case.
                If internet_check_generic() = False Then
                    MsgBox("You do not appear to be connected to the internet. An internet connection is required to display a backgound map. Please check your connection and try again.", vbOK + vbCritical, "Display background map")
                    GoTo no_connection
                End If

        End Select

        Select Case tp
            Case 1 'Bing Maps
                Dim t As New GlobalSettings
                Amap.Projection = tkMapProjection.PROJECTION_GOOGLE_MERCATOR
                Amap.GeoProjection.SetGoogleMercator()
                t.AllowProjectionMismatch = True
                t.ReprojectLayersOnAdding = True
                t.AllowLayersWithoutProjections = True
                Amap.TileProvider = tkTileProvider.BingMaps
                t.BingApiKey = US_Bing_Maps_Key
                If reset_extent Then
                    If US_DefaultScale = -1000 Then
                        europe_view(Amap)
                    Else
                        Amap.CurrentScale = US_DefaultScale
                        Amap.Longitude = US_DefaultLong
                        Amap.Latitude = US_DefaultLat
                    End If
                End If
                Amap.Tiles.DiskCacheFilename = tile_cache_file
                Amap.Tiles.DoCaching(tkCacheType.Disk) = True
                Amap.Tiles.UseCache(tkCacheType.Disk) = True
                Amap.Tiles.Visible = True
                maplabel.Text = "Bing maps. © Microsoft and its suppliers"

            Case 2 'Bing Maps Hybrid
                Dim t As New GlobalSettings
                Amap.Projection = tkMapProjection.PROJECTION_GOOGLE_MERCATOR
                Amap.GeoProjection.SetGoogleMercator()
                t.AllowProjectionMismatch = True
                t.ReprojectLayersOnAdding = True
                t.AllowLayersWithoutProjections = True
                Amap.TileProvider = tkTileProvider.BingHybrid
                t.BingApiKey = US_Bing_Maps_Key
                If reset_extent Then
                    If US_DefaultScale = -1000 Then
                        europe_view(Amap)
                    Else
                        Amap.CurrentScale = US_DefaultScale
                        Amap.Longitude = US_DefaultLong
                        Amap.Latitude = US_DefaultLat
                    End If
                End If
                Amap.Tiles.DiskCacheFilename = tile_cache_file
                Amap.Tiles.DoCaching(tkCacheType.Disk) = True
                Amap.Tiles.UseCache(tkCacheType.Disk) = True
                Amap.Tiles.Visible = True
                maplabel.Text = "Bing hybrid. © Microsoft and its suppliers"

            Case 3 ' Bing Maps Satellite
                Dim t As New GlobalSettings
                Amap.Projection = tkMapProjection.PROJECTION_GOOGLE_MERCATOR
                Amap.GeoProjection.SetGoogleMercator()
                t.AllowProjectionMismatch = True
                t.ReprojectLayersOnAdding = True
                t.AllowLayersWithoutProjections = True
                Amap.TileProvider = tkTileProvider.BingSatellite
                t.BingApiKey = US_Bing_Maps_Key
                If reset_extent Then
                    If US_DefaultScale = -1000 Then
                        europe_view(Amap)
                    Else
                        Amap.CurrentScale = US_DefaultScale
                        Amap.Longitude = US_DefaultLong
                        Amap.Latitude = US_DefaultLat
                    End If
                End If
                ' This case keeps whatever Amap.Tiles.DiskCacheFilename is already set rather than
                ' assigning tile_cache_file.
                Amap.Tiles.DoCaching(tkCacheType.Disk) = True
                Amap.Tiles.UseCache(tkCacheType.Disk) = True
                Amap.Tiles.Visible = True
                maplabel.Text = "Bing satellite. © Microsoft and its suppliers"

            Case 4 'OSM
                Dim t As New GlobalSettings
                Amap.Projection = tkMapProjection.PROJECTION_GOOGLE_MERCATOR
                Amap.GeoProjection.SetGoogleMercator()
                t.AllowProjectionMismatch = True
                t.ReprojectLayersOnAdding = True
                t.AllowLayersWithoutProjections = True
                Amap.TileProvider = tkTileProvider.OpenStreetMap
                If reset_extent Then
                    If US_DefaultScale = -1000 Then
                        europe_view(Amap)
                    Else
                        Amap.CurrentScale = US_DefaultScale
                        Amap.Longitude = US_DefaultLong
                        Amap.Latitude = US_DefaultLat
                    End If
                End If
                Amap.Tiles.DiskCacheFilename = tile_cache_file
                Amap.Tiles.DoCaching(tkCacheType.Disk) = True
                Amap.Tiles.UseCache(tkCacheType.Disk) = True
                Amap.Tiles.Visible = True
                maplabel.Text = "© OpenStreetMap contributors"

            Case Is >= 13 ' New background maps from here

                ' The custom provider is registered first so that the id 1024 + tp selected below
                ' exists when TileProvider is set; for tp 13 that id is 1037.
                Background_Map_Add_Custom_Providers(Amap, tp)

                Dim t As New GlobalSettings
                Amap.Projection = tkMapProjection.PROJECTION_GOOGLE_MERCATOR
                Amap.GeoProjection.SetGoogleMercator()
                t.AllowProjectionMismatch = True
                t.ReprojectLayersOnAdding = True
                t.AllowLayersWithoutProjections = True
                ' CType turns the custom id into the enum type; for example tp 15 gives 1039, the
                ' same id used when registering.
                Amap.TileProvider = CType(1024 + tp, tkTileProvider)
                If reset_extent Then
                    If US_DefaultScale = -1000 Then
                        europe_view(Amap)
                    Else
                        Amap.CurrentScale = US_DefaultScale
                        Amap.Longitude = US_DefaultLong
                        Amap.Latitude = US_DefaultLat
                    End If
                End If

                Amap.Tiles.DiskCacheFilename = tile_cache_file
                Amap.Tiles.DoCaching(tkCacheType.Disk) = True
                Amap.Tiles.UseCache(tkCacheType.Disk) = True
                Amap.Tiles.Visible = True

                ' Attribution text is set for codes 13 to 22; a code of 23 or more keeps the
                ' previous label text.
                If tp = 13 Then maplabel.Text = "ESRI World Imagery. © ESRI, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IGN, IGP, swisstopo, and the GIS User Community"
                If tp = 14 Then maplabel.Text = "OpenTopoMap: © OpenStreetMap contributors, SRTM | map style: © OpenTopoMap (CC-BY-SA)"
                If tp = 15 Then maplabel.Text = "Sentinel-2 cloudless 2024: Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2024) (CC BY-NC-SA 4.0)"
                If tp = 16 Then maplabel.Text = "Sentinel-2 cloudless 2023: Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2023) (CC BY-NC-SA 4.0)"
                If tp = 17 Then maplabel.Text = "Sentinel-2 cloudless 2022: Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2022) (CC BY-NC-SA 4.0)"
                If tp = 18 Then maplabel.Text = "Sentinel-2 cloudless 2021: Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2021) (CC BY-NC-SA 4.0)"
                If tp = 19 Then maplabel.Text = "Sentinel-2 cloudless 2020: Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2020) (CC BY-NC-SA 4.0)"
                If tp = 20 Then maplabel.Text = "Sentinel-2 cloudless 2019: Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2019) (CC BY-NC-SA 4.0)"
                If tp = 21 Then maplabel.Text = "Sentinel-2 cloudless 2018: Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2018) (CC BY-NC-SA 4.0)"
                If tp = 22 Then maplabel.Text = "Sentinel-2 cloudless 2017: Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2017) (CC BY-NC-SA 4.0)"

        End Select
        Amap.Redraw()
        Background_Map = tp
no_connection:
    End Function
    ''' <summary>
    ''' Picks a display name, tile URL template and attribution for codes 13 to 22. It registers
    ''' them under id 1024 + tp with spherical Mercator tiles and zoom levels 0 to 17. It then makes
    ''' that provider current and redraws only temporary objects.
    ''' </summary>
    Public Sub Background_Map_Add_Custom_Providers(ByVal Amap As AxMapWinGIS.AxMap, ByVal tp As Integer)
        '************************************************
        'Add Background "Custom" providers" to the Background providers
        'At this point only done for ESRI World Imagery, Sentinel and OSM Topographic
        'Call with the map control and the Background number used in the background=map function
        '************************************************
        Dim name As String = ""
        Dim url_template As String = ""
        Dim attribution As String = ""

        ' The placeholder order in each template decides where tile row and column go in the
        ' request path; the OpenTopoMap template uses {x}/{y} where the others use {y}/{x}.
        If tp = 13 Then
            name = "ESRI World Imagery"
            url_template = "https://services.arcgisonline.com/ArcGIS/rest/services/World_Imagery/MapServer/tile/{zoom}/{y}/{x}.png"
            attribution = "Esri, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IGN, IGP, swisstopo, and the GIS User Community"
        ElseIf tp = 14 Then
            name = "OpenTopoMap"
            url_template = "https://tile.opentopomap.org/{zoom}/{x}/{y}.png"
            attribution = "map data: © OpenStreetMap contributors, SRTM | map style: © OpenTopoMap (CC-BY-SA)"
        ElseIf tp = 15 Then
            name = "Sentinel-2 cloudless 2024"
            url_template = "https://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2024_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"
            attribution = "Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2024) (CC BY-NC-SA 4.0)"
        ElseIf tp = 16 Then
            name = "Sentinel-2 cloudless 2023"
            url_template = "https://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2023_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"
            attribution = "Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2023) (CC BY-NC-SA 4.0)"
        ElseIf tp = 17 Then
            name = "Sentinel-2 cloudless 2022"
            url_template = "https://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2022_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"
            attribution = "Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2022) (CC BY-NC-SA 4.0)"
        ElseIf tp = 18 Then
            name = "Sentinel-2 cloudless 2021"
            url_template = "https://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2021_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"
            attribution = "Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2021) (CC BY-NC-SA 4.0)"
        ElseIf tp = 19 Then
            name = "Sentinel-2 cloudless 2020"
            url_template = "https://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2020_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"
            attribution = "Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2020) (CC BY-NC-SA 4.0)"
        ElseIf tp = 20 Then
            name = "Sentinel-2 cloudless 2019"
            url_template = "https://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2019_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"
            attribution = "Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2019) (CC BY-NC-SA 4.0)"
        ElseIf tp = 21 Then
            name = "Sentinel-2 cloudless 2018"
            url_template = "https://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2018_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"
            attribution = "Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2018) (CC BY-NC-SA 4.0)"
        ElseIf tp = 22 Then
            name = "Sentinel-2 cloudless 2017"
            url_template = "https://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2017_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"
            attribution = "Sentinel-2 cloudless - https://s2maps.eu by EOX IT Services GmbH (Contains modified Copernicus Sentinel data 2017) (CC BY-NC-SA 4.0)"
        End If

        ' The id must equal the value Background_Map casts into TileProvider, or the map would
        ' select a provider that was never registered.
        Amap.Tiles.Providers.Add(1024 + tp, name, url_template, tkTileProjection.SphericalMercator, 0, 17, attribution)
        Amap.Tiles.ProviderId = 1024 + tp
        Amap.Redraw3(tkRedrawType.RedrawTempObjectsOnly, True)
    End Sub

    ''' <summary>
    ''' Alternates between mwtiles1.db3 and mwtiles2.db3 under LAD_path\dbases. The map is switched
    ''' to the other file first, and only then is the previous file deleted, so the control is never
    ''' left pointing at a deleted file. When tile_cache_file is neither name, it becomes mwtiles1
    ''' and mwtiles2 is deleted. File.Delete does not throw for a file that does not exist.
    ''' </summary>
    Sub ClearTileCache(ByVal Amap As AxMapWinGIS.AxMap)
        'Clears then reset the tile cache.  Creates a new cache file- then deletes the old one

        Dim old_cf As Object
        If tile_cache_file = LAD_path & "\dbases\mwtiles1.db3" Then
            old_cf = LAD_path & "\dbases\mwtiles1.db3"
            tile_cache_file = LAD_path & "\dbases\mwtiles2.db3"
        Else
            tile_cache_file = LAD_path & "\dbases\mwtiles1.db3"
            old_cf = LAD_path & "\dbases\mwtiles2.db3"
        End If
        Amap.Tiles.DiskCacheFilename = tile_cache_file
        System.IO.File.Delete(old_cf)

    End Sub
    ''' <summary>
    ''' Centres the map at longitude 20, latitude 55, with a scale that rises as the control gets
    ''' shorter: CurrentScale = 750 × (750 / Height × 45000). A 750-pixel-high control gives
    ''' 33,750,000, and a 375-pixel one gives 67,500,000.
    ''' </summary>
    Sub europe_view(ByVal Amap As AxMapWinGIS.AxMap)
        Dim scl As Object
        With Amap
            ' Returning early on zero height avoids the division when the control has no height.
            If .Height = 0 Then Exit Sub
            scl = 750 / .Height * 45000
            .CurrentScale = 750 * scl
            .Longitude = 20
            .Latitude = 55
        End With
    End Sub

    ''' <summary>
    ''' Geocodes query with one HTTP request and pulls the first coordinate pair out of the JSON
    ''' text by string search rather than a parser. Returns Nothing when the status is not OK or no
    ''' "coordinates" text appears. Exceptions from the request or from number conversion are not
    ''' caught here and reach the caller.
    ''' </summary>
    Function GetLatLon_Bing(ByVal query As String) As clsLatLon
        '***********************************************************************************
        '* Runs a geocode query via web request for locations of a place
        '* enter a location (place name) and a Bing Maps key
        '* returns in a lat long class
        '***********************************************************************************

        Dim Bing_key = "XXXX"

        Dim response_text As String 'response body
        Dim n, p1, p2, a As Object
        Dim b() As String

        ' Unlike Check_Bing_Key, the place name is escaped with Uri.EscapeDataString, so spaces
        ' and symbols in it survive inside the URL.
        Dim url As String = String.Format("http://dev.virtualearth.net/REST/v1/Locations?q={0}&key={1}", Uri.EscapeDataString(query), Bing_key)
        Dim request As WebRequest = WebRequest.Create(url)
        Dim response As HttpWebResponse = request.GetResponse()
        If response.StatusCode = HttpStatusCode.OK Then
            Dim ms As New System.IO.MemoryStream()
            Dim reader As System.IO.Stream = response.GetResponseStream()
            Dim buff(2048) As Byte
            Dim read As Integer = reader.Read(buff, 0, buff.Length)
            Do While (read > 0)
                ms.Write(buff, 0, read)
                read = reader.Read(buff, 0, buff.Length)
            Loop
            reader.Close()
            ms.Close()
            Dim result() As Byte = ms.ToArray()
            Dim enc As New System.Text.ASCIIEncoding()
            response_text = enc.GetString(result)  ' This is the requested information

            ' n is the 1-based position of "coordinates". Substring(n) treats it as 0-based, so p1
            ' starts one character into that word and runs to the end of the body.
            n = InStr(response_text, "coordinates")
            If n = 0 Then
                Return Nothing
            End If
            p1 = response_text.Substring(n, (response_text.Length - n))
            ' p2 and a are the 1-based positions of the first "[" and "]" in p1. Substring(p2,
            ' ...) therefore starts just after "[", and its length is taken from the "]" position.
            p2 = InStr(p1, "[")
            a = InStr(p1, "]")
            p1 = p1.Substring(p2, a - 14)
            ' The extracted text is split on commas. The first two parts are converted with the
            ' invariant culture, so a "." decimal point parses the same under any regional
            ' setting. They are passed in that order to clsLatLon.
            b = p1.Split(",")
            Return New clsLatLon(Convert.ToDouble(b(0), System.Globalization.CultureInfo.InvariantCulture), Convert.ToDouble(b(1), System.Globalization.CultureInfo.InvariantCulture))
        Else
            Return Nothing
        End If
    End Function

End Module
