' Declares the controls of a Windows Forms window (menus, tab pages, data grids, tool strips,
' status labels, file dialogs, a context menu and a background worker) together with four private
' fields shared by the form's event handlers. Every control is held in a Friend WithEvents field,
' so any method with a matching Handles clause is attached when InitializeComponent assigns that
' field. The constructor must call InitializeComponent before any control is touched. Dispose
' releases the components container and then hands cleanup to the base Form.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.ApplicationServices
Imports FEAST.GBIF
Imports MapWinGIS

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBioMonData
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means that assigning a new object to one of these fields detaches Handles-bound
    ''' methods from the old object and attaches them to the new one. Friend lets other code in the
    ''' same assembly reach the controls directly.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GBIFDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ImportGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' BackgroundWorker runs DoWork on a thread-pool thread, so the grids and status labels should
    ''' only be updated from ProgressChanged or RunWorkerCompleted, which run back on the thread
    ''' that started the worker.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DevelopmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProcessGBIFBackboneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SciNameToCommonNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenGBIFIUCNDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProcessIUCNDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GetIUCNStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNubKeyToIUCNDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NBNADataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents BMDB_DataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripContainer7 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip7 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents File5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File9ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnlineHelpCentreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrameworkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PollinatorDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FWSitesGrid As System.Windows.Forms.DataGridView
    Friend WithEvents FWSitesLocsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents PanTrapDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GenericDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TempToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents UpdateSpeciesDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Class-level Dim fields are Private and keep state between event handlers. The two strings
    ''' start as Nothing and the two integers start as 0 until a handler assigns them, so a handler
    ''' that reads one first must cope with those defaults.
    ''' </summary>
    Dim import_source As String
    Dim skipflag As Integer
    Dim current_csv_file As String
    Dim search_mode As Integer

    ''' <summary>
    ''' InitializeComponent creates every control and assigns it to its field. Until it returns,
    ''' those fields are Nothing, so any use of a control before this call would throw a
    ''' NullReferenceException.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components container throws,
        ' so the form's window handle is still released.
        Try
            ' The value of disposing is False when cleanup comes from the finalizer. Other managed
            ' objects may already be finalized then, so the container is only disposed on an
            ' explicit Dispose call. The container can be Nothing when no designer component
            ' needed it, which the IsNot check guards against.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposes its child controls and window handle, so this call must come
            ' last, after the container is released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
