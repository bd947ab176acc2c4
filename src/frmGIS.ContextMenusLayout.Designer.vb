Partial Class frmGIS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGIS))
        Me.ToolStripButton46.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton46.Text = "Stop the current calculation process"
        Me.ToolStripButton46.Visible = False
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomInToolStripMenuItem, Me.ZoomInboostToolStripMenuItem, Me.ZoomOutToolStripMenuItem, Me.PanToolStripMenuItem, Me.ToolStripMenuItem1, Me.MeasureToolStripMenuItem, Me.ToolStripMenuItem2, Me.SelectToolStripMenuItem, Me.SelectionBoxToolStripMenuItem, Me.ClearSelectionToolStripMenuItem, Me.IdentifyToolStripMenuItem, Me.ToolStripMenuItem5, Me.EditShapesToolStripMenuItem, Me.CancelEditToolStripMenuItem, Me.SaveEditsToolStripMenuItem, Me.AddShapeToolStripMenuItem, Me.AddLineToolStripMenuItem, Me.EditPointsToolStripMenuItem, Me.MoveShapeToolStripMenuItem, Me.ToolStripMenuItem6, Me.DeleteShapeToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(187, 436)
        Me.ZoomInToolStripMenuItem.Image = CType(resources.GetObject("ZoomInToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ZoomInToolStripMenuItem.Name = "ZoomInToolStripMenuItem"
        Me.ZoomInToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.ZoomInToolStripMenuItem.Text = "Zoom In"
        Me.ZoomInboostToolStripMenuItem.Name = "ZoomInboostToolStripMenuItem"
        Me.ZoomInboostToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.ZoomInboostToolStripMenuItem.Text = "Zoom In (boost)"
        Me.ZoomOutToolStripMenuItem.Image = CType(resources.GetObject("ZoomOutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.ZoomOutToolStripMenuItem.Text = "Zoom Out"
        Me.PanToolStripMenuItem.Image = CType(resources.GetObject("PanToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PanToolStripMenuItem.Name = "PanToolStripMenuItem"
        Me.PanToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.PanToolStripMenuItem.Text = "Pan"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(183, 6)
        Me.MeasureToolStripMenuItem.Image = CType(resources.GetObject("MeasureToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MeasureToolStripMenuItem.Name = "MeasureToolStripMenuItem"
        Me.MeasureToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.MeasureToolStripMenuItem.Text = "Measure"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(183, 6)
        Me.SelectToolStripMenuItem.Image = CType(resources.GetObject("SelectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SelectToolStripMenuItem.Name = "SelectToolStripMenuItem"
        Me.SelectToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.SelectToolStripMenuItem.Text = "Select"
        Me.SelectionBoxToolStripMenuItem.Image = CType(resources.GetObject("SelectionBoxToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SelectionBoxToolStripMenuItem.Name = "SelectionBoxToolStripMenuItem"
        Me.SelectionBoxToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.SelectionBoxToolStripMenuItem.Text = "Selection box"
        Me.ClearSelectionToolStripMenuItem.Image = CType(resources.GetObject("ClearSelectionToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ClearSelectionToolStripMenuItem.Name = "ClearSelectionToolStripMenuItem"
        Me.ClearSelectionToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.ClearSelectionToolStripMenuItem.Text = "Clear selection"
        Me.IdentifyToolStripMenuItem.Image = CType(resources.GetObject("IdentifyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.IdentifyToolStripMenuItem.Name = "IdentifyToolStripMenuItem"
        Me.IdentifyToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.IdentifyToolStripMenuItem.Text = "Identify"
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(183, 6)
        Me.EditShapesToolStripMenuItem.Image = CType(resources.GetObject("EditShapesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditShapesToolStripMenuItem.Name = "EditShapesToolStripMenuItem"
        Me.EditShapesToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.EditShapesToolStripMenuItem.Text = "Edit shapes"
        Me.CancelEditToolStripMenuItem.Image = CType(resources.GetObject("CancelEditToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CancelEditToolStripMenuItem.Name = "CancelEditToolStripMenuItem"
        Me.CancelEditToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.CancelEditToolStripMenuItem.Text = "Cancel edit"
        Me.CancelEditToolStripMenuItem.Visible = False
        Me.SaveEditsToolStripMenuItem.Enabled = False
        Me.SaveEditsToolStripMenuItem.Image = CType(resources.GetObject("SaveEditsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveEditsToolStripMenuItem.Name = "SaveEditsToolStripMenuItem"
        Me.SaveEditsToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.SaveEditsToolStripMenuItem.Text = "Save edits"
        Me.AddShapeToolStripMenuItem.Enabled = False
        Me.AddShapeToolStripMenuItem.Image = CType(resources.GetObject("AddShapeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddShapeToolStripMenuItem.Name = "AddShapeToolStripMenuItem"
        Me.AddShapeToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.AddShapeToolStripMenuItem.Text = "Add polygon"
        Me.AddLineToolStripMenuItem.Enabled = False
        Me.AddLineToolStripMenuItem.Image = CType(resources.GetObject("AddLineToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddLineToolStripMenuItem.Name = "AddLineToolStripMenuItem"
        Me.AddLineToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.AddLineToolStripMenuItem.Text = "Add line"
        Me.EditPointsToolStripMenuItem.Enabled = False
        Me.EditPointsToolStripMenuItem.Image = CType(resources.GetObject("EditPointsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditPointsToolStripMenuItem.Name = "EditPointsToolStripMenuItem"
        Me.EditPointsToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.EditPointsToolStripMenuItem.Text = "Edit points"
        Me.MoveShapeToolStripMenuItem.Enabled = False
        Me.MoveShapeToolStripMenuItem.Image = CType(resources.GetObject("MoveShapeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MoveShapeToolStripMenuItem.Name = "MoveShapeToolStripMenuItem"
        Me.MoveShapeToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.MoveShapeToolStripMenuItem.Text = "Move polygon"
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(183, 6)
        Me.DeleteShapeToolStripMenuItem.Enabled = False
        Me.DeleteShapeToolStripMenuItem.Image = CType(resources.GetObject("DeleteShapeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteShapeToolStripMenuItem.Name = "DeleteShapeToolStripMenuItem"
        Me.DeleteShapeToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.DeleteShapeToolStripMenuItem.Text = "Delete polygon"
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FinishAddingShapeToolStripMenuItem, Me.FinishSelectionToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(226, 52)
        Me.FinishAddingShapeToolStripMenuItem.Name = "FinishAddingShapeToolStripMenuItem"
        Me.FinishAddingShapeToolStripMenuItem.Size = New System.Drawing.Size(225, 24)
        Me.FinishAddingShapeToolStripMenuItem.Text = "Finish adding polygon"
        Me.FinishSelectionToolStripMenuItem.Name = "FinishSelectionToolStripMenuItem"
        Me.FinishSelectionToolStripMenuItem.Size = New System.Drawing.Size(225, 24)
        Me.FinishSelectionToolStripMenuItem.Text = "Finish selection"
        Me.Timer1.Interval = 500
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenLayerToolStripMenuItem, Me.RemoveLayerToolStripMenuItem, Me.MoveUpToolStripMenuItem, Me.MoveDownToolStripMenuItem, Me.VisibleToolStripMenuItem, Me.OpenDataAllocationToolToolStripMenuItem, Me.SaveLayerAsToolStripMenuItem})
        Me.ContextMenuStrip3.Name = "ContextMenuStrip3"
        Me.ContextMenuStrip3.Size = New System.Drawing.Size(250, 172)
        Me.OpenLayerToolStripMenuItem.Image = CType(resources.GetObject("OpenLayerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenLayerToolStripMenuItem.Name = "OpenLayerToolStripMenuItem"
        Me.OpenLayerToolStripMenuItem.Size = New System.Drawing.Size(249, 24)
        Me.OpenLayerToolStripMenuItem.Text = "Open layer"
        Me.RemoveLayerToolStripMenuItem.Image = CType(resources.GetObject("RemoveLayerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveLayerToolStripMenuItem.Name = "RemoveLayerToolStripMenuItem"
        Me.RemoveLayerToolStripMenuItem.Size = New System.Drawing.Size(249, 24)
        Me.RemoveLayerToolStripMenuItem.Text = "Remove layer"
        Me.MoveUpToolStripMenuItem.Image = CType(resources.GetObject("MoveUpToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MoveUpToolStripMenuItem.Name = "MoveUpToolStripMenuItem"
        Me.MoveUpToolStripMenuItem.Size = New System.Drawing.Size(249, 24)
        Me.MoveUpToolStripMenuItem.Text = "Move up"
        Me.MoveDownToolStripMenuItem.Image = CType(resources.GetObject("MoveDownToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MoveDownToolStripMenuItem.Name = "MoveDownToolStripMenuItem"
        Me.MoveDownToolStripMenuItem.Size = New System.Drawing.Size(249, 24)
        Me.MoveDownToolStripMenuItem.Text = "Move down"
        Me.VisibleToolStripMenuItem.Name = "VisibleToolStripMenuItem"
        Me.VisibleToolStripMenuItem.Size = New System.Drawing.Size(249, 24)
        Me.VisibleToolStripMenuItem.Text = "Visible"
        Me.OpenDataAllocationToolToolStripMenuItem.Image = CType(resources.GetObject("OpenDataAllocationToolToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenDataAllocationToolToolStripMenuItem.Name = "OpenDataAllocationToolToolStripMenuItem"
        Me.OpenDataAllocationToolToolStripMenuItem.Size = New System.Drawing.Size(249, 24)
        Me.OpenDataAllocationToolToolStripMenuItem.Text = "Open data allocation tool"
        Me.SaveLayerAsToolStripMenuItem.Name = "SaveLayerAsToolStripMenuItem"
        Me.SaveLayerAsToolStripMenuItem.Size = New System.Drawing.Size(249, 24)
        Me.SaveLayerAsToolStripMenuItem.Text = "Save Layer As..."
        Me.ContextMenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteFieldToolStripMenuItem})
        Me.ContextMenuStrip4.Name = "ContextMenuStrip4"
        Me.ContextMenuStrip4.Size = New System.Drawing.Size(157, 28)
        Me.DeleteFieldToolStripMenuItem.Name = "DeleteFieldToolStripMenuItem"
        Me.DeleteFieldToolStripMenuItem.Size = New System.Drawing.Size(156, 24)
        Me.DeleteFieldToolStripMenuItem.Text = "Delete field"

        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1355, 692)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmGIS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VB GIS Test"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStripContainer6.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer6.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer6.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer6.ResumeLayout(False)
        Me.ToolStripContainer6.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ToolStripContainer3.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer3.ResumeLayout(False)
        Me.ToolStripContainer3.PerformLayout()
        CType(Me.LayerGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.TabPage16.ResumeLayout(False)
        Me.ToolStripContainer9.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer9.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer9.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer9.ResumeLayout(False)
        Me.ToolStripContainer9.PerformLayout()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStripContainer12.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer12.ResumeLayout(False)
        Me.ToolStripContainer12.PerformLayout()
        CType(Me.BioMonResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip11.ResumeLayout(False)
        Me.ToolStrip11.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.ShapeGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        CType(Me.LayerColGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        CType(Me.CatSettingsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me.ToolStripContainer8.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer8.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer8.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer8.ResumeLayout(False)
        Me.ToolStripContainer8.PerformLayout()
        Me.ToolStrip9.ResumeLayout(False)
        Me.ToolStrip9.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.ToolStripContainer15.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer15.LeftToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer15.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer15.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer15.ResumeLayout(False)
        Me.ToolStripContainer15.PerformLayout()
        Me.ToolStripContainer16.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer16.LeftToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer16.ResumeLayout(False)
        Me.ToolStripContainer16.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ToolStripContainer14.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer14.ContentPanel.PerformLayout()
        Me.ToolStripContainer14.ResumeLayout(False)
        Me.ToolStripContainer14.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DGV_DataSplit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sortgrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_DataMerge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImpactLIDGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KeyGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GeoDataMajGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GeoDataSumGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MapDataHidden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleSearchFiltersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CatTempGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FeatureInfoGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BioMonImpGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QuESSA_Impact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImpactGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LandDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer11.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer11.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer11.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer11.ResumeLayout(False)
        Me.ToolStripContainer11.PerformLayout()
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabControl6.ResumeLayout(False)
        Me.TabPage17.ResumeLayout(False)
        Me.TabControl7.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        CType(Me.MapDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage11.ResumeLayout(False)
        CType(Me.AttributeTableGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage18.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.ToolStripContainer4.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer4.ResumeLayout(False)
        Me.ToolStripContainer4.PerformLayout()
        Me.TabControl8.ResumeLayout(False)
        Me.TabPage19.ResumeLayout(False)
        Me.ToolStripContainer17.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer17.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer17.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer17.ResumeLayout(False)
        Me.ToolStripContainer17.PerformLayout()
        CType(Me.FeatureDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip16.ResumeLayout(False)
        Me.ToolStrip16.PerformLayout()
        Me.TabPage20.ResumeLayout(False)
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.TabPage15.ResumeLayout(False)
        CType(Me.CalcDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage24.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.ToolStrip14.ResumeLayout(False)
        Me.ToolStrip14.PerformLayout()
        Me.ToolStrip13.ResumeLayout(False)
        Me.ToolStrip13.PerformLayout()
        Me.ToolStrip15.ResumeLayout(False)
        Me.ToolStrip15.PerformLayout()
        Me.ToolStripContainer13.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer13.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer13.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer13.ResumeLayout(False)
        Me.ToolStripContainer13.PerformLayout()
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.ToolStripContainer5.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer5.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer5.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer5.ResumeLayout(False)
        Me.ToolStripContainer5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.TargetGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IndirectGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IndirectStrings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RouteGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RouteGridRev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.ToolStripContainer10.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer10.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer10.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer10.ResumeLayout(False)
        Me.ToolStripContainer10.PerformLayout()
        Me.TabControl9.ResumeLayout(False)
        Me.TabPage22.ResumeLayout(False)
        Me.TabPage22.PerformLayout()
        Me.TabPage23.ResumeLayout(False)
        Me.ToolStrip12.ResumeLayout(False)
        Me.ToolStrip12.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.MetSetGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage13.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.ToolStripContainer19.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer19.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer19.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer19.ResumeLayout(False)
        Me.ToolStripContainer19.PerformLayout()
        CType(Me.MapFieldGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip19.ResumeLayout(False)
        Me.ToolStrip19.PerformLayout()
        Me.ToolStripContainer18.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer18.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer18.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer18.ContentPanel.PerformLayout()
        Me.ToolStripContainer18.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer18.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer18.ResumeLayout(False)
        Me.ToolStripContainer18.PerformLayout()
        Me.ToolStrip18.ResumeLayout(False)
        Me.ToolStrip18.PerformLayout()
        Me.ToolStrip17.ResumeLayout(False)
        Me.ToolStrip17.PerformLayout()
        Me.ToolStrip10.ResumeLayout(False)
        Me.ToolStrip10.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ContextMenuStrip3.ResumeLayout(False)
        Me.ContextMenuStrip4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
