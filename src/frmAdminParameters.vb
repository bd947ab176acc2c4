' Holds the designer-side half of the admin parameters window: it declares its grids, toolbars,
' list boxes, tabs and menu items, plus a few form-level state values. The constructor builds the
' controls before anything else touches them, and Dispose releases the component container when
' the form is closed.
Imports MapWinGIS
Imports System.Media
Imports System.Drawing.Drawing2D
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAdminParameters
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets handlers attach through Handles clauses; assigning a new
    ''' control to one of these fields moves those handlers to the new control and detaches them
    ''' from the old one.
    ''' </summary>
    Friend WithEvents MapClassConvertGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip8 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer13 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ListBox11 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStrip9 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripTextBox5 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip10 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripComboBox3 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripContainer14 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ListBox12 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStrip12 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton34 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HTMLReferenceGuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HTMLIndicatorUseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl5 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripTextBox6 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer11 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents EqFactorsDetailsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip13 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents HTMLFactorUseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' These fields live as long as the form instance, so values set in one event handler are still
    ''' there in later ones; they start as 0 or False until code assigns them.
    ''' </summary>
    Dim skipflag As Integer
    Dim copied_impact As Integer
    Dim copied_FID As Integer
    Dim copied_TID As Integer
    Dim buffer_edit As Boolean
    Dim IcalcType As Integer

    ''' <summary>
    ''' The DebuggerNonUserCode attribute makes the debugger step over this constructor by default,
    ''' so breakpoints belong in the form's own handlers.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Form release its window handle and controls even if
        ' disposing the container throws.
        Try
            ' disposing is False when the call comes from the finalizer, and then other managed
            ' objects must not be touched, so the container is disposed only on an explicit
            ' Dispose or Close; components can be Nothing when no container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container also disposes every component that was added to it.
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
