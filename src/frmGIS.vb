Imports System.IO
Imports MapWinGIS
Imports Ionic.Zip
Imports System.Threading
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    'Windows Form-Designer benötigt diese Deklaration.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets Handles clauses in this class attach to each control. Assigning
    ''' another instance to one of these fields moves those handlers to the new instance. Renaming a
    ''' field without renaming every Handles clause that names it stops the project compiling.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' SplitterDistance has to leave each panel at least its minimum size, otherwise setting it
    ''' throws. The same holds for SplitContainer2 to 6.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DevelopmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenStreetMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' One dialog instance serves every open action, so Filter, InitialDirectory and FileName carry
    ''' over from the previous use unless the caller sets them again.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Shared in the same way as OpenFileDialog1, so a FileName left from a previous save is
    ''' offered again unless it is reset.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MapDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PolygonListSelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents KeyGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IdentifyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declared as a separator despite the MenuItem in its name, and several other
    ''' ToolStripMenuItem-numbered fields are separators too. ToolStripMenuItem16 to 23 are real
    ''' menu items, so check the declared type before casting any of them to ToolStripMenuItem.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WMSLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WMSTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sortgrid As System.Windows.Forms.DataGridView
    Friend WithEvents InsertFieldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MergeSelectedShapesByDistanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton40 As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewLIDList As System.Windows.Forms.ListBox
    Friend WithEvents DGV_DataSplit As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Same range and thread rules as ToolStripProgressBar1.
    ''' </summary>
    Friend WithEvents ToolStripProgressBar2 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ZoomToShapeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectPolygonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BackgroundWorkerTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton46 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GoogleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents G2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents G3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EOXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopographicOpenTopoMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OpenTopoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sentinel2CloudlessToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MapsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HybridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SatelliteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TempToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "Class constants and fields"
    ''' <summary>
    ''' Class-level Dim fields are Private and start at their type defaults: 0 for Integer and
    ''' Double, False for Boolean, and Nothing for String and object types. This holds for every
    ''' field in this region until code assigns it.
    ''' </summary>
    Dim skipflag As Integer
    Dim lastrow As Integer
    Dim MapSaveFlag As Integer
    Dim NoCloseFlag As Boolean
    'Current File Tracking. These values help remember which Land shape, and LID shape, were last focused upon - important
    '   for situations such as which LID shape is being updated with new impact data, where a Land shape is clicked etc.
    Dim current_LID As Integer 'Tracks latest LID category to be updated - can use this to update chart data.
    ''' <summary>
    ''' Likewise 0 before any layer has been stored, and indistinguishable from a stored 0.
    ''' </summary>
    Dim current_layer_temp_store As Integer  'Tracks previous last active layer and used for ensuring the table is switched back to if user selects attributes etc.
    ''' <summary>
    ''' ID_Select, Add_Shape, Draw_Line, Move_Shape, EditMode and Selection_Box_Started are separate
    ''' Booleans, so nothing in these declarations stops more than one of them being True at once.
    ''' Only the code that sets them can keep them exclusive.
    ''' </summary>
    Dim ID_Select As Boolean 'used to track whether the identify command is being used or not
    Dim Add_Shape As Boolean 'Tracks whether the Add shape command is being used.
    Dim Add_Square As Boolean 'Tracks whether current Add shape command is a shape or a square.
    Dim Draw_Line As Boolean 'Tracks whether line painting command is in progress.
    ''' <summary>
    ''' Holds 0 before any background map is chosen. Which numbers stand for which map is decided by
    ''' the code that assigns it, not by this declaration.
    ''' </summary>
    Dim BM As Integer 'Tracks the background map shown, as returned by Background_Map.
    ''' <summary>
    ''' Holds 0 until a scale is stored, so it cannot be told apart from a stored scale of zero.
    ''' </summary>
    Dim AMCS As Double 'Holds the map's current scale while panels and tool strips are shown or hidden, so the map does not zoom
    Dim Add_Shape_Dynamic As Boolean 'Tracks add shape function so that when adding a shape, the data grid is automatically populated by and area value etc.
    Dim Shape_Started As Boolean 'Tracks state of shape currently being drawn - i.e. whether a shape is currently being drawn or is waiting to be drawn.
    Dim Shapes_Added As Boolean 'Tracks whether an additional shape is currently being added -used as a global value to track if something has been selected in the grid that wants a shape to be assigned to it (shape added) via the map.
    Dim Selection_Box_Started As Boolean 'Tracks whether a selection Box has been started.
    Dim Move_Shape As Boolean 'Tracks whether a shape is currently being moved or not
    Dim Mouse_Moving As Boolean 'Tracks whether the mouse is moving or not
    Dim MeasureType As Integer 'Tracks the current Measure type
    Dim EditMode As Boolean 'Tracks whether edit mode is on or not.
    Dim Cat_clear As Boolean 'Tracks whether the Cat grid on the map is clear and doesn't contain any means, variances or areas that have been transported from the database
    Dim AddtoMap As Boolean 'Tracks whether a temp landscape feature shape should be added to the map or not
    'mouse tracking
    Dim MD_X As Double 'tracks last recorded mouse down X and Y co-ordinates on the map
    Dim MD_Y As Double 'tracks last recorded mouse down X and Y co-ordinates on the map
    Dim MU_X As Double 'tracks last recorded mouse up X and Y co-ordinates on the map
    Dim MU_Y As Double 'tracks last recorded mouse up X and Y co-ordinates on the map
    Dim Proj_Mismatch As Boolean 'Tracks whether a projection mismatch has taken place, so that the user can then act accordingly.
    Dim ZoomToShape As Boolean 'Used to track whether map selection tool is used as a zoom in tool on a selected shape.
    ''' <summary>
    ''' As a plain field it keeps whatever value was last written. If an exception is thrown between
    ''' setting it and clearing it, it stays True, and row-change events are still treated as coming
    ''' from these procedures.
    ''' </summary>
    Dim SelectPolyList As Boolean 'used to track whether SelectPolyList select/deselect / Show procedures are triggering row change events etc.
    'characteristics
    Dim AllLayerSelect As Boolean 'Tracks whether basic selection tool should automatically select all layers and can select shapes in different layers etc. or act as usual.
    Dim SelectedFeaturesOnlyforSM As Boolean 'Tracks whether only selected features should be used for the spatial metric calculations - if so, then sinse the basic ID_Type selector would normally deselect and this would have an effect.
    Dim SelectShapeOnly As Boolean 'Tracks whether basic selection tool should only select shapes that are deemed high priority to be selectable.
    Dim ShowCloseMetricsPanelTip As Boolean 'This helps remember whether a help message should be shown to users to notify them of the purpose of the close layer panel button.
    ''' <summary>
    ''' As an Integer it stores whole-number steps only. It holds 0 until code assigns it, whatever
    ''' starting value the comment gives.
    ''' </summary>
    Dim current_shape2_trans As Integer 'Tracks the current transparency of LID shapes - originally set to all be 50% at start of project - i.e. half way back to maximise achieve transparency effects when carrying out SDMs.
    Dim current_cursor As Integer 'Tracks the current cursor type - for the programmer to use as required, as an internal variable
    Dim current_edit_tool As Integer  'Tracks which editing tool is being used by the user, so that the programmer knows as required.
    ''' <summary>
    ''' Nothing until assigned, so member calls on it throw before then.
    ''' </summary>
    Dim current_IID_name As String  'Tracks which factors are being dealt with / considered from the LIDATFsssorted chart and table for displaying once restorted as a Factor item for spatial data.

#End Region 'Class constants and fields

#Region "Create map and Initialise Grids"

    ''' <summary>
    ''' Nothing until assigned. VB's Len function and the = operator accept Nothing, but member
    ''' calls such as .Length or .Trim throw NullReferenceException until it holds a string.
    ''' </summary>
    Dim mapProj As String

#End Region 'Create map and Initialise Grids

End Class 'frmGIS
