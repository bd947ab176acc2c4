' Switches the map control's background between online tile sources and WMS imagery, and handles
' the menu options that decide how features are selected, linked, measured and reported. Each tile
' handler follows the same order: register a custom provider in AxMap1.Tiles.Providers, make its
' id current through Tiles.ProviderId, then redraw so the new background is fetched. WMS handlers
' instead build a WmsLayer with a base address, layer name, format and bounding box, and add it as
' an ordinary map layer. The option handlers flip form-level flags and keep paired menu checks
' mutually exclusive. Most of them store the flag with SaveSetting under the product name's
' "Settings" section and refresh whatever view depends on it.
Imports Microsoft.VisualBasic.FileIO
Imports System.Globalization.CultureInfo
Imports System.Globalization.NumberStyles
Imports MapWinGIS
Imports System.Net
Imports Ionic.Zip

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    ' Data Table

#End Region
    ''' <summary>
    ''' Exercises the provider list step by step, showing the provider count in a message box after
    ''' each change so the effect of every Add can be seen; it adds a templated imagery source and a
    ''' single-tile address under the same custom id, then walks the provider names.
    ''' </summary>
    Private Sub CustomTilesTestBed()

        'Azure Maps API key
        Dim apiKey = "YOUR_API_KEY"
        Dim tileUrl As String
        Dim key = "YOUR_MAPTILER_KEY"

        tileUrl = "https://a.tile.openstreetmap.org/0/0/0.png"
        ' The fixed tile address is put on the clipboard so it can be pasted into a browser and
        ' checked by hand.
        Clipboard.SetText(tileUrl)
        MsgBox(AxMap1.Tiles.Providers.Count)
        Dim id As Integer

        'ESRI 
        AxMap1.Tiles.Providers.Add(tkTileProvider.ProviderCustom, "ESRI", "https://services.arcgisonline.com/ArcGIS/rest/services/World_Imagery/MapServer/tile/{zoom}/{y}/{x}.png", tkTileProjection.SphericalMercator, 0, 17, "Esri, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IGN, IGP, swisstopo, and the GIS User Community")
        ' Making the custom id current is what switches the background; Add on its own only
        ' registers the source.
        AxMap1.Tiles.ProviderId = tkTileProvider.ProviderCustom
        ' RedrawSkipDataLayers repaints only the tile background, so vector layers are not redrawn
        ' just because the base map changed.
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)

        MsgBox(AxMap1.Tiles.Providers.Count)
        id = tkTileProvider.ProviderCustom

        ' Add reports success as a Boolean, so the current provider is switched only when
        ' registration worked; otherwise the previous background stays.
        If AxMap1.Tiles.Providers.Add(id, "Azure Maps", tileUrl, tkTileProjection.SphericalMercator, 0, 18, "") Then
            AxMap1.Tiles.ProviderId = id
            AxMap1.Refresh()
        Else
            MessageBox.Show("Failed to add Azure Maps tile provider.")
        End If

        MsgBox(AxMap1.Tiles.Providers.Count)

        ' Reads each registered provider's name by index, from 0 to Count - 1.
        For i As Integer = 0 To AxMap1.Tiles.Providers.Count - 1
            Dim Name = AxMap1.Tiles.Providers.Name(i)
        Next
        AxMap1.Redraw()
    End Sub
    Private Sub ESRIToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ESRIToolStripMenuItem.Click
        ' Empties the provider list first, so repeated clicks do not pile up entries.
        AxMap1.Tiles.Providers.Clear(True)
        ' The control fills the template per tile: {zoom}/{y}/{x} puts the row before the column,
        ' so zoom 2, column 1, row 3 becomes .../tile/2/3/1.png; zoom is limited to 0 through 17.
        AxMap1.Tiles.Providers.Add(tkTileProvider.ProviderCustom, "ESRI", "https://services.arcgisonline.com/ArcGIS/rest/services/World_Imagery/MapServer/tile/{zoom}/{y}/{x}.png", tkTileProjection.SphericalMercator, 0, 17, "Esri, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IGN, IGP, swisstopo, and the GIS User Community")
        AxMap1.Tiles.ProviderId = tkTileProvider.ProviderCustom
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)
    End Sub
    Private Sub OpenTopoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenTopoToolStripMenuItem.Click
        AxMap1.Tiles.Providers.Clear(True)
        ' This template orders column before row, so the same tile (zoom 2, column 1, row 3)
        ' becomes .../2/1/3.png; the attribution text is shown with the tiles.
        AxMap1.Tiles.Providers.Add(tkTileProvider.ProviderCustom, "OpenTopoMap", "https://tile.opentopomap.org/{zoom}/{x}/{y}.png", tkTileProjection.SphericalMercator, 0, 17, "map data: © OpenStreetMap contributors, SRTM | map style: © OpenTopoMap (CC-BY-SA)")

        AxMap1.Tiles.ProviderId = tkTileProvider.ProviderCustom
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)
    End Sub
    ''' <summary>
    ''' Adds land-cover data as a WMS map layer rather than as a tile provider, then zooms the map
    ''' to it.
    ''' </summary>
    Private Sub CopernicusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopernicusToolStripMenuItem.Click

        Dim wms As New WmsLayer
        wms.BaseUrl = "https://image.discomap.eea.europa.eu/arcgis/services/Corine/CLC2018_WM/MapServer/WmsServer"
        wms.Layers = "CLC2018"
        wms.Format = "image/png"
        wms.Version = 1
        wms.Epsg = 3857 ' CRS for 1.3.0 but SRS <=1.1.1

        ' Set the full EPSG:3857 bounding box
        Dim ext As New Extents
        ' SetBounds takes xMin, yMin, zMin, xMax, yMax, zMax; ±20037508 metres is half the
        ' equator's length in web Mercator, so the box spans the whole EPSG:3857 world.
        ext.SetBounds(-20037508.0, -20037508.0, 0, 20037508.0, 20037508.0, 0)
        wms.BoundingBox = ext

        ' AddLayer returns the new layer handle, and -1 is treated as failure here; only a valid
        ' handle is passed to ZoomToLayer.
        Dim h As Integer = AxMap1.AddLayer(wms, True)
        If h <> -1 Then
            AxMap1.ZoomToLayer(h)
        Else
            MessageBox.Show("WMS load failed")
        End If
    End Sub
    Private Sub WMSTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WMSTToolStripMenuItem.Click

        MsgBox("Sentinel")

        ' Uses the same {zoom}/{y}/{x} order as the imagery source above, row before column.
        Dim tileUrl As String = "http://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2023_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"

        ' Added without clearing the list, so providers from earlier clicks stay registered
        ' alongside it.
        AxMap1.Tiles.Providers.Add(tkTileProvider.ProviderCustom, "EOX Sentinel-2 WMST", tileUrl, tkTileProjection.SphericalMercator, 0, 17, "Copernicus Sentinel-2 imagery, EOX")
        AxMap1.Tiles.ProviderId = tkTileProvider.ProviderCustom
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)

        MsgBox(AxMap1.Tiles.Providers.Count)

    End Sub
    Private Sub WMSLayerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WMSLayerToolStripMenuItem.Click
        wms_layer_v3()

    End Sub
    ''' <summary>
    ''' Adds the cloud-free imagery as a WMS layer covering the whole web-Mercator world, then
    ''' redraws both the data layers and the background.
    ''' </summary>
    Private Sub wms_layer_v3()

        Dim _ext As MapWinGIS.Extents
        Dim handle As Integer


        Dim __wmsLayer As New MapWinGIS.WmsLayer
        _ext = New MapWinGIS.Extents
        ' ±20037508.3427892 metres is the exact half-width of the EPSG:3857 world. The same
        ' Extents object serves as both the map view and the layer's bounding box, so the map
        ' opens on the full request area.
        _ext.SetBounds(-20037508.3427892, -20037508.3427892, 0, 20037508.3427892, 20037508.3427892, 0)
        AxMap1.Extents = _ext


        __wmsLayer.BaseUrl = "https://tiles.maps.eox.at/wms"
        __wmsLayer.BoundingBox = _ext
        __wmsLayer.Contrast = 1.0
        ' Both caching switches are turned on here, whereas wms_layer_v1 turns them off.
        __wmsLayer.DoCaching = True
        __wmsLayer.Version = 4
        ' 900913 is the older code for the same spherical Mercator projection as 3857.
        __wmsLayer.Epsg = 900913
        __wmsLayer.Format = "image/jpeg"
        __wmsLayer.Gamma = 1.0
        __wmsLayer.Layers = "s2cloudless-2023_3857"
        __wmsLayer.Name = "Sentinel-2 cloudless layer for 2023 by EOX - 3857"
        __wmsLayer.Opacity = 255
        __wmsLayer.UseCache = True
        __wmsLayer.Id = 1
        __wmsLayer.UseTransparentColor = False
        __wmsLayer.Key = "1"
        __wmsLayer.TransparentColor = 255I
        ' This later assignment is the one in force when the layer is added, so the color value
        ' 255 is treated as transparent.
        __wmsLayer.UseTransparentColor = True


        handle = AxMap1.AddLayer(__wmsLayer, True)

        If handle <> -1 Then
        Else
        End If

        ' Redraw repaints everything, and the following Redraw3 call repaints the tile background
        ' once more.
        AxMap1.Redraw()
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)

    End Sub
    ''' <summary>
    ''' Puts a complete GetMap query into BaseUrl, including SRS, BBOX and a 256×256 size, and sets
    ''' nothing else on the layer before adding it.
    ''' </summary>
    Private Sub wms_layer_v2()

        Dim handle
        Dim __wmsLayer As New MapWinGIS.WmsLayer
        Dim ext = New MapWinGIS.Extents
        ext.SetBounds(-180, -90, 0, 0, 90, 0)

        ' The BBOX in the query spans x from -13,000,000 to 13,000,000 and y from -8,000,000 to
        ' 8,000,000 metres. That band is narrower than the full ±20037508 world.
        __wmsLayer.BaseUrl = "https://tiles.maps.eox.at/wms?SERVICE=WMS&VERSION=1.1.1&REQUEST=GetMap&LAYERS=s2cloudless-2023_3857&STYLES=&SRS=EPSG:900913&BBOX=-13000000,-8000000,13000000,8000000&WIDTH=256&HEIGHT=256&FORMAT=image/jpeg"

        handle = AxMap1.AddLayer(__wmsLayer, True)

        AxMap1.Redraw()
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)

    End Sub
    ''' <summary>
    ''' Builds the same layer as wms_layer_v3, but with caching off and a bounding box given in
    ''' degrees, and without moving the map view first.
    ''' </summary>
    Private Sub wms_layer_v1()

        Dim handle
        Dim __wmsLayer As New MapWinGIS.WmsLayer
        Dim ext = New MapWinGIS.Extents
        ' With SetBounds(xMin, yMin, zMin, xMax, yMax, zMax), the box runs from longitude -180 to
        ' 0 and latitude -90 to 90, which is the western half of the globe.
        ext.SetBounds(-180, -90, 0, 0, 90, 0)

        __wmsLayer.BaseUrl = "https://tiles.maps.eox.at/wms"
        __wmsLayer.BoundingBox = ext
        __wmsLayer.Contrast = 1.0
        __wmsLayer.DoCaching = False
        __wmsLayer.Version = 4
        __wmsLayer.Epsg = 900913
        __wmsLayer.Format = "image/jpeg"
        __wmsLayer.Gamma = 1.0
        __wmsLayer.Layers = "s2cloudless-2023_3857"
        __wmsLayer.Name = "Sentinel-2 cloudless layer for 2023 by EOX - 3857"
        __wmsLayer.Opacity = 255
        __wmsLayer.UseCache = False
        __wmsLayer.Id = 1
        __wmsLayer.UseTransparentColor = False
        __wmsLayer.Key = "1"
        ' Version is assigned again here, so the layer is added with 1 rather than the earlier 4.
        __wmsLayer.Version = 1

        __wmsLayer.TransparentColor = 255I
        __wmsLayer.UseTransparentColor = True

        handle = AxMap1.AddLayer(__wmsLayer, True)

        AxMap1.Redraw()
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)

    End Sub
    ''' <summary>
    ''' Adds a land-cover source under the custom id without clearing earlier providers. The
    ''' provider count is shown before and after, so the growth of the list can be seen.
    ''' </summary>
    Private Sub ESRIHybridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ESRIHybridToolStripMenuItem.Click
        MsgBox(AxMap1.Tiles.Providers.Count)
        AxMap1.Tiles.Providers.Add(tkTileProvider.ProviderCustom, "ESRI", "https://services.arcgisonline.com/ArcGIS/rest/services/landcoverexplorer/MapServer/tile/{zoom}/{y}/{x}.png", tkTileProjection.SphericalMercator, 0, 17, "Esri, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IGN, IGP, swisstopo, and the GIS User Community")
        AxMap1.Tiles.ProviderId = tkTileProvider.ProviderCustom
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)
        MsgBox(AxMap1.Tiles.Providers.Count)
    End Sub
    ''' <summary>
    ''' Builds a single-tile request whose zoom, x and y are fixed query values, so this provider
    ''' names one tile rather than a template.
    ''' </summary>
    Private Sub AzureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AzureToolStripMenuItem.Click


        Dim apiKey = "YOUR_AZURE_MAPS_KEY"
        ' The key is joined into the query string, so the resulting address carries it in plain
        ' text.
        Dim tileUrl As String = "https://atlas.microsoft.com/map/tile?subscription-key=" & apiKey & "&api-version=2024-04-01&tilesetId=microsoft.base.road&zoom=15&x=5236&y=12665&tileSize=256"

        AxMap1.Tiles.Providers.Add(tkTileProvider.ProviderCustom, "Azure", tileUrl, tkTileProjection.SphericalMercator, 0, 17, "Azure Maps")
        AxMap1.Tiles.ProviderId = tkTileProvider.ProviderCustom
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)

    End Sub
    ''' <summary>
    ''' The address is one fixed tile at zoom 0, not a {zoom}/{x}/{y} template.
    ''' </summary>
    Private Sub OSMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OSMToolStripMenuItem.Click
        AxMap1.Tiles.Providers.Add(tkTileProvider.ProviderCustom, "OSM", "https://a.tile.openstreetmap.org/0/0/0.png", tkTileProjection.SphericalMercator, 0, 17, "OSM")
        AxMap1.Tiles.ProviderId = tkTileProvider.ProviderCustom
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)

    End Sub
    Private Sub MapTilerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MapTilerToolStripMenuItem.Click

        AxMap1.Tiles.Providers.Add(tkTileProvider.ProviderCustom, "MapTiler", "https://api.maptiler.com/maps/satellite/?key=YOUR_MAPTILER_KEY", tkTileProjection.SphericalMercator, 0, 17, "Esri, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IGN, IGP, swisstopo, and the GIS User Community") 'MapTiler API key
        AxMap1.Tiles.ProviderId = tkTileProvider.ProviderCustom
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers, True)

    End Sub
    ''' <summary>
    ''' Registers the satellite source under the explicit id 1000 and makes it current. Any
    ''' exception from the control is shown in a message box instead of escaping the handler.
    ''' </summary>
    Private Sub new_tile_provider_mapwingis()


        Dim apiKey = "YOUR_API_KEY"
        AxMap1.TileProvider = 1024I
        Dim id As Integer = 1000
        Dim key As String = "YOUR_MAPTILER_KEY"

        Try

            AxMap1.Tiles.Providers.Add(id, "MapTiler", "https://api.maptiler.com/maps/satellite/?key=" & key, tkTileProjection.SphericalMercator, 0, 18, "")
            Clipboard.SetText("https://api.maptiler.com/maps/satellite/?key=" & key)
            ' The map picks its source by id, so ProviderId is set to the same number used in Add.
            AxMap1.Tiles.ProviderId = id
            AxMap1.Redraw()

        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try

    End Sub
    Private Sub newtile_provider()

        ' These settings govern projection handling for layers added later: mismatched projections
        ' are tolerated, layers are reprojected as they are added, and layers without a projection
        ' are accepted.
        Dim gs As GlobalSettings = New MapWinGIS.GlobalSettingsClass()

        ' The map and its GeoProjection are both set to Google Mercator, so spherical Mercator
        ' tiles line up without reprojection.
        AxMap1.Projection = tkMapProjection.PROJECTION_GOOGLE_MERCATOR
        AxMap1.GeoProjection.SetGoogleMercator()
        gs.AllowProjectionMismatch = True
        gs.ReprojectLayersOnAdding = True
        gs.AllowLayersWithoutProjections = True
        AxMap1.TileProvider = -1



        ' Add MapTiler provider
        Dim id As Integer = 1000
        Dim key As String = "YOUR_MAPTILER_KEY"
        ' The {zoom}/{x}/{y} template puts the column before the row.
        Dim url = "https://tile.openstreetmap.org/{zoom}/{x}/{y}.png"

        AxMap1.Tiles.Providers.Add(id, "MapTiler", url, tkTileProjection.SphericalMercator, 0, 18, "")
        Clipboard.SetText(url)
        AxMap1.Tiles.ProviderId = id
        AxMap1.Redraw()

    End Sub
    ''' <summary>
    ''' Registers a fixed single-tile address under id 2000 for zoom 0 to 19, checking each step and
    ''' reporting the first one that fails.
    ''' </summary>
    Private Sub OSM()

        ' Setting SecurityProtocol affects every later connection made by the process, not just
        ' tile requests.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 ' OSM

        Try
            Dim osmId As Integer = 2000
            Dim tileurl As String = "https://tile.openstreetmap.org/0/0/0.png"
            Dim added As Boolean = AxMap1.Tiles.Providers.Add(osmId, "OpenStreetMap", tileurl, tkTileProjection.SphericalMercator, 0, 19, "")
            If Not added Then
                MsgBox("Failed to add OpenStreetMap provider.")
                Return
            End If
            AxMap1.Tiles.ProviderId = osmId
            ' Reading ProviderId back catches the case where the control did not accept the new
            ' id; the message then shows which id is current.
            If AxMap1.Tiles.ProviderId <> osmId Then
                MsgBox("Failed to set provider ID. Current ID: " & AxMap1.Tiles.ProviderId)
                Return
            End If

            AxMap1.Redraw()

            MsgBox("OpenStreetMap tiles loaded successfully!")

        Catch ex As Exception
            ' The stack trace is shown with the message so the failing call inside the control can
            ' be located.
            MsgBox("Error: " & ex.Message & vbCrLf & "Stack Trace: " & ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Registers the satellite source under id 1000 with TLS 1.2 forced, and stops with a message
    ''' if the key is null or empty or if registration fails.
    ''' </summary>
    Private Sub last_try()

        Dim apiKey As String = "YOUR_MAPTILER_KEY"
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        If String.IsNullOrEmpty(apiKey) Then
            MsgBox("MapTiler API key is missing.")
            Return
        End If

        Dim id As Integer = 1000
        Dim tileurl As String = "https://api.maptiler.com/maps/satellite/0/0/0.jpg?key=" & apiKey
        ' Copying the full address, key included, lets it be tried in a browser.
        Clipboard.SetText(tileurl)
        Dim result As Boolean = AxMap1.Tiles.Providers.Add(id, "MapTiler", tileurl, tkTileProjection.SphericalMercator, 0, 18, "")

        If Not result Then
            MsgBox("Failed to add the custom provider.")
            Return
        End If

        AxMap1.Tiles.ProviderId = id
        AxMap1.Redraw()

        MsgBox("Custom provider set successfully!")

    End Sub

    Private Sub AllFeaturesOnMapLayerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllFeaturesOnMapLayerToolStripMenuItem.Click
        Setting_Assess_All_features()
    End Sub
    ''' <summary>
    ''' Makes spatial metrics count all features on the layer. The two menu checks are set opposite
    ''' each other, the flag is stored for the next start, and the metrics are recalculated at once
    ''' when the panel is open.
    ''' </summary>
    Private Sub Setting_Assess_All_features()
        AllFeaturesOnMapLayerToolStripMenuItem.Checked = True
        SelectedFeaturesOnMapLayerToolStripMenuItem.Checked = False
        SelectedFeaturesOnlyforSM = False
        SaveSetting(Application.ProductName, "Settings", "SelectedFeaturesOnlyforSM", SelectedFeaturesOnlyforSM)

        If MetricsPanelToolStripMenuItem.Checked Then
            ' ItemData of the metric chosen in ToolStripComboBox15 identifies the assessment. An
            ' item must be selected; otherwise the cast yields Nothing and reading ItemData fails.
            Dim IID As Object = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
            SMA_00_Spatial_Metric_Assessment_Hub(IID, False, False)
        End If
    End Sub
    ''' <summary>
    ''' Mirror of Setting_Assess_All_features: it restricts metrics to selected features and
    ''' recalculates them the same way.
    ''' </summary>
    Private Sub SelectedFeaturesOnMapLayerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectedFeaturesOnMapLayerToolStripMenuItem.Click
        SelectedFeaturesOnMapLayerToolStripMenuItem.Checked = True
        AllFeaturesOnMapLayerToolStripMenuItem.Checked = False
        SelectedFeaturesOnlyforSM = True
        SaveSetting(Application.ProductName, "Settings", "SelectedFeaturesOnlyforSM", SelectedFeaturesOnlyforSM)

        If MetricsPanelToolStripMenuItem.Checked Then
            Dim IID As Object = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
            SMA_00_Spatial_Metric_Assessment_Hub(IID, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the mode in which a click only selects the shape. It unchecks the identify option so
    ''' that exactly one of the pair is checked, then stores the choice.
    ''' </summary>
    Private Sub OnlySelectShapefasterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OnlySelectShapefasterToolStripMenuItem.Click
        SelectShapeOnly = True
        OnlySelectShapefasterToolStripMenuItem.Checked = True
        IdentifyloadDataForShapeslowerToolStripMenuItem.Checked = False
        SaveSetting(Application.ProductName, "Settings", "SelectShapeOnly", SelectShapeOnly)
    End Sub
    ''' <summary>
    ''' Opposite of the handler above: a click also loads data for the shape.
    ''' </summary>
    Private Sub IdentifyloadDataForShapeslowerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IdentifyloadDataForShapeslowerToolStripMenuItem.Click
        SelectShapeOnly = False
        OnlySelectShapefasterToolStripMenuItem.Checked = False
        IdentifyloadDataForShapeslowerToolStripMenuItem.Checked = True
        SaveSetting(Application.ProductName, "Settings", "SelectShapeOnly", SelectShapeOnly)
    End Sub

    ''' <summary>
    ''' New shapes are linked to the data file either automatically, as new features of the type
    ''' and group selected (AutoAdd), or through the allocation dialog when the edits are saved
    ''' (PromptToLink). Exactly one of the two is on.
    ''' </summary>
    Private Sub AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem.Click
        ' Both flags are written rather than toggled, so after either click exactly one linking
        ' mode is on.
        AutoAdd = True
        PromptToLink = False
        AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem.Checked = True
        PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Checked = False
    End Sub
    Private Sub PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Click
        PromptToLink = True
        AutoAdd = False
        PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Checked = True
        AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem.Checked = False
    End Sub
    Private Sub AutomaticallyGetAreaForNewShapesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutomaticallyGetAreaForNewShapesToolStripMenuItem.Click
        ' Toggles the flag and makes the menu check follow it. This handler does not store the
        ' flag with SaveSetting, unlike its neighbours.
        AutoArea = Not AutoArea
        AutomaticallyGetAreaForNewShapesToolStripMenuItem.Checked = AutoArea
    End Sub
    Private Sub SelectShapesInAllLayersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectShapesInAllLayersToolStripMenuItem.Click
        AllLayerSelect = Not AllLayerSelect
        SelectShapesInAllLayersToolStripMenuItem.Checked = AllLayerSelect
        ' Stored so it survives restarts; the layers are made selectable to match.
        SaveSetting(Application.ProductName, "Settings", "AllLayerSelect", AllLayerSelect)
        reset_shapefile_selectable()
    End Sub
    Private Sub DisplayFeatureImpactsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DisplayFeatureImpactsToolStripMenuItem.Click
        ' The flag and its menu check move together, and the new value is stored before the report
        ' is redrawn.
        US_DisplayImpactsLFM = Not US_DisplayImpactsLFM
        DisplayFeatureImpactsToolStripMenuItem.Checked = US_DisplayImpactsLFM
        SaveSetting(Application.ProductName, "Settings", "US_DisplayImpactsLFM", US_DisplayImpactsLFM)
        ' The impacts of the feature shown are written again with the new setting.
        If current_fmdb <> "" And current_LID <> 0 Then generate_feature_report(current_LID)
    End Sub
    Private Sub DisplayDiagnosticInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DisplayDiagnosticInfoToolStripMenuItem.Click
        ' Toggles the diagnostic display and stores it so the choice is restored on the next
        ' start.
        Display_Diagnostics = Not Display_Diagnostics
        DisplayDiagnosticInfoToolStripMenuItem.Checked = Display_Diagnostics
        SaveSetting(Application.ProductName, "Settings", "Display_Diagnostics", Display_Diagnostics)
    End Sub

    Private Sub ToolStripButton39_Click(sender As Object, e As EventArgs) Handles ToolStripButton39.Click
        Aggregate_Features_00_Hub()
    End Sub
    Private Sub GetAreaForSelectedFeatureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GetAreaForSelectedFeatureToolStripMenuItem.Click
        ' Nothing happens when no grid cell is current. Otherwise, the LID column of the current
        ' row gives the feature whose area is fetched.
        If IsNothing(ShapeGrid.CurrentCell) Then
        Else
            Dim i_columnindex = ShapeGrid.CurrentCell.ColumnIndex

            Dim irowindex = ShapeGrid.CurrentCell.RowIndex
            Dim i_LID = CInt(ShapeGrid.Rows(irowindex).Cells("LID").Value)

            Dim i_value = GetArea(i_LID, False)
        End If
    End Sub

    Private Sub ShowDataForSelectedFeatureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowDataForSelectedFeatureToolStripMenuItem.Click
        ' Each of these handlers first opens the data panel if its menu item is unchecked, then
        ' selects tabs. They use either TabControl3 page 1 with TabControl8 page 0, 1 or 2, or
        ' TabControl3 page 0 with TabControl6 page 0 and TabControl7 page 0 or 1.
        If DataTableToolStripMenuItem.Checked = False Then view_data_panel()
        TabControl3.SelectedIndex = 1
        TabControl8.SelectedIndex = 0
    End Sub
    Private Sub ShowMapDataForSelectedFeatureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowMapDataForSelectedFeatureToolStripMenuItem.Click
        If DataTableToolStripMenuItem.Checked = False Then view_data_panel()
        TabControl3.SelectedIndex = 0
        TabControl6.SelectedIndex = 0
        TabControl7.SelectedIndex = 0
    End Sub
    Private Sub ShowMapDataForAllFeaturesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowMapDataForAllFeaturesToolStripMenuItem.Click
        If DataTableToolStripMenuItem.Checked = False Then view_data_panel()
        TabControl3.SelectedIndex = 0
        TabControl6.SelectedIndex = 0
        TabControl7.SelectedIndex = 1
    End Sub
    Private Sub ShowImpactIconsForSelectedFeatureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowImpactIconsForSelectedFeatureToolStripMenuItem.Click
        If DataTableToolStripMenuItem.Checked = False Then view_data_panel()
        TabControl3.SelectedIndex = 1
        TabControl8.SelectedIndex = 1

    End Sub
    Private Sub ShowImpactDataForSelectedFeatureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowImpactDataForSelectedFeatureToolStripMenuItem.Click
        If DataTableToolStripMenuItem.Checked = False Then view_data_panel()
        TabControl3.SelectedIndex = 1
        TabControl8.SelectedIndex = 2
    End Sub

    Private Sub InsertFieldToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertFieldToolStripMenuItem.Click

        ' current_layer must name a shapefile layer; the table edits and Save then act on that
        ' file.
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)

        'Make sure we can edit the table. 
        sf.StartEditingTable()

        ' Create the field. 
        Dim fld1 As New MapWinGIS.Field
        fld1.Name = "Land name"
        fld1.Type = MapWinGIS.FieldType.STRING_FIELD
        sf.EditInsertField(fld1, 0)

        ' Create the field.  
        Dim fld2 As New MapWinGIS.Field
        fld2.Name = "LID"
        fld2.Type = MapWinGIS.FieldType.INTEGER_FIELD
        ' This field is also inserted at index 0, so it ends up before the first one: fields A, B
        ' become Land name, A, B, and then LID, Land name, A, B.
        sf.EditInsertField(fld2, 0)

        ' True keeps the table edits; Save then writes the shapefile to disk.
        sf.StopEditingTable(True)

        ' Save shapefile operations
        sf.Save()

    End Sub
    ''' <summary>
    ''' Starting from the shape in the current grid row, selects the shapes connected to it under
    ''' the distance settings of assessment id 303.
    ''' </summary>
    Private Sub MergeSelectedShapesByDistanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MergeSelectedShapesByDistanceToolStripMenuItem.Click
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)

        If IsNothing(ShapeGrid.CurrentCell) Then Return
        Dim irowindex = ShapeGrid.CurrentCell.RowIndex
        Dim i_columnindex = ShapeGrid.CurrentCell.ColumnIndex
        ' The SID from the current row becomes the form-level current_shape, which is the start
        ' point of the recursive selection.
        current_shape = ShapeGrid.Rows(irowindex).Cells("SID").Value

        Dim IID = 303
        ' The distance index is prepared for this layer before any setting is read or any shape is
        ' selected.
        setup_dindex(IID, sf)

        ' Settings 1 and 3 of the assessment fill conn_maxDirectDistance and
        ' conn_set_calc_HSI_threshold, and both are set before the recursive selection starts.
        conn_maxDirectDistance = get_spatial_metric_setting(IID, 1)
        conn_set_calc_HSI_threshold = get_spatial_metric_setting(IID, 3)
        conn_XX_select_shapes_connected_recursive(sf, current_shape, IID)


    End Sub
End Class
