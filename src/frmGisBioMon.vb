' Declares the main window's controls, its state fields and its Dispose override. The window is a
' form split into panels holding a MapWinGIS map control, several DataGridView result and filter
' grids, tab pages, tree views, checked lists, two embedded web browsers, menus and toolbars. Each
' control field is declared WithEvents, so any method with a matching Handles clause binds to its
' events. The constructor must build these controls through InitializeComponent before anything
' reads them. A handful of private fields hold string, integer and Boolean state, and Dispose
' releases the designer's component container before the form itself.
Imports System.Data.OleDb
Imports MapWinGIS
Imports Ionic.Zip

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGISBioMon
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field below stays Nothing until InitializeComponent creates it. Because each
    ''' is WithEvents, assigning a new object to a field moves its Handles-bound event handlers to
    ''' the new object and unhooks them from the old one.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' AxMap1 is the ActiveX host wrapper for the MapWinGIS map, so the control must be created and
    ''' sited on the form before map members are called; otherwise the interop layer throws an
    ''' invalid ActiveX state error.
    ''' </summary>
    Friend WithEvents AxMap1 As AxMapWinGIS.AxMap
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    ''' <summary>
    ''' BioMonResults, BioMonMapDataGrid, MapDataSelectedGrid and ChartDataGrid are separate
    ''' DataGridView instances, so replacing one grid's rows or DataSource leaves the others
    ''' unchanged.
    ''' </summary>
    Friend WithEvents BioMonResults As System.Windows.Forms.DataGridView
    Friend WithEvents DevelopmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripProgressBar1.Value must stay within its Minimum and Maximum; setting a value
    ''' outside that range throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents EndEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BioMonMapDataGrid As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' WebBrowser1 and WebBrowser2 load pages asynchronously, so a document is only complete once
    ''' DocumentCompleted fires, not straight after a Navigate call or a DocumentText assignment.
    ''' </summary>
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents MapDataSelectedGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip11 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton55 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveAsShapeFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' ShowDialog on SaveFileDialog1 and OpenFileDialog1 returns DialogResult.OK only when the user
    ''' confirms a path; after a cancel, FileName keeps its earlier value.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' ContextMenuStrip1 and its zoom, pan, identify and edit items only appear on right-click over
    ''' a control whose ContextMenuStrip property is set to this strip.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IdentifyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearresetMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HTMLChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ChartTesterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SimpleSearchFiltersGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SearchFiltersGrid As System.Windows.Forms.DataGridView
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer7 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip7 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButton20 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl4 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents YearFilterGrid As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripContainer8 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents WebBrowser2 As System.Windows.Forms.WebBrowser
    Friend WithEvents ToolStrip9 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton22 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton21 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckedListBox2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents ZoomToSelectedSpeciesRecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton60 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents SearchPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripContainer4 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton50 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripContainer5 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents CheckedListBox3 As System.Windows.Forms.CheckedListBox
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripComboBox2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripComboBox3 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewFEASTProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFEASTProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFEASTProjectAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecentFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' File1ToolStripMenuItem through File10ToolStripMenuItem are ten separate fixed fields, so a
    ''' recent-files list longer than ten entries has no menu item left to show the rest.
    ''' </summary>
    Friend WithEvents File1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File9ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnlineHelpCentreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' ToolStripComboBox1, like ToolStripComboBox2 and ToolStripComboBox3, hosts a ComboBox inside
    ''' a toolbar, and its SelectedIndex is -1 until an item is chosen or set.
    ''' </summary>
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox

    ''' <summary>
    ''' Dim at class level declares a Private field, so mapProj, like BM below, is visible only
    ''' inside this class; as a String it holds Nothing until assigned.
    ''' </summary>
    Dim mapProj As String

    ''' <summary>
    ''' These fields keep their type defaults until code sets them: skipflag and BM start at 0, and
    ''' EditMode, searchgrid_editmode and http_skipper start at False. As instance fields, each open
    ''' frmGISBioMon window keeps its own copy.
    ''' </summary>
    Private skipflag As Integer
    Private EditMode As Boolean
    Dim BM As Integer
    Private searchgrid_editmode As Boolean
    Private http_skipper As Boolean

    ''' <summary>
    ''' DebuggerNonUserCode marks the constructor as non-user code, so with Just My Code enabled the
    ''' debugger steps over it. InitializeComponent creates and lays out every control field, so
    ''' code added after it may use the controls, while code placed before it would find them
    ''' Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws,
        ' so the form's window handle and controls are still released.
        Try
            ' disposing is True for an explicit Dispose call and False when reached from the
            ' finalizer, and only the True case may touch other managed objects such as
            ' components. components stays Nothing when no designer component needed a container,
            ' which is why the Nothing check comes before the call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same disposing flag is passed on; the base Control disposal also disposes the
            ' child controls, including those fields above that were added to the form's Controls
            ' collection.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
