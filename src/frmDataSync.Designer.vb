Partial Class frmDataSync
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataSync))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.FeatureImpactGrid = New System.Windows.Forms.DataGridView()
        Me.FeatureGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox3 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox16 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton42 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer4 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.FeatureDataGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer5 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip3 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MapDataGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox5 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox6 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer3 = New System.Windows.Forms.ToolStripContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AxMap1 = New AxMapWinGIS.AxMap()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripComboBox4 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton34 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip9 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.LinkByLandNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LinkByLandIDLIDToShapeIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer6 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip7 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel8 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar2 = New System.Windows.Forms.ToolStripProgressBar()
        Me.TabControl5 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer10 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip5 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel10 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MapDataSourceGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer11 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip6 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel9 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MapDataImportGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip10 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton37 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton36 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer7 = New System.Windows.Forms.ToolStripContainer()
        Me.ImportSchemaGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox7 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton28 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton40 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.WebBrowser4 = New System.Windows.Forms.WebBrowser()
        Me.ImportProcessGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton24 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton32 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton31 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton25 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton35 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton39 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton29 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton18 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton30 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl6 = New System.Windows.Forms.TabControl()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer8 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer9 = New System.Windows.Forms.ToolStripContainer()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.AxMap2 = New AxMapWinGIS.AxMap()
        Me.ToolStrip8 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox9 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton20 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton21 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripComboBox10 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton22 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton23 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton26 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton48 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton38 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton27 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton33 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ToolStripContainer2.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.FeatureImpactGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FeatureGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStripContainer4.ContentPanel.SuspendLayout()
        Me.ToolStripContainer4.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer4.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.FeatureDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStripContainer5.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer5.ContentPanel.SuspendLayout()
        Me.ToolStripContainer5.LeftToolStripPanel.SuspendLayout()
        Me.ToolStripContainer5.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer5.SuspendLayout()
        Me.StatusStrip3.SuspendLayout()
        CType(Me.MapDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip6.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.ToolStripContainer3.ContentPanel.SuspendLayout()
        Me.ToolStripContainer3.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer3.SuspendLayout()
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip9.SuspendLayout()
        Me.ToolStripContainer6.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer6.ContentPanel.SuspendLayout()
        Me.ToolStripContainer6.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer6.SuspendLayout()
        Me.StatusStrip7.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.ToolStripContainer10.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer10.ContentPanel.SuspendLayout()
        Me.ToolStripContainer10.SuspendLayout()
        Me.StatusStrip5.SuspendLayout()
        CType(Me.MapDataSourceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        Me.ToolStripContainer11.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer11.ContentPanel.SuspendLayout()
        Me.ToolStripContainer11.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer11.SuspendLayout()
        Me.StatusStrip6.SuspendLayout()
        CType(Me.MapDataImportGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip10.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.ToolStripContainer7.ContentPanel.SuspendLayout()
        Me.ToolStripContainer7.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer7.SuspendLayout()
        CType(Me.ImportSchemaGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip7.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.ImportProcessGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl6.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.ToolStripContainer8.ContentPanel.SuspendLayout()
        Me.ToolStripContainer8.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStripContainer9.ContentPanel.SuspendLayout()
        Me.ToolStripContainer9.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer9.SuspendLayout()
        CType(Me.AxMap2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip8.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1094, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1078, 345)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(4, 4)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1078, 392)
        Me.ToolStripContainer1.TabIndex = 2
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip9)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1078, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(90, 17)
        Me.ToolStripStatusLabel4.Text = "Data sync setup"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 26)
        Me.ToolStripStatusLabel1.Text = "Status"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripStatusLabel1.Visible = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(125, 25)
        Me.ToolStripProgressBar1.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1078, 345)
        Me.SplitContainer1.SplitterDistance = 489
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Margin = New System.Windows.Forms.Padding(5)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(489, 345)
        Me.TabControl2.TabIndex = 22
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SplitContainer3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 26)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage3.Size = New System.Drawing.Size(481, 315)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Feature data"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(5, 5)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(5)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStripContainer2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.ToolStripContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(471, 305)
        Me.SplitContainer3.SplitterDistance = 125
        Me.SplitContainer3.SplitterWidth = 6
        Me.SplitContainer3.TabIndex = 22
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
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Panel1)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.FeatureGrid)
        Me.ToolStripContainer2.ContentPanel.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(471, 76)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer2.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.Size = New System.Drawing.Size(471, 125)
        Me.ToolStripContainer2.TabIndex = 22
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'ToolStripContainer2.TopToolStripPanel
        '
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.ToolStrip2)
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel5})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Padding = New System.Windows.Forms.Padding(1, 0, 13, 0)
        Me.StatusStrip2.Size = New System.Drawing.Size(471, 22)
        Me.StatusStrip2.TabIndex = 24
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(50, 17)
        Me.ToolStripStatusLabel2.Text = "Data file"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(407, 17)
        Me.ToolStripStatusLabel5.Spring = True
        Me.ToolStripStatusLabel5.Text = "0 features"
        Me.ToolStripStatusLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.ListBox4)
        Me.Panel1.Controls.Add(Me.FeatureImpactGrid)
        Me.Panel1.Location = New System.Drawing.Point(266, 49)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(340, 126)
        Me.Panel1.TabIndex = 22
        Me.Panel1.Visible = False
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.ItemHeight = 17
        Me.ListBox4.Location = New System.Drawing.Point(209, 19)
        Me.ListBox4.Margin = New System.Windows.Forms.Padding(6)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(104, 4)
        Me.ListBox4.Sorted = True
        Me.ListBox4.TabIndex = 28
        '
        'FeatureImpactGrid
        '
        Me.FeatureImpactGrid.AllowUserToAddRows = False
        Me.FeatureImpactGrid.AllowUserToDeleteRows = False
        Me.FeatureImpactGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FeatureImpactGrid.Location = New System.Drawing.Point(91, 19)
        Me.FeatureImpactGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.FeatureImpactGrid.Name = "FeatureImpactGrid"
        Me.FeatureImpactGrid.RowHeadersVisible = False
        Me.FeatureImpactGrid.Size = New System.Drawing.Size(106, 82)
        Me.FeatureImpactGrid.TabIndex = 4
        '
        'FeatureGrid
        '
        Me.FeatureGrid.AllowUserToAddRows = False
        Me.FeatureGrid.AllowUserToDeleteRows = False
        Me.FeatureGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FeatureGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FeatureGrid.Location = New System.Drawing.Point(0, 0)
        Me.FeatureGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.FeatureGrid.Name = "FeatureGrid"
        Me.FeatureGrid.RowHeadersVisible = False
        Me.FeatureGrid.Size = New System.Drawing.Size(471, 76)
        Me.FeatureGrid.TabIndex = 21
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox3, Me.ToolStripComboBox16, Me.ToolStripButton42, Me.ToolStripButton2})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(413, 27)
        Me.ToolStrip2.TabIndex = 1
        '
        'ToolStripComboBox3
        '
        Me.ToolStripComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox3.Font = New System.Drawing.Font("Segoe UI", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripComboBox3.Name = "ToolStripComboBox3"
        Me.ToolStripComboBox3.Size = New System.Drawing.Size(200, 27)
        '
        'ToolStripComboBox16
        '
        Me.ToolStripComboBox16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox16.Name = "ToolStripComboBox16"
        Me.ToolStripComboBox16.Size = New System.Drawing.Size(160, 27)
        '
        'ToolStripButton42
        '
        Me.ToolStripButton42.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton42.Image = CType(resources.GetObject("ToolStripButton42.Image"), System.Drawing.Image)
        Me.ToolStripButton42.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton42.Name = "ToolStripButton42"
        Me.ToolStripButton42.Size = New System.Drawing.Size(23, 24)
        Me.ToolStripButton42.Text = "Add new feature"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 24)
        Me.ToolStripButton2.Text = "View feature data"
        '
        'ToolStripContainer4
        '
        '
        'ToolStripContainer4.ContentPanel
        '
        Me.ToolStripContainer4.ContentPanel.Controls.Add(Me.TabControl3)
        Me.ToolStripContainer4.ContentPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer4.ContentPanel.Size = New System.Drawing.Size(471, 149)
        Me.ToolStripContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer4.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer4.Name = "ToolStripContainer4"
        Me.ToolStripContainer4.Size = New System.Drawing.Size(471, 174)
        Me.ToolStripContainer4.TabIndex = 5
        Me.ToolStripContainer4.Text = "ToolStripContainer4"
        '
        'ToolStripContainer4.TopToolStripPanel
        '
        Me.ToolStripContainer4.TopToolStripPanel.Controls.Add(Me.ToolStrip5)
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage2)
        Me.TabControl3.Controls.Add(Me.TabPage4)
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.Location = New System.Drawing.Point(0, 0)
        Me.TabControl3.Margin = New System.Windows.Forms.Padding(5)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(471, 149)
        Me.TabControl3.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.FeatureDataGrid)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage2.Size = New System.Drawing.Size(463, 119)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Feature attributes"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'FeatureDataGrid
        '
        Me.FeatureDataGrid.AllowUserToAddRows = False
        Me.FeatureDataGrid.AllowUserToDeleteRows = False
        Me.FeatureDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FeatureDataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FeatureDataGrid.Location = New System.Drawing.Point(5, 5)
        Me.FeatureDataGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.FeatureDataGrid.Name = "FeatureDataGrid"
        Me.FeatureDataGrid.RowHeadersVisible = False
        Me.FeatureDataGrid.Size = New System.Drawing.Size(453, 109)
        Me.FeatureDataGrid.TabIndex = 3
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.WebBrowser1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 26)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage4.Size = New System.Drawing.Size(463, 114)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "Impact data"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(5, 5)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(25, 25)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(453, 104)
        Me.WebBrowser1.TabIndex = 0
        '
        'ToolStrip5
        '
        Me.ToolStrip5.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton13})
        Me.ToolStrip5.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(43, 25)
        Me.ToolStrip5.TabIndex = 1
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        Me.ToolStripButton13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripButton13.Text = "Close"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(584, 345)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.TabPage1.Size = New System.Drawing.Size(576, 315)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Map layers"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(4, 2)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStripContainer5)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.ToolStripContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(568, 311)
        Me.SplitContainer2.SplitterDistance = 178
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        '
        'ToolStripContainer5
        '
        '
        'ToolStripContainer5.BottomToolStripPanel
        '
        Me.ToolStripContainer5.BottomToolStripPanel.Controls.Add(Me.StatusStrip3)
        '
        'ToolStripContainer5.ContentPanel
        '
        Me.ToolStripContainer5.ContentPanel.Controls.Add(Me.MapDataGrid)
        Me.ToolStripContainer5.ContentPanel.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ToolStripContainer5.ContentPanel.Size = New System.Drawing.Size(544, 129)
        Me.ToolStripContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolStripContainer5.LeftToolStripPanel
        '
        Me.ToolStripContainer5.LeftToolStripPanel.Controls.Add(Me.ToolStrip6)
        Me.ToolStripContainer5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer5.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ToolStripContainer5.Name = "ToolStripContainer5"
        Me.ToolStripContainer5.Size = New System.Drawing.Size(568, 178)
        Me.ToolStripContainer5.TabIndex = 5
        Me.ToolStripContainer5.Text = "ToolStripContainer5"
        '
        'ToolStripContainer5.TopToolStripPanel
        '
        Me.ToolStripContainer5.TopToolStripPanel.Controls.Add(Me.ToolStrip4)
        '
        'StatusStrip3
        '
        Me.StatusStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel6})
        Me.StatusStrip3.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip3.Name = "StatusStrip3"
        Me.StatusStrip3.Padding = New System.Windows.Forms.Padding(1, 0, 13, 0)
        Me.StatusStrip3.Size = New System.Drawing.Size(568, 22)
        Me.StatusStrip3.TabIndex = 25
        Me.StatusStrip3.Text = "StatusStrip3"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(54, 17)
        Me.ToolStripStatusLabel3.Text = "Layer file"
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(500, 17)
        Me.ToolStripStatusLabel6.Spring = True
        Me.ToolStripStatusLabel6.Text = "0 shapes"
        Me.ToolStripStatusLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MapDataGrid
        '
        Me.MapDataGrid.AllowUserToAddRows = False
        Me.MapDataGrid.AllowUserToDeleteRows = False
        Me.MapDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MapDataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapDataGrid.Location = New System.Drawing.Point(0, 0)
        Me.MapDataGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.MapDataGrid.Name = "MapDataGrid"
        Me.MapDataGrid.RowHeadersVisible = False
        Me.MapDataGrid.Size = New System.Drawing.Size(544, 129)
        Me.MapDataGrid.TabIndex = 4
        '
        'ToolStrip6
        '
        Me.ToolStrip6.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton11, Me.ToolStripButton12})
        Me.ToolStrip6.Location = New System.Drawing.Point(0, 3)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Size = New System.Drawing.Size(24, 57)
        Me.ToolStrip6.TabIndex = 3
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton11.Text = "Link to selected feature and polygon"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton12.Text = "Clear link"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox5, Me.ToolStripComboBox6, Me.ToolStripButton3})
        Me.ToolStrip4.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(390, 27)
        Me.ToolStrip4.TabIndex = 0
        '
        'ToolStripComboBox5
        '
        Me.ToolStripComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox5.Font = New System.Drawing.Font("Segoe UI", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripComboBox5.Name = "ToolStripComboBox5"
        Me.ToolStripComboBox5.Size = New System.Drawing.Size(200, 27)
        '
        'ToolStripComboBox6
        '
        Me.ToolStripComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox6.Name = "ToolStripComboBox6"
        Me.ToolStripComboBox6.Size = New System.Drawing.Size(160, 27)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 24)
        Me.ToolStripButton3.Text = "View polygon on map"
        '
        'ToolStripContainer3
        '
        '
        'ToolStripContainer3.ContentPanel
        '
        Me.ToolStripContainer3.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer3.ContentPanel.Controls.Add(Me.AxMap1)
        Me.ToolStripContainer3.ContentPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer3.ContentPanel.Size = New System.Drawing.Size(568, 103)
        Me.ToolStripContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer3.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer3.Name = "ToolStripContainer3"
        Me.ToolStripContainer3.Size = New System.Drawing.Size(568, 128)
        Me.ToolStripContainer3.TabIndex = 2
        Me.ToolStripContainer3.Text = "ToolStripContainer3"
        '
        'ToolStripContainer3.TopToolStripPanel
        '
        Me.ToolStripContainer3.TopToolStripPanel.Controls.Add(Me.ToolStrip3)
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(568, 21)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Esri, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IG" & _
            "N, IGP, swisstopo, and the GIS User Community"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AxMap1
        '
        Me.AxMap1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxMap1.Enabled = True
        Me.AxMap1.Location = New System.Drawing.Point(0, 0)
        Me.AxMap1.Margin = New System.Windows.Forms.Padding(5)
        Me.AxMap1.Name = "AxMap1"
        Me.AxMap1.OcxState = CType(resources.GetObject("AxMap1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMap1.Size = New System.Drawing.Size(568, 103)
        Me.AxMap1.TabIndex = 1
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox1, Me.ToolStripButton1, Me.ToolStripButton6, Me.ToolStripComboBox4, Me.ToolStripSeparator1, Me.ToolStripButton10, Me.ToolStripButton16, Me.ToolStripButton34})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(341, 25)
        Me.ToolStrip3.TabIndex = 0
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "Add labels"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton6.Text = "Delete labels"
        '
        'ToolStripComboBox4
        '
        Me.ToolStripComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox4.DropDownWidth = 60
        Me.ToolStripComboBox4.Name = "ToolStripComboBox4"
        Me.ToolStripComboBox4.Size = New System.Drawing.Size(75, 25)
        Me.ToolStripComboBox4.ToolTipText = "Layer transparency"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripButton10.Text = "Close"
        '
        'ToolStripButton16
        '
        Me.ToolStripButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton16.Image = CType(resources.GetObject("ToolStripButton16.Image"), System.Drawing.Image)
        Me.ToolStripButton16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton16.Name = "ToolStripButton16"
        Me.ToolStripButton16.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton16.Text = "Clear selection"
        '
        'ToolStripButton34
        '
        Me.ToolStripButton34.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton34.Image = CType(resources.GetObject("ToolStripButton34.Image"), System.Drawing.Image)
        Me.ToolStripButton34.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton34.Name = "ToolStripButton34"
        Me.ToolStripButton34.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton34.Text = "Change base map"
        '
        'ToolStrip9
        '
        Me.ToolStrip9.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1})
        Me.ToolStrip9.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip9.Name = "ToolStrip9"
        Me.ToolStrip9.Size = New System.Drawing.Size(105, 25)
        Me.ToolStrip9.TabIndex = 0
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LinkByLandNameToolStripMenuItem, Me.LinkByLandIDLIDToShapeIndexToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(93, 22)
        Me.ToolStripDropDownButton1.Text = "Batch process"
        '
        'LinkByLandNameToolStripMenuItem
        '
        Me.LinkByLandNameToolStripMenuItem.Name = "LinkByLandNameToolStripMenuItem"
        Me.LinkByLandNameToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.LinkByLandNameToolStripMenuItem.Text = "Link by Land name"
        '
        'LinkByLandIDLIDToShapeIndexToolStripMenuItem
        '
        Me.LinkByLandIDLIDToShapeIndexToolStripMenuItem.Name = "LinkByLandIDLIDToShapeIndexToolStripMenuItem"
        Me.LinkByLandIDLIDToShapeIndexToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.LinkByLandIDLIDToShapeIndexToolStripMenuItem.Text = "Link by Land ID (LID) to Shape index"
        '
        'ToolStripContainer6
        '
        '
        'ToolStripContainer6.BottomToolStripPanel
        '
        Me.ToolStripContainer6.BottomToolStripPanel.Controls.Add(Me.StatusStrip7)
        '
        'ToolStripContainer6.ContentPanel
        '
        Me.ToolStripContainer6.ContentPanel.Controls.Add(Me.TabControl5)
        Me.ToolStripContainer6.ContentPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer6.ContentPanel.Size = New System.Drawing.Size(586, 320)
        Me.ToolStripContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer6.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer6.Name = "ToolStripContainer6"
        Me.ToolStripContainer6.Size = New System.Drawing.Size(586, 367)
        Me.ToolStripContainer6.TabIndex = 0
        Me.ToolStripContainer6.Text = "ToolStripContainer6"
        '
        'ToolStripContainer6.TopToolStripPanel
        '
        Me.ToolStripContainer6.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'StatusStrip7
        '
        Me.StatusStrip7.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel8, Me.ToolStripProgressBar2})
        Me.StatusStrip7.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip7.Name = "StatusStrip7"
        Me.StatusStrip7.Size = New System.Drawing.Size(586, 22)
        Me.StatusStrip7.TabIndex = 0
        '
        'ToolStripStatusLabel8
        '
        Me.ToolStripStatusLabel8.Name = "ToolStripStatusLabel8"
        Me.ToolStripStatusLabel8.Size = New System.Drawing.Size(444, 26)
        Me.ToolStripStatusLabel8.Spring = True
        Me.ToolStripStatusLabel8.Text = "Status"
        Me.ToolStripStatusLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripStatusLabel8.Visible = False
        '
        'ToolStripProgressBar2
        '
        Me.ToolStripProgressBar2.Name = "ToolStripProgressBar2"
        Me.ToolStripProgressBar2.Size = New System.Drawing.Size(125, 25)
        Me.ToolStripProgressBar2.Visible = False
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage5)
        Me.TabControl5.Controls.Add(Me.TabPage8)
        Me.TabControl5.Controls.Add(Me.TabPage7)
        Me.TabControl5.Controls.Add(Me.TabPage9)
        Me.TabControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl5.Enabled = False
        Me.TabControl5.Location = New System.Drawing.Point(0, 0)
        Me.TabControl5.Margin = New System.Windows.Forms.Padding(5)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(586, 320)
        Me.TabControl5.TabIndex = 6
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ToolStripContainer10)
        Me.TabPage5.Location = New System.Drawing.Point(4, 26)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(578, 290)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Source file"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ToolStripContainer10
        '
        '
        'ToolStripContainer10.BottomToolStripPanel
        '
        Me.ToolStripContainer10.BottomToolStripPanel.Controls.Add(Me.StatusStrip5)
        '
        'ToolStripContainer10.ContentPanel
        '
        Me.ToolStripContainer10.ContentPanel.Controls.Add(Me.MapDataSourceGrid)
        Me.ToolStripContainer10.ContentPanel.Size = New System.Drawing.Size(578, 243)
        Me.ToolStripContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer10.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer10.Name = "ToolStripContainer10"
        Me.ToolStripContainer10.Size = New System.Drawing.Size(578, 290)
        Me.ToolStripContainer10.TabIndex = 8
        Me.ToolStripContainer10.Text = "ToolStripContainer10"
        '
        'StatusStrip5
        '
        Me.StatusStrip5.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel7, Me.ToolStripStatusLabel10})
        Me.StatusStrip5.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip5.Name = "StatusStrip5"
        Me.StatusStrip5.Size = New System.Drawing.Size(578, 22)
        Me.StatusStrip5.TabIndex = 0
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(139, 17)
        Me.ToolStripStatusLabel7.Text = "Data import: no file open"
        '
        'ToolStripStatusLabel10
        '
        Me.ToolStripStatusLabel10.Name = "ToolStripStatusLabel10"
        Me.ToolStripStatusLabel10.Size = New System.Drawing.Size(85, 17)
        Me.ToolStripStatusLabel10.Text = "Polygon count"
        '
        'MapDataSourceGrid
        '
        Me.MapDataSourceGrid.AllowUserToAddRows = False
        Me.MapDataSourceGrid.AllowUserToDeleteRows = False
        Me.MapDataSourceGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MapDataSourceGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapDataSourceGrid.Location = New System.Drawing.Point(0, 0)
        Me.MapDataSourceGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.MapDataSourceGrid.Name = "MapDataSourceGrid"
        Me.MapDataSourceGrid.RowHeadersVisible = False
        Me.MapDataSourceGrid.Size = New System.Drawing.Size(578, 243)
        Me.MapDataSourceGrid.TabIndex = 7
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.ToolStripContainer11)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage8.Size = New System.Drawing.Size(578, 285)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "Data to import"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'ToolStripContainer11
        '
        '
        'ToolStripContainer11.BottomToolStripPanel
        '
        Me.ToolStripContainer11.BottomToolStripPanel.Controls.Add(Me.StatusStrip6)
        '
        'ToolStripContainer11.ContentPanel
        '
        Me.ToolStripContainer11.ContentPanel.Controls.Add(Me.MapDataImportGrid)
        Me.ToolStripContainer11.ContentPanel.Size = New System.Drawing.Size(568, 228)
        Me.ToolStripContainer11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer11.Location = New System.Drawing.Point(5, 5)
        Me.ToolStripContainer11.Name = "ToolStripContainer11"
        Me.ToolStripContainer11.Size = New System.Drawing.Size(568, 275)
        Me.ToolStripContainer11.TabIndex = 7
        Me.ToolStripContainer11.Text = "ToolStripContainer11"
        '
        'ToolStripContainer11.TopToolStripPanel
        '
        Me.ToolStripContainer11.TopToolStripPanel.Controls.Add(Me.ToolStrip10)
        '
        'StatusStrip6
        '
        Me.StatusStrip6.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel9})
        Me.StatusStrip6.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip6.Name = "StatusStrip6"
        Me.StatusStrip6.Size = New System.Drawing.Size(568, 22)
        Me.StatusStrip6.TabIndex = 0
        '
        'ToolStripStatusLabel9
        '
        Me.ToolStripStatusLabel9.Name = "ToolStripStatusLabel9"
        Me.ToolStripStatusLabel9.Size = New System.Drawing.Size(85, 17)
        Me.ToolStripStatusLabel9.Text = "Polygon count"
        '
        'MapDataImportGrid
        '
        Me.MapDataImportGrid.AllowUserToAddRows = False
        Me.MapDataImportGrid.AllowUserToDeleteRows = False
        Me.MapDataImportGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MapDataImportGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapDataImportGrid.Location = New System.Drawing.Point(0, 0)
        Me.MapDataImportGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.MapDataImportGrid.Name = "MapDataImportGrid"
        Me.MapDataImportGrid.RowHeadersVisible = False
        Me.MapDataImportGrid.Size = New System.Drawing.Size(568, 228)
        Me.MapDataImportGrid.TabIndex = 6
        '
        'ToolStrip10
        '
        Me.ToolStrip10.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton37, Me.ToolStripButton36})
        Me.ToolStrip10.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip10.Name = "ToolStrip10"
        Me.ToolStrip10.Size = New System.Drawing.Size(58, 25)
        Me.ToolStrip10.TabIndex = 0
        '
        'ToolStripButton37
        '
        Me.ToolStripButton37.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton37.Image = CType(resources.GetObject("ToolStripButton37.Image"), System.Drawing.Image)
        Me.ToolStripButton37.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton37.Name = "ToolStripButton37"
        Me.ToolStripButton37.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton37.Text = "Save changes"
        '
        'ToolStripButton36
        '
        Me.ToolStripButton36.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton36.Image = CType(resources.GetObject("ToolStripButton36.Image"), System.Drawing.Image)
        Me.ToolStripButton36.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton36.Name = "ToolStripButton36"
        Me.ToolStripButton36.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton36.Text = "Refresh data"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.ToolStripContainer7)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage7.Size = New System.Drawing.Size(578, 285)
        Me.TabPage7.TabIndex = 0
        Me.TabPage7.Text = "Import schema"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'ToolStripContainer7
        '
        '
        'ToolStripContainer7.ContentPanel
        '
        Me.ToolStripContainer7.ContentPanel.Controls.Add(Me.ImportSchemaGrid)
        Me.ToolStripContainer7.ContentPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer7.ContentPanel.Size = New System.Drawing.Size(568, 250)
        Me.ToolStripContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer7.Location = New System.Drawing.Point(5, 5)
        Me.ToolStripContainer7.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer7.Name = "ToolStripContainer7"
        Me.ToolStripContainer7.Size = New System.Drawing.Size(568, 275)
        Me.ToolStripContainer7.TabIndex = 6
        Me.ToolStripContainer7.Text = "ToolStripContainer7"
        '
        'ToolStripContainer7.TopToolStripPanel
        '
        Me.ToolStripContainer7.TopToolStripPanel.Controls.Add(Me.ToolStrip7)
        '
        'ImportSchemaGrid
        '
        Me.ImportSchemaGrid.AllowUserToAddRows = False
        Me.ImportSchemaGrid.AllowUserToDeleteRows = False
        Me.ImportSchemaGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImportSchemaGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImportSchemaGrid.Location = New System.Drawing.Point(0, 0)
        Me.ImportSchemaGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.ImportSchemaGrid.Name = "ImportSchemaGrid"
        Me.ImportSchemaGrid.RowHeadersVisible = False
        Me.ImportSchemaGrid.Size = New System.Drawing.Size(568, 250)
        Me.ImportSchemaGrid.TabIndex = 5
        '
        'ToolStrip7
        '
        Me.ToolStrip7.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip7.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox7, Me.ToolStripButton5, Me.ToolStripButton28, Me.ToolStripButton7, Me.ToolStripButton40})
        Me.ToolStrip7.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Size = New System.Drawing.Size(257, 25)
        Me.ToolStrip7.TabIndex = 2
        '
        'ToolStripComboBox7
        '
        Me.ToolStripComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox7.Name = "ToolStripComboBox7"
        Me.ToolStripComboBox7.Size = New System.Drawing.Size(160, 25)
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "Generate import schema from selected field"
        '
        'ToolStripButton28
        '
        Me.ToolStripButton28.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton28.Image = CType(resources.GetObject("ToolStripButton28.Image"), System.Drawing.Image)
        Me.ToolStripButton28.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton28.Name = "ToolStripButton28"
        Me.ToolStripButton28.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton28.Text = "Open import schema"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton7.Text = "Save import schema"
        '
        'ToolStripButton40
        '
        Me.ToolStripButton40.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton40.Image = CType(resources.GetObject("ToolStripButton40.Image"), System.Drawing.Image)
        Me.ToolStripButton40.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton40.Name = "ToolStripButton40"
        Me.ToolStripButton40.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton40.Text = "Set attributes for selected FEAST feature type"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.SplitContainer5)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(578, 285)
        Me.TabPage9.TabIndex = 2
        Me.TabPage9.Text = "Import settings and status"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.WebBrowser4)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.ImportProcessGrid)
        Me.SplitContainer5.Size = New System.Drawing.Size(578, 285)
        Me.SplitContainer5.SplitterDistance = 165
        Me.SplitContainer5.TabIndex = 2
        '
        'WebBrowser4
        '
        Me.WebBrowser4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser4.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.WebBrowser4.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser4.Name = "WebBrowser4"
        Me.WebBrowser4.ScrollBarsEnabled = False
        Me.WebBrowser4.Size = New System.Drawing.Size(578, 165)
        Me.WebBrowser4.TabIndex = 1
        '
        'ImportProcessGrid
        '
        Me.ImportProcessGrid.AllowUserToAddRows = False
        Me.ImportProcessGrid.AllowUserToDeleteRows = False
        Me.ImportProcessGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImportProcessGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImportProcessGrid.Location = New System.Drawing.Point(0, 0)
        Me.ImportProcessGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.ImportProcessGrid.Name = "ImportProcessGrid"
        Me.ImportProcessGrid.RowHeadersVisible = False
        Me.ImportProcessGrid.Size = New System.Drawing.Size(578, 116)
        Me.ImportProcessGrid.TabIndex = 25
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripButton24, Me.ToolStripButton32, Me.ToolStripButton17, Me.ToolStripButton31, Me.ToolStripButton25, Me.ToolStripButton19, Me.ToolStripButton35, Me.ToolStripButton14, Me.ToolStripButton39, Me.ToolStripButton29, Me.ToolStripButton18, Me.ToolStripButton9, Me.ToolStripButton8, Me.ToolStripButton15, Me.ToolStripButton30})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(118, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "View polygon on map"
        '
        'ToolStripButton24
        '
        Me.ToolStripButton24.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton24.Image = CType(resources.GetObject("ToolStripButton24.Image"), System.Drawing.Image)
        Me.ToolStripButton24.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton24.Name = "ToolStripButton24"
        Me.ToolStripButton24.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton24.Text = "Map position toggle"
        '
        'ToolStripButton32
        '
        Me.ToolStripButton32.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton32.Image = CType(resources.GetObject("ToolStripButton32.Image"), System.Drawing.Image)
        Me.ToolStripButton32.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton32.Name = "ToolStripButton32"
        Me.ToolStripButton32.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton32.Text = "Open shapefile to import"
        '
        'ToolStripButton17
        '
        Me.ToolStripButton17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton17.Image = CType(resources.GetObject("ToolStripButton17.Image"), System.Drawing.Image)
        Me.ToolStripButton17.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton17.Name = "ToolStripButton17"
        Me.ToolStripButton17.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton17.Text = "Separate multipart shapes"
        Me.ToolStripButton17.Visible = False
        '
        'ToolStripButton31
        '
        Me.ToolStripButton31.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton31.Enabled = False
        Me.ToolStripButton31.Image = CType(resources.GetObject("ToolStripButton31.Image"), System.Drawing.Image)
        Me.ToolStripButton31.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton31.Name = "ToolStripButton31"
        Me.ToolStripButton31.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton31.Text = "Save shapefile"
        '
        'ToolStripButton25
        '
        Me.ToolStripButton25.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton25.Image = CType(resources.GetObject("ToolStripButton25.Image"), System.Drawing.Image)
        Me.ToolStripButton25.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton25.Name = "ToolStripButton25"
        Me.ToolStripButton25.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton25.Text = "Delete non-selected"
        Me.ToolStripButton25.Visible = False
        '
        'ToolStripButton19
        '
        Me.ToolStripButton19.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton19.Image = CType(resources.GetObject("ToolStripButton19.Image"), System.Drawing.Image)
        Me.ToolStripButton19.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton19.Name = "ToolStripButton19"
        Me.ToolStripButton19.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton19.Text = "Delete unwanted polygons"
        Me.ToolStripButton19.Visible = False
        '
        'ToolStripButton35
        '
        Me.ToolStripButton35.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton35.Image = CType(resources.GetObject("ToolStripButton35.Image"), System.Drawing.Image)
        Me.ToolStripButton35.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton35.Name = "ToolStripButton35"
        Me.ToolStripButton35.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton35.Text = "Delete encompassed"
        Me.ToolStripButton35.Visible = False
        '
        'ToolStripButton14
        '
        Me.ToolStripButton14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton14.Image = CType(resources.GetObject("ToolStripButton14.Image"), System.Drawing.Image)
        Me.ToolStripButton14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton14.Text = "Indentify polygons to merge"
        Me.ToolStripButton14.Visible = False
        '
        'ToolStripButton39
        '
        Me.ToolStripButton39.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton39.Image = CType(resources.GetObject("ToolStripButton39.Image"), System.Drawing.Image)
        Me.ToolStripButton39.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton39.Name = "ToolStripButton39"
        Me.ToolStripButton39.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton39.Text = "Aggregate (group) selected features"
        Me.ToolStripButton39.Visible = False
        '
        'ToolStripButton29
        '
        Me.ToolStripButton29.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton29.Image = CType(resources.GetObject("ToolStripButton29.Image"), System.Drawing.Image)
        Me.ToolStripButton29.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton29.Name = "ToolStripButton29"
        Me.ToolStripButton29.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton29.Text = "Delete small areas"
        Me.ToolStripButton29.Visible = False
        '
        'ToolStripButton18
        '
        Me.ToolStripButton18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton18.Image = CType(resources.GetObject("ToolStripButton18.Image"), System.Drawing.Image)
        Me.ToolStripButton18.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton18.Name = "ToolStripButton18"
        Me.ToolStripButton18.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton18.Text = "Add FEAST data"
        Me.ToolStripButton18.Visible = False
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton9.Text = "Import to data file"
        Me.ToolStripButton9.Visible = False
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton8.Text = "Delete data fields"
        Me.ToolStripButton8.Visible = False
        '
        'ToolStripButton15
        '
        Me.ToolStripButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton15.Enabled = False
        Me.ToolStripButton15.Image = CType(resources.GetObject("ToolStripButton15.Image"), System.Drawing.Image)
        Me.ToolStripButton15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton15.Name = "ToolStripButton15"
        Me.ToolStripButton15.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton15.Text = "Start the import"
        '
        'ToolStripButton30
        '
        Me.ToolStripButton30.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton30.Image = CType(resources.GetObject("ToolStripButton30.Image"), System.Drawing.Image)
        Me.ToolStripButton30.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton30.Name = "ToolStripButton30"
        Me.ToolStripButton30.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton30.Text = "Report"
        Me.ToolStripButton30.Visible = False
        '
        'TabControl6
        '
        Me.TabControl6.Controls.Add(Me.TabPage11)
        Me.TabControl6.Controls.Add(Me.TabPage12)
        Me.TabControl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl6.Location = New System.Drawing.Point(0, 24)
        Me.TabControl6.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl6.Name = "TabControl6"
        Me.TabControl6.SelectedIndex = 0
        Me.TabControl6.Size = New System.Drawing.Size(1094, 430)
        Me.TabControl6.TabIndex = 3
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.ToolStripContainer8)
        Me.TabPage11.Location = New System.Drawing.Point(4, 26)
        Me.TabPage11.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage11.Size = New System.Drawing.Size(1086, 400)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Text = "Shapefile import"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'ToolStripContainer8
        '
        '
        'ToolStripContainer8.ContentPanel
        '
        Me.ToolStripContainer8.ContentPanel.Controls.Add(Me.SplitContainer4)
        Me.ToolStripContainer8.ContentPanel.Size = New System.Drawing.Size(1078, 367)
        Me.ToolStripContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer8.Location = New System.Drawing.Point(4, 4)
        Me.ToolStripContainer8.Name = "ToolStripContainer8"
        Me.ToolStripContainer8.Size = New System.Drawing.Size(1078, 392)
        Me.ToolStripContainer8.TabIndex = 0
        Me.ToolStripContainer8.Text = "ToolStripContainer8"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.ToolStripContainer6)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.ToolStripContainer9)
        Me.SplitContainer4.Size = New System.Drawing.Size(1078, 367)
        Me.SplitContainer4.SplitterDistance = 586
        Me.SplitContainer4.TabIndex = 0
        '
        'ToolStripContainer9
        '
        '
        'ToolStripContainer9.ContentPanel
        '
        Me.ToolStripContainer9.ContentPanel.Controls.Add(Me.Label5)
        Me.ToolStripContainer9.ContentPanel.Controls.Add(Me.AxMap2)
        Me.ToolStripContainer9.ContentPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer9.ContentPanel.Size = New System.Drawing.Size(488, 342)
        Me.ToolStripContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer9.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer9.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer9.Name = "ToolStripContainer9"
        Me.ToolStripContainer9.Size = New System.Drawing.Size(488, 367)
        Me.ToolStripContainer9.TabIndex = 3
        Me.ToolStripContainer9.Text = "ToolStripContainer9"
        '
        'ToolStripContainer9.TopToolStripPanel
        '
        Me.ToolStripContainer9.TopToolStripPanel.Controls.Add(Me.ToolStrip8)
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(0, 321)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(488, 21)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Esri, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IG" & _
            "N, IGP, swisstopo, and the GIS User Community"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AxMap2
        '
        Me.AxMap2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxMap2.Enabled = True
        Me.AxMap2.Location = New System.Drawing.Point(0, 0)
        Me.AxMap2.Margin = New System.Windows.Forms.Padding(5)
        Me.AxMap2.Name = "AxMap2"
        Me.AxMap2.OcxState = CType(resources.GetObject("AxMap2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMap2.Size = New System.Drawing.Size(488, 342)
        Me.AxMap2.TabIndex = 2
        '
        'ToolStrip8
        '
        Me.ToolStrip8.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip8.Enabled = False
        Me.ToolStrip8.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox9, Me.ToolStripButton20, Me.ToolStripButton21, Me.ToolStripComboBox10, Me.ToolStripSeparator2, Me.ToolStripButton22, Me.ToolStripButton23, Me.ToolStripButton26, Me.ToolStripButton48, Me.ToolStripButton38, Me.ToolStripButton27, Me.ToolStripButton33})
        Me.ToolStrip8.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip8.Name = "ToolStrip8"
        Me.ToolStrip8.Size = New System.Drawing.Size(433, 25)
        Me.ToolStrip8.TabIndex = 0
        '
        'ToolStripComboBox9
        '
        Me.ToolStripComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox9.Name = "ToolStripComboBox9"
        Me.ToolStripComboBox9.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripButton20
        '
        Me.ToolStripButton20.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton20.Image = CType(resources.GetObject("ToolStripButton20.Image"), System.Drawing.Image)
        Me.ToolStripButton20.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton20.Name = "ToolStripButton20"
        Me.ToolStripButton20.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton20.Text = "Add labels"
        '
        'ToolStripButton21
        '
        Me.ToolStripButton21.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton21.Image = CType(resources.GetObject("ToolStripButton21.Image"), System.Drawing.Image)
        Me.ToolStripButton21.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton21.Name = "ToolStripButton21"
        Me.ToolStripButton21.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton21.Text = "Delete labels"
        '
        'ToolStripComboBox10
        '
        Me.ToolStripComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox10.DropDownWidth = 60
        Me.ToolStripComboBox10.Name = "ToolStripComboBox10"
        Me.ToolStripComboBox10.Size = New System.Drawing.Size(75, 25)
        Me.ToolStripComboBox10.ToolTipText = "Layer transparency"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton22
        '
        Me.ToolStripButton22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton22.Image = CType(resources.GetObject("ToolStripButton22.Image"), System.Drawing.Image)
        Me.ToolStripButton22.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton22.Name = "ToolStripButton22"
        Me.ToolStripButton22.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripButton22.Text = "Close"
        '
        'ToolStripButton23
        '
        Me.ToolStripButton23.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton23.Image = CType(resources.GetObject("ToolStripButton23.Image"), System.Drawing.Image)
        Me.ToolStripButton23.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton23.Name = "ToolStripButton23"
        Me.ToolStripButton23.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton23.Text = "Clear selection"
        '
        'ToolStripButton26
        '
        Me.ToolStripButton26.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton26.Enabled = False
        Me.ToolStripButton26.Image = CType(resources.GetObject("ToolStripButton26.Image"), System.Drawing.Image)
        Me.ToolStripButton26.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton26.Name = "ToolStripButton26"
        Me.ToolStripButton26.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton26.Text = "Select polygon"
        '
        'ToolStripButton48
        '
        Me.ToolStripButton48.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton48.Enabled = False
        Me.ToolStripButton48.Image = CType(resources.GetObject("ToolStripButton48.Image"), System.Drawing.Image)
        Me.ToolStripButton48.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton48.Name = "ToolStripButton48"
        Me.ToolStripButton48.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton48.Text = "Select using selection box"
        '
        'ToolStripButton38
        '
        Me.ToolStripButton38.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton38.Image = CType(resources.GetObject("ToolStripButton38.Image"), System.Drawing.Image)
        Me.ToolStripButton38.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton38.Name = "ToolStripButton38"
        Me.ToolStripButton38.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton38.Text = "Select polygons using polygons in another shapefile"
        '
        'ToolStripButton27
        '
        Me.ToolStripButton27.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton27.Image = CType(resources.GetObject("ToolStripButton27.Image"), System.Drawing.Image)
        Me.ToolStripButton27.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton27.Name = "ToolStripButton27"
        Me.ToolStripButton27.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton27.Text = "Pan"
        '
        'ToolStripButton33
        '
        Me.ToolStripButton33.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton33.Image = CType(resources.GetObject("ToolStripButton33.Image"), System.Drawing.Image)
        Me.ToolStripButton33.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton33.Name = "ToolStripButton33"
        Me.ToolStripButton33.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton33.Text = "Change base map"
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.ToolStripContainer1)
        Me.TabPage12.Location = New System.Drawing.Point(4, 26)
        Me.TabPage12.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage12.Size = New System.Drawing.Size(1086, 400)
        Me.TabPage12.TabIndex = 1
        Me.TabPage12.Text = "Data synchronisation"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'frmDataSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1094, 454)
        Me.Controls.Add(Me.TabControl6)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.Name = "frmDataSync"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data import and synchronisation tool"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ToolStripContainer2.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.FeatureImpactGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FeatureGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStripContainer4.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer4.ResumeLayout(False)
        Me.ToolStripContainer4.PerformLayout()
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.FeatureDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStripContainer5.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer5.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer5.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer5.LeftToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer5.LeftToolStripPanel.PerformLayout()
        Me.ToolStripContainer5.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer5.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer5.ResumeLayout(False)
        Me.ToolStripContainer5.PerformLayout()
        Me.StatusStrip3.ResumeLayout(False)
        Me.StatusStrip3.PerformLayout()
        CType(Me.MapDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.ToolStripContainer3.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer3.ResumeLayout(False)
        Me.ToolStripContainer3.PerformLayout()
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip9.ResumeLayout(False)
        Me.ToolStrip9.PerformLayout()
        Me.ToolStripContainer6.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer6.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer6.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer6.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer6.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer6.ResumeLayout(False)
        Me.ToolStripContainer6.PerformLayout()
        Me.StatusStrip7.ResumeLayout(False)
        Me.StatusStrip7.PerformLayout()
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.ToolStripContainer10.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer10.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer10.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer10.ResumeLayout(False)
        Me.ToolStripContainer10.PerformLayout()
        Me.StatusStrip5.ResumeLayout(False)
        Me.StatusStrip5.PerformLayout()
        CType(Me.MapDataSourceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.ToolStripContainer11.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer11.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer11.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer11.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer11.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer11.ResumeLayout(False)
        Me.ToolStripContainer11.PerformLayout()
        Me.StatusStrip6.ResumeLayout(False)
        Me.StatusStrip6.PerformLayout()
        CType(Me.MapDataImportGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip10.ResumeLayout(False)
        Me.ToolStrip10.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.ToolStripContainer7.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer7.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer7.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer7.ResumeLayout(False)
        Me.ToolStripContainer7.PerformLayout()
        CType(Me.ImportSchemaGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.ImportProcessGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl6.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.ToolStripContainer8.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer8.ResumeLayout(False)
        Me.ToolStripContainer8.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStripContainer9.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer9.ResumeLayout(False)
        Me.ToolStripContainer9.PerformLayout()
        CType(Me.AxMap2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip8.ResumeLayout(False)
        Me.ToolStrip8.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
