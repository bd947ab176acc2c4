Partial Class frmGIS
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripButton70 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton69 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolStripContainer19 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip19 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllSpatialHSIsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton72 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents SumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteFieldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenCurrentLocationInGoogleMapsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CustomTilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DGV_DataMerge As System.Windows.Forms.DataGridView
    Friend WithEvents SpatialMetricCalculationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllFeaturesOnMapLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectedFeaturesOnMapLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectionBehaviourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnlySelectShapefasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IdentifyloadDataForShapeslowerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton39 As System.Windows.Forms.ToolStripButton
    Friend WithEvents FeaturesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GetAreaForSelectedFeatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowDataForSelectedFeatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowMapDataForSelectedFeatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowMapDataForAllFeaturesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowImpactIconsForSelectedFeatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowImpactDataForSelectedFeatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ESRIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AzureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OSMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MapTilerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ESRIHybridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ESRIWorldImageryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopernicusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
