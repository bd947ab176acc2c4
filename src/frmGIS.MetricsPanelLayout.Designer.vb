Partial Class frmGIS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGIS))
        ToolStripButton68.Text = "Paste selected polygon"
        ToolStripButton39.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton39.Enabled = False
        ToolStripButton39.Image = CType(resources.GetObject("ToolStripButton39.Image"), System.Drawing.Image)
        ToolStripButton39.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton39.Name = "ToolStripButton39"
        ToolStripButton39.Size = New System.Drawing.Size(36, 36)
        ToolStripButton39.Text = "Merge selected features"
        ToolStripButton40.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton40.Enabled = False
        ToolStripButton40.Image = CType(resources.GetObject("ToolStripButton40.Image"), System.Drawing.Image)
        ToolStripButton40.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton40.Name = "ToolStripButton40"
        ToolStripButton40.Size = New System.Drawing.Size(36, 36)
        ToolStripButton40.Text = "Ungroup polygon"
        ToolStrip15.Dock = System.Windows.Forms.DockStyle.None
        ToolStrip15.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        ToolStrip15.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel7, Me.ToolStripLabel8, Me.ToolStripLabel6, Me.ToolStripComboBox1, Me.ToolStripButton32})
        ToolStrip15.Location = New System.Drawing.Point(3, 0)
        ToolStrip15.Name = "ToolStrip15"
        ToolStrip15.Size = New System.Drawing.Size(354, 28)
        ToolStrip15.TabIndex = 0
        ToolStripLabel7.Name = "ToolStripLabel7"
        ToolStripLabel7.Size = New System.Drawing.Size(80, 25)
        ToolStripLabel7.Text = "Map name"
        ToolStripLabel8.Name = "ToolStripLabel8"
        ToolStripLabel8.Size = New System.Drawing.Size(21, 25)
        ToolStripLabel8.Text = " | "
        ToolStripLabel6.Name = "ToolStripLabel6"
        ToolStripLabel6.Size = New System.Drawing.Size(104, 25)
        ToolStripLabel6.Text = "Current group:"
        ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ToolStripComboBox1.Name = "ToolStripComboBox1"
        ToolStripComboBox1.Size = New System.Drawing.Size(121, 28)
        ToolStripComboBox1.Sorted = True
        ToolStripButton32.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton32.Image = CType(resources.GetObject("ToolStripButton32.Image"), System.Drawing.Image)
        ToolStripButton32.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton32.Name = "ToolStripButton32"
        ToolStripButton32.Size = New System.Drawing.Size(23, 25)
        ToolStripButton32.Text = "Add new group"
        ToolStripContainer13.ContentPanel.Controls.Add(Me.TabControl5)
        ToolStripContainer13.ContentPanel.Controls.Add(Me.WebBrowser3)
        ToolStripContainer13.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer13.ContentPanel.Size = New System.Drawing.Size(418, 575)
        ToolStripContainer13.Dock = System.Windows.Forms.DockStyle.Fill
        ToolStripContainer13.Location = New System.Drawing.Point(0, 0)
        ToolStripContainer13.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer13.Name = "ToolStripContainer13"
        ToolStripContainer13.Size = New System.Drawing.Size(418, 600)
        ToolStripContainer13.TabIndex = 0
        ToolStripContainer13.Text = "ToolStripContainer13"
        '
        'ToolStripContainer13.TopToolStripPanel
        '
        ToolStripContainer13.TopToolStripPanel.Controls.Add(Me.ToolStrip10)
        TabControl5.Controls.Add(Me.TabPage12)
        TabControl5.Controls.Add(Me.TabPage4)
        TabControl5.Controls.Add(Me.TabPage2)
        TabControl5.Controls.Add(Me.TabPage13)
        TabControl5.Dock = System.Windows.Forms.DockStyle.Fill
        TabControl5.Location = New System.Drawing.Point(0, 0)
        TabControl5.Margin = New System.Windows.Forms.Padding(4)
        TabControl5.Name = "TabControl5"
        TabControl5.SelectedIndex = 0
        TabControl5.Size = New System.Drawing.Size(418, 575)
        TabControl5.TabIndex = 1
        TabPage12.Controls.Add(Me.ToolStripContainer5)
        TabPage12.Location = New System.Drawing.Point(4, 25)
        TabPage12.Margin = New System.Windows.Forms.Padding(4)
        TabPage12.Name = "TabPage12"
        TabPage12.Padding = New System.Windows.Forms.Padding(4)
        TabPage12.Size = New System.Drawing.Size(410, 546)
        TabPage12.TabIndex = 0
        TabPage12.Text = "Primary"
        TabPage12.UseVisualStyleBackColor = True
        '
        'ToolStripContainer5.ContentPanel
        '
        ToolStripContainer5.ContentPanel.Controls.Add(Me.Panel3)
        ToolStripContainer5.ContentPanel.Controls.Add(Me.CheckedListBox2)
        ToolStripContainer5.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer5.ContentPanel.Size = New System.Drawing.Size(402, 510)
        ToolStripContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        ToolStripContainer5.Location = New System.Drawing.Point(4, 4)
        ToolStripContainer5.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer5.Name = "ToolStripContainer5"
        ToolStripContainer5.Size = New System.Drawing.Size(402, 538)
        ToolStripContainer5.TabIndex = 0
        ToolStripContainer5.Text = "ToolStripContainer5"
        '
        'ToolStripContainer5.TopToolStripPanel
        '
        ToolStripContainer5.TopToolStripPanel.Controls.Add(Me.ToolStrip6)
        Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Panel3.Controls.Add(Me.LIDList)
        Panel3.Controls.Add(Me.Label2)
        Panel3.Controls.Add(Me.TargetGrid)
        Panel3.Controls.Add(Me.BiblioList)
        Panel3.Controls.Add(Me.Label1)
        Panel3.Controls.Add(Me.IndirectGrid)
        Panel3.Controls.Add(Me.IndirectStrings)
        Panel3.Controls.Add(Me.RouteGrid)
        Panel3.Controls.Add(Me.RouteGridRev)
        Panel3.Controls.Add(Me.IndirectList)
        Panel3.Location = New System.Drawing.Point(197, 54)
        Panel3.Margin = New System.Windows.Forms.Padding(4)
        Panel3.Name = "Panel3"
        Panel3.Size = New System.Drawing.Size(132, 242)
        Panel3.TabIndex = 25
        Panel3.Visible = False
        LIDList.FormattingEnabled = True
        LIDList.ItemHeight = 16
        LIDList.Location = New System.Drawing.Point(64, 106)
        LIDList.Margin = New System.Windows.Forms.Padding(4)
        LIDList.Name = "LIDList"
        LIDList.Size = New System.Drawing.Size(51, 20)
        LIDList.TabIndex = 46
        Label2.AutoSize = True
        Label2.BackColor = System.Drawing.Color.Red
        Label2.Location = New System.Drawing.Point(61, 86)
        Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(51, 17)
        Label2.TabIndex = 45
        Label2.Text = "Label2"
        TargetGrid.AllowUserToAddRows = False
        TargetGrid.AllowUserToDeleteRows = False
        TargetGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        TargetGrid.Location = New System.Drawing.Point(71, 145)
        TargetGrid.Margin = New System.Windows.Forms.Padding(4)
        TargetGrid.Name = "TargetGrid"
        TargetGrid.RowHeadersVisible = False
        TargetGrid.Size = New System.Drawing.Size(48, 26)
        TargetGrid.TabIndex = 41
        BiblioList.FormattingEnabled = True
        BiblioList.ItemHeight = 16
        BiblioList.Location = New System.Drawing.Point(8, 203)
        BiblioList.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        BiblioList.Name = "BiblioList"
        BiblioList.Size = New System.Drawing.Size(111, 20)
        BiblioList.Sorted = True
        BiblioList.TabIndex = 40
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(4, 7)
        Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(50, 17)
        Label1.TabIndex = 0
        Label1.Text = "Metrcs"
        IndirectGrid.AllowUserToAddRows = False
        IndirectGrid.AllowUserToDeleteRows = False
        IndirectGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        IndirectGrid.Location = New System.Drawing.Point(8, 41)
        IndirectGrid.Margin = New System.Windows.Forms.Padding(4)
        IndirectGrid.Name = "IndirectGrid"
        IndirectGrid.RowHeadersVisible = False
        IndirectGrid.Size = New System.Drawing.Size(48, 26)
        IndirectGrid.TabIndex = 35
        IndirectStrings.AllowUserToAddRows = False
        IndirectStrings.AllowUserToDeleteRows = False
        IndirectStrings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        IndirectStrings.Location = New System.Drawing.Point(8, 79)
        IndirectStrings.Margin = New System.Windows.Forms.Padding(4)
        IndirectStrings.Name = "IndirectStrings"
        IndirectStrings.RowHeadersVisible = False
        IndirectStrings.Size = New System.Drawing.Size(48, 27)
        IndirectStrings.TabIndex = 37
        RouteGrid.AllowUserToAddRows = False
        RouteGrid.AllowUserToDeleteRows = False
        RouteGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        RouteGrid.Location = New System.Drawing.Point(8, 114)
        RouteGrid.Margin = New System.Windows.Forms.Padding(4)
        RouteGrid.Name = "RouteGrid"
        RouteGrid.RowHeadersVisible = False
        RouteGrid.Size = New System.Drawing.Size(48, 26)
        RouteGrid.TabIndex = 38
        RouteGridRev.AllowUserToAddRows = False
        RouteGridRev.AllowUserToDeleteRows = False
        RouteGridRev.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        RouteGridRev.Location = New System.Drawing.Point(8, 148)
        RouteGridRev.Margin = New System.Windows.Forms.Padding(4)
        RouteGridRev.Name = "RouteGridRev"
        RouteGridRev.RowHeadersVisible = False
        RouteGridRev.Size = New System.Drawing.Size(48, 26)
        RouteGridRev.TabIndex = 39
        IndirectList.FormattingEnabled = True
        IndirectList.ItemHeight = 16
        IndirectList.Location = New System.Drawing.Point(64, 41)
        IndirectList.Margin = New System.Windows.Forms.Padding(4)
        IndirectList.Name = "IndirectList"
        IndirectList.Size = New System.Drawing.Size(51, 36)
        IndirectList.TabIndex = 36
        CheckedListBox2.Dock = System.Windows.Forms.DockStyle.Fill
        CheckedListBox2.FormattingEnabled = True
        CheckedListBox2.Location = New System.Drawing.Point(0, 0)
        CheckedListBox2.Margin = New System.Windows.Forms.Padding(4)
        CheckedListBox2.Name = "CheckedListBox2"
        CheckedListBox2.Size = New System.Drawing.Size(402, 510)
        CheckedListBox2.Sorted = True
        CheckedListBox2.TabIndex = 2
        ToolStrip6.Dock = System.Windows.Forms.DockStyle.None
        ToolStrip6.Enabled = False
        ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox4, Me.ToolStripButton26, Me.ToolStripButton24, Me.ToolStripButton27})
        ToolStrip6.Location = New System.Drawing.Point(3, 0)
        ToolStrip6.Name = "ToolStrip6"
        ToolStrip6.Size = New System.Drawing.Size(194, 28)
        ToolStrip6.TabIndex = 0
        ToolStripComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ToolStripComboBox4.Name = "ToolStripComboBox4"
        ToolStripComboBox4.Size = New System.Drawing.Size(120, 28)
        ToolStripButton26.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton26.Image = CType(resources.GetObject("ToolStripButton26.Image"), System.Drawing.Image)
        ToolStripButton26.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton26.Name = "ToolStripButton26"
        ToolStripButton26.Size = New System.Drawing.Size(23, 25)
        ToolStripButton26.Text = "Select All"
        ToolStripButton24.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton24.Image = CType(resources.GetObject("ToolStripButton24.Image"), System.Drawing.Image)
        ToolStripButton24.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton24.Name = "ToolStripButton24"
        ToolStripButton24.Size = New System.Drawing.Size(23, 25)
        ToolStripButton24.Text = "Add selected metrics to shapefile"
        ToolStripButton27.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton27.Image = CType(resources.GetObject("ToolStripButton27.Image"), System.Drawing.Image)
        ToolStripButton27.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton27.Name = "ToolStripButton27"
        ToolStripButton27.Size = New System.Drawing.Size(23, 25)
        ToolStripButton27.Text = "Reset data fields in shapefile"
        TabPage4.Controls.Add(Me.ToolStripContainer10)
        TabPage4.Location = New System.Drawing.Point(4, 25)
        TabPage4.Margin = New System.Windows.Forms.Padding(4)
        TabPage4.Name = "TabPage4"
        TabPage4.Size = New System.Drawing.Size(410, 546)
        TabPage4.TabIndex = 2
        TabPage4.Text = "Spatial"
        TabPage4.UseVisualStyleBackColor = True
        '
        'ToolStripContainer10.ContentPanel
        '
        ToolStripContainer10.ContentPanel.Controls.Add(Me.TabControl9)
        ToolStripContainer10.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer10.ContentPanel.Size = New System.Drawing.Size(410, 518)
        ToolStripContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        ToolStripContainer10.Location = New System.Drawing.Point(0, 0)
        ToolStripContainer10.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer10.Name = "ToolStripContainer10"
        ToolStripContainer10.Size = New System.Drawing.Size(410, 546)
        ToolStripContainer10.TabIndex = 0
        ToolStripContainer10.Text = "ToolStripContainer10"
        '
        'ToolStripContainer10.TopToolStripPanel
        '
        ToolStripContainer10.TopToolStripPanel.Controls.Add(Me.ToolStrip12)
        TabControl9.Controls.Add(Me.TabPage22)
        TabControl9.Controls.Add(Me.TabPage23)
        TabControl9.Dock = System.Windows.Forms.DockStyle.Fill
        TabControl9.Location = New System.Drawing.Point(0, 0)
        TabControl9.Margin = New System.Windows.Forms.Padding(4)
        TabControl9.Name = "TabControl9"
        TabControl9.SelectedIndex = 0
        TabControl9.Size = New System.Drawing.Size(410, 518)
        TabControl9.TabIndex = 2
        TabPage22.Controls.Add(Me.Label3)
        TabPage22.Controls.Add(Me.WebBrowser4)
        TabPage22.Location = New System.Drawing.Point(4, 25)
        TabPage22.Margin = New System.Windows.Forms.Padding(4)
        TabPage22.Name = "TabPage22"
        TabPage22.Padding = New System.Windows.Forms.Padding(4)
        TabPage22.Size = New System.Drawing.Size(402, 489)
        TabPage22.TabIndex = 0
        TabPage22.Text = "Report & Controls"
        TabPage22.UseVisualStyleBackColor = True
        Label3.AutoSize = True
        Label3.Dock = System.Windows.Forms.DockStyle.Top
        Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label3.Location = New System.Drawing.Point(4, 4)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(164, 29)
        Label3.TabIndex = 1
        Label3.Text = "Calculating..."
        Label3.Visible = False
        WebBrowser4.Dock = System.Windows.Forms.DockStyle.Fill
        WebBrowser4.Location = New System.Drawing.Point(4, 4)
        WebBrowser4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        WebBrowser4.MinimumSize = New System.Drawing.Size(20, 20)
        WebBrowser4.Name = "WebBrowser4"
        WebBrowser4.ScrollBarsEnabled = False
        WebBrowser4.Size = New System.Drawing.Size(394, 481)
        WebBrowser4.TabIndex = 0
        TabPage23.Controls.Add(Me.WebBrowser6)
        TabPage23.Location = New System.Drawing.Point(4, 25)
        TabPage23.Margin = New System.Windows.Forms.Padding(4)
        TabPage23.Name = "TabPage23"
        TabPage23.Padding = New System.Windows.Forms.Padding(4)
        TabPage23.Size = New System.Drawing.Size(402, 489)
        TabPage23.TabIndex = 1
        TabPage23.Text = "Settings"
        TabPage23.UseVisualStyleBackColor = True
        WebBrowser6.Dock = System.Windows.Forms.DockStyle.Fill
        WebBrowser6.Location = New System.Drawing.Point(4, 4)
        WebBrowser6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        WebBrowser6.MinimumSize = New System.Drawing.Size(20, 20)
        WebBrowser6.Name = "WebBrowser6"
        WebBrowser6.ScrollBarsEnabled = False
        WebBrowser6.Size = New System.Drawing.Size(394, 481)
        WebBrowser6.TabIndex = 1
        ToolStrip12.Dock = System.Windows.Forms.DockStyle.None
        ToolStrip12.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        ToolStrip12.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox15})
        ToolStrip12.Location = New System.Drawing.Point(0, 0)
        ToolStrip12.Name = "ToolStrip12"
        ToolStrip12.Size = New System.Drawing.Size(410, 28)
        ToolStrip12.Stretch = True
        ToolStrip12.TabIndex = 2
        ToolStripComboBox15.AutoSize = False
        ToolStripComboBox15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ToolStripComboBox15.Name = "ToolStripComboBox15"
        ToolStripComboBox15.Size = New System.Drawing.Size(300, 28)
        ToolStripComboBox15.Sorted = True
        TabPage2.Controls.Add(Me.MetSetGrid)
        TabPage2.Location = New System.Drawing.Point(4, 25)
        TabPage2.Margin = New System.Windows.Forms.Padding(4)
        TabPage2.Name = "TabPage2"
        TabPage2.Size = New System.Drawing.Size(410, 546)
        TabPage2.TabIndex = 3
        TabPage2.Text = "Settings"
        TabPage2.UseVisualStyleBackColor = True
        MetSetGrid.AllowUserToAddRows = False
        MetSetGrid.AllowUserToDeleteRows = False
        MetSetGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        MetSetGrid.Dock = System.Windows.Forms.DockStyle.Fill
        MetSetGrid.Location = New System.Drawing.Point(0, 0)
        MetSetGrid.Margin = New System.Windows.Forms.Padding(4)
        MetSetGrid.Name = "MetSetGrid"
        MetSetGrid.RowHeadersVisible = False
        MetSetGrid.Size = New System.Drawing.Size(410, 546)
        MetSetGrid.TabIndex = 23
        TabPage13.Controls.Add(Me.SplitContainer6)
        TabPage13.Location = New System.Drawing.Point(4, 25)
        TabPage13.Margin = New System.Windows.Forms.Padding(4)
        TabPage13.Name = "TabPage13"
        TabPage13.Padding = New System.Windows.Forms.Padding(4)
        TabPage13.Size = New System.Drawing.Size(410, 546)
        TabPage13.TabIndex = 1
        TabPage13.Text = "Map calculator"
        TabPage13.UseVisualStyleBackColor = True
        SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        SplitContainer6.Location = New System.Drawing.Point(4, 4)
        SplitContainer6.Margin = New System.Windows.Forms.Padding(4)
        SplitContainer6.Name = "SplitContainer6"
        SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SplitContainer6.Panel1
        '
        SplitContainer6.Panel1.Controls.Add(Me.ToolStripContainer19)
        'SplitContainer6.Panel2
        '
        SplitContainer6.Panel2.Controls.Add(Me.ToolStripContainer18)
        SplitContainer6.Size = New System.Drawing.Size(402, 538)
        SplitContainer6.SplitterDistance = 168
        SplitContainer6.SplitterWidth = 5
        SplitContainer6.TabIndex = 1
        'ToolStripContainer19.ContentPanel
        '
        ToolStripContainer19.ContentPanel.Controls.Add(Me.MapFieldGrid)
        ToolStripContainer19.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer19.ContentPanel.Size = New System.Drawing.Size(402, 141)
        ToolStripContainer19.Dock = System.Windows.Forms.DockStyle.Fill
        ToolStripContainer19.Location = New System.Drawing.Point(0, 0)
        ToolStripContainer19.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer19.Name = "ToolStripContainer19"
        ToolStripContainer19.Size = New System.Drawing.Size(402, 168)
        ToolStripContainer19.TabIndex = 24
        ToolStripContainer19.Text = "ToolStripContainer19"
        '
        'ToolStripContainer19.TopToolStripPanel
        '
        ToolStripContainer19.TopToolStripPanel.Controls.Add(Me.ToolStrip19)
        MapFieldGrid.AllowUserToAddRows = False
        MapFieldGrid.AllowUserToDeleteRows = False
        MapFieldGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        MapFieldGrid.Dock = System.Windows.Forms.DockStyle.Fill
        MapFieldGrid.Location = New System.Drawing.Point(0, 0)
        MapFieldGrid.Margin = New System.Windows.Forms.Padding(4)
        MapFieldGrid.Name = "MapFieldGrid"
        MapFieldGrid.RowHeadersVisible = False
        MapFieldGrid.Size = New System.Drawing.Size(402, 141)
        MapFieldGrid.TabIndex = 23
        ToolStrip19.Dock = System.Windows.Forms.DockStyle.None
        ToolStrip19.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        ToolStrip19.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSplitButton1, Me.ToolStripSeparator8, Me.ToolStripButton72})
        ToolStrip19.Location = New System.Drawing.Point(3, 0)
        ToolStrip19.Name = "ToolStrip19"
        ToolStrip19.Size = New System.Drawing.Size(182, 27)
        ToolStrip19.TabIndex = 2
        ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.SelectAllSpatialHSIsToolStripMenuItem})
        ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        ToolStripSplitButton1.Size = New System.Drawing.Size(150, 24)
        ToolStripSplitButton1.Text = "Preset selections"
        SelectAllToolStripMenuItem.Image = CType(resources.GetObject("SelectAllToolStripMenuItem.Image"), System.Drawing.Image)
        SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        SelectAllToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        SelectAllToolStripMenuItem.Text = "Select All"
        SelectAllSpatialHSIsToolStripMenuItem.Image = CType(resources.GetObject("SelectAllSpatialHSIsToolStripMenuItem.Image"), System.Drawing.Image)
        SelectAllSpatialHSIsToolStripMenuItem.Name = "SelectAllSpatialHSIsToolStripMenuItem"
        SelectAllSpatialHSIsToolStripMenuItem.Size = New System.Drawing.Size(223, 24)
        SelectAllSpatialHSIsToolStripMenuItem.Text = "Select All Spatial HSIs"
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        ToolStripSeparator8.Size = New System.Drawing.Size(6, 27)
        ToolStripButton72.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton72.Image = CType(resources.GetObject("ToolStripButton72.Image"), System.Drawing.Image)
        ToolStripButton72.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton72.Name = "ToolStripButton72"
        ToolStripButton72.Size = New System.Drawing.Size(23, 24)
        ToolStripButton72.Text = "Clear selected indicators"
        'ToolStripContainer18.BottomToolStripPanel
        '
        ToolStripContainer18.BottomToolStripPanel.Controls.Add(Me.ToolStrip18)
        'ToolStripContainer18.ContentPanel
        '
        ToolStripContainer18.ContentPanel.Controls.Add(Me.TextBox5)
        ToolStripContainer18.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer18.ContentPanel.Size = New System.Drawing.Size(402, 311)
        ToolStripContainer18.Dock = System.Windows.Forms.DockStyle.Fill
        ToolStripContainer18.Location = New System.Drawing.Point(0, 0)
        ToolStripContainer18.Margin = New System.Windows.Forms.Padding(4)
        ToolStripContainer18.Name = "ToolStripContainer18"
        ToolStripContainer18.Size = New System.Drawing.Size(402, 365)
        ToolStripContainer18.TabIndex = 1
        ToolStripContainer18.Text = "ToolStripContainer18"
        '
        'ToolStripContainer18.TopToolStripPanel
        '
        ToolStripContainer18.TopToolStripPanel.Controls.Add(Me.ToolStrip17)
        ToolStrip18.Dock = System.Windows.Forms.DockStyle.None
        ToolStrip18.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        ToolStrip18.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel10, Me.ToolStripTextBox1, Me.ToolStripButton49})
        ToolStrip18.Location = New System.Drawing.Point(3, 0)
        ToolStrip18.Name = "ToolStrip18"
        ToolStrip18.Size = New System.Drawing.Size(247, 27)
        ToolStrip18.TabIndex = 1
        ToolStripLabel10.Name = "ToolStripLabel10"
        ToolStripLabel10.Size = New System.Drawing.Size(52, 24)
        ToolStripLabel10.Text = "Name:"
        ToolStripLabel10.ToolTipText = "Name of the new or existing map field (10 chrs or less)"
        ToolStripTextBox1.Name = "ToolStripTextBox1"
        ToolStripTextBox1.Size = New System.Drawing.Size(100, 27)
        ToolStripTextBox1.Control.MinimumSize = ToolStripTextBox1.Size
        ToolStripButton49.Image = CType(resources.GetObject("ToolStripButton49.Image"), System.Drawing.Image)
        ToolStripButton49.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton49.Name = "ToolStripButton49"
        ToolStripButton49.Size = New System.Drawing.Size(90, 24)
        ToolStripButton49.Text = "Calculate"
        TextBox5.Dock = System.Windows.Forms.DockStyle.Fill
        TextBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TextBox5.Location = New System.Drawing.Point(0, 0)
        TextBox5.Margin = New System.Windows.Forms.Padding(4)
        TextBox5.Multiline = True
        TextBox5.Name = "TextBox5"
        TextBox5.Size = New System.Drawing.Size(402, 311)
        TextBox5.TabIndex = 53
        ToolStrip17.Dock = System.Windows.Forms.DockStyle.None
        ToolStrip17.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        ToolStrip17.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton70, Me.ToolStripButton69, Me.ToolStripSeparator5, Me.ToolStripSplitButton2})
        ToolStrip17.Location = New System.Drawing.Point(3, 0)
        ToolStrip17.Name = "ToolStrip17"
        ToolStrip17.Size = New System.Drawing.Size(205, 27)
        ToolStrip17.TabIndex = 1
        ToolStripButton70.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton70.Image = CType(resources.GetObject("ToolStripButton70.Image"), System.Drawing.Image)
        ToolStripButton70.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton70.Name = "ToolStripButton70"
        ToolStripButton70.Size = New System.Drawing.Size(23, 24)
        ToolStripButton70.Text = "Add field to equation"
        ToolStripButton69.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton69.Image = CType(resources.GetObject("ToolStripButton69.Image"), System.Drawing.Image)
        ToolStripButton69.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton69.Name = "ToolStripButton69"
        ToolStripButton69.Size = New System.Drawing.Size(23, 24)
        ToolStripButton69.Text = "Clear equation"
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New System.Drawing.Size(6, 27)
        ToolStripSplitButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SumToolStripMenuItem, Me.MeanToolStripMenuItem})
        ToolStripSplitButton2.Image = CType(resources.GetObject("ToolStripSplitButton2.Image"), System.Drawing.Image)
        ToolStripSplitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripSplitButton2.Name = "ToolStripSplitButton2"
        ToolStripSplitButton2.Size = New System.Drawing.Size(150, 24)
        ToolStripSplitButton2.Text = "Preset equations"
        SumToolStripMenuItem.Image = CType(resources.GetObject("SumToolStripMenuItem.Image"), System.Drawing.Image)
        SumToolStripMenuItem.Name = "SumToolStripMenuItem"
        SumToolStripMenuItem.Size = New System.Drawing.Size(115, 24)
        SumToolStripMenuItem.Text = "Sum"
        SumToolStripMenuItem.ToolTipText = "Calculate the sum of selected"
        MeanToolStripMenuItem.Image = CType(resources.GetObject("MeanToolStripMenuItem.Image"), System.Drawing.Image)
        MeanToolStripMenuItem.Name = "MeanToolStripMenuItem"
        MeanToolStripMenuItem.Size = New System.Drawing.Size(115, 24)
        MeanToolStripMenuItem.Text = "Mean"
        MeanToolStripMenuItem.ToolTipText = "Calculate the mean of selected"
        WebBrowser3.Dock = System.Windows.Forms.DockStyle.Fill
        WebBrowser3.Location = New System.Drawing.Point(0, 0)
        WebBrowser3.Margin = New System.Windows.Forms.Padding(4)
        WebBrowser3.MinimumSize = New System.Drawing.Size(27, 25)
        WebBrowser3.Name = "WebBrowser3"
        WebBrowser3.Size = New System.Drawing.Size(418, 575)
        WebBrowser3.TabIndex = 2
        ToolStrip10.Dock = System.Windows.Forms.DockStyle.None
        ToolStrip10.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        ToolStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton53, Me.ToolStripLabel4})
        ToolStrip10.Location = New System.Drawing.Point(0, 0)
        ToolStrip10.Name = "ToolStrip10"
        ToolStrip10.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        ToolStrip10.Size = New System.Drawing.Size(418, 25)
        ToolStrip10.Stretch = True
        ToolStrip10.TabIndex = 2
        ToolStripButton53.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton53.Image = CType(resources.GetObject("ToolStripButton53.Image"), System.Drawing.Image)
        ToolStripButton53.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton53.Name = "ToolStripButton53"
        ToolStripButton53.Size = New System.Drawing.Size(23, 22)
        ToolStripButton53.Text = "Close metrics panel"
        ToolStripLabel4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        ToolStripLabel4.Name = "ToolStripLabel4"
        ToolStripLabel4.Size = New System.Drawing.Size(98, 22)
        ToolStripLabel4.Text = "Metrics panel"
        ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton12, Me.ToolStripButton15, Me.ToolStripSeparator1, Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton37, Me.ToolStripSeparator7, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripButton17, Me.ToolStripButton5, Me.ToolStripSeparator6, Me.ToolStripButton36, Me.ToolStripSeparator2, Me.ToolStripButton6, Me.ToolStripSeparator3, Me.ToolStripButton7, Me.ToolStripButton48, Me.ToolStripButton8, Me.ToolStripButton9, Me.ToolStripSeparator4, Me.ToolStripButton10, Me.ToolStripButton33, Me.ToolStripButton11, Me.ToolStripButton13, Me.ToolStripButton22, Me.ToolStripButton14, Me.ToolStripButton46})
        ToolStrip1.Location = New System.Drawing.Point(3, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Size = New System.Drawing.Size(795, 39)
        ToolStrip1.TabIndex = 0
        ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton12.Name = "ToolStripButton12"
        ToolStripButton12.Size = New System.Drawing.Size(36, 36)
        ToolStripButton12.Text = "New FEAST Project"
        ToolStripButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton15.Image = CType(resources.GetObject("ToolStripButton15.Image"), System.Drawing.Image)
        ToolStripButton15.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton15.Name = "ToolStripButton15"
        ToolStripButton15.Size = New System.Drawing.Size(36, 36)
        ToolStripButton15.Text = "Open FEAST Project"
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton1.Name = "ToolStripButton1"
        ToolStripButton1.Size = New System.Drawing.Size(36, 36)
        ToolStripButton1.Text = "New map"
        ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton2.Name = "ToolStripButton2"
        ToolStripButton2.Size = New System.Drawing.Size(36, 36)
        ToolStripButton2.Text = "Open map"
        ToolStripButton37.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton37.Image = CType(resources.GetObject("ToolStripButton37.Image"), System.Drawing.Image)
        ToolStripButton37.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton37.Name = "ToolStripButton37"
        ToolStripButton37.Size = New System.Drawing.Size(36, 36)
        ToolStripButton37.Text = "Save map"
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New System.Drawing.Size(6, 39)
        ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton3.Name = "ToolStripButton3"
        ToolStripButton3.Size = New System.Drawing.Size(36, 36)
        ToolStripButton3.Text = "Zoom In"
        ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton4.Name = "ToolStripButton4"
        ToolStripButton4.Size = New System.Drawing.Size(36, 36)
        ToolStripButton4.Text = "Zoom Out"
        ToolStripButton17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton17.Image = CType(resources.GetObject("ToolStripButton17.Image"), System.Drawing.Image)
        ToolStripButton17.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton17.Name = "ToolStripButton17"
        ToolStripButton17.Size = New System.Drawing.Size(36, 36)
        ToolStripButton17.Text = "Zoom to current layer"
        ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton5.Name = "ToolStripButton5"
        ToolStripButton5.Size = New System.Drawing.Size(36, 36)
        ToolStripButton5.Text = "Pan"
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        ToolStripButton36.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton36.Image = CType(resources.GetObject("ToolStripButton36.Image"), System.Drawing.Image)
        ToolStripButton36.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton36.Name = "ToolStripButton36"
        ToolStripButton36.Size = New System.Drawing.Size(36, 36)
        ToolStripButton36.Text = "Find location"
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton6.Name = "ToolStripButton6"
        ToolStripButton6.Size = New System.Drawing.Size(36, 36)
        ToolStripButton6.Text = "Measure"
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton7.Name = "ToolStripButton7"
        ToolStripButton7.Size = New System.Drawing.Size(36, 36)
        ToolStripButton7.Text = "Select polygon"
        ToolStripButton48.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton48.Image = CType(resources.GetObject("ToolStripButton48.Image"), System.Drawing.Image)
        ToolStripButton48.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton48.Name = "ToolStripButton48"
        ToolStripButton48.Size = New System.Drawing.Size(36, 36)
        ToolStripButton48.Text = "Select using selection box"
        ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton8.Name = "ToolStripButton8"
        ToolStripButton8.Size = New System.Drawing.Size(36, 36)
        ToolStripButton8.Text = "Clear selection"
        ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton9.Name = "ToolStripButton9"
        ToolStripButton9.Size = New System.Drawing.Size(36, 36)
        ToolStripButton9.Text = "Identify polygon"
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        ToolStripButton10.Checked = True
        ToolStripButton10.CheckOnClick = True
        ToolStripButton10.CheckState = System.Windows.Forms.CheckState.Checked
        ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton10.Name = "ToolStripButton10"
        ToolStripButton10.Size = New System.Drawing.Size(36, 36)
        ToolStripButton10.Text = "Show map editing tools"
        ToolStripButton33.Checked = True
        ToolStripButton33.CheckState = System.Windows.Forms.CheckState.Checked
        ToolStripButton33.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton33.Enabled = False
        ToolStripButton33.Image = CType(resources.GetObject("ToolStripButton33.Image"), System.Drawing.Image)
        ToolStripButton33.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton33.Name = "ToolStripButton33"
        ToolStripButton33.Size = New System.Drawing.Size(36, 36)
        ToolStripButton33.Text = "Landscape feature palette"
        ToolStripButton11.Checked = True
        ToolStripButton11.CheckOnClick = True
        ToolStripButton11.CheckState = System.Windows.Forms.CheckState.Checked
        ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton11.Name = "ToolStripButton11"
        ToolStripButton11.Size = New System.Drawing.Size(36, 36)
        ToolStripButton11.Text = "Layer panel"
        ToolStripButton13.CheckOnClick = True
        ToolStripButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        ToolStripButton13.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton13.Name = "ToolStripButton13"
        ToolStripButton13.Size = New System.Drawing.Size(36, 36)
        ToolStripButton13.Text = "Data panel"
        ToolStripButton22.CheckOnClick = True
        ToolStripButton22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton22.Image = CType(resources.GetObject("ToolStripButton22.Image"), System.Drawing.Image)
        ToolStripButton22.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton22.Name = "ToolStripButton22"
        ToolStripButton22.Size = New System.Drawing.Size(36, 36)
        ToolStripButton22.Text = "Map legend"
        ToolStripButton14.CheckOnClick = True
        ToolStripButton14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton14.Image = CType(resources.GetObject("ToolStripButton14.Image"), System.Drawing.Image)
        ToolStripButton14.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton14.Name = "ToolStripButton14"
        ToolStripButton14.Size = New System.Drawing.Size(36, 36)
        ToolStripButton14.Text = "Metrics panel"
        ToolStripButton46.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripButton46.Image = CType(resources.GetObject("ToolStripButton46.Image"), System.Drawing.Image)
        ToolStripButton46.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripButton46.Name = "ToolStripButton46"
    End Sub
End Class
