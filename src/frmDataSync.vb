' Declares the fields and lifetime code of a Windows Forms window that holds status strips, a
' split container, a data grid, toolbars and an ActiveX map control. The constructor builds those
' controls through InitializeComponent, and Dispose releases the shared component container before
' the base form cleans up.
Imports MapWinGIS
Imports System.Math
Imports System.Drawing.Color
Imports System.Data.OleDb
Imports Ionic.Zip
Imports System.IO.Directory
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds components owned by the form; Dispose frees it only when it has been created.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to each of these controls.
    ''' </summary>
    Friend WithEvents StatusStrip6 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel9 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents ImportProcessGrid As System.Windows.Forms.DataGridView
    Friend WithEvents StatusStrip7 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel8 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar2 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents AxMap2 As AxMapWinGIS.AxMap
    Friend WithEvents ToolStrip9 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents LinkByLandNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkByLandIDLIDToShapeIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel10 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButton33 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton34 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton35 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip10 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton37 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton36 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton38 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton40 As System.Windows.Forms.ToolStripButton

    Private skipflag As Integer
    ''' <summary>
    ''' These initializers run before the constructor body, so the binding source and table already
    ''' exist when InitializeComponent runs.
    ''' </summary>
    Private bs As New BindingSource
    Private dt As New DataTable

    Private MergeCount As Integer
    Private Selection_Box_Started As Boolean
    Private ID_Select As Boolean
    Private current_cursor As Integer
    Private Proj_Mismatch As Boolean
    Private ImportValidityCheck As Boolean
    Private Import_file_Save_Status As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization, so managed components are
            ' left untouched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
