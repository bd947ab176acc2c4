Partial Class frmLandManager
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLandManager))
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewFEASTProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFEASTProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFEASTProjectAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewLandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.WholeFarmParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayImpactsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformationPanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutomaticToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowMeHelpCentreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.TreeViewKeyLabel = New System.Windows.Forms.Label()
        Me.TreeView = New System.Windows.Forms.TreeView()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.WebBrowser3 = New System.Windows.Forms.WebBrowser()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FW_Impact = New System.Windows.Forms.DataGridView()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.ImpactLIDGrid = New System.Windows.Forms.DataGridView()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.QuESSA_Impact = New System.Windows.Forms.DataGridView()
        Me.TeltaFen_Impact = New System.Windows.Forms.DataGridView()
        Me.ImportGrid = New System.Windows.Forms.DataGridView()
        Me.IHGrid = New System.Windows.Forms.DataGridView()
        Me.TopGrid = New System.Windows.Forms.DataGridView()
        Me.SectionGrid = New System.Windows.Forms.DataGridView()
        Me.DivisionGrid = New System.Windows.Forms.DataGridView()
        Me.GroupGrid = New System.Windows.Forms.DataGridView()
        Me.ClassGrid = New System.Windows.Forms.DataGridView()
        Me.ImpactGridSum = New System.Windows.Forms.DataGridView()
        Me.ImpactGrid = New System.Windows.Forms.DataGridView()
        Me.DGV_Group = New System.Windows.Forms.DataGridView()
        Me.DGV_Group_copied = New System.Windows.Forms.DataGridView()
        Me.AllSelect = New System.Windows.Forms.Label()
        Me.DGV_Single = New System.Windows.Forms.DataGridView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.WebBrowser4 = New System.Windows.Forms.WebBrowser()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBox3 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBox4 = New System.Windows.Forms.ToolStripComboBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewGroupToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewLandToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.WholeFarmParametersToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyFeatureToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteFeatureToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Flags = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStripContainer3 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.MSIDFlag = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FarmAreaText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ArableAreaText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel11 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SoftwareModeLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ByEFAElementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SingleGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByExistingNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.RecalculateImpactsForFlaggedFeaturesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecalculateImpactsForAllFeaturesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearRecalculateFlagsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.FW_Impact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImpactLIDGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QuESSA_Impact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeltaFen_Impact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImportGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IHGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SectionGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DivisionGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImpactGridSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImpactGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_Group, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_Group_copied, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_Single, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStripContainer3.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer3.ContentPanel.SuspendLayout()
        Me.ToolStripContainer3.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer3.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "ClosedFolder")
        Me.TreeNodeImageList.Images.SetKeyName(1, "OpenFolder")
        Me.TreeNodeImageList.Images.SetKeyName(2, "Rokey-Fantastic-Dream-Layers-grass.ico")
        '
        'ToolStrip
        '
        Me.ToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2})
        Me.ToolStrip.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(215, 27)
        Me.ToolStrip.TabIndex = 0
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(102, 24)
        Me.ToolStripButton1.Text = "Add Group"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(110, 24)
        Me.ToolStripButton2.Text = "Add Feature"
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(10, 2, 0, 2)
        Me.MenuStrip.Size = New System.Drawing.Size(1474, 28)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewFEASTProjectToolStripMenuItem, Me.OpenFEASTProjectToolStripMenuItem, Me.SaveFEASTProjectAsToolStripMenuItem, Me.ToolStripMenuItem9, Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem1, Me.SaveToolStripMenuItem, Me.ToolStripMenuItem5, Me.RecentFilesToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewFEASTProjectToolStripMenuItem
        '
        Me.NewFEASTProjectToolStripMenuItem.Image = CType(resources.GetObject("NewFEASTProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewFEASTProjectToolStripMenuItem.Name = "NewFEASTProjectToolStripMenuItem"
        Me.NewFEASTProjectToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.NewFEASTProjectToolStripMenuItem.Text = "New FEAST Project"
        Me.NewFEASTProjectToolStripMenuItem.ToolTipText = "New FEAST Project"
        '
        'OpenFEASTProjectToolStripMenuItem
        '
        Me.OpenFEASTProjectToolStripMenuItem.Image = CType(resources.GetObject("OpenFEASTProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenFEASTProjectToolStripMenuItem.Name = "OpenFEASTProjectToolStripMenuItem"
        Me.OpenFEASTProjectToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.OpenFEASTProjectToolStripMenuItem.Text = "Open FEAST Project"
        Me.OpenFEASTProjectToolStripMenuItem.ToolTipText = "Open FEAST Project"
        '
        'SaveFEASTProjectAsToolStripMenuItem
        '
        Me.SaveFEASTProjectAsToolStripMenuItem.Enabled = False
        Me.SaveFEASTProjectAsToolStripMenuItem.Image = CType(resources.GetObject("SaveFEASTProjectAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveFEASTProjectAsToolStripMenuItem.Name = "SaveFEASTProjectAsToolStripMenuItem"
        Me.SaveFEASTProjectAsToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.SaveFEASTProjectAsToolStripMenuItem.Text = "Save FEAST Project As..."
        Me.SaveFEASTProjectAsToolStripMenuItem.ToolTipText = "Save FEAST Project As..."
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(266, 6)
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.NewToolStripMenuItem.Text = "New feature data file"
        Me.NewToolStripMenuItem.ToolTipText = "New feature data file"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.OpenToolStripMenuItem.Text = "Open feature data file"
        Me.OpenToolStripMenuItem.ToolTipText = "Open feature data file"
        '
        'SaveToolStripMenuItem1
        '
        Me.SaveToolStripMenuItem1.Enabled = False
        Me.SaveToolStripMenuItem1.Image = CType(resources.GetObject("SaveToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem1.Name = "SaveToolStripMenuItem1"
        Me.SaveToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem1.Size = New System.Drawing.Size(269, 24)
        Me.SaveToolStripMenuItem1.Text = "Save feature data file"
        Me.SaveToolStripMenuItem1.ToolTipText = "Save feature data file"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Enabled = False
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.SaveToolStripMenuItem.Text = "Save feature data file As"
        Me.SaveToolStripMenuItem.ToolTipText = "Save feature data file As"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(266, 6)
        '
        'RecentFilesToolStripMenuItem
        '
        Me.RecentFilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File1ToolStripMenuItem, Me.File2ToolStripMenuItem, Me.File3ToolStripMenuItem, Me.File4ToolStripMenuItem, Me.File5ToolStripMenuItem, Me.File6ToolStripMenuItem, Me.File7ToolStripMenuItem, Me.File8ToolStripMenuItem, Me.File9ToolStripMenuItem, Me.File10ToolStripMenuItem})
        Me.RecentFilesToolStripMenuItem.Name = "RecentFilesToolStripMenuItem"
        Me.RecentFilesToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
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
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(266, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.ExitToolStripMenuItem.Text = "Close"
        Me.ExitToolStripMenuItem.ToolTipText = "Close"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem1, Me.NewGroupToolStripMenuItem, Me.NewLandToolStripMenuItem, Me.ToolStripMenuItem1, Me.WholeFarmParametersToolStripMenuItem, Me.ToolStripMenuItem6, Me.CopyFeatureToolStripMenuItem, Me.PasteFeatureToolStripMenuItem, Me.ToolStripMenuItem2, Me.DeleteToolStripMenuItem1})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(47, 24)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'EditToolStripMenuItem1
        '
        Me.EditToolStripMenuItem1.Enabled = False
        Me.EditToolStripMenuItem1.Image = CType(resources.GetObject("EditToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        Me.EditToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.EditToolStripMenuItem1.Size = New System.Drawing.Size(235, 24)
        Me.EditToolStripMenuItem1.Text = "Edit"
        '
        'NewGroupToolStripMenuItem
        '
        Me.NewGroupToolStripMenuItem.Name = "NewGroupToolStripMenuItem"
        Me.NewGroupToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.NewGroupToolStripMenuItem.Text = "New Group"
        '
        'NewLandToolStripMenuItem
        '
        Me.NewLandToolStripMenuItem.Name = "NewLandToolStripMenuItem"
        Me.NewLandToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.NewLandToolStripMenuItem.Text = "New Land or Feature"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(232, 6)
        '
        'WholeFarmParametersToolStripMenuItem
        '
        Me.WholeFarmParametersToolStripMenuItem.Name = "WholeFarmParametersToolStripMenuItem"
        Me.WholeFarmParametersToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.WholeFarmParametersToolStripMenuItem.Text = "Whole farm parameters"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(232, 6)
        '
        'CopyFeatureToolStripMenuItem
        '
        Me.CopyFeatureToolStripMenuItem.Enabled = False
        Me.CopyFeatureToolStripMenuItem.Image = CType(resources.GetObject("CopyFeatureToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyFeatureToolStripMenuItem.Name = "CopyFeatureToolStripMenuItem"
        Me.CopyFeatureToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.CopyFeatureToolStripMenuItem.Text = "Copy Feature"
        '
        'PasteFeatureToolStripMenuItem
        '
        Me.PasteFeatureToolStripMenuItem.Enabled = False
        Me.PasteFeatureToolStripMenuItem.Image = CType(resources.GetObject("PasteFeatureToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteFeatureToolStripMenuItem.Name = "PasteFeatureToolStripMenuItem"
        Me.PasteFeatureToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.PasteFeatureToolStripMenuItem.Text = "Paste Feature"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(232, 6)
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.Enabled = False
        Me.DeleteToolStripMenuItem1.Image = CType(resources.GetObject("DeleteToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        Me.DeleteToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteToolStripMenuItem1.Size = New System.Drawing.Size(235, 24)
        Me.DeleteToolStripMenuItem1.Text = "Delete"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoSaveToolStripMenuItem, Me.ToolBarToolStripMenuItem, Me.FoldersToolStripMenuItem, Me.DisplayImpactsToolStripMenuItem, Me.InformationPanelToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(73, 24)
        Me.ViewToolStripMenuItem.Text = "&Options"
        '
        'AutoSaveToolStripMenuItem
        '
        Me.AutoSaveToolStripMenuItem.Checked = True
        Me.AutoSaveToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutoSaveToolStripMenuItem.Name = "AutoSaveToolStripMenuItem"
        Me.AutoSaveToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.AutoSaveToolStripMenuItem.Text = "Auto save"
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.ToolBarToolStripMenuItem.Text = "View &Toolbar"
        '
        'FoldersToolStripMenuItem
        '
        Me.FoldersToolStripMenuItem.Checked = True
        Me.FoldersToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FoldersToolStripMenuItem.Name = "FoldersToolStripMenuItem"
        Me.FoldersToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.FoldersToolStripMenuItem.Text = "View &Groups"
        '
        'DisplayImpactsToolStripMenuItem
        '
        Me.DisplayImpactsToolStripMenuItem.Name = "DisplayImpactsToolStripMenuItem"
        Me.DisplayImpactsToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.DisplayImpactsToolStripMenuItem.Text = "Display impacts"
        '
        'InformationPanelToolStripMenuItem
        '
        Me.InformationPanelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutomaticToolStripMenuItem, Me.VerticalToolStripMenuItem, Me.HorizontalToolStripMenuItem})
        Me.InformationPanelToolStripMenuItem.Name = "InformationPanelToolStripMenuItem"
        Me.InformationPanelToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.InformationPanelToolStripMenuItem.Text = "Information panel"
        '
        'AutomaticToolStripMenuItem
        '
        Me.AutomaticToolStripMenuItem.Name = "AutomaticToolStripMenuItem"
        Me.AutomaticToolStripMenuItem.Size = New System.Drawing.Size(148, 24)
        Me.AutomaticToolStripMenuItem.Text = "Automatic"
        '
        'VerticalToolStripMenuItem
        '
        Me.VerticalToolStripMenuItem.Checked = True
        Me.VerticalToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VerticalToolStripMenuItem.Name = "VerticalToolStripMenuItem"
        Me.VerticalToolStripMenuItem.Size = New System.Drawing.Size(148, 24)
        Me.VerticalToolStripMenuItem.Text = "Vertical"
        '
        'HorizontalToolStripMenuItem
        '
        Me.HorizontalToolStripMenuItem.Name = "HorizontalToolStripMenuItem"
        Me.HorizontalToolStripMenuItem.Size = New System.Drawing.Size(148, 24)
        Me.HorizontalToolStripMenuItem.Text = "Horizontal"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowMeHelpCentreToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ShowMeHelpCentreToolStripMenuItem
        '
        Me.ShowMeHelpCentreToolStripMenuItem.Name = "ShowMeHelpCentreToolStripMenuItem"
        Me.ShowMeHelpCentreToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.ShowMeHelpCentreToolStripMenuItem.Size = New System.Drawing.Size(228, 24)
        Me.ShowMeHelpCentreToolStripMenuItem.Text = "Online Help Centre"
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Margin = New System.Windows.Forms.Padding(5)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.ToolStripContainer2)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.ToolStripContainer1)
        Me.SplitContainer.Size = New System.Drawing.Size(1474, 657)
        Me.SplitContainer.SplitterDistance = 480
        Me.SplitContainer.SplitterWidth = 6
        Me.SplitContainer.TabIndex = 0
        Me.SplitContainer.Text = "SplitContainer1"
        '
        'ToolStripContainer2
        '
        Me.ToolStripContainer2.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TreeViewKeyLabel)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TreeView)
        Me.ToolStripContainer2.ContentPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(480, 630)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.LeftToolStripPanelVisible = False
        Me.ToolStripContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer2.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.RightToolStripPanelVisible = False
        Me.ToolStripContainer2.Size = New System.Drawing.Size(480, 657)
        Me.ToolStripContainer2.TabIndex = 5
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'ToolStripContainer2.TopToolStripPanel
        '
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.ToolStrip)
        '
        'TreeViewKeyLabel
        '
        Me.TreeViewKeyLabel.AutoSize = True
        Me.TreeViewKeyLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TreeViewKeyLabel.Location = New System.Drawing.Point(124, 414)
        Me.TreeViewKeyLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.TreeViewKeyLabel.Name = "TreeViewKeyLabel"
        Me.TreeViewKeyLabel.Size = New System.Drawing.Size(148, 20)
        Me.TreeViewKeyLabel.TabIndex = 2
        Me.TreeViewKeyLabel.Text = "TreeViewKeyLabel"
        Me.TreeViewKeyLabel.Visible = False
        '
        'TreeView
        '
        Me.TreeView.AllowDrop = True
        Me.TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView.HideSelection = False
        Me.TreeView.ImageIndex = 1
        Me.TreeView.ImageList = Me.TreeNodeImageList
        Me.TreeView.LabelEdit = True
        Me.TreeView.Location = New System.Drawing.Point(0, 0)
        Me.TreeView.Margin = New System.Windows.Forms.Padding(5)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.SelectedImageIndex = 2
        Me.TreeView.Size = New System.Drawing.Size(480, 630)
        Me.TreeView.TabIndex = 0
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(988, 657)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(988, 657)
        Me.ToolStripContainer1.TabIndex = 5
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(5)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.WebBrowser3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_Group)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_Group_copied)
        Me.SplitContainer1.Panel1.Controls.Add(Me.AllSelect)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_Single)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(988, 657)
        Me.SplitContainer1.SplitterDistance = 639
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 6
        '
        'WebBrowser3
        '
        Me.WebBrowser3.Location = New System.Drawing.Point(440, 99)
        Me.WebBrowser3.Margin = New System.Windows.Forms.Padding(5)
        Me.WebBrowser3.MinimumSize = New System.Drawing.Size(34, 31)
        Me.WebBrowser3.Name = "WebBrowser3"
        Me.WebBrowser3.Size = New System.Drawing.Size(149, 129)
        Me.WebBrowser3.TabIndex = 7
        Me.WebBrowser3.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.FW_Impact)
        Me.Panel1.Controls.Add(Me.ListBox4)
        Me.Panel1.Controls.Add(Me.ImpactLIDGrid)
        Me.Panel1.Controls.Add(Me.ListBox1)
        Me.Panel1.Controls.Add(Me.QuESSA_Impact)
        Me.Panel1.Controls.Add(Me.TeltaFen_Impact)
        Me.Panel1.Controls.Add(Me.ImportGrid)
        Me.Panel1.Controls.Add(Me.IHGrid)
        Me.Panel1.Controls.Add(Me.TopGrid)
        Me.Panel1.Controls.Add(Me.SectionGrid)
        Me.Panel1.Controls.Add(Me.DivisionGrid)
        Me.Panel1.Controls.Add(Me.GroupGrid)
        Me.Panel1.Controls.Add(Me.ClassGrid)
        Me.Panel1.Controls.Add(Me.ImpactGridSum)
        Me.Panel1.Controls.Add(Me.ImpactGrid)
        Me.Panel1.Location = New System.Drawing.Point(60, 295)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(555, 266)
        Me.Panel1.TabIndex = 6
        Me.Panel1.Visible = False
        '
        'FW_Impact
        '
        Me.FW_Impact.AllowUserToAddRows = False
        Me.FW_Impact.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FW_Impact.Location = New System.Drawing.Point(125, 191)
        Me.FW_Impact.Margin = New System.Windows.Forms.Padding(5)
        Me.FW_Impact.Name = "FW_Impact"
        Me.FW_Impact.RowHeadersVisible = False
        Me.FW_Impact.Size = New System.Drawing.Size(75, 49)
        Me.FW_Impact.TabIndex = 28
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.ItemHeight = 20
        Me.ListBox4.Location = New System.Drawing.Point(309, 191)
        Me.ListBox4.Margin = New System.Windows.Forms.Padding(5)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(84, 4)
        Me.ListBox4.Sorted = True
        Me.ListBox4.TabIndex = 27
        '
        'ImpactLIDGrid
        '
        Me.ImpactLIDGrid.AllowUserToAddRows = False
        Me.ImpactLIDGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImpactLIDGrid.Location = New System.Drawing.Point(454, 111)
        Me.ImpactLIDGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.ImpactLIDGrid.Name = "ImpactLIDGrid"
        Me.ImpactLIDGrid.RowHeadersVisible = False
        Me.ImpactLIDGrid.Size = New System.Drawing.Size(75, 49)
        Me.ImpactLIDGrid.TabIndex = 26
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 20
        Me.ListBox1.Location = New System.Drawing.Point(125, 34)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(5)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(73, 4)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 25
        '
        'QuESSA_Impact
        '
        Me.QuESSA_Impact.AllowUserToAddRows = False
        Me.QuESSA_Impact.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.QuESSA_Impact.Location = New System.Drawing.Point(411, 191)
        Me.QuESSA_Impact.Margin = New System.Windows.Forms.Padding(5)
        Me.QuESSA_Impact.Name = "QuESSA_Impact"
        Me.QuESSA_Impact.RowHeadersVisible = False
        Me.QuESSA_Impact.Size = New System.Drawing.Size(75, 49)
        Me.QuESSA_Impact.TabIndex = 24
        '
        'TeltaFen_Impact
        '
        Me.TeltaFen_Impact.AllowUserToAddRows = False
        Me.TeltaFen_Impact.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TeltaFen_Impact.Location = New System.Drawing.Point(494, 191)
        Me.TeltaFen_Impact.Margin = New System.Windows.Forms.Padding(5)
        Me.TeltaFen_Impact.Name = "TeltaFen_Impact"
        Me.TeltaFen_Impact.RowHeadersVisible = False
        Me.TeltaFen_Impact.Size = New System.Drawing.Size(75, 49)
        Me.TeltaFen_Impact.TabIndex = 29
        '
        'ImportGrid
        '
        Me.ImportGrid.AllowUserToAddRows = False
        Me.ImportGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImportGrid.Location = New System.Drawing.Point(224, 191)
        Me.ImportGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.ImportGrid.Name = "ImportGrid"
        Me.ImportGrid.RowHeadersVisible = False
        Me.ImportGrid.Size = New System.Drawing.Size(75, 49)
        Me.ImportGrid.TabIndex = 23
        '
        'IHGrid
        '
        Me.IHGrid.AllowUserToAddRows = False
        Me.IHGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.IHGrid.Location = New System.Drawing.Point(24, 191)
        Me.IHGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.IHGrid.Name = "IHGrid"
        Me.IHGrid.RowHeadersVisible = False
        Me.IHGrid.Size = New System.Drawing.Size(75, 49)
        Me.IHGrid.TabIndex = 22
        '
        'TopGrid
        '
        Me.TopGrid.AllowUserToAddRows = False
        Me.TopGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TopGrid.Location = New System.Drawing.Point(309, 89)
        Me.TopGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.TopGrid.Name = "TopGrid"
        Me.TopGrid.RowHeadersVisible = False
        Me.TopGrid.Size = New System.Drawing.Size(75, 49)
        Me.TopGrid.TabIndex = 21
        '
        'SectionGrid
        '
        Me.SectionGrid.AllowUserToAddRows = False
        Me.SectionGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SectionGrid.Location = New System.Drawing.Point(224, 88)
        Me.SectionGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.SectionGrid.Name = "SectionGrid"
        Me.SectionGrid.RowHeadersVisible = False
        Me.SectionGrid.Size = New System.Drawing.Size(75, 49)
        Me.SectionGrid.TabIndex = 20
        '
        'DivisionGrid
        '
        Me.DivisionGrid.AllowUserToAddRows = False
        Me.DivisionGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DivisionGrid.Location = New System.Drawing.Point(394, 29)
        Me.DivisionGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.DivisionGrid.Name = "DivisionGrid"
        Me.DivisionGrid.RowHeadersVisible = False
        Me.DivisionGrid.Size = New System.Drawing.Size(75, 49)
        Me.DivisionGrid.TabIndex = 19
        '
        'GroupGrid
        '
        Me.GroupGrid.AllowUserToAddRows = False
        Me.GroupGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GroupGrid.Location = New System.Drawing.Point(309, 29)
        Me.GroupGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.GroupGrid.Name = "GroupGrid"
        Me.GroupGrid.RowHeadersVisible = False
        Me.GroupGrid.Size = New System.Drawing.Size(75, 49)
        Me.GroupGrid.TabIndex = 18
        '
        'ClassGrid
        '
        Me.ClassGrid.AllowUserToAddRows = False
        Me.ClassGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ClassGrid.Location = New System.Drawing.Point(224, 29)
        Me.ClassGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.ClassGrid.Name = "ClassGrid"
        Me.ClassGrid.RowHeadersVisible = False
        Me.ClassGrid.Size = New System.Drawing.Size(75, 49)
        Me.ClassGrid.TabIndex = 17
        '
        'ImpactGridSum
        '
        Me.ImpactGridSum.AllowUserToAddRows = False
        Me.ImpactGridSum.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImpactGridSum.Location = New System.Drawing.Point(24, 88)
        Me.ImpactGridSum.Margin = New System.Windows.Forms.Padding(5)
        Me.ImpactGridSum.Name = "ImpactGridSum"
        Me.ImpactGridSum.RowHeadersVisible = False
        Me.ImpactGridSum.Size = New System.Drawing.Size(75, 49)
        Me.ImpactGridSum.TabIndex = 13
        '
        'ImpactGrid
        '
        Me.ImpactGrid.AllowUserToAddRows = False
        Me.ImpactGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImpactGrid.Location = New System.Drawing.Point(24, 29)
        Me.ImpactGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.ImpactGrid.Name = "ImpactGrid"
        Me.ImpactGrid.RowHeadersVisible = False
        Me.ImpactGrid.Size = New System.Drawing.Size(75, 49)
        Me.ImpactGrid.TabIndex = 12
        '
        'DGV_Group
        '
        Me.DGV_Group.AllowDrop = True
        Me.DGV_Group.AllowUserToAddRows = False
        Me.DGV_Group.AllowUserToDeleteRows = False
        Me.DGV_Group.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_Group.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Group.Location = New System.Drawing.Point(66, 98)
        Me.DGV_Group.Margin = New System.Windows.Forms.Padding(5)
        Me.DGV_Group.Name = "DGV_Group"
        Me.DGV_Group.RowHeadersWidth = 24
        Me.DGV_Group.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Group.RowTemplate.Height = 24
        Me.DGV_Group.Size = New System.Drawing.Size(156, 132)
        Me.DGV_Group.TabIndex = 2
        Me.DGV_Group.Visible = False
        '
        'DGV_Group_copied
        '
        Me.DGV_Group_copied.AllowDrop = True
        Me.DGV_Group_copied.AllowUserToAddRows = False
        Me.DGV_Group_copied.AllowUserToDeleteRows = False
        Me.DGV_Group_copied.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGV_Group_copied.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Group_copied.Location = New System.Drawing.Point(260, 98)
        Me.DGV_Group_copied.Margin = New System.Windows.Forms.Padding(5)
        Me.DGV_Group_copied.Name = "DGV_Group_copied"
        Me.DGV_Group_copied.RowHeadersWidth = 24
        Me.DGV_Group_copied.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Group_copied.RowTemplate.Height = 24
        Me.DGV_Group_copied.Size = New System.Drawing.Size(156, 132)
        Me.DGV_Group_copied.TabIndex = 3
        Me.DGV_Group_copied.Visible = False
        '
        'AllSelect
        '
        Me.AllSelect.BackColor = System.Drawing.Color.Transparent
        Me.AllSelect.Location = New System.Drawing.Point(86, 128)
        Me.AllSelect.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.AllSelect.Name = "AllSelect"
        Me.AllSelect.Size = New System.Drawing.Size(39, 31)
        Me.AllSelect.TabIndex = 4
        Me.AllSelect.Text = "AllSelect"
        '
        'DGV_Single
        '
        Me.DGV_Single.AllowUserToAddRows = False
        Me.DGV_Single.AllowUserToDeleteRows = False
        Me.DGV_Single.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Single.Location = New System.Drawing.Point(66, 239)
        Me.DGV_Single.Margin = New System.Windows.Forms.Padding(5)
        Me.DGV_Single.Name = "DGV_Single"
        Me.DGV_Single.RowHeadersVisible = False
        Me.DGV_Single.Size = New System.Drawing.Size(156, 132)
        Me.DGV_Single.TabIndex = 1
        Me.DGV_Single.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(343, 657)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage1.Size = New System.Drawing.Size(335, 624)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Guidance"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage5)
        Me.TabControl3.Controls.Add(Me.TabPage6)
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.Location = New System.Drawing.Point(5, 5)
        Me.TabControl3.Margin = New System.Windows.Forms.Padding(5)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(325, 614)
        Me.TabControl3.TabIndex = 1
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.WebBrowser1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage5.Size = New System.Drawing.Size(317, 581)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Parameters"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(5, 5)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(5)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(34, 31)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(307, 571)
        Me.WebBrowser1.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.WebBrowser4)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage6.Size = New System.Drawing.Size(317, 589)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Spare"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'WebBrowser4
        '
        Me.WebBrowser4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser4.Location = New System.Drawing.Point(5, 5)
        Me.WebBrowser4.Margin = New System.Windows.Forms.Padding(5)
        Me.WebBrowser4.MinimumSize = New System.Drawing.Size(34, 31)
        Me.WebBrowser4.Name = "WebBrowser4"
        Me.WebBrowser4.Size = New System.Drawing.Size(307, 579)
        Me.WebBrowser4.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TabControl2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage2.Size = New System.Drawing.Size(335, 628)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Impact"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(5, 5)
        Me.TabControl2.Margin = New System.Windows.Forms.Padding(5)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(325, 618)
        Me.TabControl2.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.WebBrowser2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage3.Size = New System.Drawing.Size(317, 585)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Indicator bars"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser2.Location = New System.Drawing.Point(5, 5)
        Me.WebBrowser2.Margin = New System.Windows.Forms.Padding(5)
        Me.WebBrowser2.MinimumSize = New System.Drawing.Size(34, 31)
        Me.WebBrowser2.Name = "WebBrowser2"
        Me.WebBrowser2.Size = New System.Drawing.Size(307, 575)
        Me.WebBrowser2.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage4.Size = New System.Drawing.Size(317, 589)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "Icons"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.ToolStripComboBox3, Me.ToolStripLabel4, Me.ToolStripComboBox4})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(528, 28)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Visible = False
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(103, 25)
        Me.ToolStripLabel3.Text = "Impact values:"
        Me.ToolStripLabel3.Visible = False
        '
        'ToolStripComboBox3
        '
        Me.ToolStripComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox3.Name = "ToolStripComboBox3"
        Me.ToolStripComboBox3.Size = New System.Drawing.Size(121, 28)
        Me.ToolStripComboBox3.Visible = False
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(117, 25)
        Me.ToolStripLabel4.Text = "Impact baseline:"
        Me.ToolStripLabel4.Visible = False
        '
        'ToolStripComboBox4
        '
        Me.ToolStripComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox4.Name = "ToolStripComboBox4"
        Me.ToolStripComboBox4.Size = New System.Drawing.Size(180, 28)
        Me.ToolStripComboBox4.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem2, Me.NewGroupToolStripMenuItem1, Me.NewLandToolStripMenuItem1, Me.ToolStripMenuItem3, Me.WholeFarmParametersToolStripMenuItem1, Me.ToolStripMenuItem7, Me.CopyFeatureToolStripMenuItem1, Me.PasteFeatureToolStripMenuItem1, Me.ToolStripMenuItem4, Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(236, 190)
        '
        'EditToolStripMenuItem2
        '
        Me.EditToolStripMenuItem2.Image = CType(resources.GetObject("EditToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.EditToolStripMenuItem2.Name = "EditToolStripMenuItem2"
        Me.EditToolStripMenuItem2.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.EditToolStripMenuItem2.Size = New System.Drawing.Size(235, 24)
        Me.EditToolStripMenuItem2.Text = "Edit"
        '
        'NewGroupToolStripMenuItem1
        '
        Me.NewGroupToolStripMenuItem1.Name = "NewGroupToolStripMenuItem1"
        Me.NewGroupToolStripMenuItem1.Size = New System.Drawing.Size(235, 24)
        Me.NewGroupToolStripMenuItem1.Text = "New Group"
        '
        'NewLandToolStripMenuItem1
        '
        Me.NewLandToolStripMenuItem1.Name = "NewLandToolStripMenuItem1"
        Me.NewLandToolStripMenuItem1.Size = New System.Drawing.Size(235, 24)
        Me.NewLandToolStripMenuItem1.Text = "New Land or Feature"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(232, 6)
        '
        'WholeFarmParametersToolStripMenuItem1
        '
        Me.WholeFarmParametersToolStripMenuItem1.Name = "WholeFarmParametersToolStripMenuItem1"
        Me.WholeFarmParametersToolStripMenuItem1.Size = New System.Drawing.Size(235, 24)
        Me.WholeFarmParametersToolStripMenuItem1.Text = "Whole farm parameters"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(232, 6)
        '
        'CopyFeatureToolStripMenuItem1
        '
        Me.CopyFeatureToolStripMenuItem1.Enabled = False
        Me.CopyFeatureToolStripMenuItem1.Image = CType(resources.GetObject("CopyFeatureToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.CopyFeatureToolStripMenuItem1.Name = "CopyFeatureToolStripMenuItem1"
        Me.CopyFeatureToolStripMenuItem1.Size = New System.Drawing.Size(235, 24)
        Me.CopyFeatureToolStripMenuItem1.Text = "Copy Feature"
        '
        'PasteFeatureToolStripMenuItem1
        '
        Me.PasteFeatureToolStripMenuItem1.Enabled = False
        Me.PasteFeatureToolStripMenuItem1.Image = CType(resources.GetObject("PasteFeatureToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.PasteFeatureToolStripMenuItem1.Name = "PasteFeatureToolStripMenuItem1"
        Me.PasteFeatureToolStripMenuItem1.Size = New System.Drawing.Size(235, 24)
        Me.PasteFeatureToolStripMenuItem1.Text = "Paste Feature"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(232, 6)
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = CType(resources.GetObject("DeleteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "land_24.ico")
        '
        'Flags
        '
        Me.Flags.ImageStream = CType(resources.GetObject("Flags.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Flags.TransparentColor = System.Drawing.Color.Transparent
        Me.Flags.Images.SetKeyName(0, "European-Union_16.ico")
        Me.Flags.Images.SetKeyName(1, "Austria_16.ico")
        Me.Flags.Images.SetKeyName(2, "Belgium_16.ico")
        Me.Flags.Images.SetKeyName(3, "Belgium_16.ico")
        Me.Flags.Images.SetKeyName(4, "Bulgaria_16.ico")
        Me.Flags.Images.SetKeyName(5, "Croatia_16.ico")
        Me.Flags.Images.SetKeyName(6, "Cyprus_16.ico")
        Me.Flags.Images.SetKeyName(7, "Czech-Republic_16.ico")
        Me.Flags.Images.SetKeyName(8, "Denmark_16.ico")
        Me.Flags.Images.SetKeyName(9, "Estonia_16.ico")
        Me.Flags.Images.SetKeyName(10, "Finland_16.ico")
        Me.Flags.Images.SetKeyName(11, "France_16.ico")
        Me.Flags.Images.SetKeyName(12, "Germany_16.ico")
        Me.Flags.Images.SetKeyName(13, "Greece_16.ico")
        Me.Flags.Images.SetKeyName(14, "Hungary_16.ico")
        Me.Flags.Images.SetKeyName(15, "Ireland_16.ico")
        Me.Flags.Images.SetKeyName(16, "Italy_16.ico")
        Me.Flags.Images.SetKeyName(17, "Latvia_16.ico")
        Me.Flags.Images.SetKeyName(18, "Lithuania_16.ico")
        Me.Flags.Images.SetKeyName(19, "Luxembourg_16.ico")
        Me.Flags.Images.SetKeyName(20, "Malta_16.ico")
        Me.Flags.Images.SetKeyName(21, "Netherlands_16.ico")
        Me.Flags.Images.SetKeyName(22, "Poland_16.ico")
        Me.Flags.Images.SetKeyName(23, "Portugal_16.ico")
        Me.Flags.Images.SetKeyName(24, "Romania_16.ico")
        Me.Flags.Images.SetKeyName(25, "Slovakia_16.ico")
        Me.Flags.Images.SetKeyName(26, "Slovenia_16.ico")
        Me.Flags.Images.SetKeyName(27, "Spain_16.ico")
        Me.Flags.Images.SetKeyName(28, "Sweden_16.ico")
        Me.Flags.Images.SetKeyName(29, "England_16.ico")
        Me.Flags.Images.SetKeyName(30, "Northern Ireland_16.ico")
        Me.Flags.Images.SetKeyName(31, "Scotland_16.ico")
        Me.Flags.Images.SetKeyName(32, "Wales_16.ico")
        '
        'ToolStripContainer3
        '
        '
        'ToolStripContainer3.BottomToolStripPanel
        '
        Me.ToolStripContainer3.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer3.ContentPanel
        '
        Me.ToolStripContainer3.ContentPanel.Controls.Add(Me.SplitContainer)
        Me.ToolStripContainer3.ContentPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer3.ContentPanel.Size = New System.Drawing.Size(1474, 657)
        Me.ToolStripContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer3.Location = New System.Drawing.Point(0, 28)
        Me.ToolStripContainer3.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer3.Name = "ToolStripContainer3"
        Me.ToolStripContainer3.Size = New System.Drawing.Size(1474, 721)
        Me.ToolStripContainer3.TabIndex = 8
        Me.ToolStripContainer3.Text = "ToolStripContainer3"
        '
        'ToolStripContainer3.TopToolStripPanel
        '
        Me.ToolStripContainer3.TopToolStripPanel.Controls.Add(Me.ToolStrip2)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MSIDFlag, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel7, Me.ToolStripStatusLabel3, Me.FarmAreaText, Me.ToolStripStatusLabel5, Me.ArableAreaText, Me.ToolStripStatusLabel2, Me.ToolStripProgressBar1, Me.ToolStripStatusLabel11, Me.SoftwareModeLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1474, 25)
        Me.StatusStrip1.TabIndex = 9
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MSIDFlag
        '
        Me.MSIDFlag.Image = CType(resources.GetObject("MSIDFlag.Image"), System.Drawing.Image)
        Me.MSIDFlag.Name = "MSIDFlag"
        Me.MSIDFlag.Size = New System.Drawing.Size(16, 20)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(153, 20)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(13, 20)
        Me.ToolStripStatusLabel7.Text = "|"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.IsLink = True
        Me.ToolStripStatusLabel3.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.ToolStripStatusLabel3.LinkColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(107, 20)
        Me.ToolStripStatusLabel3.Text = "Farm area (ha):"
        Me.ToolStripStatusLabel3.ToolTipText = "Click to enter area"
        '
        'FarmAreaText
        '
        Me.FarmAreaText.BackColor = System.Drawing.Color.White
        Me.FarmAreaText.IsLink = True
        Me.FarmAreaText.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.FarmAreaText.LinkColor = System.Drawing.Color.Black
        Me.FarmAreaText.Name = "FarmAreaText"
        Me.FarmAreaText.Size = New System.Drawing.Size(40, 20)
        Me.FarmAreaText.Text = "Area"
        Me.FarmAreaText.ToolTipText = "Click to enter area"
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.IsLink = True
        Me.ToolStripStatusLabel5.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.ToolStripStatusLabel5.LinkColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(119, 20)
        Me.ToolStripStatusLabel5.Text = "Arable area (ha):"
        Me.ToolStripStatusLabel5.ToolTipText = "Click to enter area"
        '
        'ArableAreaText
        '
        Me.ArableAreaText.BackColor = System.Drawing.Color.White
        Me.ArableAreaText.IsLink = True
        Me.ArableAreaText.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.ArableAreaText.LinkColor = System.Drawing.Color.Black
        Me.ArableAreaText.Name = "ArableAreaText"
        Me.ArableAreaText.Size = New System.Drawing.Size(40, 20)
        Me.ArableAreaText.Text = "Area"
        Me.ArableAreaText.ToolTipText = "Click to enter area"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(92, 20)
        Me.ToolStripStatusLabel2.Text = "Calculating..."
        Me.ToolStripStatusLabel2.Visible = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 19)
        Me.ToolStripProgressBar1.Visible = False
        '
        'ToolStripStatusLabel11
        '
        Me.ToolStripStatusLabel11.Name = "ToolStripStatusLabel11"
        Me.ToolStripStatusLabel11.Size = New System.Drawing.Size(971, 20)
        Me.ToolStripStatusLabel11.Spring = True
        '
        'SoftwareModeLabel
        '
        Me.SoftwareModeLabel.Name = "SoftwareModeLabel"
        Me.SoftwareModeLabel.Size = New System.Drawing.Size(84, 20)
        Me.SoftwareModeLabel.Text = "Spare label"
        Me.SoftwareModeLabel.ToolTipText = "Software mode"
        Me.SoftwareModeLabel.Visible = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton7, Me.ToolStripButton12, Me.ToolStripSeparator1, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripButton10, Me.ToolStripButton8, Me.ToolStripSeparator4, Me.ToolStripButton5, Me.ToolStripButton6, Me.ToolStripDropDownButton1, Me.ToolStripSeparator5, Me.ToolStripSplitButton1, Me.ToolStripButton11})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(718, 39)
        Me.ToolStrip2.TabIndex = 0
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton7.Text = "New FEAST Project"
        Me.ToolStripButton7.ToolTipText = "New FEAST Project"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton12.Text = "Open FEAST Project"
        Me.ToolStripButton12.ToolTipText = "Open FEAST Project"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton3.Text = "New feature data file"
        Me.ToolStripButton3.ToolTipText = "New feature data file"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton4.Text = "Open feature data file"
        Me.ToolStripButton4.ToolTipText = "Open feature data file"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton10.Text = "Save"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton8.Text = "ToolStripButton8"
        Me.ToolStripButton8.ToolTipText = "Display report"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(132, 36)
        Me.ToolStripButton5.Text = "Copy Feature"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(132, 36)
        Me.ToolStripButton6.Text = "Paste Feature"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ByEFAElementToolStripMenuItem, Me.SingleGroupToolStripMenuItem, Me.ByExistingNewToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(133, 36)
        Me.ToolStripDropDownButton1.Text = "Auto-Group"
        '
        'ByEFAElementToolStripMenuItem
        '
        Me.ByEFAElementToolStripMenuItem.Name = "ByEFAElementToolStripMenuItem"
        Me.ByEFAElementToolStripMenuItem.Size = New System.Drawing.Size(185, 24)
        Me.ByEFAElementToolStripMenuItem.Text = "By feature"
        '
        'SingleGroupToolStripMenuItem
        '
        Me.SingleGroupToolStripMenuItem.Name = "SingleGroupToolStripMenuItem"
        Me.SingleGroupToolStripMenuItem.Size = New System.Drawing.Size(185, 24)
        Me.SingleGroupToolStripMenuItem.Text = "Single group"
        '
        'ByExistingNewToolStripMenuItem
        '
        Me.ByExistingNewToolStripMenuItem.Name = "ByExistingNewToolStripMenuItem"
        Me.ByExistingNewToolStripMenuItem.Size = New System.Drawing.Size(185, 24)
        Me.ByExistingNewToolStripMenuItem.Text = "By Existing/New"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecalculateImpactsForFlaggedFeaturesToolStripMenuItem, Me.RecalculateImpactsForAllFeaturesToolStripMenuItem, Me.ToolStripMenuItem8, Me.ClearRecalculateFlagsToolStripMenuItem})
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(48, 36)
        Me.ToolStripSplitButton1.Text = "Recalculate impacts"
        '
        'RecalculateImpactsForFlaggedFeaturesToolStripMenuItem
        '
        Me.RecalculateImpactsForFlaggedFeaturesToolStripMenuItem.Image = CType(resources.GetObject("RecalculateImpactsForFlaggedFeaturesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RecalculateImpactsForFlaggedFeaturesToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RecalculateImpactsForFlaggedFeaturesToolStripMenuItem.Name = "RecalculateImpactsForFlaggedFeaturesToolStripMenuItem"
        Me.RecalculateImpactsForFlaggedFeaturesToolStripMenuItem.Size = New System.Drawing.Size(346, 24)
        Me.RecalculateImpactsForFlaggedFeaturesToolStripMenuItem.Text = "Recalculate impacts for flagged features"
        '
        'RecalculateImpactsForAllFeaturesToolStripMenuItem
        '
        Me.RecalculateImpactsForAllFeaturesToolStripMenuItem.Name = "RecalculateImpactsForAllFeaturesToolStripMenuItem"
        Me.RecalculateImpactsForAllFeaturesToolStripMenuItem.Size = New System.Drawing.Size(346, 24)
        Me.RecalculateImpactsForAllFeaturesToolStripMenuItem.Text = "Recalculate impacts for all features"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(343, 6)
        '
        'ClearRecalculateFlagsToolStripMenuItem
        '
        Me.ClearRecalculateFlagsToolStripMenuItem.Image = CType(resources.GetObject("ClearRecalculateFlagsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ClearRecalculateFlagsToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ClearRecalculateFlagsToolStripMenuItem.Name = "ClearRecalculateFlagsToolStripMenuItem"
        Me.ClearRecalculateFlagsToolStripMenuItem.Size = New System.Drawing.Size(346, 24)
        Me.ClearRecalculateFlagsToolStripMenuItem.Text = "Clear recalculate flags"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Enabled = False
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton11.Text = "View clickable map or search for spatial data for a region"
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "recalculate_32.png")
        Me.ImageList2.Images.SetKeyName(1, "recalculate_flagged_32.png")
        '
        'frmLandManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1474, 749)
        Me.Controls.Add(Me.ToolStripContainer3)
        Me.Controls.Add(Me.MenuStrip)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frmLandManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Land and Feature Manager"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.PerformLayout()
        Me.ToolStripContainer2.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.FW_Impact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImpactLIDGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QuESSA_Impact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeltaFen_Impact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImportGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IHGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SectionGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DivisionGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClassGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImpactGridSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImpactGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Group, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Group_copied, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Single, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStripContainer3.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer3.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer3.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer3.ResumeLayout(False)
        Me.ToolStripContainer3.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
