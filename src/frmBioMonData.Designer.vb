Partial Class frmBioMonData
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBioMonData))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewFEASTProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFEASTProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFEASTProjectAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GBIFDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NBNADataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FrameworkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PollinatorDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanTrapDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenericDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TempToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlineHelpCentreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DevelopmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcessGBIFBackboneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SciNameToCommonNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenGBIFIUCNDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcessIUCNDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GetIUCNStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNubKeyToIUCNDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer3 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer7 = New System.Windows.Forms.ToolStripContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton20 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.YearFilterGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ToolStripContainer8 = New System.Windows.Forms.ToolStripContainer()
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser()
        Me.ToolStrip9 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton22 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton27 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton21 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer9 = New System.Windows.Forms.ToolStripContainer()
        Me.BMDB_DataGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip10 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton25 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.SimpleSearchFiltersGrid = New System.Windows.Forms.DataGridView()
        Me.SearchFiltersGrid = New System.Windows.Forms.DataGridView()
        Me.NavLinksGrid = New System.Windows.Forms.DataGridView()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.ImportProcessGrid = New System.Windows.Forms.DataGridView()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.FWSitesLocsGrid = New System.Windows.Forms.DataGridView()
        Me.FWSitesGrid = New System.Windows.Forms.DataGridView()
        Me.ImportSplitGrid = New System.Windows.Forms.DataGridView()
        Me.ImportGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripComboBox6 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton23 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton24 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateSpeciesDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ToolStripContainer3.ContentPanel.SuspendLayout()
        Me.ToolStripContainer3.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.ToolStripContainer7.ContentPanel.SuspendLayout()
        Me.ToolStripContainer7.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer7.SuspendLayout()
        Me.ToolStrip7.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        CType(Me.YearFilterGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage11.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.ToolStripContainer8.ContentPanel.SuspendLayout()
        Me.ToolStripContainer8.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer8.SuspendLayout()
        Me.ToolStrip9.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.ToolStripContainer9.ContentPanel.SuspendLayout()
        Me.ToolStripContainer9.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer9.SuspendLayout()
        CType(Me.BMDB_DataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip10.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.SimpleSearchFiltersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchFiltersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NavLinksGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.ToolStripContainer2.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.ImportProcessGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.FWSitesLocsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FWSitesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImportSplitGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImportGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ImportToolStripMenuItem, Me.HelpToolStripMenuItem, Me.DevelopmentToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1157, 28)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewFEASTProjectToolStripMenuItem, Me.OpenFEASTProjectToolStripMenuItem, Me.SaveFEASTProjectAsToolStripMenuItem, Me.ToolStripMenuItem2, Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripMenuItem1, Me.RecentFilesToolStripMenuItem, Me.ToolStripMenuItem3, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewFEASTProjectToolStripMenuItem
        '
        Me.NewFEASTProjectToolStripMenuItem.Image = CType(resources.GetObject("NewFEASTProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewFEASTProjectToolStripMenuItem.Name = "NewFEASTProjectToolStripMenuItem"
        Me.NewFEASTProjectToolStripMenuItem.Size = New System.Drawing.Size(338, 24)
        Me.NewFEASTProjectToolStripMenuItem.Text = "New FEAST Project"
        Me.NewFEASTProjectToolStripMenuItem.ToolTipText = "New FEAST Project"
        '
        'OpenFEASTProjectToolStripMenuItem
        '
        Me.OpenFEASTProjectToolStripMenuItem.Image = CType(resources.GetObject("OpenFEASTProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenFEASTProjectToolStripMenuItem.Name = "OpenFEASTProjectToolStripMenuItem"
        Me.OpenFEASTProjectToolStripMenuItem.Size = New System.Drawing.Size(338, 24)
        Me.OpenFEASTProjectToolStripMenuItem.Text = "Open FEAST Project"
        Me.OpenFEASTProjectToolStripMenuItem.ToolTipText = "Open FEAST Project"
        '
        'SaveFEASTProjectAsToolStripMenuItem
        '
        Me.SaveFEASTProjectAsToolStripMenuItem.Enabled = False
        Me.SaveFEASTProjectAsToolStripMenuItem.Image = CType(resources.GetObject("SaveFEASTProjectAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveFEASTProjectAsToolStripMenuItem.Name = "SaveFEASTProjectAsToolStripMenuItem"
        Me.SaveFEASTProjectAsToolStripMenuItem.Size = New System.Drawing.Size(338, 24)
        Me.SaveFEASTProjectAsToolStripMenuItem.Text = "Save FEAST Project As..."
        Me.SaveFEASTProjectAsToolStripMenuItem.ToolTipText = "Save FEAST Project As..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(335, 6)
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(338, 24)
        Me.NewToolStripMenuItem.Text = "New biodiversity monitoring database"
        Me.NewToolStripMenuItem.ToolTipText = "New biodiversity monitoring database"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(338, 24)
        Me.OpenToolStripMenuItem.Text = "Open biodiversity monitoring database"
        Me.OpenToolStripMenuItem.ToolTipText = "Open biodiversity monitoring database"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(335, 6)
        '
        'RecentFilesToolStripMenuItem
        '
        Me.RecentFilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File1ToolStripMenuItem, Me.File2ToolStripMenuItem, Me.File3ToolStripMenuItem, Me.File4ToolStripMenuItem, Me.File5ToolStripMenuItem, Me.File6ToolStripMenuItem, Me.File7ToolStripMenuItem, Me.File8ToolStripMenuItem, Me.File9ToolStripMenuItem, Me.File10ToolStripMenuItem})
        Me.RecentFilesToolStripMenuItem.Name = "RecentFilesToolStripMenuItem"
        Me.RecentFilesToolStripMenuItem.Size = New System.Drawing.Size(338, 24)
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
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(335, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(338, 24)
        Me.CloseToolStripMenuItem.Text = "Close"
        Me.CloseToolStripMenuItem.ToolTipText = "Close"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GBIFDataToolStripMenuItem, Me.NBNADataToolStripMenuItem, Me.FrameworkToolStripMenuItem})
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(66, 24)
        Me.ImportToolStripMenuItem.Text = "Import"
        '
        'GBIFDataToolStripMenuItem
        '
        Me.GBIFDataToolStripMenuItem.Name = "GBIFDataToolStripMenuItem"
        Me.GBIFDataToolStripMenuItem.Size = New System.Drawing.Size(153, 24)
        Me.GBIFDataToolStripMenuItem.Text = "GBIF data"
        '
        'NBNADataToolStripMenuItem
        '
        Me.NBNADataToolStripMenuItem.Name = "NBNADataToolStripMenuItem"
        Me.NBNADataToolStripMenuItem.Size = New System.Drawing.Size(153, 24)
        Me.NBNADataToolStripMenuItem.Text = "NBNA data"
        '
        'FrameworkToolStripMenuItem
        '
        Me.FrameworkToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PollinatorDataToolStripMenuItem, Me.PanTrapDataToolStripMenuItem, Me.GenericDataToolStripMenuItem, Me.TempToolStripMenuItem})
        Me.FrameworkToolStripMenuItem.Name = "FrameworkToolStripMenuItem"
        Me.FrameworkToolStripMenuItem.Size = New System.Drawing.Size(153, 24)
        Me.FrameworkToolStripMenuItem.Text = "Framework"
        '
        'PollinatorDataToolStripMenuItem
        '
        Me.PollinatorDataToolStripMenuItem.Name = "PollinatorDataToolStripMenuItem"
        Me.PollinatorDataToolStripMenuItem.Size = New System.Drawing.Size(175, 24)
        Me.PollinatorDataToolStripMenuItem.Text = "Pollinator data"
        '
        'PanTrapDataToolStripMenuItem
        '
        Me.PanTrapDataToolStripMenuItem.Name = "PanTrapDataToolStripMenuItem"
        Me.PanTrapDataToolStripMenuItem.Size = New System.Drawing.Size(175, 24)
        Me.PanTrapDataToolStripMenuItem.Text = "Pan trap data"
        '
        'GenericDataToolStripMenuItem
        '
        Me.GenericDataToolStripMenuItem.Name = "GenericDataToolStripMenuItem"
        Me.GenericDataToolStripMenuItem.Size = New System.Drawing.Size(175, 24)
        Me.GenericDataToolStripMenuItem.Text = "Generic data"
        '
        'TempToolStripMenuItem
        '
        Me.TempToolStripMenuItem.Name = "TempToolStripMenuItem"
        Me.TempToolStripMenuItem.Size = New System.Drawing.Size(175, 24)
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
        'DevelopmentToolStripMenuItem
        '
        Me.DevelopmentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProcessGBIFBackboneToolStripMenuItem, Me.SciNameToCommonNameToolStripMenuItem, Me.OpenGBIFIUCNDataToolStripMenuItem, Me.ProcessIUCNDataToolStripMenuItem, Me.GetIUCNStatusToolStripMenuItem, Me.AddNubKeyToIUCNDatabaseToolStripMenuItem, Me.UpdateSpeciesDatabaseToolStripMenuItem})
        Me.DevelopmentToolStripMenuItem.Name = "DevelopmentToolStripMenuItem"
        Me.DevelopmentToolStripMenuItem.Size = New System.Drawing.Size(111, 24)
        Me.DevelopmentToolStripMenuItem.Text = "Development"
        '
        'ProcessGBIFBackboneToolStripMenuItem
        '
        Me.ProcessGBIFBackboneToolStripMenuItem.Name = "ProcessGBIFBackboneToolStripMenuItem"
        Me.ProcessGBIFBackboneToolStripMenuItem.Size = New System.Drawing.Size(280, 24)
        Me.ProcessGBIFBackboneToolStripMenuItem.Text = "Process GBIF backbone"
        '
        'SciNameToCommonNameToolStripMenuItem
        '
        Me.SciNameToCommonNameToolStripMenuItem.Name = "SciNameToCommonNameToolStripMenuItem"
        Me.SciNameToCommonNameToolStripMenuItem.Size = New System.Drawing.Size(280, 24)
        Me.SciNameToCommonNameToolStripMenuItem.Text = "Sci name to common name"
        '
        'OpenGBIFIUCNDataToolStripMenuItem
        '
        Me.OpenGBIFIUCNDataToolStripMenuItem.Enabled = False
        Me.OpenGBIFIUCNDataToolStripMenuItem.Name = "OpenGBIFIUCNDataToolStripMenuItem"
        Me.OpenGBIFIUCNDataToolStripMenuItem.Size = New System.Drawing.Size(280, 24)
        Me.OpenGBIFIUCNDataToolStripMenuItem.Text = "Open GBIF IUCN data"
        '
        'ProcessIUCNDataToolStripMenuItem
        '
        Me.ProcessIUCNDataToolStripMenuItem.Name = "ProcessIUCNDataToolStripMenuItem"
        Me.ProcessIUCNDataToolStripMenuItem.Size = New System.Drawing.Size(280, 24)
        Me.ProcessIUCNDataToolStripMenuItem.Text = "Process IUCN data"
        '
        'GetIUCNStatusToolStripMenuItem
        '
        Me.GetIUCNStatusToolStripMenuItem.Name = "GetIUCNStatusToolStripMenuItem"
        Me.GetIUCNStatusToolStripMenuItem.Size = New System.Drawing.Size(280, 24)
        Me.GetIUCNStatusToolStripMenuItem.Text = "Get IUCN status"
        '
        'AddNubKeyToIUCNDatabaseToolStripMenuItem
        '
        Me.AddNubKeyToIUCNDatabaseToolStripMenuItem.Name = "AddNubKeyToIUCNDatabaseToolStripMenuItem"
        Me.AddNubKeyToIUCNDatabaseToolStripMenuItem.Size = New System.Drawing.Size(280, 24)
        Me.AddNubKeyToIUCNDatabaseToolStripMenuItem.Text = "Add nubKey to IUCN database"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel5, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 529)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1157, 26)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(66, 21)
        Me.ToolStripStatusLabel1.Text = "Data file"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(103, 21)
        Me.ToolStripStatusLabel2.Text = "No. of records"
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(833, 21)
        Me.ToolStripStatusLabel5.Spring = True
        Me.ToolStripStatusLabel5.Text = "Status"
        Me.ToolStripStatusLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(133, 20)
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1157, 462)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 28)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1157, 501)
        Me.ToolStripContainer1.TabIndex = 2
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1157, 462)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ToolStripContainer3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1149, 429)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Data"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ToolStripContainer3
        '
        '
        'ToolStripContainer3.ContentPanel
        '
        Me.ToolStripContainer3.ContentPanel.Controls.Add(Me.SplitContainer4)
        Me.ToolStripContainer3.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer3.ContentPanel.Size = New System.Drawing.Size(1141, 396)
        Me.ToolStripContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer3.Location = New System.Drawing.Point(4, 4)
        Me.ToolStripContainer3.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer3.Name = "ToolStripContainer3"
        Me.ToolStripContainer3.Size = New System.Drawing.Size(1141, 421)
        Me.ToolStripContainer3.TabIndex = 24
        Me.ToolStripContainer3.Text = "ToolStripContainer3"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.TabControl3)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.TabControl2)
        Me.SplitContainer4.Size = New System.Drawing.Size(1141, 396)
        Me.SplitContainer4.SplitterDistance = 367
        Me.SplitContainer4.TabIndex = 24
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage6)
        Me.TabControl3.Controls.Add(Me.TabPage7)
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.Location = New System.Drawing.Point(0, 0)
        Me.TabControl3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(367, 396)
        Me.TabControl3.TabIndex = 1
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.ToolStripContainer7)
        Me.TabPage6.Location = New System.Drawing.Point(4, 29)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage6.Size = New System.Drawing.Size(359, 363)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "Simple search"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'ToolStripContainer7
        '
        '
        'ToolStripContainer7.ContentPanel
        '
        Me.ToolStripContainer7.ContentPanel.Controls.Add(Me.TreeView1)
        Me.ToolStripContainer7.ContentPanel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer7.ContentPanel.Size = New System.Drawing.Size(353, 320)
        Me.ToolStripContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer7.Location = New System.Drawing.Point(3, 2)
        Me.ToolStripContainer7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer7.Name = "ToolStripContainer7"
        Me.ToolStripContainer7.Size = New System.Drawing.Size(353, 359)
        Me.ToolStripContainer7.TabIndex = 0
        Me.ToolStripContainer7.Text = "ToolStripContainer7"
        '
        'ToolStripContainer7.TopToolStripPanel
        '
        Me.ToolStripContainer7.TopToolStripPanel.Controls.Add(Me.ToolStrip7)
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Margin = New System.Windows.Forms.Padding(4)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(353, 320)
        Me.TreeView1.TabIndex = 1
        '
        'ToolStrip7
        '
        Me.ToolStrip7.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip7.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox1, Me.ToolStripButton20})
        Me.ToolStrip7.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Size = New System.Drawing.Size(200, 39)
        Me.ToolStrip7.TabIndex = 1
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(150, 39)
        Me.ToolStripTextBox1.Control.MinimumSize = Me.ToolStripTextBox1.Size
        '
        'ToolStripButton20
        '
        Me.ToolStripButton20.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton20.Image = CType(resources.GetObject("ToolStripButton20.Image"), System.Drawing.Image)
        Me.ToolStripButton20.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton20.Name = "ToolStripButton20"
        Me.ToolStripButton20.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton20.Text = "Search"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.SplitContainer5)
        Me.TabPage7.Location = New System.Drawing.Point(4, 29)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage7.Size = New System.Drawing.Size(359, 363)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "Advanced search"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(3, 2)
        Me.SplitContainer5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.TabControl4)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.ToolStripContainer8)
        Me.SplitContainer5.Size = New System.Drawing.Size(353, 359)
        Me.SplitContainer5.SplitterDistance = 130
        Me.SplitContainer5.TabIndex = 1
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage8)
        Me.TabControl4.Controls.Add(Me.TabPage9)
        Me.TabControl4.Controls.Add(Me.TabPage10)
        Me.TabControl4.Controls.Add(Me.TabPage11)
        Me.TabControl4.Controls.Add(Me.TabPage12)
        Me.TabControl4.Controls.Add(Me.TabPage13)
        Me.TabControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl4.Location = New System.Drawing.Point(0, 0)
        Me.TabControl4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControl4.Multiline = True
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(353, 130)
        Me.TabControl4.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.TextBox1)
        Me.TabPage8.Location = New System.Drawing.Point(4, 54)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage8.Size = New System.Drawing.Size(345, 72)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Species name"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(3, 2)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(339, 27)
        Me.TextBox1.TabIndex = 0
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.TreeView2)
        Me.TabPage9.Location = New System.Drawing.Point(4, 54)
        Me.TabPage9.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage9.Size = New System.Drawing.Size(345, 72)
        Me.TabPage9.TabIndex = 1
        Me.TabPage9.Text = "Species group"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'TreeView2
        '
        Me.TreeView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView2.HideSelection = False
        Me.TreeView2.Location = New System.Drawing.Point(3, 2)
        Me.TreeView2.Margin = New System.Windows.Forms.Padding(4)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.Size = New System.Drawing.Size(339, 68)
        Me.TreeView2.TabIndex = 2
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.YearFilterGrid)
        Me.TabPage10.Location = New System.Drawing.Point(4, 54)
        Me.TabPage10.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(345, 72)
        Me.TabPage10.TabIndex = 2
        Me.TabPage10.Text = "Years"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'YearFilterGrid
        '
        Me.YearFilterGrid.AllowUserToAddRows = False
        Me.YearFilterGrid.AllowUserToDeleteRows = False
        Me.YearFilterGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.YearFilterGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.YearFilterGrid.Location = New System.Drawing.Point(0, 0)
        Me.YearFilterGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.YearFilterGrid.Name = "YearFilterGrid"
        Me.YearFilterGrid.RowHeadersVisible = False
        Me.YearFilterGrid.Size = New System.Drawing.Size(345, 72)
        Me.YearFilterGrid.TabIndex = 25
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.CheckedListBox2)
        Me.TabPage11.Location = New System.Drawing.Point(4, 54)
        Me.TabPage11.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(345, 72)
        Me.TabPage11.TabIndex = 3
        Me.TabPage11.Text = "IUCN status"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'CheckedListBox2
        '
        Me.CheckedListBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListBox2.FormattingEnabled = True
        Me.CheckedListBox2.Location = New System.Drawing.Point(0, 0)
        Me.CheckedListBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CheckedListBox2.Name = "CheckedListBox2"
        Me.CheckedListBox2.Size = New System.Drawing.Size(345, 72)
        Me.CheckedListBox2.Sorted = True
        Me.CheckedListBox2.TabIndex = 1
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.CheckedListBox1)
        Me.TabPage12.Location = New System.Drawing.Point(4, 54)
        Me.TabPage12.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(345, 72)
        Me.TabPage12.TabIndex = 4
        Me.TabPage12.Text = "Source"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(0, 0)
        Me.CheckedListBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(345, 72)
        Me.CheckedListBox1.Sorted = True
        Me.CheckedListBox1.TabIndex = 0
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.ComboBox3)
        Me.TabPage13.Controls.Add(Me.ComboBox2)
        Me.TabPage13.Location = New System.Drawing.Point(4, 54)
        Me.TabPage13.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(345, 72)
        Me.TabPage13.TabIndex = 5
        Me.TabPage13.Text = "Taxanomic"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'ComboBox3
        '
        Me.ComboBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(0, 28)
        Me.ComboBox3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(345, 28)
        Me.ComboBox3.TabIndex = 2
        '
        'ComboBox2
        '
        Me.ComboBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(345, 28)
        Me.ComboBox2.TabIndex = 1
        '
        'ToolStripContainer8
        '
        '
        'ToolStripContainer8.ContentPanel
        '
        Me.ToolStripContainer8.ContentPanel.Controls.Add(Me.WebBrowser2)
        Me.ToolStripContainer8.ContentPanel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer8.ContentPanel.Size = New System.Drawing.Size(353, 186)
        Me.ToolStripContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer8.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer8.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer8.Name = "ToolStripContainer8"
        Me.ToolStripContainer8.Size = New System.Drawing.Size(353, 225)
        Me.ToolStripContainer8.TabIndex = 0
        Me.ToolStripContainer8.Text = "ToolStripContainer8"
        '
        'ToolStripContainer8.TopToolStripPanel
        '
        Me.ToolStripContainer8.TopToolStripPanel.Controls.Add(Me.ToolStrip9)
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser2.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.WebBrowser2.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser2.Name = "WebBrowser2"
        Me.WebBrowser2.Size = New System.Drawing.Size(353, 186)
        Me.WebBrowser2.TabIndex = 27
        '
        'ToolStrip9
        '
        Me.ToolStrip9.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip9.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip9.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton22, Me.ToolStripButton27, Me.ToolStripButton21})
        Me.ToolStrip9.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip9.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip9.Name = "ToolStrip9"
        Me.ToolStrip9.Size = New System.Drawing.Size(111, 39)
        Me.ToolStrip9.TabIndex = 0
        '
        'ToolStripButton22
        '
        Me.ToolStripButton22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton22.Image = CType(resources.GetObject("ToolStripButton22.Image"), System.Drawing.Image)
        Me.ToolStripButton22.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton22.Name = "ToolStripButton22"
        Me.ToolStripButton22.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton22.Text = "Add filter to search"
        '
        'ToolStripButton27
        '
        Me.ToolStripButton27.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton27.Image = CType(resources.GetObject("ToolStripButton27.Image"), System.Drawing.Image)
        Me.ToolStripButton27.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton27.Name = "ToolStripButton27"
        Me.ToolStripButton27.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton27.Text = "Reset search parameters"
        '
        'ToolStripButton21
        '
        Me.ToolStripButton21.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton21.Image = CType(resources.GetObject("ToolStripButton21.Image"), System.Drawing.Image)
        Me.ToolStripButton21.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton21.Name = "ToolStripButton21"
        Me.ToolStripButton21.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton21.Text = "Search"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(770, 396)
        Me.TabControl2.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ToolStripContainer9)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage4.Size = New System.Drawing.Size(762, 363)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Grid"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ToolStripContainer9
        '
        '
        'ToolStripContainer9.ContentPanel
        '
        Me.ToolStripContainer9.ContentPanel.Controls.Add(Me.BMDB_DataGrid)
        Me.ToolStripContainer9.ContentPanel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer9.ContentPanel.Size = New System.Drawing.Size(756, 320)
        Me.ToolStripContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer9.Location = New System.Drawing.Point(3, 2)
        Me.ToolStripContainer9.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ToolStripContainer9.Name = "ToolStripContainer9"
        Me.ToolStripContainer9.Size = New System.Drawing.Size(756, 359)
        Me.ToolStripContainer9.TabIndex = 25
        Me.ToolStripContainer9.Text = "ToolStripContainer9"
        '
        'ToolStripContainer9.TopToolStripPanel
        '
        Me.ToolStripContainer9.TopToolStripPanel.Controls.Add(Me.ToolStrip10)
        '
        'BMDB_DataGrid
        '
        Me.BMDB_DataGrid.AllowUserToAddRows = False
        Me.BMDB_DataGrid.AllowUserToDeleteRows = False
        Me.BMDB_DataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.BMDB_DataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BMDB_DataGrid.Location = New System.Drawing.Point(0, 0)
        Me.BMDB_DataGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.BMDB_DataGrid.Name = "BMDB_DataGrid"
        Me.BMDB_DataGrid.RowHeadersVisible = False
        Me.BMDB_DataGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.BMDB_DataGrid.Size = New System.Drawing.Size(756, 320)
        Me.BMDB_DataGrid.TabIndex = 24
        '
        'ToolStrip10
        '
        Me.ToolStrip10.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip10.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip10.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripButton9, Me.ToolStripSeparator2, Me.ToolStripButton8, Me.ToolStripSeparator1, Me.ToolStripButton25})
        Me.ToolStrip10.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip10.Name = "ToolStrip10"
        Me.ToolStrip10.Size = New System.Drawing.Size(195, 39)
        Me.ToolStrip10.TabIndex = 0
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Enabled = False
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton4.Text = "Add new record"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Enabled = False
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton5.Text = "Add new record using map"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Enabled = False
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton9.Text = "Edit selected record"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Enabled = False
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton8.Text = "Select all"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton25
        '
        Me.ToolStripButton25.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton25.Enabled = False
        Me.ToolStripButton25.Image = CType(resources.GetObject("ToolStripButton25.Image"), System.Drawing.Image)
        Me.ToolStripButton25.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton25.Name = "ToolStripButton25"
        Me.ToolStripButton25.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton25.Text = "Delete selected records"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Panel2)
        Me.TabPage5.Controls.Add(Me.WebBrowser1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage5.Size = New System.Drawing.Size(762, 363)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Report"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel2.Controls.Add(Me.SimpleSearchFiltersGrid)
        Me.Panel2.Controls.Add(Me.SearchFiltersGrid)
        Me.Panel2.Controls.Add(Me.NavLinksGrid)
        Me.Panel2.Location = New System.Drawing.Point(91, 70)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(220, 158)
        Me.Panel2.TabIndex = 2
        Me.Panel2.Visible = False
        '
        'SimpleSearchFiltersGrid
        '
        Me.SimpleSearchFiltersGrid.AllowUserToAddRows = False
        Me.SimpleSearchFiltersGrid.AllowUserToDeleteRows = False
        Me.SimpleSearchFiltersGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SimpleSearchFiltersGrid.Location = New System.Drawing.Point(21, 84)
        Me.SimpleSearchFiltersGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.SimpleSearchFiltersGrid.Name = "SimpleSearchFiltersGrid"
        Me.SimpleSearchFiltersGrid.RowHeadersVisible = False
        Me.SimpleSearchFiltersGrid.Size = New System.Drawing.Size(83, 58)
        Me.SimpleSearchFiltersGrid.TabIndex = 28
        '
        'SearchFiltersGrid
        '
        Me.SearchFiltersGrid.AllowUserToAddRows = False
        Me.SearchFiltersGrid.AllowUserToDeleteRows = False
        Me.SearchFiltersGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SearchFiltersGrid.Location = New System.Drawing.Point(21, 11)
        Me.SearchFiltersGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.SearchFiltersGrid.Name = "SearchFiltersGrid"
        Me.SearchFiltersGrid.RowHeadersVisible = False
        Me.SearchFiltersGrid.Size = New System.Drawing.Size(83, 58)
        Me.SearchFiltersGrid.TabIndex = 25
        '
        'NavLinksGrid
        '
        Me.NavLinksGrid.AllowUserToAddRows = False
        Me.NavLinksGrid.AllowUserToDeleteRows = False
        Me.NavLinksGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.NavLinksGrid.Location = New System.Drawing.Point(123, 11)
        Me.NavLinksGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.NavLinksGrid.Name = "NavLinksGrid"
        Me.NavLinksGrid.RowHeadersVisible = False
        Me.NavLinksGrid.Size = New System.Drawing.Size(83, 58)
        Me.NavLinksGrid.TabIndex = 27
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 2)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(756, 359)
        Me.WebBrowser1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ToolStripContainer2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(1149, 429)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Import"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ToolStripContainer2
        '
        '
        'ToolStripContainer2.BottomToolStripPanel
        '
        Me.ToolStripContainer2.BottomToolStripPanel.Controls.Add(Me.StatusStrip2)
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.SplitContainer6)
        Me.ToolStripContainer2.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(1141, 357)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Location = New System.Drawing.Point(4, 4)
        Me.ToolStripContainer2.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.Size = New System.Drawing.Size(1141, 421)
        Me.ToolStripContainer2.TabIndex = 23
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'ToolStripContainer2.TopToolStripPanel
        '
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.ToolStrip2)
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(1141, 25)
        Me.StatusStrip2.TabIndex = 26
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(79, 20)
        Me.ToolStripStatusLabel3.Text = "Import file"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(103, 20)
        Me.ToolStripStatusLabel4.Text = "No. of records"
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SplitContainer6.Name = "SplitContainer6"
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.ImportProcessGrid)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.Panel4)
        Me.SplitContainer6.Panel2.Controls.Add(Me.ImportGrid)
        Me.SplitContainer6.Size = New System.Drawing.Size(1141, 357)
        Me.SplitContainer6.SplitterDistance = 371
        Me.SplitContainer6.TabIndex = 24
        '
        'ImportProcessGrid
        '
        Me.ImportProcessGrid.AllowUserToAddRows = False
        Me.ImportProcessGrid.AllowUserToDeleteRows = False
        Me.ImportProcessGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImportProcessGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImportProcessGrid.Location = New System.Drawing.Point(0, 0)
        Me.ImportProcessGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportProcessGrid.Name = "ImportProcessGrid"
        Me.ImportProcessGrid.RowHeadersVisible = False
        Me.ImportProcessGrid.Size = New System.Drawing.Size(371, 357)
        Me.ImportProcessGrid.TabIndex = 23
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel4.Controls.Add(Me.FWSitesLocsGrid)
        Me.Panel4.Controls.Add(Me.FWSitesGrid)
        Me.Panel4.Controls.Add(Me.ImportSplitGrid)
        Me.Panel4.Location = New System.Drawing.Point(19, 31)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(680, 263)
        Me.Panel4.TabIndex = 23
        Me.Panel4.Visible = False
        '
        'FWSitesLocsGrid
        '
        Me.FWSitesLocsGrid.AllowUserToAddRows = False
        Me.FWSitesLocsGrid.AllowUserToDeleteRows = False
        Me.FWSitesLocsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FWSitesLocsGrid.Location = New System.Drawing.Point(257, 22)
        Me.FWSitesLocsGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.FWSitesLocsGrid.Name = "FWSitesLocsGrid"
        Me.FWSitesLocsGrid.RowHeadersVisible = False
        Me.FWSitesLocsGrid.Size = New System.Drawing.Size(383, 224)
        Me.FWSitesLocsGrid.TabIndex = 29
        '
        'FWSitesGrid
        '
        Me.FWSitesGrid.AllowUserToAddRows = False
        Me.FWSitesGrid.AllowUserToDeleteRows = False
        Me.FWSitesGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FWSitesGrid.Location = New System.Drawing.Point(128, 22)
        Me.FWSitesGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.FWSitesGrid.Name = "FWSitesGrid"
        Me.FWSitesGrid.RowHeadersVisible = False
        Me.FWSitesGrid.Size = New System.Drawing.Size(121, 129)
        Me.FWSitesGrid.TabIndex = 28
        '
        'ImportSplitGrid
        '
        Me.ImportSplitGrid.AllowUserToAddRows = False
        Me.ImportSplitGrid.AllowUserToDeleteRows = False
        Me.ImportSplitGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImportSplitGrid.Location = New System.Drawing.Point(28, 22)
        Me.ImportSplitGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportSplitGrid.Name = "ImportSplitGrid"
        Me.ImportSplitGrid.RowHeadersVisible = False
        Me.ImportSplitGrid.Size = New System.Drawing.Size(77, 55)
        Me.ImportSplitGrid.TabIndex = 27
        '
        'ImportGrid
        '
        Me.ImportGrid.AllowUserToAddRows = False
        Me.ImportGrid.AllowUserToDeleteRows = False
        Me.ImportGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImportGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImportGrid.Location = New System.Drawing.Point(0, 0)
        Me.ImportGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportGrid.Name = "ImportGrid"
        Me.ImportGrid.RowHeadersVisible = False
        Me.ImportGrid.Size = New System.Drawing.Size(766, 357)
        Me.ImportGrid.TabIndex = 22
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton7, Me.ToolStripComboBox6, Me.ToolStripButton3, Me.ToolStripButton11})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(234, 39)
        Me.ToolStrip2.TabIndex = 0
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton7.Text = "Open database"
        Me.ToolStripButton7.ToolTipText = "Open file"
        '
        'ToolStripComboBox6
        '
        Me.ToolStripComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox6.Name = "ToolStripComboBox6"
        Me.ToolStripComboBox6.Size = New System.Drawing.Size(121, 39)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton3.Text = "Import data"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton11.Text = "Open GBIF map search tool"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton23, Me.ToolStripButton24, Me.ToolStripSeparator3, Me.ToolStripButton6, Me.ToolStripButton10, Me.ToolStripSeparator4, Me.ToolStripButton1, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(231, 39)
        Me.ToolStrip1.TabIndex = 0
        '
        'ToolStripButton23
        '
        Me.ToolStripButton23.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton23.Image = CType(resources.GetObject("ToolStripButton23.Image"), System.Drawing.Image)
        Me.ToolStripButton23.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton23.Name = "ToolStripButton23"
        Me.ToolStripButton23.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton23.Text = "New FEAST Project"
        Me.ToolStripButton23.ToolTipText = "New FEAST Project"
        '
        'ToolStripButton24
        '
        Me.ToolStripButton24.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton24.Image = CType(resources.GetObject("ToolStripButton24.Image"), System.Drawing.Image)
        Me.ToolStripButton24.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton24.Name = "ToolStripButton24"
        Me.ToolStripButton24.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton24.Text = "Open FEAST Project"
        Me.ToolStripButton24.ToolTipText = "Open FEAST Project"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton6.Text = "New biodiversity monitoring database"
        Me.ToolStripButton6.ToolTipText = "New biodiversity monitoring database"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton10.Text = "Open biodiversity monitoring database"
        Me.ToolStripButton10.ToolTipText = "Open biodiversity monitoring database"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Enabled = False
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton1.Text = "Open GBIF species page"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Enabled = False
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton2.Text = "Show location in Google Maps"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomInToolStripMenuItem, Me.ZoomOutToolStripMenuItem, Me.PanToolStripMenuItem, Me.SelectToolStripMenuItem, Me.FindToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(147, 124)
        '
        'ZoomInToolStripMenuItem
        '
        Me.ZoomInToolStripMenuItem.Name = "ZoomInToolStripMenuItem"
        Me.ZoomInToolStripMenuItem.Size = New System.Drawing.Size(146, 24)
        Me.ZoomInToolStripMenuItem.Text = "Zoom In"
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(146, 24)
        Me.ZoomOutToolStripMenuItem.Text = "Zoom Out"
        '
        'PanToolStripMenuItem
        '
        Me.PanToolStripMenuItem.Name = "PanToolStripMenuItem"
        Me.PanToolStripMenuItem.Size = New System.Drawing.Size(146, 24)
        Me.PanToolStripMenuItem.Text = "Pan"
        '
        'SelectToolStripMenuItem
        '
        Me.SelectToolStripMenuItem.Name = "SelectToolStripMenuItem"
        Me.SelectToolStripMenuItem.Size = New System.Drawing.Size(146, 24)
        Me.SelectToolStripMenuItem.Text = "Select"
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(146, 24)
        Me.FindToolStripMenuItem.Text = "Find"
        '
        'UpdateSpeciesDatabaseToolStripMenuItem
        '
        Me.UpdateSpeciesDatabaseToolStripMenuItem.Name = "UpdateSpeciesDatabaseToolStripMenuItem"
        Me.UpdateSpeciesDatabaseToolStripMenuItem.Size = New System.Drawing.Size(280, 24)
        Me.UpdateSpeciesDatabaseToolStripMenuItem.Text = "Update species database"
        '
        'frmBioMonData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1157, 555)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBioMonData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FEAST: Biodiversity Monitoring Data Manager"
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
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ToolStripContainer3.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer3.ResumeLayout(False)
        Me.ToolStripContainer3.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.ToolStripContainer7.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer7.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer7.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer7.ResumeLayout(False)
        Me.ToolStripContainer7.PerformLayout()
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        CType(Me.YearFilterGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.ToolStripContainer8.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer8.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer8.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer8.ResumeLayout(False)
        Me.ToolStripContainer8.PerformLayout()
        Me.ToolStrip9.ResumeLayout(False)
        Me.ToolStrip9.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.ToolStripContainer9.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer9.ResumeLayout(False)
        Me.ToolStripContainer9.PerformLayout()
        CType(Me.BMDB_DataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip10.ResumeLayout(False)
        Me.ToolStrip10.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.SimpleSearchFiltersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchFiltersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NavLinksGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.ToolStripContainer2.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.ImportProcessGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        CType(Me.FWSitesLocsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FWSitesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImportSplitGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImportGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
