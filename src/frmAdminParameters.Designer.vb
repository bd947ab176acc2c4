Partial Class frmAdminParameters
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdminParameters))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer4 = New System.Windows.Forms.ToolStripContainer()
        Me.ListBox6 = New System.Windows.Forms.ListBox()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer7 = New System.Windows.Forms.ToolStripContainer()
        Me.ParamDetailsGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer5 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer6 = New System.Windows.Forms.ToolStripContainer()
        Me.ListBox7 = New System.Windows.Forms.ListBox()
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripTextBox4 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer8 = New System.Windows.Forms.ToolStripContainer()
        Me.ClassDetailsGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer13 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ListBox11 = New System.Windows.Forms.ListBox()
        Me.ToolStripContainer14 = New System.Windows.Forms.ToolStripContainer()
        Me.ListBox12 = New System.Windows.Forms.ListBox()
        Me.ToolStrip12 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton18 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton34 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip10 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip9 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripTextBox5 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer9 = New System.Windows.Forms.ToolStripContainer()
        Me.MapClassConvertGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip8 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox3 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer10 = New System.Windows.Forms.ToolStripContainer()
        Me.ParamGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip11 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton26 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton27 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton28 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripTextBox3 = New System.Windows.Forms.ToolStripTextBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer3 = New System.Windows.Forms.ToolStripContainer()
        Me.CropDetailsGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HTMLReferenceGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HTMLIndicatorUseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HTMLFactorUseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl5 = New System.Windows.Forms.TabControl()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripTextBox6 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer11 = New System.Windows.Forms.ToolStripContainer()
        Me.EqFactorsDetailsGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip13 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStripContainer4.ContentPanel.SuspendLayout()
        Me.ToolStripContainer4.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer4.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.ToolStripContainer7.ContentPanel.SuspendLayout()
        Me.ToolStripContainer7.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer7.SuspendLayout()
        CType(Me.ParamDetailsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip5.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.ToolStripContainer5.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer5.ContentPanel.SuspendLayout()
        Me.ToolStripContainer5.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ToolStripContainer6.ContentPanel.SuspendLayout()
        Me.ToolStripContainer6.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer6.SuspendLayout()
        Me.ToolStrip7.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.ToolStripContainer8.ContentPanel.SuspendLayout()
        Me.ToolStripContainer8.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer8.SuspendLayout()
        CType(Me.ClassDetailsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip6.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.ToolStripContainer13.ContentPanel.SuspendLayout()
        Me.ToolStripContainer13.LeftToolStripPanel.SuspendLayout()
        Me.ToolStripContainer13.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer13.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStripContainer14.ContentPanel.SuspendLayout()
        Me.ToolStripContainer14.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer14.SuspendLayout()
        Me.ToolStrip12.SuspendLayout()
        Me.ToolStrip10.SuspendLayout()
        Me.ToolStrip9.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.ToolStripContainer9.ContentPanel.SuspendLayout()
        Me.ToolStripContainer9.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer9.SuspendLayout()
        CType(Me.MapClassConvertGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip8.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.ToolStripContainer10.ContentPanel.SuspendLayout()
        Me.ToolStripContainer10.LeftToolStripPanel.SuspendLayout()
        Me.ToolStripContainer10.SuspendLayout()
        CType(Me.ParamGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip11.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStripContainer3.ContentPanel.SuspendLayout()
        Me.ToolStripContainer3.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer3.SuspendLayout()
        CType(Me.CropDetailsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStripContainer11.ContentPanel.SuspendLayout()
        Me.ToolStripContainer11.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer11.SuspendLayout()
        CType(Me.EqFactorsDetailsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip13.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage14)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1362, 734)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.SplitContainer2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(1354, 705)
        Me.TabPage5.TabIndex = 12
        Me.TabPage5.Text = "Parameter details"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStripContainer4)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControl3)
        Me.SplitContainer2.Size = New System.Drawing.Size(1354, 705)
        Me.SplitContainer2.SplitterDistance = 329
        Me.SplitContainer2.TabIndex = 0
        '
        'ToolStripContainer4
        '
        '
        'ToolStripContainer4.ContentPanel
        '
        Me.ToolStripContainer4.ContentPanel.Controls.Add(Me.ListBox6)
        Me.ToolStripContainer4.ContentPanel.Size = New System.Drawing.Size(329, 680)
        Me.ToolStripContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer4.Name = "ToolStripContainer4"
        Me.ToolStripContainer4.Size = New System.Drawing.Size(329, 705)
        Me.ToolStripContainer4.TabIndex = 0
        Me.ToolStripContainer4.Text = "ToolStripContainer4"
        '
        'ToolStripContainer4.TopToolStripPanel
        '
        Me.ToolStripContainer4.TopToolStripPanel.Controls.Add(Me.ToolStrip4)
        '
        'ListBox6
        '
        Me.ListBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox6.FormattingEnabled = True
        Me.ListBox6.ItemHeight = 16
        Me.ListBox6.Location = New System.Drawing.Point(0, 0)
        Me.ListBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox6.Name = "ListBox6"
        Me.ListBox6.Size = New System.Drawing.Size(329, 680)
        Me.ListBox6.Sorted = True
        Me.ListBox6.TabIndex = 1
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox2, Me.ToolStripButton5, Me.ToolStripButton7})
        Me.ToolStrip4.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(210, 25)
        Me.ToolStrip4.TabIndex = 2
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        Me.ToolStripTextBox2.Size = New System.Drawing.Size(150, 25)
        Me.ToolStripTextBox2.Control.MinimumSize = Me.ToolStripTextBox2.Size
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "Add"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton7.Text = "Search"
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage6)
        Me.TabControl3.Controls.Add(Me.TabPage7)
        Me.TabControl3.Controls.Add(Me.TabPage9)
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.Location = New System.Drawing.Point(0, 0)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(1021, 705)
        Me.TabControl3.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.ToolStripContainer7)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(1013, 676)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "Parameter details"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'ToolStripContainer7
        '
        '
        'ToolStripContainer7.ContentPanel
        '
        Me.ToolStripContainer7.ContentPanel.Controls.Add(Me.ParamDetailsGrid)
        Me.ToolStripContainer7.ContentPanel.Size = New System.Drawing.Size(1007, 645)
        Me.ToolStripContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer7.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer7.Name = "ToolStripContainer7"
        Me.ToolStripContainer7.Size = New System.Drawing.Size(1007, 670)
        Me.ToolStripContainer7.TabIndex = 27
        Me.ToolStripContainer7.Text = "ToolStripContainer7"
        '
        'ToolStripContainer7.TopToolStripPanel
        '
        Me.ToolStripContainer7.TopToolStripPanel.Controls.Add(Me.ToolStrip5)
        '
        'ParamDetailsGrid
        '
        Me.ParamDetailsGrid.AllowUserToAddRows = False
        Me.ParamDetailsGrid.AllowUserToDeleteRows = False
        Me.ParamDetailsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ParamDetailsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ParamDetailsGrid.Location = New System.Drawing.Point(0, 0)
        Me.ParamDetailsGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.ParamDetailsGrid.Name = "ParamDetailsGrid"
        Me.ParamDetailsGrid.RowHeadersVisible = False
        Me.ParamDetailsGrid.Size = New System.Drawing.Size(1007, 645)
        Me.ParamDetailsGrid.TabIndex = 26
        '
        'ToolStrip5
        '
        Me.ToolStrip5.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton6})
        Me.ToolStrip5.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(35, 25)
        Me.ToolStrip5.TabIndex = 2
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton6.Text = "Save details"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.ToolStripContainer5)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(1013, 671)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "Parameter classes"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'ToolStripContainer5
        '
        '
        'ToolStripContainer5.BottomToolStripPanel
        '
        Me.ToolStripContainer5.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer5.ContentPanel
        '
        Me.ToolStripContainer5.ContentPanel.Controls.Add(Me.SplitContainer3)
        Me.ToolStripContainer5.ContentPanel.Size = New System.Drawing.Size(1007, 618)
        Me.ToolStripContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer5.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer5.Name = "ToolStripContainer5"
        Me.ToolStripContainer5.Size = New System.Drawing.Size(1007, 665)
        Me.ToolStripContainer5.TabIndex = 0
        Me.ToolStripContainer5.Text = "ToolStripContainer5"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1007, 22)
        Me.StatusStrip1.TabIndex = 0
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(119, 17)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStripContainer6)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.TabControl4)
        Me.SplitContainer3.Size = New System.Drawing.Size(1007, 618)
        Me.SplitContainer3.SplitterDistance = 217
        Me.SplitContainer3.TabIndex = 0
        '
        'ToolStripContainer6
        '
        '
        'ToolStripContainer6.ContentPanel
        '
        Me.ToolStripContainer6.ContentPanel.Controls.Add(Me.ListBox7)
        Me.ToolStripContainer6.ContentPanel.Size = New System.Drawing.Size(217, 593)
        Me.ToolStripContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer6.Name = "ToolStripContainer6"
        Me.ToolStripContainer6.Size = New System.Drawing.Size(217, 618)
        Me.ToolStripContainer6.TabIndex = 0
        Me.ToolStripContainer6.Text = "ToolStripContainer6"
        '
        'ToolStripContainer6.TopToolStripPanel
        '
        Me.ToolStripContainer6.TopToolStripPanel.Controls.Add(Me.ToolStrip7)
        '
        'ListBox7
        '
        Me.ListBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox7.FormattingEnabled = True
        Me.ListBox7.ItemHeight = 16
        Me.ListBox7.Location = New System.Drawing.Point(0, 0)
        Me.ListBox7.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox7.Name = "ListBox7"
        Me.ListBox7.Size = New System.Drawing.Size(217, 593)
        Me.ListBox7.Sorted = True
        Me.ListBox7.TabIndex = 2
        '
        'ToolStrip7
        '
        Me.ToolStrip7.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox4, Me.ToolStripButton10, Me.ToolStripButton11})
        Me.ToolStrip7.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Size = New System.Drawing.Size(135, 25)
        Me.ToolStrip7.TabIndex = 3
        '
        'ToolStripTextBox4
        '
        Me.ToolStripTextBox4.Name = "ToolStripTextBox4"
        Me.ToolStripTextBox4.Size = New System.Drawing.Size(75, 25)
        Me.ToolStripTextBox4.Control.MinimumSize = Me.ToolStripTextBox4.Size
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton10.Text = "Add"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton11.Text = "Search"
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage8)
        Me.TabControl4.Controls.Add(Me.TabPage10)
        Me.TabControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl4.Location = New System.Drawing.Point(0, 0)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(786, 618)
        Me.TabControl4.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.ToolStripContainer8)
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(778, 589)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Class details"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'ToolStripContainer8
        '
        '
        'ToolStripContainer8.ContentPanel
        '
        Me.ToolStripContainer8.ContentPanel.Controls.Add(Me.ClassDetailsGrid)
        Me.ToolStripContainer8.ContentPanel.Size = New System.Drawing.Size(772, 558)
        Me.ToolStripContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer8.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer8.Name = "ToolStripContainer8"
        Me.ToolStripContainer8.Size = New System.Drawing.Size(772, 583)
        Me.ToolStripContainer8.TabIndex = 28
        Me.ToolStripContainer8.Text = "ToolStripContainer8"
        '
        'ToolStripContainer8.TopToolStripPanel
        '
        Me.ToolStripContainer8.TopToolStripPanel.Controls.Add(Me.ToolStrip6)
        '
        'ClassDetailsGrid
        '
        Me.ClassDetailsGrid.AllowUserToAddRows = False
        Me.ClassDetailsGrid.AllowUserToDeleteRows = False
        Me.ClassDetailsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ClassDetailsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClassDetailsGrid.Location = New System.Drawing.Point(0, 0)
        Me.ClassDetailsGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.ClassDetailsGrid.Name = "ClassDetailsGrid"
        Me.ClassDetailsGrid.RowHeadersVisible = False
        Me.ClassDetailsGrid.Size = New System.Drawing.Size(772, 558)
        Me.ClassDetailsGrid.TabIndex = 27
        '
        'ToolStrip6
        '
        Me.ToolStrip6.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton8})
        Me.ToolStrip6.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Size = New System.Drawing.Size(35, 25)
        Me.ToolStrip6.TabIndex = 2
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton8.Text = "Save details"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.ToolStripContainer13)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(778, 585)
        Me.TabPage10.TabIndex = 2
        Me.TabPage10.Text = "Crop select"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'ToolStripContainer13
        '
        '
        'ToolStripContainer13.ContentPanel
        '
        Me.ToolStripContainer13.ContentPanel.Controls.Add(Me.SplitContainer4)
        Me.ToolStripContainer13.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer13.ContentPanel.Size = New System.Drawing.Size(754, 560)
        Me.ToolStripContainer13.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolStripContainer13.LeftToolStripPanel
        '
        Me.ToolStripContainer13.LeftToolStripPanel.Controls.Add(Me.ToolStrip10)
        Me.ToolStripContainer13.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer13.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer13.Name = "ToolStripContainer13"
        Me.ToolStripContainer13.Size = New System.Drawing.Size(778, 585)
        Me.ToolStripContainer13.TabIndex = 1
        Me.ToolStripContainer13.Text = "ToolStripContainer13"
        '
        'ToolStripContainer13.TopToolStripPanel
        '
        Me.ToolStripContainer13.TopToolStripPanel.Controls.Add(Me.ToolStrip9)
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.ListBox11)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.ToolStripContainer14)
        Me.SplitContainer4.Size = New System.Drawing.Size(754, 560)
        Me.SplitContainer4.SplitterDistance = 244
        Me.SplitContainer4.TabIndex = 1
        '
        'ListBox11
        '
        Me.ListBox11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox11.FormattingEnabled = True
        Me.ListBox11.ItemHeight = 16
        Me.ListBox11.Location = New System.Drawing.Point(0, 0)
        Me.ListBox11.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox11.Name = "ListBox11"
        Me.ListBox11.Size = New System.Drawing.Size(754, 244)
        Me.ListBox11.Sorted = True
        Me.ListBox11.TabIndex = 0
        '
        'ToolStripContainer14
        '
        '
        'ToolStripContainer14.ContentPanel
        '
        Me.ToolStripContainer14.ContentPanel.Controls.Add(Me.ListBox12)
        Me.ToolStripContainer14.ContentPanel.Size = New System.Drawing.Size(754, 287)
        Me.ToolStripContainer14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer14.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer14.Name = "ToolStripContainer14"
        Me.ToolStripContainer14.Size = New System.Drawing.Size(754, 312)
        Me.ToolStripContainer14.TabIndex = 0
        Me.ToolStripContainer14.Text = "ToolStripContainer14"
        '
        'ToolStripContainer14.TopToolStripPanel
        '
        Me.ToolStripContainer14.TopToolStripPanel.Controls.Add(Me.ToolStrip12)
        '
        'ListBox12
        '
        Me.ListBox12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox12.FormattingEnabled = True
        Me.ListBox12.ItemHeight = 16
        Me.ListBox12.Location = New System.Drawing.Point(0, 0)
        Me.ListBox12.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox12.Name = "ListBox12"
        Me.ListBox12.Size = New System.Drawing.Size(754, 287)
        Me.ListBox12.Sorted = True
        Me.ListBox12.TabIndex = 1
        '
        'ToolStrip12
        '
        Me.ToolStrip12.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip12.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton18, Me.ToolStripButton34, Me.ToolStripButton19})
        Me.ToolStrip12.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip12.Name = "ToolStrip12"
        Me.ToolStrip12.Size = New System.Drawing.Size(81, 25)
        Me.ToolStrip12.TabIndex = 0
        '
        'ToolStripButton18
        '
        Me.ToolStripButton18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton18.Image = CType(resources.GetObject("ToolStripButton18.Image"), System.Drawing.Image)
        Me.ToolStripButton18.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton18.Name = "ToolStripButton18"
        Me.ToolStripButton18.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton18.Text = "Add crop"
        '
        'ToolStripButton34
        '
        Me.ToolStripButton34.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton34.Image = CType(resources.GetObject("ToolStripButton34.Image"), System.Drawing.Image)
        Me.ToolStripButton34.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton34.Name = "ToolStripButton34"
        Me.ToolStripButton34.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton34.Text = "Delete crop"
        '
        'ToolStripButton19
        '
        Me.ToolStripButton19.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton19.Image = CType(resources.GetObject("ToolStripButton19.Image"), System.Drawing.Image)
        Me.ToolStripButton19.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton19.Name = "ToolStripButton19"
        Me.ToolStripButton19.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton19.Text = "Save crop list"
        '
        'ToolStrip10
        '
        Me.ToolStrip10.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton15, Me.ToolStripButton4, Me.ToolStripButton16})
        Me.ToolStrip10.Location = New System.Drawing.Point(0, 3)
        Me.ToolStrip10.Name = "ToolStrip10"
        Me.ToolStrip10.Size = New System.Drawing.Size(24, 80)
        Me.ToolStrip10.TabIndex = 2
        '
        'ToolStripButton15
        '
        Me.ToolStripButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton15.Image = CType(resources.GetObject("ToolStripButton15.Image"), System.Drawing.Image)
        Me.ToolStripButton15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton15.Name = "ToolStripButton15"
        Me.ToolStripButton15.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton15.Text = "Add species"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton4.Text = "Add All"
        '
        'ToolStripButton16
        '
        Me.ToolStripButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton16.Image = CType(resources.GetObject("ToolStripButton16.Image"), System.Drawing.Image)
        Me.ToolStripButton16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton16.Name = "ToolStripButton16"
        Me.ToolStripButton16.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton16.Text = "Remove species"
        '
        'ToolStrip9
        '
        Me.ToolStrip9.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.ToolStripTextBox5, Me.ToolStripComboBox1, Me.ToolStripButton13, Me.ToolStripSeparator3, Me.ToolStripButton14})
        Me.ToolStrip9.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip9.Name = "ToolStrip9"
        Me.ToolStrip9.Size = New System.Drawing.Size(403, 25)
        Me.ToolStrip9.TabIndex = 3
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripTextBox5
        '
        Me.ToolStripTextBox5.Name = "ToolStripTextBox5"
        Me.ToolStripTextBox5.Size = New System.Drawing.Size(100, 25)
        Me.ToolStripTextBox5.Control.MinimumSize = Me.ToolStripTextBox5.Size
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        Me.ToolStripButton13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton13.Text = "Search"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton14
        '
        Me.ToolStripButton14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton14.Image = CType(resources.GetObject("ToolStripButton14.Image"), System.Drawing.Image)
        Me.ToolStripButton14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.Size = New System.Drawing.Size(131, 22)
        Me.ToolStripButton14.Text = "Sync crop-class names"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.ToolStripContainer9)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(1013, 671)
        Me.TabPage9.TabIndex = 2
        Me.TabPage9.Text = "Map conversion"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'ToolStripContainer9
        '
        '
        'ToolStripContainer9.ContentPanel
        '
        Me.ToolStripContainer9.ContentPanel.Controls.Add(Me.MapClassConvertGrid)
        Me.ToolStripContainer9.ContentPanel.Size = New System.Drawing.Size(1013, 646)
        Me.ToolStripContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer9.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer9.Name = "ToolStripContainer9"
        Me.ToolStripContainer9.Size = New System.Drawing.Size(1013, 671)
        Me.ToolStripContainer9.TabIndex = 0
        Me.ToolStripContainer9.Text = "ToolStripContainer9"
        '
        'ToolStripContainer9.TopToolStripPanel
        '
        Me.ToolStripContainer9.TopToolStripPanel.Controls.Add(Me.ToolStrip8)
        '
        'MapClassConvertGrid
        '
        Me.MapClassConvertGrid.AllowUserToAddRows = False
        Me.MapClassConvertGrid.AllowUserToDeleteRows = False
        Me.MapClassConvertGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MapClassConvertGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapClassConvertGrid.Location = New System.Drawing.Point(0, 0)
        Me.MapClassConvertGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.MapClassConvertGrid.Name = "MapClassConvertGrid"
        Me.MapClassConvertGrid.RowHeadersVisible = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MapClassConvertGrid.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.MapClassConvertGrid.Size = New System.Drawing.Size(1013, 646)
        Me.MapClassConvertGrid.TabIndex = 56
        '
        'ToolStrip8
        '
        Me.ToolStrip8.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox3, Me.ToolStripButton17, Me.ToolStripButton12})
        Me.ToolStrip8.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip8.Name = "ToolStrip8"
        Me.ToolStrip8.Size = New System.Drawing.Size(300, 25)
        Me.ToolStrip8.TabIndex = 3
        '
        'ToolStripComboBox3
        '
        Me.ToolStripComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox3.Name = "ToolStripComboBox3"
        Me.ToolStripComboBox3.Size = New System.Drawing.Size(240, 25)
        Me.ToolStripComboBox3.Sorted = True
        '
        'ToolStripButton17
        '
        Me.ToolStripButton17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton17.Image = CType(resources.GetObject("ToolStripButton17.Image"), System.Drawing.Image)
        Me.ToolStripButton17.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton17.Name = "ToolStripButton17"
        Me.ToolStripButton17.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton17.Text = "Delete data"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton12.Text = "Save details"
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.ToolStripContainer10)
        Me.TabPage14.Location = New System.Drawing.Point(4, 25)
        Me.TabPage14.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage14.Size = New System.Drawing.Size(1354, 694)
        Me.TabPage14.TabIndex = 10
        Me.TabPage14.Text = "Parameter order"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'ToolStripContainer10
        '
        '
        'ToolStripContainer10.ContentPanel
        '
        Me.ToolStripContainer10.ContentPanel.Controls.Add(Me.ParamGrid)
        Me.ToolStripContainer10.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer10.ContentPanel.Size = New System.Drawing.Size(1322, 661)
        Me.ToolStripContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolStripContainer10.LeftToolStripPanel
        '
        Me.ToolStripContainer10.LeftToolStripPanel.Controls.Add(Me.ToolStrip11)
        Me.ToolStripContainer10.Location = New System.Drawing.Point(4, 4)
        Me.ToolStripContainer10.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer10.Name = "ToolStripContainer10"
        Me.ToolStripContainer10.Size = New System.Drawing.Size(1346, 686)
        Me.ToolStripContainer10.TabIndex = 0
        Me.ToolStripContainer10.Text = "ToolStripContainer10"
        '
        'ParamGrid
        '
        Me.ParamGrid.AllowUserToAddRows = False
        Me.ParamGrid.AllowUserToDeleteRows = False
        Me.ParamGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ParamGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ParamGrid.Location = New System.Drawing.Point(0, 0)
        Me.ParamGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.ParamGrid.Name = "ParamGrid"
        Me.ParamGrid.RowHeadersVisible = False
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParamGrid.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.ParamGrid.Size = New System.Drawing.Size(1322, 661)
        Me.ParamGrid.TabIndex = 4
        '
        'ToolStrip11
        '
        Me.ToolStrip11.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton26, Me.ToolStripButton27, Me.ToolStripButton28, Me.ToolStripTextBox3})
        Me.ToolStrip11.Location = New System.Drawing.Point(0, 45)
        Me.ToolStrip11.Name = "ToolStrip11"
        Me.ToolStrip11.Size = New System.Drawing.Size(24, 103)
        Me.ToolStrip11.TabIndex = 0
        '
        'ToolStripButton26
        '
        Me.ToolStripButton26.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton26.Image = CType(resources.GetObject("ToolStripButton26.Image"), System.Drawing.Image)
        Me.ToolStripButton26.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton26.Name = "ToolStripButton26"
        Me.ToolStripButton26.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton26.Text = "ToolStripButton26"
        '
        'ToolStripButton27
        '
        Me.ToolStripButton27.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton27.Image = CType(resources.GetObject("ToolStripButton27.Image"), System.Drawing.Image)
        Me.ToolStripButton27.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton27.Name = "ToolStripButton27"
        Me.ToolStripButton27.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton27.Text = "ToolStripButton27"
        '
        'ToolStripButton28
        '
        Me.ToolStripButton28.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton28.Image = CType(resources.GetObject("ToolStripButton28.Image"), System.Drawing.Image)
        Me.ToolStripButton28.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton28.Name = "ToolStripButton28"
        Me.ToolStripButton28.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton28.Text = "ToolStripButton28"
        '
        'ToolStripTextBox3
        '
        Me.ToolStripTextBox3.Name = "ToolStripTextBox3"
        Me.ToolStripTextBox3.Size = New System.Drawing.Size(20, 23)
        Me.ToolStripTextBox3.Control.MinimumSize = Me.ToolStripTextBox3.Size
        Me.ToolStripTextBox3.Text = "1"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(1354, 694)
        Me.TabPage1.TabIndex = 11
        Me.TabPage1.Text = "Crops"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(1354, 694)
        Me.TabControl2.TabIndex = 5
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SplitContainer1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Size = New System.Drawing.Size(1346, 665)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Crop list"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 4)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStripContainer1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStripContainer3)
        Me.SplitContainer1.Size = New System.Drawing.Size(1338, 657)
        Me.SplitContainer1.SplitterDistance = 444
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ListBox5)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(444, 632)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(444, 657)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'ListBox5
        '
        Me.ListBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox5.FormattingEnabled = True
        Me.ListBox5.ItemHeight = 16
        Me.ListBox5.Location = New System.Drawing.Point(0, 0)
        Me.ListBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.Size = New System.Drawing.Size(444, 632)
        Me.ListBox5.Sorted = True
        Me.ListBox5.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.ToolStripTextBox1, Me.ToolStripComboBox2, Me.ToolStripButton9})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(266, 25)
        Me.ToolStrip1.TabIndex = 3
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 25)
        Me.ToolStripTextBox1.Control.MinimumSize = Me.ToolStripTextBox1.Size
        '
        'ToolStripComboBox2
        '
        Me.ToolStripComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox2.Name = "ToolStripComboBox2"
        Me.ToolStripComboBox2.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton9.Text = "Search"
        '
        'ToolStripContainer3
        '
        '
        'ToolStripContainer3.ContentPanel
        '
        Me.ToolStripContainer3.ContentPanel.Controls.Add(Me.CropDetailsGrid)
        Me.ToolStripContainer3.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer3.ContentPanel.Size = New System.Drawing.Size(889, 632)
        Me.ToolStripContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer3.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer3.Name = "ToolStripContainer3"
        Me.ToolStripContainer3.Size = New System.Drawing.Size(889, 657)
        Me.ToolStripContainer3.TabIndex = 1
        Me.ToolStripContainer3.Text = "ToolStripContainer3"
        '
        'ToolStripContainer3.TopToolStripPanel
        '
        Me.ToolStripContainer3.TopToolStripPanel.Controls.Add(Me.ToolStrip3)
        '
        'CropDetailsGrid
        '
        Me.CropDetailsGrid.AllowUserToAddRows = False
        Me.CropDetailsGrid.AllowUserToDeleteRows = False
        Me.CropDetailsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CropDetailsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CropDetailsGrid.Location = New System.Drawing.Point(0, 0)
        Me.CropDetailsGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.CropDetailsGrid.Name = "CropDetailsGrid"
        Me.CropDetailsGrid.RowHeadersVisible = False
        Me.CropDetailsGrid.Size = New System.Drawing.Size(889, 632)
        Me.CropDetailsGrid.TabIndex = 25
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(35, 25)
        Me.ToolStrip3.TabIndex = 1
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "Save details"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ListBox4)
        Me.TabPage4.Controls.Add(Me.ListBox3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Size = New System.Drawing.Size(1346, 668)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "Crop groups"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.ItemHeight = 16
        Me.ListBox4.Location = New System.Drawing.Point(349, 22)
        Me.ListBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(335, 404)
        Me.ListBox4.Sorted = True
        Me.ListBox4.TabIndex = 4
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.ItemHeight = 16
        Me.ListBox3.Location = New System.Drawing.Point(5, 22)
        Me.ListBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(335, 404)
        Me.ListBox3.Sorted = True
        Me.ListBox3.TabIndex = 3
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 793)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip2.Size = New System.Drawing.Size(1376, 22)
        Me.StatusStrip2.TabIndex = 1
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(119, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1376, 24)
        Me.MenuStrip1.TabIndex = 4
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
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HTMLReferenceGuideToolStripMenuItem, Me.HTMLIndicatorUseToolStripMenuItem, Me.HTMLFactorUseToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'HTMLReferenceGuideToolStripMenuItem
        '
        Me.HTMLReferenceGuideToolStripMenuItem.Name = "HTMLReferenceGuideToolStripMenuItem"
        Me.HTMLReferenceGuideToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.HTMLReferenceGuideToolStripMenuItem.Text = "HTML reference guide"
        '
        'HTMLIndicatorUseToolStripMenuItem
        '
        Me.HTMLIndicatorUseToolStripMenuItem.Name = "HTMLIndicatorUseToolStripMenuItem"
        Me.HTMLIndicatorUseToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.HTMLIndicatorUseToolStripMenuItem.Text = "HTML indicator use"
        '
        'HTMLFactorUseToolStripMenuItem
        '
        Me.HTMLFactorUseToolStripMenuItem.Name = "HTMLFactorUseToolStripMenuItem"
        Me.HTMLFactorUseToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.HTMLFactorUseToolStripMenuItem.Text = "HTML factor use"
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage11)
        Me.TabControl5.Controls.Add(Me.TabPage12)
        Me.TabControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl5.Location = New System.Drawing.Point(0, 24)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(1376, 769)
        Me.TabControl5.TabIndex = 5
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.TabControl1)
        Me.TabPage11.Location = New System.Drawing.Point(4, 25)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage11.Size = New System.Drawing.Size(1368, 740)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Text = "Parameters"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.SplitContainer5)
        Me.TabPage12.Location = New System.Drawing.Point(4, 25)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage12.Size = New System.Drawing.Size(1368, 740)
        Me.TabPage12.TabIndex = 1
        Me.TabPage12.Text = "Equation factors"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer5.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.ToolStripContainer2)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.ToolStripContainer11)
        Me.SplitContainer5.Size = New System.Drawing.Size(1362, 734)
        Me.SplitContainer5.SplitterDistance = 451
        Me.SplitContainer5.SplitterWidth = 5
        Me.SplitContainer5.TabIndex = 1
        '
        'ToolStripContainer2
        '
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.ListBox1)
        Me.ToolStripContainer2.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(451, 709)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer2.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.Size = New System.Drawing.Size(451, 734)
        Me.ToolStripContainer2.TabIndex = 0
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'ToolStripContainer2.TopToolStripPanel
        '
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.ToolStrip2)
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(451, 709)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator4, Me.ToolStripTextBox6, Me.ToolStripButton1})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(143, 25)
        Me.ToolStrip2.TabIndex = 3
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripTextBox6
        '
        Me.ToolStripTextBox6.Name = "ToolStripTextBox6"
        Me.ToolStripTextBox6.Size = New System.Drawing.Size(100, 25)
        Me.ToolStripTextBox6.Control.MinimumSize = Me.ToolStripTextBox6.Size
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "Search"
        '
        'ToolStripContainer11
        '
        '
        'ToolStripContainer11.ContentPanel
        '
        Me.ToolStripContainer11.ContentPanel.Controls.Add(Me.EqFactorsDetailsGrid)
        Me.ToolStripContainer11.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer11.ContentPanel.Size = New System.Drawing.Size(906, 709)
        Me.ToolStripContainer11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer11.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer11.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer11.Name = "ToolStripContainer11"
        Me.ToolStripContainer11.Size = New System.Drawing.Size(906, 734)
        Me.ToolStripContainer11.TabIndex = 1
        Me.ToolStripContainer11.Text = "ToolStripContainer11"
        '
        'ToolStripContainer11.TopToolStripPanel
        '
        Me.ToolStripContainer11.TopToolStripPanel.Controls.Add(Me.ToolStrip13)
        '
        'EqFactorsDetailsGrid
        '
        Me.EqFactorsDetailsGrid.AllowUserToAddRows = False
        Me.EqFactorsDetailsGrid.AllowUserToDeleteRows = False
        Me.EqFactorsDetailsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.EqFactorsDetailsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EqFactorsDetailsGrid.Location = New System.Drawing.Point(0, 0)
        Me.EqFactorsDetailsGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.EqFactorsDetailsGrid.Name = "EqFactorsDetailsGrid"
        Me.EqFactorsDetailsGrid.RowHeadersVisible = False
        Me.EqFactorsDetailsGrid.Size = New System.Drawing.Size(906, 709)
        Me.EqFactorsDetailsGrid.TabIndex = 25
        '
        'ToolStrip13
        '
        Me.ToolStrip13.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip13.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton3})
        Me.ToolStrip13.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip13.Name = "ToolStrip13"
        Me.ToolStrip13.Size = New System.Drawing.Size(66, 25)
        Me.ToolStrip13.TabIndex = 1
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.Text = "Save details"
        '
        'frmAdminParameters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1376, 815)
        Me.Controls.Add(Me.TabControl5)
        Me.Controls.Add(Me.StatusStrip2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmAdminParameters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FEAST Admin: Parameters"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStripContainer4.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer4.ResumeLayout(False)
        Me.ToolStripContainer4.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.ToolStripContainer7.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer7.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer7.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer7.ResumeLayout(False)
        Me.ToolStripContainer7.PerformLayout()
        CType(Me.ParamDetailsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.ToolStripContainer5.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer5.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer5.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer5.ResumeLayout(False)
        Me.ToolStripContainer5.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ToolStripContainer6.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer6.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer6.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer6.ResumeLayout(False)
        Me.ToolStripContainer6.PerformLayout()
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.ToolStripContainer8.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer8.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer8.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer8.ResumeLayout(False)
        Me.ToolStripContainer8.PerformLayout()
        CType(Me.ClassDetailsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.ToolStripContainer13.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer13.LeftToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer13.LeftToolStripPanel.PerformLayout()
        Me.ToolStripContainer13.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer13.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer13.ResumeLayout(False)
        Me.ToolStripContainer13.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStripContainer14.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer14.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer14.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer14.ResumeLayout(False)
        Me.ToolStripContainer14.PerformLayout()
        Me.ToolStrip12.ResumeLayout(False)
        Me.ToolStrip12.PerformLayout()
        Me.ToolStrip10.ResumeLayout(False)
        Me.ToolStrip10.PerformLayout()
        Me.ToolStrip9.ResumeLayout(False)
        Me.ToolStrip9.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.ToolStripContainer9.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer9.ResumeLayout(False)
        Me.ToolStripContainer9.PerformLayout()
        CType(Me.MapClassConvertGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip8.ResumeLayout(False)
        Me.ToolStrip8.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me.ToolStripContainer10.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer10.LeftToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer10.LeftToolStripPanel.PerformLayout()
        Me.ToolStripContainer10.ResumeLayout(False)
        Me.ToolStripContainer10.PerformLayout()
        CType(Me.ParamGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip11.ResumeLayout(False)
        Me.ToolStrip11.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStripContainer3.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer3.ResumeLayout(False)
        Me.ToolStripContainer3.PerformLayout()
        CType(Me.CropDetailsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStripContainer11.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer11.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer11.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer11.ResumeLayout(False)
        Me.ToolStripContainer11.PerformLayout()
        CType(Me.EqFactorsDetailsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip13.ResumeLayout(False)
        Me.ToolStrip13.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
