Partial Class frmGIS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGIS))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripButton29.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton29.Name = "ToolStripButton29"
        Me.ToolStripButton29.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton29.Text = "Add new layer"
        Me.ToolStripButton28.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton28.Image = CType(resources.GetObject("ToolStripButton28.Image"), System.Drawing.Image)
        Me.ToolStripButton28.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton28.Name = "ToolStripButton28"
        Me.ToolStripButton28.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton28.Text = "Open layer"
        Me.ToolStripButton19.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton19.Image = CType(resources.GetObject("ToolStripButton19.Image"), System.Drawing.Image)
        Me.ToolStripButton19.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton19.Name = "ToolStripButton19"
        Me.ToolStripButton19.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton19.Text = "Remove layer"
        Me.ToolStripButton30.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton30.Image = CType(resources.GetObject("ToolStripButton30.Image"), System.Drawing.Image)
        Me.ToolStripButton30.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton30.Name = "ToolStripButton30"
        Me.ToolStripButton30.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton30.Text = "Move up"
        Me.ToolStripButton31.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton31.Image = CType(resources.GetObject("ToolStripButton31.Image"), System.Drawing.Image)
        Me.ToolStripButton31.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton31.Name = "ToolStripButton31"
        Me.ToolStripButton31.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton31.Text = "Move down"
        Me.ToolStripButton21.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton21.Image = CType(resources.GetObject("ToolStripButton21.Image"), System.Drawing.Image)
        Me.ToolStripButton21.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton21.Name = "ToolStripButton21"
        Me.ToolStripButton21.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton21.Text = "Open data allocation tool"
        Me.ToolStripButton35.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton35.Image = CType(resources.GetObject("ToolStripButton35.Image"), System.Drawing.Image)
        Me.ToolStripButton35.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton35.Name = "ToolStripButton35"
        Me.ToolStripButton35.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton35.Text = "Reset data fields in shapefile"
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.ToolStripContainer9)
        Me.TabPage16.Location = New System.Drawing.Point(4, 25)
        Me.TabPage16.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(264, 171)
        Me.TabPage16.TabIndex = 2
        Me.TabPage16.Text = "Bio Mon Data"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'ToolStripContainer9
        '
        '
        'ToolStripContainer9.BottomToolStripPanel
        '
        Me.ToolStripContainer9.BottomToolStripPanel.Controls.Add(Me.StatusStrip2)
        '
        'ToolStripContainer9.ContentPanel
        '
        Me.ToolStripContainer9.ContentPanel.Controls.Add(Me.SplitContainer4)
        Me.ToolStripContainer9.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer9.ContentPanel.Size = New System.Drawing.Size(264, 119)
        Me.ToolStripContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer9.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer9.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer9.Name = "ToolStripContainer9"
        Me.ToolStripContainer9.Size = New System.Drawing.Size(264, 171)
        Me.ToolStripContainer9.TabIndex = 0
        Me.ToolStripContainer9.Text = "ToolStripContainer9"
        '
        'ToolStripContainer9.TopToolStripPanel
        '
        Me.ToolStripContainer9.TopToolStripPanel.Controls.Add(Me.ToolStrip11)
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel7})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(264, 25)
        Me.StatusStrip2.TabIndex = 0
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(110, 20)
        Me.ToolStripStatusLabel7.Text = "No. of records: "
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.ToolStripContainer12)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.BioMonResults)
        Me.SplitContainer4.Size = New System.Drawing.Size(264, 119)
        Me.SplitContainer4.SplitterDistance = 34
        Me.SplitContainer4.SplitterWidth = 5
        Me.SplitContainer4.TabIndex = 0
        '
        'ToolStripContainer12
        '
        '
        'ToolStripContainer12.ContentPanel
        '
        Me.ToolStripContainer12.ContentPanel.Controls.Add(Me.TreeView1)
        Me.ToolStripContainer12.ContentPanel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer12.ContentPanel.Size = New System.Drawing.Size(264, 9)
        Me.ToolStripContainer12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer12.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer12.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer12.Name = "ToolStripContainer12"
        Me.ToolStripContainer12.Size = New System.Drawing.Size(264, 34)
        Me.ToolStripContainer12.TabIndex = 1
        Me.ToolStripContainer12.Text = "ToolStripContainer12"
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Margin = New System.Windows.Forms.Padding(4)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(264, 9)
        Me.TreeView1.TabIndex = 1
        Me.TreeView1.Visible = False
        '
        'BioMonResults
        '
        Me.BioMonResults.AllowUserToAddRows = False
        Me.BioMonResults.AllowUserToDeleteRows = False
        Me.BioMonResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.BioMonResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BioMonResults.Location = New System.Drawing.Point(0, 0)
        Me.BioMonResults.Margin = New System.Windows.Forms.Padding(4)
        Me.BioMonResults.Name = "BioMonResults"
        Me.BioMonResults.RowHeadersVisible = False
        Me.BioMonResults.Size = New System.Drawing.Size(264, 80)
        Me.BioMonResults.TabIndex = 44
        '
        'ToolStrip11
        '
        Me.ToolStrip11.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip11.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton52, Me.ToolStripTextBox7, Me.ToolStripButton51, Me.ToolStripSeparator9, Me.ToolStripButton54, Me.ToolStripButton55})
        Me.ToolStrip11.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip11.Name = "ToolStrip11"
        Me.ToolStrip11.Size = New System.Drawing.Size(203, 27)
        Me.ToolStrip11.TabIndex = 1
        '
        'ToolStripButton52
        '
        Me.ToolStripButton52.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton52.Image = CType(resources.GetObject("ToolStripButton52.Image"), System.Drawing.Image)
        Me.ToolStripButton52.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton52.Name = "ToolStripButton52"
        Me.ToolStripButton52.Size = New System.Drawing.Size(23, 24)
        Me.ToolStripButton52.Text = "Open data file"
        '
        'ToolStripTextBox7
        '
        Me.ToolStripTextBox7.Name = "ToolStripTextBox7"
        Me.ToolStripTextBox7.Size = New System.Drawing.Size(100, 27)
        Me.ToolStripTextBox7.Control.MinimumSize = Me.ToolStripTextBox7.Size
        '
        'ToolStripButton51
        '
        Me.ToolStripButton51.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton51.Image = CType(resources.GetObject("ToolStripButton51.Image"), System.Drawing.Image)
        Me.ToolStripButton51.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton51.Name = "ToolStripButton51"
        Me.ToolStripButton51.Size = New System.Drawing.Size(23, 24)
        Me.ToolStripButton51.Text = "Search"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripButton54
        '
        Me.ToolStripButton54.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton54.Image = CType(resources.GetObject("ToolStripButton54.Image"), System.Drawing.Image)
        Me.ToolStripButton54.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton54.Name = "ToolStripButton54"
        Me.ToolStripButton54.Size = New System.Drawing.Size(23, 24)
        Me.ToolStripButton54.Text = "Add new biodiversity monitoring layer"
        '
        'ToolStripButton55
        '
        Me.ToolStripButton55.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton55.Image = CType(resources.GetObject("ToolStripButton55.Image"), System.Drawing.Image)
        Me.ToolStripButton55.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton55.Name = "ToolStripButton55"
        Me.ToolStripButton55.Size = New System.Drawing.Size(23, 24)
        Me.ToolStripButton55.Text = "Add biodiversity monitoring data to map"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage14)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(272, 370)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ShapeGrid)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(264, 341)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Polygons"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ShapeGrid
        '
        Me.ShapeGrid.AllowUserToAddRows = False
        Me.ShapeGrid.AllowUserToDeleteRows = False
        Me.ShapeGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ShapeGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ShapeGrid.Location = New System.Drawing.Point(4, 4)
        Me.ShapeGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.ShapeGrid.Name = "ShapeGrid"
        Me.ShapeGrid.RowHeadersVisible = False
        Me.ShapeGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ShapeGrid.Size = New System.Drawing.Size(256, 333)
        Me.ShapeGrid.TabIndex = 24
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.TabControl4)
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(264, 341)
        Me.TabPage8.TabIndex = 3
        Me.TabPage8.Text = "Colours"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage7)
        Me.TabControl4.Controls.Add(Me.TabPage9)
        Me.TabControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl4.Location = New System.Drawing.Point(0, 0)
        Me.TabControl4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(264, 341)
        Me.TabControl4.TabIndex = 54
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.LayerColGrid)
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Size = New System.Drawing.Size(256, 312)
        Me.TabPage7.TabIndex = 0
        Me.TabPage7.Text = "Default"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'LayerColGrid
        '
        Me.LayerColGrid.AllowUserToAddRows = False
        Me.LayerColGrid.AllowUserToDeleteRows = False
        Me.LayerColGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LayerColGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayerColGrid.Location = New System.Drawing.Point(4, 4)
        Me.LayerColGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.LayerColGrid.Name = "LayerColGrid"
        Me.LayerColGrid.RowHeadersVisible = False
        Me.LayerColGrid.Size = New System.Drawing.Size(248, 304)
        Me.LayerColGrid.TabIndex = 23
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.ToolStripContainer2)
        Me.TabPage9.Location = New System.Drawing.Point(4, 25)
        Me.TabPage9.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage9.Size = New System.Drawing.Size(256, 312)
        Me.TabPage9.TabIndex = 1
        Me.TabPage9.Text = "Categorisation"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'ToolStripContainer2
        '
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.CatSettingsGrid)
        Me.ToolStripContainer2.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(248, 279)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Location = New System.Drawing.Point(4, 4)
        Me.ToolStripContainer2.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.Size = New System.Drawing.Size(248, 304)
        Me.ToolStripContainer2.TabIndex = 1
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'ToolStripContainer2.TopToolStripPanel
        '
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.ToolStrip2)
        '
        'CatSettingsGrid
        '
        Me.CatSettingsGrid.AllowUserToAddRows = False
        Me.CatSettingsGrid.AllowUserToDeleteRows = False
        Me.CatSettingsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CatSettingsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CatSettingsGrid.Location = New System.Drawing.Point(0, 0)
        Me.CatSettingsGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.CatSettingsGrid.Name = "CatSettingsGrid"
        Me.CatSettingsGrid.RowHeadersVisible = False
        Me.CatSettingsGrid.Size = New System.Drawing.Size(248, 279)
        Me.CatSettingsGrid.TabIndex = 22
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton18, Me.ToolStripButton16, Me.ToolStripButton38})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(49, 25)
        Me.ToolStrip2.TabIndex = 0
        '
        'ToolStripButton18
        '
        Me.ToolStripButton18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton18.Image = CType(resources.GetObject("ToolStripButton18.Image"), System.Drawing.Image)
        Me.ToolStripButton18.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton18.Name = "ToolStripButton18"
        Me.ToolStripButton18.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton18.Text = "Categorise"
        '
        'ToolStripButton16
        '
        Me.ToolStripButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton16.Image = CType(resources.GetObject("ToolStripButton16.Image"), System.Drawing.Image)
        Me.ToolStripButton16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton16.Name = "ToolStripButton16"
        Me.ToolStripButton16.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton16.Text = "Clear categories"
        '
        'ToolStripButton38
        '
        Me.ToolStripButton38.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton38.Image = CType(resources.GetObject("ToolStripButton38.Image"), System.Drawing.Image)
        Me.ToolStripButton38.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton38.Name = "ToolStripButton38"
        Me.ToolStripButton38.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton38.Text = "Save categorisation"
        Me.ToolStripButton38.Visible = False
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.ToolStripContainer8)
        Me.TabPage14.Location = New System.Drawing.Point(4, 25)
        Me.TabPage14.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(264, 341)
        Me.TabPage14.TabIndex = 5
        Me.TabPage14.Text = "Labels"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'ToolStripContainer8
        '
        '
        'ToolStripContainer8.ContentPanel
        '
        Me.ToolStripContainer8.ContentPanel.Controls.Add(Me.CheckedListBox3)
        Me.ToolStripContainer8.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer8.ContentPanel.Size = New System.Drawing.Size(264, 316)
        Me.ToolStripContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer8.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer8.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer8.Name = "ToolStripContainer8"
        Me.ToolStripContainer8.Size = New System.Drawing.Size(264, 341)
        Me.ToolStripContainer8.TabIndex = 1
        Me.ToolStripContainer8.Text = "ToolStripContainer8"
        '
        'ToolStripContainer8.TopToolStripPanel
        '
        Me.ToolStripContainer8.TopToolStripPanel.Controls.Add(Me.ToolStrip9)
        '
        'CheckedListBox3
        '
        Me.CheckedListBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListBox3.FormattingEnabled = True
        Me.CheckedListBox3.Location = New System.Drawing.Point(0, 0)
        Me.CheckedListBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckedListBox3.Name = "CheckedListBox3"
        Me.CheckedListBox3.Size = New System.Drawing.Size(264, 316)
        Me.CheckedListBox3.TabIndex = 2
        '
        'ToolStrip9
        '
        Me.ToolStrip9.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip9.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton41, Me.ToolStripButton42, Me.ToolStripButton20, Me.ToolStripButton43})
        Me.ToolStrip9.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip9.Name = "ToolStrip9"
        Me.ToolStrip9.Size = New System.Drawing.Size(72, 25)
        Me.ToolStrip9.TabIndex = 0
        '
        'ToolStripButton41
        '
        Me.ToolStripButton41.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton41.Image = CType(resources.GetObject("ToolStripButton41.Image"), System.Drawing.Image)
        Me.ToolStripButton41.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton41.Name = "ToolStripButton41"
        Me.ToolStripButton41.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton41.Text = "Select All"
        '
        'ToolStripButton42
        '
        Me.ToolStripButton42.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton42.Image = CType(resources.GetObject("ToolStripButton42.Image"), System.Drawing.Image)
        Me.ToolStripButton42.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton42.Name = "ToolStripButton42"
        Me.ToolStripButton42.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton42.Text = "Add labels"
        '
        'ToolStripButton20
        '
        Me.ToolStripButton20.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton20.Image = CType(resources.GetObject("ToolStripButton20.Image"), System.Drawing.Image)
        Me.ToolStripButton20.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton20.Name = "ToolStripButton20"
        Me.ToolStripButton20.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton20.Text = "Save labels"
        Me.ToolStripButton20.Visible = False
        '
        'ToolStripButton43
        '
        Me.ToolStripButton43.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton43.Image = CType(resources.GetObject("ToolStripButton43.Image"), System.Drawing.Image)
        Me.ToolStripButton43.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton43.Name = "ToolStripButton43"
        Me.ToolStripButton43.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton43.Text = "Clear labels"
        '
        'ToolStrip5
        '
        Me.ToolStrip5.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton60, Me.ToolStripLabel3})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ToolStrip5.Size = New System.Drawing.Size(272, 25)
        Me.ToolStrip5.Stretch = True
        Me.ToolStrip5.TabIndex = 1
        '
        'ToolStripButton60
        '
        Me.ToolStripButton60.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton60.Image = CType(resources.GetObject("ToolStripButton60.Image"), System.Drawing.Image)
        Me.ToolStripButton60.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton60.Name = "ToolStripButton60"
        Me.ToolStripButton60.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton60.Text = "Close layer panel"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(85, 22)
        Me.ToolStripLabel3.Text = "Layer panel"
        '
        'ToolStripContainer15
        '
        '
        'ToolStripContainer15.ContentPanel
        '
        Me.ToolStripContainer15.ContentPanel.Controls.Add(Me.ToolStripContainer16)
        Me.ToolStripContainer15.ContentPanel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer15.ContentPanel.Size = New System.Drawing.Size(575, 572)
        Me.ToolStripContainer15.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolStripContainer15.LeftToolStripPanel
        '
        Me.ToolStripContainer15.LeftToolStripPanel.Controls.Add(Me.ToolStrip13)
        Me.ToolStripContainer15.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer15.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer15.Name = "ToolStripContainer15"
        Me.ToolStripContainer15.Size = New System.Drawing.Size(655, 600)
        Me.ToolStripContainer15.TabIndex = 2
        Me.ToolStripContainer15.Text = "ToolStripContainer15"
        '
        'ToolStripContainer15.TopToolStripPanel
        '
        Me.ToolStripContainer15.TopToolStripPanel.Controls.Add(Me.ToolStrip15)
        '
        'ToolStripContainer16
        '
        '
        'ToolStripContainer16.ContentPanel
        '
        Me.ToolStripContainer16.ContentPanel.Controls.Add(Me.SplitContainer3)
        Me.ToolStripContainer16.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer16.ContentPanel.Size = New System.Drawing.Size(496, 547)
        Me.ToolStripContainer16.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolStripContainer16.LeftToolStripPanel
        '
        Me.ToolStripContainer16.LeftToolStripPanel.Controls.Add(Me.ToolStrip14)
        Me.ToolStripContainer16.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer16.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer16.Name = "ToolStripContainer16"
        Me.ToolStripContainer16.Size = New System.Drawing.Size(575, 572)
        Me.ToolStripContainer16.TabIndex = 2
        Me.ToolStripContainer16.Text = "ToolStripContainer16"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStripContainer14)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.ToolStripContainer11)
        Me.SplitContainer3.Size = New System.Drawing.Size(496, 547)
        Me.SplitContainer3.SplitterDistance = 284
        Me.SplitContainer3.SplitterWidth = 5
        Me.SplitContainer3.TabIndex = 1
        '
        'ToolStripContainer14
        '
        '
        'ToolStripContainer14.ContentPanel
        '
        Me.ToolStripContainer14.ContentPanel.Controls.Add(Me.Label5)
        Me.ToolStripContainer14.ContentPanel.Controls.Add(Me.Label4)
        Me.ToolStripContainer14.ContentPanel.Controls.Add(Me.Panel1)
        Me.ToolStripContainer14.ContentPanel.Controls.Add(Me.AxMap1)
        Me.ToolStripContainer14.ContentPanel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer14.ContentPanel.Size = New System.Drawing.Size(496, 259)
        Me.ToolStripContainer14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer14.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer14.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer14.Name = "ToolStripContainer14"
        Me.ToolStripContainer14.Size = New System.Drawing.Size(496, 284)
        Me.ToolStripContainer14.TabIndex = 1
        Me.ToolStripContainer14.Text = "ToolStripContainer14"
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(0, 238)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(496, 21)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Esri, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IG" & _
            "N, IGP, swisstopo, and the GIS User Community"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 29)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Status..."
        Me.Label4.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.DGV_DataSplit)
        Me.Panel1.Controls.Add(Me.NewLIDList)
        Me.Panel1.Controls.Add(Me.sortgrid)
        Me.Panel1.Controls.Add(Me.DGV_DataMerge)
        Me.Panel1.Controls.Add(Me.ChartData)
        Me.Panel1.Controls.Add(Me.ListBox1)
        Me.Panel1.Controls.Add(Me.ImpactLIDGrid)
        Me.Panel1.Controls.Add(Me.KeyGrid)
        Me.Panel1.Controls.Add(Me.GeoDataMajGrid)
        Me.Panel1.Controls.Add(Me.GeoDataSumGrid)
        Me.Panel1.Controls.Add(Me.MapDataHidden)
        Me.Panel1.Controls.Add(Me.SimpleSearchFiltersGrid)
        Me.Panel1.Controls.Add(Me.DeleteList)
        Me.Panel1.Controls.Add(Me.CatTempGrid)
        Me.Panel1.Controls.Add(Me.BMCatsInvisList)
        Me.Panel1.Controls.Add(Me.FeatureInfoGrid)
        Me.Panel1.Controls.Add(Me.LayerSelectList)
        Me.Panel1.Controls.Add(Me.BioMonImpGrid)
        Me.Panel1.Controls.Add(Me.ListBox3)
        Me.Panel1.Controls.Add(Me.ColLabel)
        Me.Panel1.Controls.Add(Me.QuESSA_Impact)
        Me.Panel1.Controls.Add(Me.ImpactGrid)
        Me.Panel1.Controls.Add(Me.LandDataGrid)
        Me.Panel1.Location = New System.Drawing.Point(39, 23)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(389, 266)
        Me.Panel1.TabIndex = 1
        Me.Panel1.Visible = False
        '
        'DGV_DataSplit
        '
        Me.DGV_DataSplit.AllowUserToAddRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_DataSplit.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_DataSplit.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_DataSplit.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_DataSplit.Location = New System.Drawing.Point(172, 181)
        Me.DGV_DataSplit.Margin = New System.Windows.Forms.Padding(4)
        Me.DGV_DataSplit.Name = "DGV_DataSplit"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_DataSplit.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_DataSplit.RowHeadersVisible = False
        Me.DGV_DataSplit.Size = New System.Drawing.Size(49, 17)
        Me.DGV_DataSplit.TabIndex = 64
        '
        'NewLIDList
        '
        Me.NewLIDList.FormattingEnabled = True
        Me.NewLIDList.ItemHeight = 16
        Me.NewLIDList.Location = New System.Drawing.Point(349, 28)
        Me.NewLIDList.Margin = New System.Windows.Forms.Padding(4)
        Me.NewLIDList.Name = "NewLIDList"
        Me.NewLIDList.Size = New System.Drawing.Size(27, 68)
        Me.NewLIDList.TabIndex = 63
        '
        'sortgrid
        '
        Me.sortgrid.AllowUserToAddRows = False
        Me.sortgrid.AllowUserToDeleteRows = False
        Me.sortgrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.sortgrid.Location = New System.Drawing.Point(315, 197)
        Me.sortgrid.Margin = New System.Windows.Forms.Padding(4)
        Me.sortgrid.Name = "sortgrid"
        Me.sortgrid.RowHeadersVisible = False
        Me.sortgrid.Size = New System.Drawing.Size(27, 23)
        Me.sortgrid.TabIndex = 62
        '
        'DGV_DataMerge
        '
        Me.DGV_DataMerge.AllowUserToAddRows = False
        Me.DGV_DataMerge.AllowUserToDeleteRows = False
        Me.DGV_DataMerge.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_DataMerge.Location = New System.Drawing.Point(252, 191)
        Me.DGV_DataMerge.Margin = New System.Windows.Forms.Padding(4)
        Me.DGV_DataMerge.Name = "DGV_DataMerge"
        Me.DGV_DataMerge.RowHeadersVisible = False
        Me.DGV_DataMerge.Size = New System.Drawing.Size(55, 43)
        Me.DGV_DataMerge.TabIndex = 61
        '
        'ChartData
        '
        Me.ChartData.AllowUserToAddRows = False
        Me.ChartData.AllowUserToDeleteRows = False
        Me.ChartData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ChartData.Location = New System.Drawing.Point(199, 208)
        Me.ChartData.Margin = New System.Windows.Forms.Padding(4)
        Me.ChartData.Name = "ChartData"
        Me.ChartData.RowHeadersVisible = False
        Me.ChartData.Size = New System.Drawing.Size(45, 54)
        Me.ChartData.TabIndex = 60
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Location = New System.Drawing.Point(104, 225)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(5)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(84, 36)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 55
        '
        'ImpactLIDGrid
        '
        Me.ImpactLIDGrid.AllowUserToAddRows = False
        Me.ImpactLIDGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImpactLIDGrid.Location = New System.Drawing.Point(5, 212)
        Me.ImpactLIDGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.ImpactLIDGrid.Name = "ImpactLIDGrid"
        Me.ImpactLIDGrid.RowHeadersVisible = False
        Me.ImpactLIDGrid.Size = New System.Drawing.Size(75, 49)
        Me.ImpactLIDGrid.TabIndex = 54
        '
        'KeyGrid
        '
        Me.KeyGrid.AllowUserToAddRows = False
        Me.KeyGrid.AllowUserToDeleteRows = False
        Me.KeyGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.KeyGrid.Location = New System.Drawing.Point(229, 146)
        Me.KeyGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.KeyGrid.Name = "KeyGrid"
        Me.KeyGrid.RowHeadersVisible = False
        Me.KeyGrid.Size = New System.Drawing.Size(55, 43)
        Me.KeyGrid.TabIndex = 21
        '
        'GeoDataMajGrid
        '
        Me.GeoDataMajGrid.AllowUserToAddRows = False
        Me.GeoDataMajGrid.AllowUserToDeleteRows = False
        Me.GeoDataMajGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GeoDataMajGrid.Location = New System.Drawing.Point(300, 150)
        Me.GeoDataMajGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.GeoDataMajGrid.Name = "GeoDataMajGrid"
        Me.GeoDataMajGrid.RowHeadersVisible = False
        Me.GeoDataMajGrid.Size = New System.Drawing.Size(60, 39)
        Me.GeoDataMajGrid.TabIndex = 53
        '
        'GeoDataSumGrid
        '
        Me.GeoDataSumGrid.AllowUserToAddRows = False
        Me.GeoDataSumGrid.AllowUserToDeleteRows = False
        Me.GeoDataSumGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GeoDataSumGrid.Location = New System.Drawing.Point(300, 107)
        Me.GeoDataSumGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.GeoDataSumGrid.Name = "GeoDataSumGrid"
        Me.GeoDataSumGrid.RowHeadersVisible = False
        Me.GeoDataSumGrid.Size = New System.Drawing.Size(60, 37)
        Me.GeoDataSumGrid.TabIndex = 52
        '
        'MapDataHidden
        '
        Me.MapDataHidden.AllowUserToAddRows = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MapDataHidden.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.MapDataHidden.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MapDataHidden.DefaultCellStyle = DataGridViewCellStyle5
        Me.MapDataHidden.Location = New System.Drawing.Point(232, 105)
        Me.MapDataHidden.Margin = New System.Windows.Forms.Padding(4)
        Me.MapDataHidden.Name = "MapDataHidden"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MapDataHidden.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.MapDataHidden.RowHeadersVisible = False
        Me.MapDataHidden.Size = New System.Drawing.Size(60, 39)
        Me.MapDataHidden.TabIndex = 48
        '
        'SimpleSearchFiltersGrid
        '
        Me.SimpleSearchFiltersGrid.AllowUserToAddRows = False
        Me.SimpleSearchFiltersGrid.AllowUserToDeleteRows = False
        Me.SimpleSearchFiltersGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SimpleSearchFiltersGrid.Location = New System.Drawing.Point(21, 159)
        Me.SimpleSearchFiltersGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.SimpleSearchFiltersGrid.Name = "SimpleSearchFiltersGrid"
        Me.SimpleSearchFiltersGrid.RowHeadersVisible = False
        Me.SimpleSearchFiltersGrid.Size = New System.Drawing.Size(60, 31)
        Me.SimpleSearchFiltersGrid.TabIndex = 47
        '
        'DeleteList
        '
        Me.DeleteList.FormattingEnabled = True
        Me.DeleteList.ItemHeight = 16
        Me.DeleteList.Location = New System.Drawing.Point(289, 26)
        Me.DeleteList.Margin = New System.Windows.Forms.Padding(4)
        Me.DeleteList.Name = "DeleteList"
        Me.DeleteList.Size = New System.Drawing.Size(51, 68)
        Me.DeleteList.TabIndex = 46
        '
        'CatTempGrid
        '
        Me.CatTempGrid.AllowUserToAddRows = False
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CatTempGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.CatTempGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CatTempGrid.DefaultCellStyle = DataGridViewCellStyle8
        Me.CatTempGrid.Location = New System.Drawing.Point(104, 161)
        Me.CatTempGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.CatTempGrid.Name = "CatTempGrid"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CatTempGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.CatTempGrid.RowHeadersVisible = False
        Me.CatTempGrid.Size = New System.Drawing.Size(60, 39)
        Me.CatTempGrid.TabIndex = 44
        '
        'BMCatsInvisList
        '
        Me.BMCatsInvisList.FormattingEnabled = True
        Me.BMCatsInvisList.ItemHeight = 16
        Me.BMCatsInvisList.Location = New System.Drawing.Point(172, 23)
        Me.BMCatsInvisList.Margin = New System.Windows.Forms.Padding(4)
        Me.BMCatsInvisList.Name = "BMCatsInvisList"
        Me.BMCatsInvisList.Size = New System.Drawing.Size(48, 68)
        Me.BMCatsInvisList.TabIndex = 43
        '
        'FeatureInfoGrid
        '
        Me.FeatureInfoGrid.AllowUserToAddRows = False
        Me.FeatureInfoGrid.AllowUserToDeleteRows = False
        Me.FeatureInfoGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FeatureInfoGrid.Location = New System.Drawing.Point(104, 116)
        Me.FeatureInfoGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.FeatureInfoGrid.Name = "FeatureInfoGrid"
        Me.FeatureInfoGrid.RowHeadersVisible = False
        Me.FeatureInfoGrid.Size = New System.Drawing.Size(60, 38)
        Me.FeatureInfoGrid.TabIndex = 42
        '
        'LayerSelectList
        '
        Me.LayerSelectList.FormattingEnabled = True
        Me.LayerSelectList.ItemHeight = 16
        Me.LayerSelectList.Location = New System.Drawing.Point(172, 105)
        Me.LayerSelectList.Margin = New System.Windows.Forms.Padding(4)
        Me.LayerSelectList.Name = "LayerSelectList"
        Me.LayerSelectList.Size = New System.Drawing.Size(51, 68)
        Me.LayerSelectList.TabIndex = 41
        '
        'BioMonImpGrid
        '
        Me.BioMonImpGrid.AllowUserToAddRows = False
        Me.BioMonImpGrid.AllowUserToDeleteRows = False
        Me.BioMonImpGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.BioMonImpGrid.Location = New System.Drawing.Point(21, 78)
        Me.BioMonImpGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.BioMonImpGrid.Name = "BioMonImpGrid"
        Me.BioMonImpGrid.RowHeadersVisible = False
        Me.BioMonImpGrid.Size = New System.Drawing.Size(75, 49)
        Me.BioMonImpGrid.TabIndex = 40
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.ItemHeight = 16
        Me.ListBox3.Location = New System.Drawing.Point(229, 23)
        Me.ListBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(51, 68)
        Me.ListBox3.TabIndex = 34
        '
        'ColLabel
        '
        Me.ColLabel.AutoSize = True
        Me.ColLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColLabel.Location = New System.Drawing.Point(21, 130)
        Me.ColLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ColLabel.Name = "ColLabel"
    End Sub

End Class
