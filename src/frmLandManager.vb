' Partial Windows Forms form class that declares the form's controls and components as fields and
' releases them on disposal. The controls include a tree view, several data grids, menu and
' context menu items, toolbars, status labels, image lists, file dialogs, tabs and a web browser,
' each held in a WithEvents field so handlers elsewhere in the class can attach with Handles
' clauses. The Dispose override frees the shared components container before handing off to the
' base form. The Boolean and Integer fields at the end hold form-level state that other members of
' the class, or any code holding the form, can read and set. The class's own code does not show
' what that state records.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally ensures the base form is still disposed if releasing the container throws.
        Try
            ' disposing is True only on an explicit Dispose call. On the finalizer path it is
            ' False, and managed components must not be touched there. components stays Nothing
            ' when no component was registered in the container, so the check avoids a null
            ' reference.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposes the container and every component that was added to it.
                components.Dispose()
            End If
        Finally
            ' Runs on both the normal and the exception path. It releases the window handle and
            ' the base class's own resources whether or not the container disposed cleanly.
            MyBase.Dispose(disposing)
        End Try
    End Sub
    ''' <summary>
    ''' Declared WithEvents, so any Handles clause naming this field is wired to whichever object
    ''' the field currently holds. Assigning a new object moves the handlers to that object, and
    ''' assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView As System.Windows.Forms.TreeView
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Container for non-control components. Dispose tests it for Nothing before using it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend access lets other code in the same assembly reach this grid directly, not only
    ''' through the form's own methods.
    ''' </summary>
    Friend WithEvents DGV_Single As System.Windows.Forms.DataGridView
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NewGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents NewLandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NewGroupToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewLandToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeViewKeyLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Separate grid from DGV_Single. Each grid raises its own events, so handlers must name the
    ''' correct field.
    ''' </summary>
    Friend WithEvents DGV_Group As System.Windows.Forms.DataGridView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Further grid field, distinct from DGV_Group; changes to one grid's rows do not affect the
    ''' other grid.
    ''' </summary>
    Friend WithEvents DGV_Group_copied As System.Windows.Forms.DataGridView
    Friend WithEvents AllSelect As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Flags As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyFeatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteFeatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyFeatureToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteFeatureToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ByEFAElementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ShowMeHelpCentreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Grid field like the others. Its events reach only handlers that name ImportGrid in a Handles
    ''' clause.
    ''' </summary>
    Friend WithEvents ImportGrid As System.Windows.Forms.DataGridView
    Friend WithEvents QuESSA_Impact As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FarmAreaText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ArableAreaText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBox4 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Web browser control held as a field. Its lifetime follows the form's disposal like the other
    ''' fields.
    ''' </summary>
    Friend WithEvents WebBrowser4 As System.Windows.Forms.WebBrowser
    Friend WithEvents ToolStripStatusLabel11 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SoftwareModeLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DisplayImpactsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpactLIDGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents FW_Impact As System.Windows.Forms.DataGridView
    Friend WithEvents NewFEASTProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFEASTProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFEASTProjectAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents RecalculateImpactsForFlaggedFeaturesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecalculateImpactsForAllFeaturesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearRecalculateFlagsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Private, so only code inside the class can change it. It starts as False when the form is
    ''' constructed.
    ''' </summary>
    Private MouseIsDown As Boolean  '---set to True if the mouse is down---
    ''' <summary>
    ''' Public fields have no property wrapper, so any code holding the form can set them with no
    ''' validation or change notification. Booleans start False until assigned.
    ''' </summary>
    Public grid_drag As Boolean
    Public tree_drag As Boolean
    Public DGV_Group_MSelect As Boolean
    Public AllowDrag As Boolean
    Public skip_land_display As Boolean
    ''' <summary>
    ''' Private Integer, visible only inside this class and initially 0.
    ''' </summary>
    Private skipflag As Integer
    ''' <summary>
    ''' Public Integer that starts at 0 when the form is created. Outside code can overwrite it at
    ''' any time.
    ''' </summary>
    Public copy_feature_flag As Integer
    Public LID_copied As Integer
    ''' <summary>
    ''' Starts at 0 until some code assigns it; a reader cannot tell 0 from "never set".
    ''' </summary>
    Public last_GID As Integer
    Public last_LID As Integer
    ''' <summary>
    ''' Public Integer that other forms or modules may also write, so its value at any moment
    ''' depends on call order.
    ''' </summary>
    Public edit_tree As Integer
    ''' <summary>
    ''' Initial value 0. Being Public, it can be reset from outside the form.
    ''' </summary>
    Public saveflag As Integer

    ''' <summary>
    ''' Private Integer visible only to this class. It is 0 until assigned.
    ''' </summary>
    Private tab_skip As Integer
End Class
