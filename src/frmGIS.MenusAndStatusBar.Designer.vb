Partial Class frmGIS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGIS))
        '
        'DataTableToolStripMenuItem
        '
        Me.DataTableToolStripMenuItem.Name = "DataTableToolStripMenuItem"
        Me.DataTableToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.DataTableToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.DataTableToolStripMenuItem.Text = "Data panel"
        '
        'MetricsPanelToolStripMenuItem
        '
        Me.MetricsPanelToolStripMenuItem.Name = "MetricsPanelToolStripMenuItem"
        Me.MetricsPanelToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.MetricsPanelToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.MetricsPanelToolStripMenuItem.Text = "Metrics panel"
        '
        'MapLegendToolStripMenuItem
        '
        Me.MapLegendToolStripMenuItem.Name = "MapLegendToolStripMenuItem"
        Me.MapLegendToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.MapLegendToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.MapLegendToolStripMenuItem.Text = "Map legend"
        '
        'LandscapeFeaturePaletteToolStripMenuItem
        '
        Me.LandscapeFeaturePaletteToolStripMenuItem.Checked = True
        Me.LandscapeFeaturePaletteToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LandscapeFeaturePaletteToolStripMenuItem.Enabled = False
        Me.LandscapeFeaturePaletteToolStripMenuItem.Name = "LandscapeFeaturePaletteToolStripMenuItem"
        Me.LandscapeFeaturePaletteToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.LandscapeFeaturePaletteToolStripMenuItem.Text = "Landscape feature palette"
        '
        'EditToolStripMenuItem1
        '
        Me.EditToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem1, Me.PasteToolStripMenuItem1})
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        Me.EditToolStripMenuItem1.Size = New System.Drawing.Size(47, 24)
        Me.EditToolStripMenuItem1.Text = "Edit"
        '
        'CopyToolStripMenuItem1
        '
        Me.CopyToolStripMenuItem1.Enabled = False
        Me.CopyToolStripMenuItem1.Name = "CopyToolStripMenuItem1"
        Me.CopyToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem1.Size = New System.Drawing.Size(281, 24)
        Me.CopyToolStripMenuItem1.Text = "Copy selected polygon"
        '
        'PasteToolStripMenuItem1
        '
        Me.PasteToolStripMenuItem1.Enabled = False
        Me.PasteToolStripMenuItem1.Name = "PasteToolStripMenuItem1"
        Me.PasteToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem1.Size = New System.Drawing.Size(281, 24)
        Me.PasteToolStripMenuItem1.Text = "Paste copied polygon"
        '
        'MapToolStripMenuItem
        '
        Me.MapToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindLocationToolStripMenuItem, Me.ToolStripMenuItem3, Me.ZoomToCurrentLayerToolStripMenuItem, Me.ZoomToEuropeToolStripMenuItem, Me.ZoomToDefaultLocatonToolStripMenuItem, Me.ToolStripMenuItem13, Me.OpenCurrentLocationInGoogleMapsToolStripMenuItem})
        Me.MapToolStripMenuItem.Name = "MapToolStripMenuItem"
        Me.MapToolStripMenuItem.Size = New System.Drawing.Size(51, 24)
        Me.MapToolStripMenuItem.Text = "Map"
        '
        'FindLocationToolStripMenuItem
        '
        Me.FindLocationToolStripMenuItem.Name = "FindLocationToolStripMenuItem"
        Me.FindLocationToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FindLocationToolStripMenuItem.Size = New System.Drawing.Size(331, 24)
        Me.FindLocationToolStripMenuItem.Text = "Find location"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(328, 6)
        '
        'ZoomToCurrentLayerToolStripMenuItem
        '
        Me.ZoomToCurrentLayerToolStripMenuItem.Name = "ZoomToCurrentLayerToolStripMenuItem"
        Me.ZoomToCurrentLayerToolStripMenuItem.Size = New System.Drawing.Size(331, 24)
        Me.ZoomToCurrentLayerToolStripMenuItem.Text = "Zoom to current layer"
        '
        'ZoomToEuropeToolStripMenuItem
        '
        Me.ZoomToEuropeToolStripMenuItem.Name = "ZoomToEuropeToolStripMenuItem"
        Me.ZoomToEuropeToolStripMenuItem.Size = New System.Drawing.Size(331, 24)
        Me.ZoomToEuropeToolStripMenuItem.Text = "Zoom to Europe"
        '
        'ZoomToDefaultLocatonToolStripMenuItem
        '
        Me.ZoomToDefaultLocatonToolStripMenuItem.Name = "ZoomToDefaultLocatonToolStripMenuItem"
        Me.ZoomToDefaultLocatonToolStripMenuItem.Size = New System.Drawing.Size(331, 24)
        Me.ZoomToDefaultLocatonToolStripMenuItem.Text = "Zoom to default locaton"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(328, 6)
        '
        'OpenCurrentLocationInGoogleMapsToolStripMenuItem
        '
        Me.OpenCurrentLocationInGoogleMapsToolStripMenuItem.Name = "OpenCurrentLocationInGoogleMapsToolStripMenuItem"
        Me.OpenCurrentLocationInGoogleMapsToolStripMenuItem.Size = New System.Drawing.Size(331, 24)
        Me.OpenCurrentLocationInGoogleMapsToolStripMenuItem.Text = "Open current location in Google maps"
        '
        'BackgroundMapToolStripMenuItem
        '
        Me.BackgroundMapToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ESRIWorldImageryToolStripMenuItem, Me.Sentinel2CloudlessToolStripMenuItem, Me.OpenStreetMapToolStripMenuItem, Me.TopographicOpenTopoMapToolStripMenuItem, Me.BingToolStripMenuItem, Me.NoneToolStripMenuItem, Me.ToolStripMenuItem9, Me.ClearCachedMapsToolStripMenuItem})
        Me.BackgroundMapToolStripMenuItem.Name = "BackgroundMapToolStripMenuItem"
        Me.BackgroundMapToolStripMenuItem.Size = New System.Drawing.Size(86, 24)
        Me.BackgroundMapToolStripMenuItem.Text = "Base map"
        '
        'ESRIWorldImageryToolStripMenuItem
        '
        Me.ESRIWorldImageryToolStripMenuItem.Name = "ESRIWorldImageryToolStripMenuItem"
        Me.ESRIWorldImageryToolStripMenuItem.Size = New System.Drawing.Size(276, 24)
        Me.ESRIWorldImageryToolStripMenuItem.Text = "ESRI World Imagery"
        '
        'Sentinel2CloudlessToolStripMenuItem
        '
        Me.Sentinel2CloudlessToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem16, Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.ToolStripMenuItem19, Me.ToolStripMenuItem20, Me.ToolStripMenuItem21, Me.ToolStripMenuItem22, Me.ToolStripMenuItem23})
        Me.Sentinel2CloudlessToolStripMenuItem.Name = "Sentinel2CloudlessToolStripMenuItem"
        Me.Sentinel2CloudlessToolStripMenuItem.Size = New System.Drawing.Size(276, 24)
        Me.Sentinel2CloudlessToolStripMenuItem.Text = "Sentinel-2 cloudless"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(110, 24)
        Me.ToolStripMenuItem16.Text = "2024"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(110, 24)
        Me.ToolStripMenuItem17.Text = "2023"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(110, 24)
        Me.ToolStripMenuItem18.Text = "2022"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(110, 24)
        Me.ToolStripMenuItem19.Text = "2021"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(110, 24)
        Me.ToolStripMenuItem20.Text = "2020"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(110, 24)
        Me.ToolStripMenuItem21.Text = "2019"
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(110, 24)
        Me.ToolStripMenuItem22.Text = "2018"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(110, 24)
        Me.ToolStripMenuItem23.Text = "2017"
        '
        'OpenStreetMapToolStripMenuItem
        '
        Me.OpenStreetMapToolStripMenuItem.Name = "OpenStreetMapToolStripMenuItem"
        Me.OpenStreetMapToolStripMenuItem.Size = New System.Drawing.Size(276, 24)
        Me.OpenStreetMapToolStripMenuItem.Text = "OpenStreetMap"
        '
        'TopographicOpenTopoMapToolStripMenuItem
        '
        Me.TopographicOpenTopoMapToolStripMenuItem.Name = "TopographicOpenTopoMapToolStripMenuItem"
        Me.TopographicOpenTopoMapToolStripMenuItem.Size = New System.Drawing.Size(276, 24)
        Me.TopographicOpenTopoMapToolStripMenuItem.Text = "Topographic (OpenTopoMap)"
        '
        'BingToolStripMenuItem
        '
        Me.BingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MapsToolStripMenuItem, Me.HybridToolStripMenuItem, Me.SatelliteToolStripMenuItem})
        Me.BingToolStripMenuItem.Name = "BingToolStripMenuItem"
        Me.BingToolStripMenuItem.Size = New System.Drawing.Size(276, 24)
        Me.BingToolStripMenuItem.Text = "Bing"
        '
        'MapsToolStripMenuItem
        '
        Me.MapsToolStripMenuItem.Name = "MapsToolStripMenuItem"
        Me.MapsToolStripMenuItem.Size = New System.Drawing.Size(132, 24)
        Me.MapsToolStripMenuItem.Text = "Maps"
        '
        'HybridToolStripMenuItem
        '
        Me.HybridToolStripMenuItem.Name = "HybridToolStripMenuItem"
        Me.HybridToolStripMenuItem.Size = New System.Drawing.Size(132, 24)
        Me.HybridToolStripMenuItem.Text = "Hybrid"
        '
        'SatelliteToolStripMenuItem
        '
        Me.SatelliteToolStripMenuItem.Name = "SatelliteToolStripMenuItem"
        Me.SatelliteToolStripMenuItem.Size = New System.Drawing.Size(132, 24)
        Me.SatelliteToolStripMenuItem.Text = "Satellite"
        '
        'NoneToolStripMenuItem
        '
        Me.NoneToolStripMenuItem.Name = "NoneToolStripMenuItem"
        Me.NoneToolStripMenuItem.Size = New System.Drawing.Size(276, 24)
        Me.NoneToolStripMenuItem.Text = "None"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(273, 6)
        '
        'ClearCachedMapsToolStripMenuItem
        '
        Me.ClearCachedMapsToolStripMenuItem.Name = "ClearCachedMapsToolStripMenuItem"
        Me.ClearCachedMapsToolStripMenuItem.Size = New System.Drawing.Size(276, 24)
        Me.ClearCachedMapsToolStripMenuItem.Text = "Clear cached maps"
        '
        'FeaturesToolStripMenuItem
        '
        Me.FeaturesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetAreaForSelectedFeatureToolStripMenuItem, Me.ShowDataForSelectedFeatureToolStripMenuItem, Me.ShowImpactIconsForSelectedFeatureToolStripMenuItem, Me.ShowImpactDataForSelectedFeatureToolStripMenuItem, Me.ToolStripMenuItem14, Me.ShowMapDataForSelectedFeatureToolStripMenuItem, Me.ShowMapDataForAllFeaturesToolStripMenuItem})
        Me.FeaturesToolStripMenuItem.Name = "FeaturesToolStripMenuItem"
        Me.FeaturesToolStripMenuItem.Size = New System.Drawing.Size(76, 24)
        Me.FeaturesToolStripMenuItem.Text = "Features"
        '
        'GetAreaForSelectedFeatureToolStripMenuItem
        '
        Me.GetAreaForSelectedFeatureToolStripMenuItem.Name = "GetAreaForSelectedFeatureToolStripMenuItem"
        Me.GetAreaForSelectedFeatureToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.GetAreaForSelectedFeatureToolStripMenuItem.Size = New System.Drawing.Size(366, 24)
        Me.GetAreaForSelectedFeatureToolStripMenuItem.Text = "Get area for selected feature"
        '
        'ShowDataForSelectedFeatureToolStripMenuItem
        '
        Me.ShowDataForSelectedFeatureToolStripMenuItem.Name = "ShowDataForSelectedFeatureToolStripMenuItem"
        Me.ShowDataForSelectedFeatureToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.ShowDataForSelectedFeatureToolStripMenuItem.Size = New System.Drawing.Size(366, 24)
        Me.ShowDataForSelectedFeatureToolStripMenuItem.Text = "Show data for selected feature"
        '
        'ShowImpactIconsForSelectedFeatureToolStripMenuItem
        '
        Me.ShowImpactIconsForSelectedFeatureToolStripMenuItem.Name = "ShowImpactIconsForSelectedFeatureToolStripMenuItem"
        Me.ShowImpactIconsForSelectedFeatureToolStripMenuItem.Size = New System.Drawing.Size(366, 24)
        Me.ShowImpactIconsForSelectedFeatureToolStripMenuItem.Text = "Show impact icons for selected feature"
        '
        'ShowImpactDataForSelectedFeatureToolStripMenuItem
        '
        Me.ShowImpactDataForSelectedFeatureToolStripMenuItem.Name = "ShowImpactDataForSelectedFeatureToolStripMenuItem"
        Me.ShowImpactDataForSelectedFeatureToolStripMenuItem.Size = New System.Drawing.Size(366, 24)
        Me.ShowImpactDataForSelectedFeatureToolStripMenuItem.Text = "Show impact data for selected feature"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(363, 6)
        '
        'ShowMapDataForSelectedFeatureToolStripMenuItem
        '
        Me.ShowMapDataForSelectedFeatureToolStripMenuItem.Name = "ShowMapDataForSelectedFeatureToolStripMenuItem"
        Me.ShowMapDataForSelectedFeatureToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.ShowMapDataForSelectedFeatureToolStripMenuItem.Size = New System.Drawing.Size(366, 24)
        Me.ShowMapDataForSelectedFeatureToolStripMenuItem.Text = "Show map data for selected feature"
        '
        'ShowMapDataForAllFeaturesToolStripMenuItem
        '
        Me.ShowMapDataForAllFeaturesToolStripMenuItem.Name = "ShowMapDataForAllFeaturesToolStripMenuItem"
        Me.ShowMapDataForAllFeaturesToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.ShowMapDataForAllFeaturesToolStripMenuItem.Size = New System.Drawing.Size(366, 24)
        Me.ShowMapDataForAllFeaturesToolStripMenuItem.Text = "Show map data for all features"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MeasuringToolStripMenuItem, Me.LinkNewShapesToLandscapeFeatureDataToolStripMenuItem, Me.SpatialMetricCalculationsToolStripMenuItem, Me.SelectionBehaviourToolStripMenuItem, Me.PolygonListSelectToolStripMenuItem, Me.SelectShapesInAllLayersToolStripMenuItem, Me.AutomaticallyGetAreaForNewShapesToolStripMenuItem, Me.DisplayFeatureImpactsToolStripMenuItem, Me.AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem, Me.ToolStripMenuItem10, Me.DisplayDiagnosticInfoToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(73, 24)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'MeasuringToolStripMenuItem
        '
        Me.MeasuringToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AreaToolStripMenuItem, Me.DistanceToolStripMenuItem})
        Me.MeasuringToolStripMenuItem.Name = "MeasuringToolStripMenuItem"
        Me.MeasuringToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.MeasuringToolStripMenuItem.Text = "Measuring"
        '
        'AreaToolStripMenuItem
        '
        Me.AreaToolStripMenuItem.Name = "AreaToolStripMenuItem"
        Me.AreaToolStripMenuItem.Size = New System.Drawing.Size(135, 24)
        Me.AreaToolStripMenuItem.Text = "Area"
        '
        'DistanceToolStripMenuItem
        '
        Me.DistanceToolStripMenuItem.Name = "DistanceToolStripMenuItem"
        Me.DistanceToolStripMenuItem.Size = New System.Drawing.Size(135, 24)
        Me.DistanceToolStripMenuItem.Text = "Distance"
        '
        'LinkNewShapesToLandscapeFeatureDataToolStripMenuItem
        '
        Me.LinkNewShapesToLandscapeFeatureDataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem, Me.PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem})
        Me.LinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Name = "LinkNewShapesToLandscapeFeatureDataToolStripMenuItem"
        Me.LinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.LinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Text = "Link new shapes to landscape feature data"
        '
        'AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem
        '
        Me.AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem.Name = "AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem"
        Me.AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem.Size = New System.Drawing.Size(510, 24)
        Me.AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem.Text = "Automatically add new features using selected feature and group"
        '
        'PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem
        '
        Me.PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Name = "PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem"
        Me.PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Size = New System.Drawing.Size(510, 24)
        Me.PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Text = "Prompt to link new shapes to landscape feature data"
        '
        'SpatialMetricCalculationsToolStripMenuItem
        '
        Me.SpatialMetricCalculationsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllFeaturesOnMapLayerToolStripMenuItem, Me.SelectedFeaturesOnMapLayerToolStripMenuItem})
        Me.SpatialMetricCalculationsToolStripMenuItem.Name = "SpatialMetricCalculationsToolStripMenuItem"
        Me.SpatialMetricCalculationsToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.SpatialMetricCalculationsToolStripMenuItem.Text = "Spatial metric calculations"
        '
        'AllFeaturesOnMapLayerToolStripMenuItem
        '
        Me.AllFeaturesOnMapLayerToolStripMenuItem.Name = "AllFeaturesOnMapLayerToolStripMenuItem"
        Me.AllFeaturesOnMapLayerToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.AllFeaturesOnMapLayerToolStripMenuItem.Text = "All features on map layer"
        '
        'SelectedFeaturesOnMapLayerToolStripMenuItem
        '
        Me.SelectedFeaturesOnMapLayerToolStripMenuItem.Name = "SelectedFeaturesOnMapLayerToolStripMenuItem"
        Me.SelectedFeaturesOnMapLayerToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.SelectedFeaturesOnMapLayerToolStripMenuItem.Text = "Selected features on map layer"
        '
        'SelectionBehaviourToolStripMenuItem
        '
        Me.SelectionBehaviourToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnlySelectShapefasterToolStripMenuItem, Me.IdentifyloadDataForShapeslowerToolStripMenuItem})
        Me.SelectionBehaviourToolStripMenuItem.Name = "SelectionBehaviourToolStripMenuItem"
        Me.SelectionBehaviourToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.SelectionBehaviourToolStripMenuItem.Text = "Selection behaviour"
        '
        'OnlySelectShapefasterToolStripMenuItem
        '
        Me.OnlySelectShapefasterToolStripMenuItem.Name = "OnlySelectShapefasterToolStripMenuItem"
        Me.OnlySelectShapefasterToolStripMenuItem.Size = New System.Drawing.Size(345, 24)
        Me.OnlySelectShapefasterToolStripMenuItem.Text = "Only select polygon (faster)"
        '
        'IdentifyloadDataForShapeslowerToolStripMenuItem
        '
        Me.IdentifyloadDataForShapeslowerToolStripMenuItem.Name = "IdentifyloadDataForShapeslowerToolStripMenuItem"
        Me.IdentifyloadDataForShapeslowerToolStripMenuItem.Size = New System.Drawing.Size(345, 24)
        Me.IdentifyloadDataForShapeslowerToolStripMenuItem.Text = "Identify (load data) for polygon (slower)"
        '
        'PolygonListSelectToolStripMenuItem
        '
        Me.PolygonListSelectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomToShapeToolStripMenuItem, Me.SelectPolygonToolStripMenuItem})
        Me.PolygonListSelectToolStripMenuItem.Name = "PolygonListSelectToolStripMenuItem"
        Me.PolygonListSelectToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.PolygonListSelectToolStripMenuItem.Text = "Polygon selected in list"
        '
        'ZoomToShapeToolStripMenuItem
        '
        Me.ZoomToShapeToolStripMenuItem.Name = "ZoomToShapeToolStripMenuItem"
        Me.ZoomToShapeToolStripMenuItem.Size = New System.Drawing.Size(195, 24)
        Me.ZoomToShapeToolStripMenuItem.Text = "Zoom to polygon"
        '
        'SelectPolygonToolStripMenuItem
        '
        Me.SelectPolygonToolStripMenuItem.Name = "SelectPolygonToolStripMenuItem"
        Me.SelectPolygonToolStripMenuItem.Size = New System.Drawing.Size(195, 24)
        Me.SelectPolygonToolStripMenuItem.Text = "Select polygon"
        '
        'SelectShapesInAllLayersToolStripMenuItem
        '
        Me.SelectShapesInAllLayersToolStripMenuItem.Name = "SelectShapesInAllLayersToolStripMenuItem"
        Me.SelectShapesInAllLayersToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.SelectShapesInAllLayersToolStripMenuItem.Text = "Select shapes in all layers"
        '
        'AutomaticallyGetAreaForNewShapesToolStripMenuItem
        '
        Me.AutomaticallyGetAreaForNewShapesToolStripMenuItem.Name = "AutomaticallyGetAreaForNewShapesToolStripMenuItem"
        Me.AutomaticallyGetAreaForNewShapesToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.AutomaticallyGetAreaForNewShapesToolStripMenuItem.Text = "Automatically get area for new shapes"
        '
        'DisplayFeatureImpactsToolStripMenuItem
        '
        Me.DisplayFeatureImpactsToolStripMenuItem.Name = "DisplayFeatureImpactsToolStripMenuItem"
        Me.DisplayFeatureImpactsToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.DisplayFeatureImpactsToolStripMenuItem.Text = "Display feature impacts"
        '
        'AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem
        '
        Me.AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem.Name = "AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem"
        Me.AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem.Text = "Automatically categorise spatial HSI results"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(361, 6)
        '
        'DisplayDiagnosticInfoToolStripMenuItem
        '
        Me.DisplayDiagnosticInfoToolStripMenuItem.Name = "DisplayDiagnosticInfoToolStripMenuItem"
        Me.DisplayDiagnosticInfoToolStripMenuItem.Size = New System.Drawing.Size(364, 24)
        Me.DisplayDiagnosticInfoToolStripMenuItem.Text = "Display diagnostic info (admin)"
        '
        'AdminToolStripMenuItem
        '
        Me.AdminToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProcessAllNUTSToNUTS3ToolStripMenuItem, Me.ImportNUTS3SpatialDataToolStripMenuItem, Me.TempToolStripMenuItem1})
        Me.AdminToolStripMenuItem.Name = "AdminToolStripMenuItem"
        Me.AdminToolStripMenuItem.Size = New System.Drawing.Size(65, 24)
        Me.AdminToolStripMenuItem.Text = "Admin"
        '
        'ProcessAllNUTSToNUTS3ToolStripMenuItem
        '
        Me.ProcessAllNUTSToNUTS3ToolStripMenuItem.Name = "ProcessAllNUTSToNUTS3ToolStripMenuItem"
        Me.ProcessAllNUTSToNUTS3ToolStripMenuItem.Size = New System.Drawing.Size(257, 24)
        Me.ProcessAllNUTSToNUTS3ToolStripMenuItem.Text = "Process All NUTS to NUTS3"
        '
        'ImportNUTS3SpatialDataToolStripMenuItem
        '
        Me.ImportNUTS3SpatialDataToolStripMenuItem.Name = "ImportNUTS3SpatialDataToolStripMenuItem"
        Me.ImportNUTS3SpatialDataToolStripMenuItem.Size = New System.Drawing.Size(257, 24)
        Me.ImportNUTS3SpatialDataToolStripMenuItem.Text = "Import NUTS3 spatial data"
        '
        'TempToolStripMenuItem1
        '
        Me.TempToolStripMenuItem1.Name = "TempToolStripMenuItem1"
        Me.TempToolStripMenuItem1.Size = New System.Drawing.Size(257, 24)
        Me.TempToolStripMenuItem1.Text = "Temp"
        '
        'DevelopmentToolStripMenuItem
        '
        Me.DevelopmentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SnapshotToolStripMenuItem, Me.ScreenShotToolStripMenuItem, Me.CloneSelectedToolStripMenuItem, Me.MergeShapesToolStripMenuItem, Me.AddFieldsToolStripMenuItem, Me.IndirectPathToolStripMenuItem, Me.AlternativeIndirectPathToolStripMenuItem, Me.DirectPathsBetweenShapesToolStripMenuItem, Me.ZonesOfInfluenceToolStripMenuItem, Me.ZoomToCoordinatesToolStripMenuItem, Me.AddCicleAtCoordinatesToolStripMenuItem, Me.UniqueItemsInDbToolStripMenuItem, Me.CreateMemoryLayerToolStripMenuItem, Me.ProcessOtherGISDataToolStripMenuItem, Me.GetSpatialDataForSelectedFeatureToolStripMenuItem, Me.EditFieldNameToolStripMenuItem, Me.InsertFieldToolStripMenuItem, Me.ChangeDbfFieldSizeToolStripMenuItem, Me.SelectShapesRecursiveToolStripMenuItem, Me.DrawLineToolStripMenuItem, Me.SaveLineToolStripMenuItem})
        Me.DevelopmentToolStripMenuItem.Name = "DevelopmentToolStripMenuItem"
        Me.DevelopmentToolStripMenuItem.Size = New System.Drawing.Size(111, 24)
        Me.DevelopmentToolStripMenuItem.Text = "Development"
        '
        'SnapshotToolStripMenuItem
        '
        Me.SnapshotToolStripMenuItem.Name = "SnapshotToolStripMenuItem"
        Me.SnapshotToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.SnapshotToolStripMenuItem.Text = "Snapshot"
        '
        'ScreenShotToolStripMenuItem
        '
        Me.ScreenShotToolStripMenuItem.Name = "ScreenShotToolStripMenuItem"
        Me.ScreenShotToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.ScreenShotToolStripMenuItem.Text = "Screen shot"
        '
        'CloneSelectedToolStripMenuItem
        '
        Me.CloneSelectedToolStripMenuItem.Name = "CloneSelectedToolStripMenuItem"
        Me.CloneSelectedToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.CloneSelectedToolStripMenuItem.Text = "Clone selected"
        '
        'MergeShapesToolStripMenuItem
        '
        Me.MergeShapesToolStripMenuItem.Name = "MergeShapesToolStripMenuItem"
        Me.MergeShapesToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.MergeShapesToolStripMenuItem.Text = "Merge shapes"
        '
        'AddFieldsToolStripMenuItem
        '
        Me.AddFieldsToolStripMenuItem.Name = "AddFieldsToolStripMenuItem"
        Me.AddFieldsToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.AddFieldsToolStripMenuItem.Text = "Add fields"
        '
        'IndirectPathToolStripMenuItem
        '
        Me.IndirectPathToolStripMenuItem.Name = "IndirectPathToolStripMenuItem"
        Me.IndirectPathToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.IndirectPathToolStripMenuItem.Text = "Indirect path"
        '
        'AlternativeIndirectPathToolStripMenuItem
        '
        Me.AlternativeIndirectPathToolStripMenuItem.Name = "AlternativeIndirectPathToolStripMenuItem"
        Me.AlternativeIndirectPathToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.AlternativeIndirectPathToolStripMenuItem.Text = "Alternative indirect path"
        '
        'DirectPathsBetweenShapesToolStripMenuItem
        '
        Me.DirectPathsBetweenShapesToolStripMenuItem.Name = "DirectPathsBetweenShapesToolStripMenuItem"
        Me.DirectPathsBetweenShapesToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.DirectPathsBetweenShapesToolStripMenuItem.Text = "Direct paths between shapes"
        '
        'ZonesOfInfluenceToolStripMenuItem
        '
        Me.ZonesOfInfluenceToolStripMenuItem.Name = "ZonesOfInfluenceToolStripMenuItem"
        Me.ZonesOfInfluenceToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.ZonesOfInfluenceToolStripMenuItem.Text = "Zones of influence"
        '
        'ZoomToCoordinatesToolStripMenuItem
        '
        Me.ZoomToCoordinatesToolStripMenuItem.Name = "ZoomToCoordinatesToolStripMenuItem"
        Me.ZoomToCoordinatesToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.ZoomToCoordinatesToolStripMenuItem.Text = "Zoom to coordinates"
        '
        'AddCicleAtCoordinatesToolStripMenuItem
        '
        Me.AddCicleAtCoordinatesToolStripMenuItem.Name = "AddCicleAtCoordinatesToolStripMenuItem"
        Me.AddCicleAtCoordinatesToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.AddCicleAtCoordinatesToolStripMenuItem.Text = "Add cicle at coordinates"
        '
        'UniqueItemsInDbToolStripMenuItem
        '
        Me.UniqueItemsInDbToolStripMenuItem.Name = "UniqueItemsInDbToolStripMenuItem"
        Me.UniqueItemsInDbToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.UniqueItemsInDbToolStripMenuItem.Text = "Unique items in db"
        '
        'CreateMemoryLayerToolStripMenuItem
        '
        Me.CreateMemoryLayerToolStripMenuItem.Name = "CreateMemoryLayerToolStripMenuItem"
        Me.CreateMemoryLayerToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.CreateMemoryLayerToolStripMenuItem.Text = "Create memory layer"
        '
        'ProcessOtherGISDataToolStripMenuItem
        '
        Me.ProcessOtherGISDataToolStripMenuItem.Name = "ProcessOtherGISDataToolStripMenuItem"
        Me.ProcessOtherGISDataToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.ProcessOtherGISDataToolStripMenuItem.Text = "Process other GIS data"
        '
        'GetSpatialDataForSelectedFeatureToolStripMenuItem
        '
        Me.GetSpatialDataForSelectedFeatureToolStripMenuItem.Name = "GetSpatialDataForSelectedFeatureToolStripMenuItem"
        Me.GetSpatialDataForSelectedFeatureToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.GetSpatialDataForSelectedFeatureToolStripMenuItem.Text = "Get spatial data for selected feature"
        '
        'EditFieldNameToolStripMenuItem
        '
        Me.EditFieldNameToolStripMenuItem.Name = "EditFieldNameToolStripMenuItem"
        Me.EditFieldNameToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.EditFieldNameToolStripMenuItem.Text = "Edit field name"
        '
        'InsertFieldToolStripMenuItem
        '
        Me.InsertFieldToolStripMenuItem.Name = "InsertFieldToolStripMenuItem"
        Me.InsertFieldToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.InsertFieldToolStripMenuItem.Text = "Insert field"
        '
        'ChangeDbfFieldSizeToolStripMenuItem
        '
        Me.ChangeDbfFieldSizeToolStripMenuItem.Name = "ChangeDbfFieldSizeToolStripMenuItem"
        Me.ChangeDbfFieldSizeToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.ChangeDbfFieldSizeToolStripMenuItem.Text = "Change dbf field size"
        '
        'SelectShapesRecursiveToolStripMenuItem
        '
        Me.SelectShapesRecursiveToolStripMenuItem.Name = "SelectShapesRecursiveToolStripMenuItem"
        Me.SelectShapesRecursiveToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.SelectShapesRecursiveToolStripMenuItem.Text = "Select shapes recursive"
        '
        'DrawLineToolStripMenuItem
        '
        Me.DrawLineToolStripMenuItem.Name = "DrawLineToolStripMenuItem"
        Me.DrawLineToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.DrawLineToolStripMenuItem.Text = "Draw line"
        '
        'SaveLineToolStripMenuItem
        '
        Me.SaveLineToolStripMenuItem.Name = "SaveLineToolStripMenuItem"
        Me.SaveLineToolStripMenuItem.Size = New System.Drawing.Size(316, 24)
        Me.SaveLineToolStripMenuItem.Text = "Save line"
        '
        'Dev2ToolStripMenuItem
        '
        Me.Dev2ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateHolesInSelectedShapeToolStripMenuItem, Me.SelectFeaturesWithinASpecifiedDistanceToolStripMenuItem, Me.CreateSpecifiedBufferDistanceForSelectedShapesToolStripMenuItem, Me.BufferShapeByShapeToolStripMenuItem, Me.MergeSelectedBufferToolStripMenuItem, Me.IntersectionOfMergedToolStripMenuItem, Me.DissolveToolStripMenuItem, Me.AggergateToolStripMenuItem, Me.MyMergeToolStripMenuItem, Me.DeleteShapePartsToolStripMenuItem, Me.CustomTilesToolStripMenuItem, Me.MergeSelectedShapesByDistanceToolStripMenuItem, Me.BackgroundWorkerTestToolStripMenuItem, Me.TempToolStripMenuItem})
        Me.Dev2ToolStripMenuItem.Name = "Dev2ToolStripMenuItem"
        Me.Dev2ToolStripMenuItem.Size = New System.Drawing.Size(59, 24)
        Me.Dev2ToolStripMenuItem.Text = "Dev 2"
        '
        'CreateHolesInSelectedShapeToolStripMenuItem
        '
        Me.CreateHolesInSelectedShapeToolStripMenuItem.Name = "CreateHolesInSelectedShapeToolStripMenuItem"
        Me.CreateHolesInSelectedShapeToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.CreateHolesInSelectedShapeToolStripMenuItem.Text = "Create hole(s) in selected polygon"
        '
        'SelectFeaturesWithinASpecifiedDistanceToolStripMenuItem
        '
        Me.SelectFeaturesWithinASpecifiedDistanceToolStripMenuItem.Name = "SelectFeaturesWithinASpecifiedDistanceToolStripMenuItem"
        Me.SelectFeaturesWithinASpecifiedDistanceToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.SelectFeaturesWithinASpecifiedDistanceToolStripMenuItem.Text = "Select features within a specified distance"
        '
        'CreateSpecifiedBufferDistanceForSelectedShapesToolStripMenuItem
        '
        Me.CreateSpecifiedBufferDistanceForSelectedShapesToolStripMenuItem.Name = "CreateSpecifiedBufferDistanceForSelectedShapesToolStripMenuItem"
        Me.CreateSpecifiedBufferDistanceForSelectedShapesToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.CreateSpecifiedBufferDistanceForSelectedShapesToolStripMenuItem.Text = "Create specified buffer distance for selected polygon(s)"
        '
        'BufferShapeByShapeToolStripMenuItem
        '
        Me.BufferShapeByShapeToolStripMenuItem.Name = "BufferShapeByShapeToolStripMenuItem"
        Me.BufferShapeByShapeToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.BufferShapeByShapeToolStripMenuItem.Text = "Buffer polygon"
        '
        'MergeSelectedBufferToolStripMenuItem
        '
        Me.MergeSelectedBufferToolStripMenuItem.Name = "MergeSelectedBufferToolStripMenuItem"
        Me.MergeSelectedBufferToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.MergeSelectedBufferToolStripMenuItem.Text = "Merge selected buffer"
        '
        'IntersectionOfMergedToolStripMenuItem
        '
        Me.IntersectionOfMergedToolStripMenuItem.Name = "IntersectionOfMergedToolStripMenuItem"
        Me.IntersectionOfMergedToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.IntersectionOfMergedToolStripMenuItem.Text = "Intersection of merged"
        '
        'DissolveToolStripMenuItem
        '
        Me.DissolveToolStripMenuItem.Name = "DissolveToolStripMenuItem"
        Me.DissolveToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.DissolveToolStripMenuItem.Text = "Dissolve"
        '
        'AggergateToolStripMenuItem
        '
        Me.AggergateToolStripMenuItem.Name = "AggergateToolStripMenuItem"
        Me.AggergateToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.AggergateToolStripMenuItem.Text = "Aggergate"
        '
        'MyMergeToolStripMenuItem
        '
        Me.MyMergeToolStripMenuItem.Name = "MyMergeToolStripMenuItem"
        Me.MyMergeToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.MyMergeToolStripMenuItem.Text = "My Merge"
        '
        'DeleteShapePartsToolStripMenuItem
        '
        Me.DeleteShapePartsToolStripMenuItem.Name = "DeleteShapePartsToolStripMenuItem"
        Me.DeleteShapePartsToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.DeleteShapePartsToolStripMenuItem.Text = "Delete polygon parts"
        '
        'CustomTilesToolStripMenuItem
        '
        Me.CustomTilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ESRIToolStripMenuItem, Me.OpenTopoToolStripMenuItem, Me.AzureToolStripMenuItem, Me.OSMToolStripMenuItem, Me.MapTilerToolStripMenuItem, Me.ESRIHybridToolStripMenuItem, Me.CopernicusToolStripMenuItem, Me.WMSLayerToolStripMenuItem, Me.WMSTToolStripMenuItem, Me.GoogleToolStripMenuItem, Me.G2ToolStripMenuItem, Me.G3ToolStripMenuItem, Me.EOXToolStripMenuItem})
        Me.CustomTilesToolStripMenuItem.Name = "CustomTilesToolStripMenuItem"
        Me.CustomTilesToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.CustomTilesToolStripMenuItem.Text = "Custom tiles"
        '
        'ESRIToolStripMenuItem
        '
        Me.ESRIToolStripMenuItem.Name = "ESRIToolStripMenuItem"
        Me.ESRIToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.ESRIToolStripMenuItem.Text = "ESRI"
        '
        'OpenTopoToolStripMenuItem
        '
        Me.OpenTopoToolStripMenuItem.Name = "OpenTopoToolStripMenuItem"
        Me.OpenTopoToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.OpenTopoToolStripMenuItem.Text = "OpenTopo"
        '
        'AzureToolStripMenuItem
        '
        Me.AzureToolStripMenuItem.Name = "AzureToolStripMenuItem"
        Me.AzureToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.AzureToolStripMenuItem.Text = "Azure"
        '
        'OSMToolStripMenuItem
        '
        Me.OSMToolStripMenuItem.Name = "OSMToolStripMenuItem"
        Me.OSMToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.OSMToolStripMenuItem.Text = "OSM"
        '
        'MapTilerToolStripMenuItem
        '
        Me.MapTilerToolStripMenuItem.Name = "MapTilerToolStripMenuItem"
        Me.MapTilerToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.MapTilerToolStripMenuItem.Text = "MapTiler"
        '
        'ESRIHybridToolStripMenuItem
        '
        Me.ESRIHybridToolStripMenuItem.Name = "ESRIHybridToolStripMenuItem"
        Me.ESRIHybridToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.ESRIHybridToolStripMenuItem.Text = "ESRI Hybrid"
        '
        'CopernicusToolStripMenuItem
        '
        Me.CopernicusToolStripMenuItem.Name = "CopernicusToolStripMenuItem"
        Me.CopernicusToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.CopernicusToolStripMenuItem.Text = "Copernicus"
        '
        'WMSLayerToolStripMenuItem
        '
        Me.WMSLayerToolStripMenuItem.Name = "WMSLayerToolStripMenuItem"
        Me.WMSLayerToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.WMSLayerToolStripMenuItem.Text = "WMS layer"
        '
        'WMSTToolStripMenuItem
        '
        Me.WMSTToolStripMenuItem.Name = "WMSTToolStripMenuItem"
        Me.WMSTToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.WMSTToolStripMenuItem.Text = "WMST"
        '
        'GoogleToolStripMenuItem
        '
        Me.GoogleToolStripMenuItem.Name = "GoogleToolStripMenuItem"
        Me.GoogleToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.GoogleToolStripMenuItem.Text = "Google"
        '
        'G2ToolStripMenuItem
        '
        Me.G2ToolStripMenuItem.Name = "G2ToolStripMenuItem"
        Me.G2ToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.G2ToolStripMenuItem.Text = "G2"
        '
        'G3ToolStripMenuItem
        '
        Me.G3ToolStripMenuItem.Name = "G3ToolStripMenuItem"
        Me.G3ToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.G3ToolStripMenuItem.Text = "G3"
        '
        'EOXToolStripMenuItem
        '
        Me.EOXToolStripMenuItem.Name = "EOXToolStripMenuItem"
        Me.EOXToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.EOXToolStripMenuItem.Text = "EOX"
        '
        'MergeSelectedShapesByDistanceToolStripMenuItem
        '
        Me.MergeSelectedShapesByDistanceToolStripMenuItem.Name = "MergeSelectedShapesByDistanceToolStripMenuItem"
        Me.MergeSelectedShapesByDistanceToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.MergeSelectedShapesByDistanceToolStripMenuItem.Text = "Merge selected shapes by distance"
        '
        'BackgroundWorkerTestToolStripMenuItem
        '
        Me.BackgroundWorkerTestToolStripMenuItem.Name = "BackgroundWorkerTestToolStripMenuItem"
        Me.BackgroundWorkerTestToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.BackgroundWorkerTestToolStripMenuItem.Text = "Background Worker Test"
        '
        'TempToolStripMenuItem
        '
        Me.TempToolStripMenuItem.Name = "TempToolStripMenuItem"
        Me.TempToolStripMenuItem.Size = New System.Drawing.Size(445, 24)
        Me.TempToolStripMenuItem.Text = "Temp"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnlineHelpCentreToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'OnlineHelpCentreToolStripMenuItem
        '
        Me.OnlineHelpCentreToolStripMenuItem.Name = "OnlineHelpCentreToolStripMenuItem"
        Me.OnlineHelpCentreToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.OnlineHelpCentreToolStripMenuItem.Size = New System.Drawing.Size(228, 24)
        Me.OnlineHelpCentreToolStripMenuItem.Text = "Online Help Centre"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel2, Me.ToolStripProgressBar1, Me.ToolStripProgressBar2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 667)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1355, 25)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(153, 20)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(929, 21)
        Me.ToolStripStatusLabel6.Spring = True
        Me.ToolStripStatusLabel6.Text = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripStatusLabel6.Visible = False
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Image = CType(resources.GetObject("ToolStripStatusLabel2.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel2.IsLink = True
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(16, 21)
        Me.ToolStripStatusLabel2.ToolTipText = "Stop the current calculation process"
        Me.ToolStripStatusLabel2.Visible = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(133, 20)
        Me.ToolStripProgressBar1.Visible = False
        '
        'ToolStripProgressBar2
        '
        Me.ToolStripProgressBar2.Name = "ToolStripProgressBar2"
        Me.ToolStripProgressBar2.Size = New System.Drawing.Size(100, 20)
        Me.ToolStripProgressBar2.Visible = False
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer5)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1355, 600)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 28)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1355, 639)
        Me.ToolStripContainer1.TabIndex = 2
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.ToolStripContainer13)
        Me.SplitContainer5.Size = New System.Drawing.Size(1355, 600)
        Me.SplitContainer5.SplitterDistance = 932
        Me.SplitContainer5.SplitterWidth = 5
        Me.SplitContainer5.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStripContainer6)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStripContainer15)
        Me.SplitContainer1.Size = New System.Drawing.Size(932, 600)
        Me.SplitContainer1.SplitterDistance = 272
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'ToolStripContainer6
        '
        '
        'ToolStripContainer6.ContentPanel
        '
        Me.ToolStripContainer6.ContentPanel.Controls.Add(Me.SplitContainer2)
        Me.ToolStripContainer6.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer6.ContentPanel.Size = New System.Drawing.Size(272, 575)
        Me.ToolStripContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer6.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer6.Name = "ToolStripContainer6"
        Me.ToolStripContainer6.Size = New System.Drawing.Size(272, 600)
        Me.ToolStripContainer6.TabIndex = 2
        Me.ToolStripContainer6.Text = "ToolStripContainer6"
        '
        'ToolStripContainer6.TopToolStripPanel
        '
        Me.ToolStripContainer6.TopToolStripPanel.Controls.Add(Me.ToolStrip5)
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer2.Size = New System.Drawing.Size(272, 575)
        Me.SplitContainer2.SplitterDistance = 200
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 1
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage16)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(272, 200)
        Me.TabControl2.TabIndex = 2
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ToolStripContainer3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Size = New System.Drawing.Size(264, 171)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Layers"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ToolStripContainer3
        '
        '
        'ToolStripContainer3.ContentPanel
        '
        Me.ToolStripContainer3.ContentPanel.Controls.Add(Me.LayerGrid)
        Me.ToolStripContainer3.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer3.ContentPanel.Size = New System.Drawing.Size(256, 138)
        Me.ToolStripContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer3.Location = New System.Drawing.Point(4, 4)
        Me.ToolStripContainer3.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer3.Name = "ToolStripContainer3"
        Me.ToolStripContainer3.Size = New System.Drawing.Size(256, 163)
        Me.ToolStripContainer3.TabIndex = 1
        Me.ToolStripContainer3.Text = "ToolStripContainer3"
        '
        'ToolStripContainer3.TopToolStripPanel
        '
        Me.ToolStripContainer3.TopToolStripPanel.Controls.Add(Me.ToolStrip3)
        '
        'LayerGrid
        '
        Me.LayerGrid.AllowUserToAddRows = False
        Me.LayerGrid.AllowUserToDeleteRows = False
        Me.LayerGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LayerGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayerGrid.Location = New System.Drawing.Point(0, 0)
        Me.LayerGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.LayerGrid.Name = "LayerGrid"
        Me.LayerGrid.RowHeadersVisible = False
        Me.LayerGrid.Size = New System.Drawing.Size(256, 138)
        Me.LayerGrid.TabIndex = 22
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton29, Me.ToolStripButton28, Me.ToolStripButton19, Me.ToolStripButton30, Me.ToolStripButton31, Me.ToolStripButton21, Me.ToolStripButton35})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStrip3.Size = New System.Drawing.Size(164, 25)
        Me.ToolStrip3.TabIndex = 0
        '
        'ToolStripButton29
        '
        Me.ToolStripButton29.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton29.Image = CType(resources.GetObject("ToolStripButton29.Image"), System.Drawing.Image)
    End Sub

End Class
