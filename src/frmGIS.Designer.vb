Partial Class frmGIS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGIS))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewFEASTProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFEASTProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFEASTProjectAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveMapAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File9ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LandscapeFeaturesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BiodiversityMonitoringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapEditingToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayerPanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MetricsPanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapLegendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LandscapeFeaturePaletteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindLocationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomToCurrentLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToEuropeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToDefaultLocatonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenCurrentLocationInGoogleMapsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ESRIWorldImageryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sentinel2CloudlessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenStreetMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopographicOpenTopoMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HybridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SatelliteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearCachedMapsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FeaturesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GetAreaForSelectedFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowDataForSelectedFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowImpactIconsForSelectedFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowImpactDataForSelectedFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowMapDataForSelectedFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowMapDataForAllFeaturesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeasuringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AreaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DistanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LinkNewShapesToLandscapeFeatureDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpatialMetricCalculationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllFeaturesOnMapLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectedFeaturesOnMapLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectionBehaviourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlySelectShapefasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IdentifyloadDataForShapeslowerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PolygonListSelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToShapeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectPolygonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectShapesInAllLayersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutomaticallyGetAreaForNewShapesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayFeatureImpactsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.DisplayDiagnosticInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdminToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcessAllNUTSToNUTS3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportNUTS3SpatialDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TempToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DevelopmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SnapshotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScreenShotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloneSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MergeShapesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndirectPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlternativeIndirectPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DirectPathsBetweenShapesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZonesOfInfluenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToCoordinatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddCicleAtCoordinatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UniqueItemsInDbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateMemoryLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcessOtherGISDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GetSpatialDataForSelectedFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditFieldNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeDbfFieldSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectShapesRecursiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrawLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Dev2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateHolesInSelectedShapeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectFeaturesWithinASpecifiedDistanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateSpecifiedBufferDistanceForSelectedShapesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BufferShapeByShapeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MergeSelectedBufferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IntersectionOfMergedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DissolveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggergateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyMergeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteShapePartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomTilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ESRIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTopoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AzureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OSMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapTilerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ESRIHybridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopernicusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WMSLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WMSTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GoogleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.G2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.G3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EOXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MergeSelectedShapesByDistanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorkerTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TempToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlineHelpCentreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripProgressBar2 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer6 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer3 = New System.Windows.Forms.ToolStripContainer()
        Me.LayerGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton29 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton28 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton30 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton31 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton21 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton35 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer9 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer12 = New System.Windows.Forms.ToolStripContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.BioMonResults = New System.Windows.Forms.DataGridView()
        Me.ToolStrip11 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton52 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripTextBox7 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton51 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton54 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton55 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ShapeGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.LayerColGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.CatSettingsGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton18 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton38 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer8 = New System.Windows.Forms.ToolStripContainer()
        Me.CheckedListBox3 = New System.Windows.Forms.CheckedListBox()
        Me.ToolStrip9 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton41 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton42 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton20 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton43 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton60 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripContainer15 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStripContainer16 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer14 = New System.Windows.Forms.ToolStripContainer()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DGV_DataSplit = New System.Windows.Forms.DataGridView()
        Me.NewLIDList = New System.Windows.Forms.ListBox()
        Me.sortgrid = New System.Windows.Forms.DataGridView()
        Me.DGV_DataMerge = New System.Windows.Forms.DataGridView()
        Me.ChartData = New System.Windows.Forms.DataGridView()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ImpactLIDGrid = New System.Windows.Forms.DataGridView()
        Me.KeyGrid = New System.Windows.Forms.DataGridView()
        Me.GeoDataMajGrid = New System.Windows.Forms.DataGridView()
        Me.GeoDataSumGrid = New System.Windows.Forms.DataGridView()
        Me.MapDataHidden = New System.Windows.Forms.DataGridView()
        Me.SimpleSearchFiltersGrid = New System.Windows.Forms.DataGridView()
        Me.DeleteList = New System.Windows.Forms.ListBox()
        Me.CatTempGrid = New System.Windows.Forms.DataGridView()
        Me.BMCatsInvisList = New System.Windows.Forms.ListBox()
        Me.FeatureInfoGrid = New System.Windows.Forms.DataGridView()
        Me.LayerSelectList = New System.Windows.Forms.ListBox()
        Me.BioMonImpGrid = New System.Windows.Forms.DataGridView()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.ColLabel = New System.Windows.Forms.Label()
        Me.QuESSA_Impact = New System.Windows.Forms.DataGridView()
        Me.ImpactGrid = New System.Windows.Forms.DataGridView()
        Me.LandDataGrid = New System.Windows.Forms.DataGridView()
        Me.AxMap1 = New AxMapWinGIS.AxMap()
        Me.ToolStripContainer11 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabControl6 = New System.Windows.Forms.TabControl()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.TabControl7 = New System.Windows.Forms.TabControl()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.MapDataGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.AttributeTableGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage18 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer4 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl8 = New System.Windows.Forms.TabControl()
        Me.TabPage19 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer17 = New System.Windows.Forms.ToolStripContainer()
        Me.FeatureDataGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip16 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton34 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel9 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton44 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton45 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage20 = New System.Windows.Forms.TabPage()
        Me.WebBrowser5 = New System.Windows.Forms.WebBrowser()
        Me.TabPage21 = New System.Windows.Forms.TabPage()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBox3 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.CalcDataGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage24 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser()
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton50 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip14 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton23 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAFSA = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAFSP = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonArable = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonBuilding = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonCaves = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonGrass = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonHedge = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonIsolatedTrees = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonLandStrips = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonOrchards = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonScrub = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSRC = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonStonewalls = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonTerraces = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRoadRail = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonTreesLine = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDitch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonWetlands = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonPond = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRiver = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonVines = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonWood = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonUrban = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip13 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton25 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton56 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton57 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton59 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton58 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton62 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton61 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton63 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton64 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton65 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton66 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton67 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton68 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton39 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton40 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip15 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton32 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer13 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl5 = New System.Windows.Forms.TabControl()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer5 = New System.Windows.Forms.ToolStripContainer()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LIDList = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TargetGrid = New System.Windows.Forms.DataGridView()
        Me.BiblioList = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.IndirectGrid = New System.Windows.Forms.DataGridView()
        Me.IndirectStrings = New System.Windows.Forms.DataGridView()
        Me.RouteGrid = New System.Windows.Forms.DataGridView()
        Me.RouteGridRev = New System.Windows.Forms.DataGridView()
        Me.IndirectList = New System.Windows.Forms.ListBox()
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox4 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton26 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton24 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton27 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer10 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl9 = New System.Windows.Forms.TabControl()
        Me.TabPage22 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.WebBrowser4 = New System.Windows.Forms.WebBrowser()
        Me.TabPage23 = New System.Windows.Forms.TabPage()
        Me.WebBrowser6 = New System.Windows.Forms.WebBrowser()
        Me.ToolStrip12 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox15 = New System.Windows.Forms.ToolStripComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.MetSetGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer19 = New System.Windows.Forms.ToolStripContainer()
        Me.MapFieldGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip19 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllSpatialHSIsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton72 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer18 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip18 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel10 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton49 = New System.Windows.Forms.ToolStripButton()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.ToolStrip17 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton70 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton69 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.SumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebBrowser3 = New System.Windows.Forms.WebBrowser()
        Me.ToolStrip10 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton53 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton37 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton36 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton48 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton33 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton22 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton46 = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomInboostToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MeasureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectionBoxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IdentifyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditShapesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveEditsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddShapeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveShapeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteShapeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FinishAddingShapeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinishSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenDataAllocationToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveLayerAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStripContainer6.ContentPanel.SuspendLayout()
        Me.ToolStripContainer6.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer6.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.ToolStripContainer3.ContentPanel.SuspendLayout()
        Me.ToolStripContainer3.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer3.SuspendLayout()
        CType(Me.LayerGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.ToolStripContainer9.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer9.ContentPanel.SuspendLayout()
        Me.ToolStripContainer9.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer9.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStripContainer12.ContentPanel.SuspendLayout()
        Me.ToolStripContainer12.SuspendLayout()
        CType(Me.BioMonResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip11.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.ShapeGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.LayerColGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        CType(Me.CatSettingsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.ToolStripContainer8.ContentPanel.SuspendLayout()
        Me.ToolStripContainer8.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer8.SuspendLayout()
        Me.ToolStrip9.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.ToolStripContainer15.ContentPanel.SuspendLayout()
        Me.ToolStripContainer15.LeftToolStripPanel.SuspendLayout()
        Me.ToolStripContainer15.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer15.SuspendLayout()
        Me.ToolStripContainer16.ContentPanel.SuspendLayout()
        Me.ToolStripContainer16.LeftToolStripPanel.SuspendLayout()
        Me.ToolStripContainer16.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ToolStripContainer14.ContentPanel.SuspendLayout()
        Me.ToolStripContainer14.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DGV_DataSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sortgrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_DataMerge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImpactLIDGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KeyGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GeoDataMajGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GeoDataSumGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MapDataHidden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleSearchFiltersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CatTempGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FeatureInfoGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BioMonImpGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QuESSA_Impact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImpactGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LandDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer11.ContentPanel.SuspendLayout()
        Me.ToolStripContainer11.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer11.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabControl6.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.TabControl7.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        CType(Me.MapDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage11.SuspendLayout()
        CType(Me.AttributeTableGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage18.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.ToolStripContainer4.ContentPanel.SuspendLayout()
        Me.ToolStripContainer4.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer4.SuspendLayout()
        Me.TabControl8.SuspendLayout()
        Me.TabPage19.SuspendLayout()
        Me.ToolStripContainer17.ContentPanel.SuspendLayout()
        Me.ToolStripContainer17.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer17.SuspendLayout()
        CType(Me.FeatureDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip16.SuspendLayout()
        Me.TabPage20.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        CType(Me.CalcDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage24.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip7.SuspendLayout()
        Me.ToolStrip14.SuspendLayout()
        Me.ToolStrip13.SuspendLayout()
        Me.ToolStrip15.SuspendLayout()
        Me.ToolStripContainer13.ContentPanel.SuspendLayout()
        Me.ToolStripContainer13.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer13.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.ToolStripContainer5.ContentPanel.SuspendLayout()
        Me.ToolStripContainer5.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.TargetGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IndirectGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IndirectStrings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RouteGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RouteGridRev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.ToolStripContainer10.ContentPanel.SuspendLayout()
        Me.ToolStripContainer10.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer10.SuspendLayout()
        Me.TabControl9.SuspendLayout()
        Me.TabPage22.SuspendLayout()
        Me.TabPage23.SuspendLayout()
        Me.ToolStrip12.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.MetSetGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage13.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.ToolStripContainer19.ContentPanel.SuspendLayout()
        Me.ToolStripContainer19.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer19.SuspendLayout()
        CType(Me.MapFieldGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip19.SuspendLayout()
        Me.ToolStripContainer18.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer18.ContentPanel.SuspendLayout()
        Me.ToolStripContainer18.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer18.SuspendLayout()
        Me.ToolStrip18.SuspendLayout()
        Me.ToolStrip17.SuspendLayout()
        Me.ToolStrip10.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ContextMenuStrip3.SuspendLayout()
        Me.ContextMenuStrip4.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.EditToolStripMenuItem1, Me.MapToolStripMenuItem, Me.BackgroundMapToolStripMenuItem, Me.FeaturesToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.AdminToolStripMenuItem, Me.DevelopmentToolStripMenuItem, Me.Dev2ToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1355, 28)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewFEASTProjectToolStripMenuItem, Me.OpenFEASTProjectToolStripMenuItem, Me.SaveFEASTProjectAsToolStripMenuItem, Me.ToolStripMenuItem8, Me.NewMapToolStripMenuItem, Me.OpenMapToolStripMenuItem, Me.SaveMapToolStripMenuItem, Me.SaveMapAsToolStripMenuItem, Me.ToolStripMenuItem11, Me.RecentFilesToolStripMenuItem, Me.ToolStripMenuItem12, Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripMenuItem7, Me.PrintMapToolStripMenuItem, Me.ToolStripMenuItem4, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewFEASTProjectToolStripMenuItem
        '
        Me.NewFEASTProjectToolStripMenuItem.Image = CType(resources.GetObject("NewFEASTProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewFEASTProjectToolStripMenuItem.Name = "NewFEASTProjectToolStripMenuItem"
        Me.NewFEASTProjectToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.NewFEASTProjectToolStripMenuItem.Text = "New FEAST Project"
        '
        'OpenFEASTProjectToolStripMenuItem
        '
        Me.OpenFEASTProjectToolStripMenuItem.Image = CType(resources.GetObject("OpenFEASTProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenFEASTProjectToolStripMenuItem.Name = "OpenFEASTProjectToolStripMenuItem"
        Me.OpenFEASTProjectToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.OpenFEASTProjectToolStripMenuItem.Text = "Open FEAST Project"
        '
        'SaveFEASTProjectAsToolStripMenuItem
        '
        Me.SaveFEASTProjectAsToolStripMenuItem.Enabled = False
        Me.SaveFEASTProjectAsToolStripMenuItem.Image = CType(resources.GetObject("SaveFEASTProjectAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveFEASTProjectAsToolStripMenuItem.Name = "SaveFEASTProjectAsToolStripMenuItem"
        Me.SaveFEASTProjectAsToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.SaveFEASTProjectAsToolStripMenuItem.Text = "Save FEAST Project As..."
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(230, 6)
        '
        'NewMapToolStripMenuItem
        '
        Me.NewMapToolStripMenuItem.Enabled = False
        Me.NewMapToolStripMenuItem.Image = CType(resources.GetObject("NewMapToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewMapToolStripMenuItem.Name = "NewMapToolStripMenuItem"
        Me.NewMapToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewMapToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.NewMapToolStripMenuItem.Text = "New Map"
        '
        'OpenMapToolStripMenuItem
        '
        Me.OpenMapToolStripMenuItem.Enabled = False
        Me.OpenMapToolStripMenuItem.Image = CType(resources.GetObject("OpenMapToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenMapToolStripMenuItem.Name = "OpenMapToolStripMenuItem"
        Me.OpenMapToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenMapToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.OpenMapToolStripMenuItem.Text = "Open Map"
        '
        'SaveMapToolStripMenuItem
        '
        Me.SaveMapToolStripMenuItem.Enabled = False
        Me.SaveMapToolStripMenuItem.Image = CType(resources.GetObject("SaveMapToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveMapToolStripMenuItem.Name = "SaveMapToolStripMenuItem"
        Me.SaveMapToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveMapToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.SaveMapToolStripMenuItem.Text = "Save Map"
        '
        'SaveMapAsToolStripMenuItem
        '
        Me.SaveMapAsToolStripMenuItem.Enabled = False
        Me.SaveMapAsToolStripMenuItem.Name = "SaveMapAsToolStripMenuItem"
        Me.SaveMapAsToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.SaveMapAsToolStripMenuItem.Text = "Save Map As..."
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(230, 6)
        '
        'RecentFilesToolStripMenuItem
        '
        Me.RecentFilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File1ToolStripMenuItem, Me.File2ToolStripMenuItem, Me.File3ToolStripMenuItem, Me.File4ToolStripMenuItem, Me.File5ToolStripMenuItem, Me.File6ToolStripMenuItem, Me.File7ToolStripMenuItem, Me.File8ToolStripMenuItem, Me.File9ToolStripMenuItem, Me.File10ToolStripMenuItem})
        Me.RecentFilesToolStripMenuItem.Name = "RecentFilesToolStripMenuItem"
        Me.RecentFilesToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.RecentFilesToolStripMenuItem.Text = "Recent Files"
        '
        'File1ToolStripMenuItem
        '
        Me.File1ToolStripMenuItem.Name = "File1ToolStripMenuItem"
        Me.File1ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File1ToolStripMenuItem.Text = "File1"
        Me.File1ToolStripMenuItem.Visible = False
        '
        'File2ToolStripMenuItem
        '
        Me.File2ToolStripMenuItem.Name = "File2ToolStripMenuItem"
        Me.File2ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File2ToolStripMenuItem.Text = "File2"
        Me.File2ToolStripMenuItem.Visible = False
        '
        'File3ToolStripMenuItem
        '
        Me.File3ToolStripMenuItem.Name = "File3ToolStripMenuItem"
        Me.File3ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File3ToolStripMenuItem.Text = "File3"
        Me.File3ToolStripMenuItem.Visible = False
        '
        'File4ToolStripMenuItem
        '
        Me.File4ToolStripMenuItem.Name = "File4ToolStripMenuItem"
        Me.File4ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File4ToolStripMenuItem.Text = "File4"
        Me.File4ToolStripMenuItem.Visible = False
        '
        'File5ToolStripMenuItem
        '
        Me.File5ToolStripMenuItem.Name = "File5ToolStripMenuItem"
        Me.File5ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File5ToolStripMenuItem.Text = "File5"
        Me.File5ToolStripMenuItem.Visible = False
        '
        'File6ToolStripMenuItem
        '
        Me.File6ToolStripMenuItem.Name = "File6ToolStripMenuItem"
        Me.File6ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File6ToolStripMenuItem.Text = "File6"
        Me.File6ToolStripMenuItem.Visible = False
        '
        'File7ToolStripMenuItem
        '
        Me.File7ToolStripMenuItem.Name = "File7ToolStripMenuItem"
        Me.File7ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File7ToolStripMenuItem.Text = "File7"
        Me.File7ToolStripMenuItem.Visible = False
        '
        'File8ToolStripMenuItem
        '
        Me.File8ToolStripMenuItem.Name = "File8ToolStripMenuItem"
        Me.File8ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File8ToolStripMenuItem.Text = "File8"
        Me.File8ToolStripMenuItem.Visible = False
        '
        'File9ToolStripMenuItem
        '
        Me.File9ToolStripMenuItem.Name = "File9ToolStripMenuItem"
        Me.File9ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File9ToolStripMenuItem.Text = "File9"
        Me.File9ToolStripMenuItem.Visible = False
        '
        'File10ToolStripMenuItem
        '
        Me.File10ToolStripMenuItem.Name = "File10ToolStripMenuItem"
        Me.File10ToolStripMenuItem.Size = New System.Drawing.Size(117, 24)
        Me.File10ToolStripMenuItem.Text = "File10"
        Me.File10ToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(230, 6)
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LandscapeFeaturesToolStripMenuItem, Me.BiodiversityMonitoringToolStripMenuItem})
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.NewToolStripMenuItem.Text = "New layer"
        '
        'LandscapeFeaturesToolStripMenuItem
        '
        Me.LandscapeFeaturesToolStripMenuItem.Name = "LandscapeFeaturesToolStripMenuItem"
        Me.LandscapeFeaturesToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.LandscapeFeaturesToolStripMenuItem.Text = "Landscape features"
        '
        'BiodiversityMonitoringToolStripMenuItem
        '
        Me.BiodiversityMonitoringToolStripMenuItem.Name = "BiodiversityMonitoringToolStripMenuItem"
        Me.BiodiversityMonitoringToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.BiodiversityMonitoringToolStripMenuItem.Text = "Biodiversity monitoring"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.OpenToolStripMenuItem.Text = "Open layer"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.SaveAsToolStripMenuItem.Text = "Save Layer As..."
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(230, 6)
        '
        'PrintMapToolStripMenuItem
        '
        Me.PrintMapToolStripMenuItem.Name = "PrintMapToolStripMenuItem"
        Me.PrintMapToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintMapToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.PrintMapToolStripMenuItem.Text = "Print map"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(230, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(233, 24)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MapEditingToolsToolStripMenuItem, Me.LayerPanelToolStripMenuItem, Me.DataTableToolStripMenuItem, Me.MetricsPanelToolStripMenuItem, Me.MapLegendToolStripMenuItem, Me.LandscapeFeaturePaletteToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'MapEditingToolsToolStripMenuItem
        '
        Me.MapEditingToolsToolStripMenuItem.Checked = True
        Me.MapEditingToolsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MapEditingToolsToolStripMenuItem.Name = "MapEditingToolsToolStripMenuItem"
        Me.MapEditingToolsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.MapEditingToolsToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.MapEditingToolsToolStripMenuItem.Text = "Map editing tools"
        '
        'LayerPanelToolStripMenuItem
        '
        Me.LayerPanelToolStripMenuItem.Checked = True
        Me.LayerPanelToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LayerPanelToolStripMenuItem.Name = "LayerPanelToolStripMenuItem"
        Me.LayerPanelToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.LayerPanelToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.LayerPanelToolStripMenuItem.Text = "Layer panel"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()

    End Sub

End Class
