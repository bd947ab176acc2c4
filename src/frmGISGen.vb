' Declares the designer-generated half of a Windows Forms window built around a MapWinGIS AxMap
' control, with tool strips, status labels, grids, list boxes, web browsers and tab pages as
' event-bound fields. The constructor builds the control tree through InitializeComponent. Dispose
' tears down the designer's component container and then the base form. Private fields hold
' form-wide state shared by the form's handlers: selection, edit tool, shape-adding progress, a
' layer dictionary and report text buffers.
Imports System.Math

Imports MapWinGIS

Imports Ionic.Zip
Imports Ionic.Crc
Imports Ionic


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGISGen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally guarantees that MyBase.Dispose still runs, and the window handle is
        ' still released, even when disposing the component container throws.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already be collected, so the container is only touched on an explicit
            ' Dispose. The Nothing check covers a form whose designer never created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This must come last so that child components are released before the base form
            ' destroys its handle and controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any Handles clause bound to them follows the
    ''' field. Assigning a new control detaches handlers from the old one and attaches them to the
    ''' new one. Setting a field to Nothing silently drops its handlers.
    ''' </summary>
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton36 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MapDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents LayerSelectList As System.Windows.Forms.ListBox
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' AxMap1 is an ActiveX interop wrapper, so the MapWinGIS COM control must be registered on the
    ''' machine before InitializeComponent can create it.
    ''' </summary>
    Friend WithEvents AxMap1 As AxMapWinGIS.AxMap
    Friend WithEvents KeyGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents MapDataGridVert As System.Windows.Forms.DataGridView
    Friend WithEvents FeatureInfoGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripComboBox2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GeoDataSumGrid As System.Windows.Forms.DataGridView
    Friend WithEvents GeoDataMajGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripComboBox3 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CatTempGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents WebBrowser2 As System.Windows.Forms.WebBrowser
    Friend WithEvents LayerGrid As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Despite the MenuItem name, this field is typed as a ToolStripSeparator, so code that treats
    ''' it as a clickable menu item will not compile.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MapPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip7 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton50 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip10 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton53 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ImpactLIDGrid As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents FeatureDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FinishAddingShapeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FinishSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripContainer4 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButton19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton20 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton21 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChartData As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripButton22 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label5 As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level Dim fields are Private and start at their type defaults: skipflag and
    ''' selection_mode at 0, and the Boolean flags at False.
    ''' </summary>
    Dim skipflag As Integer
    Dim displaykey As Boolean

    Dim selected_clicked As Boolean
    Dim selection_mode As Integer
    ''' <summary>
    ''' The dictionary is created by its initializer, which runs before the constructor body and so
    ''' before InitializeComponent. It is never Nothing when handlers fire. Adding an existing key
    ''' throws, while indexer assignment overwrites it.
    ''' </summary>
    Dim Layers_data_dictionary As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' The three report strings start as Nothing rather than an empty string. Concatenating with
    ''' &amp; treats Nothing as empty, but calling a String method such as Length on them first
    ''' throws NullReferenceException.
    ''' </summary>
    Dim map_prop_report_layers As String
    Dim map_prop_report_cats As String
    Dim map_prop_report_bottom As String
    ''' <summary>
    ''' AMCS starts at 0.0, so any code dividing by it before it is assigned yields Infinity or NaN
    ''' rather than an exception.
    ''' </summary>
    Dim AMCS As Double

    ''' <summary>
    ''' Add_Shape_Dynamic and Shape_Started both start False, and current_edit_tool and
    ''' circle_radius start at 0. A handler that reads them before any tool is chosen sees that zero
    ''' state.
    ''' </summary>
    Dim Add_Shape_Dynamic As Boolean
    Dim Shape_Started As Boolean
    Dim current_edit_tool As Integer
    Dim circle_radius As Double

    ''' <summary>
    ''' InitializeComponent must run first, because every control field above is Nothing until it
    ''' creates and wires them. Code added to this constructor that touches a control belongs after
    ''' that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
