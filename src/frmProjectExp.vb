' Runs a project explorer window that shows a project database as a tree and renders a report in
' the embedded browser for whichever node is chosen. On load it attaches form-level error
' handlers, sizes itself to the screen, fills the recent-files menu and builds an empty tree with
' a root and four category nodes, then opens current_project if one is already set. Opening a
' project rebuilds the tree from the project's DAO database, adding one child node for each
' feature data file, monitoring file, map layer and map. A click on a node runs report_hub, which
' picks a report by the node's type letter and id. Links in those reports end in a three-letter
' code that WebBrowser1_Navigating turns into an action such as opening the map viewer or the land
' manager. Much of the work runs through shared module-level values such as current_project,
' current_fmdb, current_BMDB and current_user_map, so several handlers set one of them before a
' call and some put the old value back afterwards.
Option Explicit On

Imports System.Reflection
Imports DAO


Public Class frmProjectExp
    ''' <summary>
    ''' Set to 1 while the load handler fills the menu and opens any project, and back to 0 when
    ''' loading ends.
    ''' </summary>
    Dim skipflag As Integer

    ''' <summary>
    ''' Windows Forms raises Application.ThreadException for an exception on the UI thread that
    ''' nothing else caught, once the load handler has attached this method. The handler builds a
    ''' code, a one-line description and a stack trace, sends them to unhandled_error_reporting
    ''' under the screen name "Project explorer", and then closes the form.
    ''' </summary>
    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        ' In here, you decide what sort of error-handling you want to do

        Dim err_code As Object = 0
        Dim err_details As Object = ""

        ' _HResult is a non-public field of System.Exception, read through reflection. If GetField
        ' finds no field of that name, it returns Nothing and the If below uses code 0, so the
        ' handler itself does not throw.
        Dim fi As System.Reflection.FieldInfo = GetType(System.Exception).GetField("_HResult", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim hresult As Integer = If(fi IsNot Nothing, CInt(fi.GetValue(e.Exception)), 0)

        err_code = hresult

        Dim err_desc As Object = "Form level: Exception: " & e.Exception.Message
        ' The True argument asks the trace to include file names and line numbers wherever debug
        ' symbols are available.
        Dim trace1 As Object = New Diagnostics.StackTrace(e.Exception, True).ToString

        err_details = "Exception:" & vbNewLine & trace1

        unhandled_error_reporting(err_desc, "Project explorer", err_code, err_details, False)

        ' Closing the form also runs frmProjectExp_FormClosed, which detaches this handler and the
        ' domain-level one.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs for an exception that reaches the application domain with no handler left, after the
    ''' load handler has attached it. Unlike the thread handler, it also reports the inner
    ''' exception's message and stack trace when there is one, and it takes the trace from the
    ''' exception's StackTrace property rather than building a new StackTrace.
    ''' </summary>
    Private Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        ' This may be your last chance to do something before the application terminates
        ' Perhaps clean-up code and advising the user before the app "disappears"
        Dim exp As Exception = e.ExceptionObject

        Dim fi As System.Reflection.FieldInfo = GetType(System.Exception).GetField("_HResult", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim hresult As Integer = If(fi IsNot Nothing, CInt(fi.GetValue(exp)), 0)

        Dim err_code As Object = hresult

        Dim trace1 As Object = exp.StackTrace.ToString
        Dim trace2 As Object = ""
        Dim innermsg As Object = ""
        ' With no inner exception, trace2 and innermsg stay empty. The report still carries the
        ' "Inner exception:" heading, with nothing after it.
        If exp.InnerException IsNot Nothing Then
            trace2 = exp.InnerException.StackTrace
            innermsg = exp.InnerException.Message
        End If

        Dim err_details As Object
        ' The report lists the outer trace first and the inner trace second, separated by a blank
        ' line.
        err_details = "Exception:" & vbNewLine & trace1 & vbNewLine & vbNewLine & "Inner exception:" & vbNewLine & trace2

        Dim err_desc As Object = "Form level: Exception: " & exp.Message & "; Inner exception: " & innermsg

        unhandled_error_reporting(err_desc, "Project explorer", err_code, err_details, False)

        ' As in the thread handler, closing the form runs FormClosed, which removes both handlers.
        Me.Close()

    End Sub

    ''' <summary>
    ''' The error handlers the load added go with the form, so errors after it has closed are not
    ''' reported as errors of this screen.
    ''' </summary>
    Private Sub frmProjectExp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' RemoveHandler needs the same AddressOf target that the load handler used in order to
        ' find and drop each delegate.
        RemoveHandler Application.ThreadException, AddressOf Application_ThreadException
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
    End Sub
    ''' <summary>
    ''' Sets up the form when it is first shown. The handlers go on first, then size and place, then
    ''' the menu and the empty tree, and only then the project. The tree must exist before
    ''' open_project can find its category nodes.
    ''' </summary>
    Private Sub frmProjectExp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'following code is added to avoid extra errors being generated because of earlier errors
        AddHandler Application.ThreadException, AddressOf Application_ThreadException

        ' Both events are process-wide. The handlers therefore catch errors raised anywhere in the
        ' application until FormClosed removes them, not only errors raised by this form.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException


        skipflag = 1

        ' The form takes the primary screen less 200 pixels of width and 300 of height, and sits
        ' 100 in from the left and 150 down. This leaves even margins. On a 1920 by 1080 screen
        ' the form is 1720 by 780 at (100, 150), with 100 pixels to spare on each side and 150
        ' above and below.
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 200
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 300
        Me.Location = New Point(100, 150)

        ' The menu is filled from the shared recent_files array. The tree is then reset, so the
        ' four category nodes exist even when no project opens.
        recent_files_menu()
        reset_project_tree()

        ' An empty current_project means no project is open yet. The tree then keeps only its root
        ' and empty categories.
        If current_project <> "" Then
            open_project(current_project)

        End If

        skipflag = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the ten recent-file menu items from recent_files(1) to recent_files(10). The method
    ''' works in four passes. It hides every item, sets each text, shows each item whose slot is not
    ''' empty, and then hides again any item whose path does not end in ".feast". The order matters,
    ''' because the last pass must be able to override the third.
    ''' </summary>
    Private Sub recent_files_menu()
        'puts most recently accessed files in the recent files menu

        'first initialise everything

        File1ToolStripMenuItem.Visible = False
        ' Every item starts hidden, so slots emptied since the last call do not keep showing old
        ' entries.
        File2ToolStripMenuItem.Visible = False
        File3ToolStripMenuItem.Visible = False
        File4ToolStripMenuItem.Visible = False
        File5ToolStripMenuItem.Visible = False
        File6ToolStripMenuItem.Visible = False
        File7ToolStripMenuItem.Visible = False
        File8ToolStripMenuItem.Visible = False
        File9ToolStripMenuItem.Visible = False
        File10ToolStripMenuItem.Visible = False

        'now fill in the menu
        File1ToolStripMenuItem.Text = recent_files(1)
        ' Texts are set even for empty slots. Those items stay hidden.
        File2ToolStripMenuItem.Text = recent_files(2)
        File3ToolStripMenuItem.Text = recent_files(3)
        File4ToolStripMenuItem.Text = recent_files(4)
        File5ToolStripMenuItem.Text = recent_files(5)
        File6ToolStripMenuItem.Text = recent_files(6)
        File7ToolStripMenuItem.Text = recent_files(7)
        File8ToolStripMenuItem.Text = recent_files(8)
        File9ToolStripMenuItem.Text = recent_files(9)
        File10ToolStripMenuItem.Text = recent_files(10)

        'now make the menu items visible - if they turn out to be non-FEAST files then will be made invisible again in the next section

        If recent_files(1) <> "" Then
            ' Making an item visible here is provisional. The extension pass below may hide it
            ' again.
            File1ToolStripMenuItem.Visible = True
        End If
        If recent_files(2) <> "" Then
            File2ToolStripMenuItem.Visible = True
        End If
        If recent_files(3) <> "" Then
            File3ToolStripMenuItem.Visible = True
        End If
        If recent_files(4) <> "" Then
            File4ToolStripMenuItem.Visible = True
        End If
        If recent_files(5) <> "" Then
            File5ToolStripMenuItem.Visible = True
        End If
        If recent_files(6) <> "" Then
            File6ToolStripMenuItem.Visible = True
        End If
        If recent_files(7) <> "" Then
            File7ToolStripMenuItem.Visible = True
        End If
        If recent_files(8) <> "" Then
            File8ToolStripMenuItem.Visible = True
        End If
        If recent_files(9) <> "" Then
            File9ToolStripMenuItem.Visible = True
        End If
        If recent_files(10) <> "" Then
            File10ToolStripMenuItem.Visible = True
        End If

        ' i runs over the same ten slots, and each branch below maps slot i to its own menu item.
        For i = 1 To 10
            Dim ext As Object = System.IO.Path.GetExtension(recent_files(i))
            ' GetExtension returns the last dot and what follows. "D:\work\farm.feast" keeps its
            ' item, "D:\work\farm.mdb" hides it, and an empty slot gives "" and stays hidden. The
            ' comparison is against ".feast" exactly as written.
            If ext <> ".feast" Then
                If i = 1 Then
                    File1ToolStripMenuItem.Visible = False
                End If
                If i = 2 Then
                    File2ToolStripMenuItem.Visible = False
                End If
                If i = 3 Then
                    File3ToolStripMenuItem.Visible = False
                End If
                If i = 4 Then
                    File4ToolStripMenuItem.Visible = False
                End If
                If i = 5 Then
                    File5ToolStripMenuItem.Visible = False
                End If
                If i = 6 Then
                    File6ToolStripMenuItem.Visible = False
                End If
                If i = 7 Then
                    File7ToolStripMenuItem.Visible = False
                End If
                If i = 8 Then
                    File8ToolStripMenuItem.Visible = False
                End If
                If i = 9 Then
                    File9ToolStripMenuItem.Visible = False
                End If
                If i = 10 Then
                    File10ToolStripMenuItem.Visible = False
                End If
            End If

            ' Leaves the loop on its last pass, the same point where the For would end anyway.
            If i = 10 Then
                Exit For

            End If

        Next

        ' With no first entry, item 1 is shown reading "None", so the menu still shows an entry
        ' when no file is listed. Items 2 to 10 keep whatever the passes above decided.
        If recent_files(1) = "" Then
            File1ToolStripMenuItem.Visible = True
            File1ToolStripMenuItem.Text = "None"
        End If
    End Sub
    ''' <summary>
    ''' Clears the tree and rebuilds only the fixed top: a Project root with four category children,
    ''' all expanded. The image list is rebuilt on each call, and the order in which images are
    ''' added fixes the icon indices that load_project_tree and the add routines pass by number.
    ''' </summary>
    Private Sub reset_project_tree()
        'initialises the project tree and resets to the top level of the tree

        ImageList1 = New ImageList()
        ' Each image is scaled to 32 by 32 as it is added. Their order gives these indices: 0
        ' project, 1 to 4 the four category nodes, 5 a data file, 6 a monitoring file, 7 and 8
        ' layers of GIS type 1 and 2, 9 a map, 10 to 12 data files marked current, baseline or
        ' both, 13 to 15 the same three marks for monitoring files, and 16 a layer that is missing
        ' or of another type.
        ImageList1.ImageSize = New Size(32, 32)
        TreeView1.ImageList = ImageList1

        Dim iconpath As Object = LAD_path & "\graphics\feast_project_file_256.png"
        ' Image.FromFile throws if any graphic is absent under LAD_path\graphics, so the tree
        ' cannot be built without all seventeen files.
        ' GDI+ opens the file itself, past the runtime's handling of backslashes, so each path is
        ' given with forward slashes, which every system takes.
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\LandMan32.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\bio_mon_32.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))
        iconpath = LAD_path & "\graphics\map32.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))
        iconpath = LAD_path & "\graphics\atlas32.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\feast_efa_file_256.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\feast_bmd_file_256.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\map48_D.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\map48_B.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\mapscroll32.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        ' Indices 10 to 15 come from the next six images, in the order current, baseline, both for
        ' data files and then the same for monitoring files. Inserting an image before them would
        ' shift every number chosen in load_project_tree.
        iconpath = LAD_path & "\graphics\feast_efa_file_current_256.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\feast_efa_file_base_256.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\feast_efa_file_current_base_256.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\feast_bmd_file_current_256.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\feast_bmd_file_base_256.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\feast_bmd_file_current_base_256.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        iconpath = LAD_path & "\graphics\map48_HC.png"
        ImageList1.Images.Add(System.Drawing.Image.FromFile(iconpath.Replace("\", "/")))

        ' The tree stays hidden while it is cleared and filled, and is shown again after
        ' ExpandAll, so the half-built tree is never drawn.
        TreeView1.Visible = False
        TreeView1.Nodes.Clear()

        ' Keys take the form type letter, tilde, id. Id 0 marks the root and the four categories:
        ' P, D, B, L and M. load_project_tree and the add routines find a category by its "~0" key
        ' to hang file nodes under it. get_details_from_node later reads the letter and the id
        ' back from the selected node.
        Dim pNode As Object = TreeView1.Nodes.Add("P~0", "Project", 0, 0)
        Dim tvNode As TreeNode = Nothing
        ' Nodes(0) is the root just added, because Clear left the collection empty.
        tvNode = TreeView1.Nodes(0)
        tvNode.Nodes.Add("D~0", "Feature data", 1, 1)
        tvNode.Nodes.Add("B~0", "Biodiversity monitoring data", 2, 2)
        tvNode.Nodes.Add("L~0", "Map layers", 3, 3)
        tvNode.Nodes.Add("M~0", "Maps", 4, 4)

        TreeView1.ExpandAll()

        TreeView1.Visible = True
    End Sub
    ''' <summary>
    ''' Opens current_project through a new DAO engine and runs four queries: data files, monitoring
    ''' files, layers from [A01 Project files], and maps from [M01 Maps]. For each query that
    ''' returns rows, it finds the matching category node and adds one child per row. The tree must
    ''' already hold its category nodes from reset_project_tree, and current_project must point to a
    ''' readable database.
    ''' </summary>
    Private Sub load_project_tree()
        'loads current project into project tree 
        Dim sql As String
        sql = "SELECT * from [A01 Project files] where [Type] = 'Data'"

        Dim dbengine1 As New DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim fn As Object
        Dim IconIndex As Object
        Dim i As Object

        Dim rNode As TreeNode

        ' The database stays open across all four queries and is closed at the end.
        db = dbengine1.OpenDatabase(current_project)
        rs = db.OpenRecordset(sql)

        ' EOF straight after opening means the query returned no rows, so the category stays
        ' empty.
        If Not rs.EOF Then

            rNode = Nothing
            Try
                ' The empty For Each just leaves rNode set to the last node whose key matches,
                ' searching all levels. If nothing matches, rNode stays Nothing and the GoTo skips
                ' this category. If Find raises, the root is used instead.
                For Each rNode In TreeView1.Nodes.Find("D~0", True)
                Next
            Catch
                rNode = TreeView1.Nodes(0)
            End Try
            If IsNothing(rNode) Then
                GoTo 50
            End If
            ' In DAO, RecordCount counts only the rows visited so far, so MoveLast comes first to
            ' get the full count before returning to the first row. The loop then adds exactly
            ' that many nodes and leaves before a MoveNext would step past the last row.
            rs.MoveLast()
            Dim numrows As Object = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i = i + 1
                ' The node text is the bare file name. "D:\work\farm1.mdb" shows as "farm1".
                fn = System.IO.Path.GetFileNameWithoutExtension(rs.Fields("File name").Value)

                ' Icons follow the Current and Baseline flags. Both "Y" gives 12, only Current
                ' gives 10, only Baseline gives 11, and anything else gives the plain data icon 5.
                If rs.Fields("Current").Value = "Y" And rs.Fields("Baseline").Value = "Y" Then
                    IconIndex = 12
                ElseIf rs.Fields("Current").Value = "Y" Then
                    IconIndex = 10
                ElseIf rs.Fields("Baseline").Value = "Y" Then
                    IconIndex = 11
                Else
                    IconIndex = 5

                End If
                ' The key carries the record's FileID. FileID 7 gives "D~7", which report_hub and
                ' the set-as routines turn back into 7.
                rNode.Nodes.Add("D~" & rs.Fields("FileID").Value, fn, IconIndex, IconIndex)

                If i = numrows Then
                    Exit Do

                End If

                rs.MoveNext()

            Loop
50:
        End If
        rs.Close()


        sql = "SELECT * from [A01 Project files] where [Type] = 'BioMonData'"
        rs = db.OpenRecordset(sql)

        If Not rs.EOF Then

            rNode = Nothing
            Try
                For Each rNode In TreeView1.Nodes.Find("B~0", True)
                Next
            Catch
                rNode = TreeView1.Nodes(0)
            End Try
            If IsNothing(rNode) Then
                GoTo 55
            End If
            rs.MoveLast()
            Dim numrows As Object = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i = i + 1
                fn = System.IO.Path.GetFileNameWithoutExtension(rs.Fields("File name").Value)
                ' A monitoring row whose Current field is Null takes the plain icon 6 without
                ' testing either flag. Otherwise the flags map to 15, 13, 14 or 6, in the same
                ' pattern as for data files.
                If Not IsDBNull(rs.Fields("Current").Value) Then
                    If rs.Fields("Current").Value = "Y" And rs.Fields("Baseline").Value = "Y" Then
                        IconIndex = 15
                    ElseIf rs.Fields("Current").Value = "Y" Then
                        IconIndex = 13
                    ElseIf rs.Fields("Baseline").Value = "Y" Then
                        IconIndex = 14
                    Else
                        IconIndex = 6

                    End If
                Else
                    IconIndex = 6

                End If

                ' Monitoring keys use the letter B with the FileID, for example "B~12".
                rNode.Nodes.Add("B~" & rs.Fields("FileID").Value, fn, IconIndex, IconIndex)

                If i = numrows Then
                    Exit Do

                End If

                rs.MoveNext()

            Loop
55:
        End If
        rs.Close()


        sql = "SELECT * from [A01 Project files] where [Type] = 'Layer'"
        rs = db.OpenRecordset(sql)

        If Not rs.EOF Then
            rNode = Nothing
            Try
                For Each rNode In TreeView1.Nodes.Find("L~0", True)
                Next
            Catch
                rNode = TreeView1.Nodes(0)
            End Try
            If IsNothing(rNode) Then
                GoTo 60
            End If
            rs.MoveLast()
            Dim numrows As Object = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i = i + 1
                fn = System.IO.Path.GetFileNameWithoutExtension(rs.Fields("File name").Value)
                Dim filenamefull As Object = rs.Fields("File name").Value
                ' When the layer file is not on disk, its node gets icon 16 without any attempt to
                ' read its type.
                Dim chk As Object = IO.File.Exists(filenamefull)
                If chk = False Then
                    rNode.Nodes.Add("L~" & rs.Fields("FileID").Value, fn, 16, 16)
                Else
                    Dim fn1 As Object = System.IO.Path.GetFileNameWithoutExtension(filenamefull)
                    Dim dr As Object = System.IO.Path.GetDirectoryName(filenamefull)
                    ' The type is read from the .dbf file with the same folder and base name as
                    ' the layer file, so "D:\gis\fields.shp" is probed through
                    ' "D:\gis\fields.dbf". Type 1 gives icon 7, type 2 gives icon 8, and anything
                    ' else gives 16.
                    Dim tpe As Object = get_shapefile_type_without_opening_file(dr & "\" & fn1 & ".dbf")
                    If tpe = 1 Then
                        rNode.Nodes.Add("L~" & rs.Fields("FileID").Value, fn, 7, 7)
                    ElseIf tpe = 2 Then
                        rNode.Nodes.Add("L~" & rs.Fields("FileID").Value, fn, 8, 8)
                    Else
                        rNode.Nodes.Add("L~" & rs.Fields("FileID").Value, fn, 16, 16)
                    End If
                End If

                If i = numrows Then
                    Exit Do

                End If

                rs.MoveNext()

            Loop
60:
        End If
        ' Maps come from a different table. Their node text is the stored map name rather than a
        ' file name, and every map uses icon 9 with a key of "M~" followed by MapID.
        sql = "SELECT * from [M01 Maps]"
        rs = db.OpenRecordset(sql)

        If Not rs.EOF Then
            rNode = Nothing
            Try
                For Each rNode In TreeView1.Nodes.Find("M~0", True)
                Next
            Catch
                rNode = TreeView1.Nodes(0)
            End Try
            If IsNothing(rNode) Then
                GoTo 65
            End If
            rs.MoveLast()
            Dim numrows As Object = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i = i + 1
                fn = rs.Fields("Map name").Value
                rNode.Nodes.Add("M~" & rs.Fields("MapID").Value, fn, 9, 9)
                If i = numrows Then
                    Exit Do

                End If

                rs.MoveNext()

            Loop
65:
        End If
        rs.Close()
        ' Expanding every node and then selecting the root leaves the whole project visible with
        ' the root highlighted.
        TreeView1.ExpandAll()
        TreeView1.SelectedNode = TreeView1.Nodes(0)

        rs = Nothing
        ' Each call opens its own database object, so it is closed and dropped here.
        db.Close()
        db = Nothing


    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' Selects the node under the pointer and reports on it. It also turns the set-current and
    ''' set-baseline buttons on or off, and on a right click shows the context menu for file nodes.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        'The tree nodes have three fields which hold text, the type of item, the id of the item, and the index of the icon

        Dim tree As TreeView = sender
        ' GetNodeAt returns the node at the pointer, or Nothing over empty space. Setting
        ' SelectedNode here makes report_hub and the checks below read the clicked node.
        Dim node As TreeNode = tree.GetNodeAt(e.X, e.Y)

        'Select the node
        tree.SelectedNode = node
        Dim node_type, node_id As Object

        report_hub()

        node_type = get_details_from_node(TreeView1.SelectedNode, 1)
        ' The two parts come back as the type letter and the numeric id, so a node keyed "B~12"
        ' gives "B" and 12.
        node_id = CInt(get_details_from_node(TreeView1.SelectedNode, 2))

        ' Buttons 1 and 5 run set_as_current and set_as_baseline. They are enabled only on a data
        ' or monitoring file node, never on a category node, whose id is 0.
        If (node_type = "D" Or node_type = "B") And node_id <> 0 Then
            ToolStripButton1.Enabled = True
            ToolStripButton5.Enabled = True
        Else
            ToolStripButton1.Enabled = False
            ToolStripButton5.Enabled = False
        End If

        If e.Button = MouseButtons.Right Then

            node_type = get_details_from_node(TreeView1.SelectedNode, 1)
            If (node_type = "D" Or node_type = "B") And node_id <> 0 Then
                ' The menu is shown first and then moved to the pointer's screen position. It
                ' appears only for the same file nodes that enable the two buttons.
                ContextMenuStrip1.Show()
                ContextMenuStrip1.Left = Cursor.Position.X
                ContextMenuStrip1.Top = Cursor.Position.Y
            End If

        End If

    End Sub

    ''' <summary>
    ''' Chooses the report for the selected node from its type letter and id, and draws it in
    ''' WebBrowser1. It runs after a click and after each action that changes the project. It does
    ''' nothing when no project is open.
    ''' </summary>
    Private Sub report_hub()
        'identifies which type of report is to be opened and makes appropriate calls to the modReports routines

        If current_project = "" Then
            Exit Sub
        End If
        ' Button 4 removes the selected file from the project. It is turned off first and turned
        ' on again only in the branches that report on a single data, monitoring or layer file.
        ToolStripButton4.Enabled = False

        Dim node_type, node_id As Object
        node_type = get_details_from_node(TreeView1.SelectedNode, 1)
        node_id = CInt(get_details_from_node(TreeView1.SelectedNode, 2))

        If node_type = "P" Then
            project_file_report(WebBrowser1, False, False, False)
        ElseIf node_type = "D" Then
            If node_id = 0 Then
                Exit Sub
            End If
            ' The report is built while current_fmdb holds the selected file's path, taken from
            ' its project record. The earlier value is put back afterwards, so the open data file
            ' is unchanged.
            Dim hold As Object = current_fmdb
            current_fmdb = get_project_file_details_using_FileID(node_id, 1)
            Dim file_found As Object = IO.File.Exists(current_fmdb)
            If file_found = True Then
                efafile_report(WebBrowser1, False, False, False)
            Else
                ' A missing file gets a report of its own, which also receives the file's type
                ' looked up by its path.
                Dim ft As Object = get_project_file_details_using_filename(current_fmdb, 1)
                missingfile_report(WebBrowser1, current_fmdb, ft)
            End If
            ToolStripButton4.Enabled = True
            current_fmdb = hold
        ElseIf node_type = "B" Then

            If node_id = 0 Then
                Exit Sub
            End If
            ' Unlike the data branch, this branch leaves current_BMDB holding the selected file's
            ' path after the report.
            current_BMDB = get_layer_details_from_db(current_user_map, node_id, 1)
            Dim file_found As Object = IO.File.Exists(current_BMDB)
            If file_found = True Then
                bmdfile_report(WebBrowser1, False)
            Else
                Dim ft As Object = get_project_file_details_using_filename(current_BMDB, 1)
                missingfile_report(WebBrowser1, current_BMDB, ft)
            End If
            ToolStripButton4.Enabled = True
        ElseIf node_type = "L" Then
            If node_id = 0 Then
                ' Id 0 is the Map layers category node, which gets a summary of all layers instead
                ' of one file's report.
                maplayers_report(WebBrowser1)
            Else
                Dim lr As Object = get_layer_details_from_db(current_user_map, node_id, 1)
                Dim file_found As Object = IO.File.Exists(lr)
                If file_found = True Then
                    Dim flnm As Object = System.IO.Path.GetFileNameWithoutExtension(lr)
                    Dim dr As Object = System.IO.Path.GetDirectoryName(lr)
                    ' The layer type is probed from the companion .dbf in the same way as in
                    ' load_project_tree, and is passed to the layer report.
                    Dim tpe As Object = get_shapefile_type_without_opening_file(dr & "\" & flnm & ".dbf")
                    maplayerfile_report(WebBrowser1, lr, tpe)
                Else
                    Dim ft As Object = get_project_file_details_using_filename(lr, 1)
                    missingfile_report(WebBrowser1, lr, ft)
                End If
                ToolStripButton4.Enabled = True
            End If
        ElseIf node_type = "M" Then
            ' The Maps category node, id 0, produces no report, so the browser keeps its earlier
            ' page.
            If node_id = 0 Then
            Else
                user_map_report(WebBrowser1, node_id)

            End If
        End If


    End Sub

    ''' <summary>
    ''' Intercepts each link in a report before the browser follows it. A link starting with "http"
    ''' is opened outside the form. Otherwise the last three characters of the URL choose an
    ''' in-program action. In most branches, the file name part of the URL without its extension
    ''' carries the id or name that the action uses.
    ''' </summary>
    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        'checks URL of link that has been clicked before invoking a browser event
        Dim url As String = e.Url.ToString
        Dim url_start As Object = url.Substring(0, 4)
        Dim url_end As Object
        Dim fnid As Object, fn As Object
        ' An http link is cancelled and handed to Open_File_Generic. The method does not return
        ' here, so the suffix tests below still run on the same URL.
        If url_start = "http" Then
            e.Cancel = True
            Open_File_Generic(url)

        End If

        url_end = url.Substring(url.Length - 3)

        ' "lmv" opens one layer in the map viewer. A link ending "/15.lmv" gives fn "15", which is
        ' used both to look up the layer and as layertoviewID, with MapViewer_Mode 2 and
        ' MapViewer_Source 6.
        If url_end = "lmv" Then
            e.Cancel = True
            'feature layer file - show in LandManager
            Try

                fn = System.IO.Path.GetFileNameWithoutExtension(url)
                Dim lr As Object = get_layer_details_from_db(current_user_map, fn, 1)
                layertoview = lr
                layertoviewID = fn
                MapViewer_Mode = 2
                MapViewer_Source = 6

                Dim frm As New frmGISGen
                frm.Location = Me.Location
                Me.Hide()
                ' The explorer is hidden while the modal viewer is open and shown again when the
                ' viewer closes. layertoview is then cleared so the next viewer call does not
                ' reuse it.
                frm.ShowDialog()
                Me.Show()

                layertoview = ""
            Catch ex As Exception
                ' Any error still shows the explorer again, so it is not left hidden.
                Me.Show()

            End Try
        ElseIf url_end = "map" Then
            e.Cancel = True
            Try

                fn = System.IO.Path.GetFileNameWithoutExtension(url)
                ' "map" opens a saved map. The name part of the link becomes current_user_map,
                ' which the layer lookups in report_hub also use from then on.
                MapViewer_Mode = 5
                MapViewer_Source = 6
                current_user_map = fn

                Dim frm As New frmGISGen
                frm.Location = Me.Location
                Me.Hide()
                frm.ShowDialog()
                Me.Show()

            Catch ex As Exception
                Me.Show()

            End Try
        ElseIf url_end = "fea" Then
            'FEAST feature layer
            Try
                ' "fea" opens the land manager on one feature. The name part must convert to an
                ' integer, so "/23.fea" sets current_feature to "L23". A name that is not numeric
                ' makes CInt throw, and the Catch shows the form and cancels navigation.
                current_group = Nothing
                fn = System.IO.Path.GetFileNameWithoutExtension(url)
                fnid = CInt(fn)
                current_feature = "L" & fnid

                Dim frm As New frmLandManager
                frm.Location = Me.Location
                Me.Hide()
                frm.ShowDialog()
                ' Cancel is set only after the dialog closes, but it is still within this event,
                ' so navigation does not go ahead.
                e.Cancel = True
                Me.Show()


                ' The report is rebuilt after the land manager closes, so it reflects the data as
                ' it now stands.
                report_hub()
            Catch ex As Exception
                Me.Show()
                e.Cancel = True

            End Try
        ElseIf url_end = "lll" Then
            'FEAST project layer
            e.Cancel = True
            Try

                ' "lll" opens the land manager without choosing a feature. The wait cursor covers
                ' the dialog's start-up, and the default cursor returns once it closes.
                Cursor.Current = Cursors.WaitCursor
                Dim frm As New frmLandManager
                frm.Location = Me.Location
                Me.Hide()
                frm.ShowDialog()
                Me.Show()
                Cursor.Current = Cursors.Default

                report_hub()
            Catch ex As Exception
                Me.Show()

            End Try
        ElseIf url_end = "msx" Then
            'change member State

            e.Cancel = True
            Try
                ' "msx" lists member states for the user to pick one. The text 2 in Label2 is read
                ' by the list dialog itself. Any error here is ignored, and the navigation has
                ' already been cancelled.
                Dim frm As New frmListDialog
                frm.Label2.Text = 2
                frm.Label1.Text = "Please select the Member State that you want to apply to this file:"
                frm.Text = "Change Member State (currently: " & get_MS_name(current_MSID, 1) & ")"
                MS_list_listbox(frm.ListBox1, current_MSID)
                frm.ShowDialog()
                report_hub()

            Catch ex As Exception

            End Try

        ElseIf url_end = "del" Then
            'remove file from project
            e.Cancel = True
            ' "del" passes to delete_data_file_in_project_file with no argument, and the page is
            ' not refreshed here.
            delete_data_file_in_project_file()
        ElseIf url_end = "fnd" Then
            'file not found - change file location
            e.Cancel = True
            ' "fnd" is offered for a file that was not found. The name part of the link goes to
            ' update_project_files, and the report is rebuilt afterwards.
            fn = System.IO.Path.GetFileNameWithoutExtension(url)
            update_project_files(fn)
            report_hub()

        End If

    End Sub

    ''' <summary>
    ''' Adds a feature data file to the project. Yes creates a new blank file, No picks an existing
    ''' one, and Cancel stops. Either way, the file goes into the project records and gets a tree
    ''' node only if add_file_to_FEAST_project returns True.
    ''' </summary>
    Private Sub AddFeatureDataFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddFeatureDataFileToolStripMenuItem.Click
        Dim sfile As Object
        ' 7 is the value of vbNo, though MsgBox overwrites it at once here.
        Dim response As Object = 7
        response = MsgBox("Would you like to create a new (blank) feature data file?", vbQuestion + vbYesNoCancel, "Create new file")
        If response = vbCancel Then
            Exit Sub
        ElseIf response = vbYes Then
            ' The save dialog returns an empty string when the user cancels, which ends the
            ' routine before anything is created.
            sfile = save_User_file_dialog(SaveFileDialog1, 1, False, True)
            If sfile = "" Then
                Exit Sub
            Else

                ' current_fmdb is switched to the new file before CreateNewMDB adds the default
                ' indicators to it and the defaults are reset and stored, and it is not restored
                ' afterwards. Area fields start at zero; member
                ' state and SE baseline start at the user defaults.
                current_fmdb = sfile
                CreateNewMDB(sfile, 64, 2)
                harmonise_decimal_sym()
                current_MSID = US_default_MSID
                arable_area = 0
                QuESSA_arable_area = 0
                farm_area = 0
                QuESSA_SE_Baseline = US_defaultQuESSASEBaseline
                store_file_settings(sfile)

            End If

        Else
            ' The No path picks an existing file. Cancelling this dialog also gives "", which the
            ' test below catches.
            sfile = open_User_file_dialog(OpenFileDialog1, 1)
        End If

        If sfile = "" Then
            Exit Sub
        End If

        ' The project record is written first. The tree node is added only when that call returns
        ' True, so the tree never shows a file the project does not hold.
        Dim fl As Object = add_file_to_FEAST_project(1, sfile)

        If fl = True Then

            add_file_to_FEAST_project_tree(1, sfile)

        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern for monitoring files, except that the create-new question is asked
    ''' only when current_BMDB is empty.
    ''' </summary>
    Private Sub AddBiodiversityMonitoringDataFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddBiodiversityMonitoringDataFileToolStripMenuItem.Click
        Dim sfile As Object
        ' Starting at vbNo (7) means that when current_BMDB is already set, no question is asked
        ' and the open-existing path below runs.
        Dim response As Object = 7

        If current_BMDB = "" Then
            response = MsgBox("Would you like to create a new (blank) biodiversity monitoring data file?", vbQuestion + vbYesNoCancel, "Create new file")
            If response = vbCancel Then
                Exit Sub
            End If
        End If

        If response = vbYes Then
            sfile = save_User_file_dialog(SaveFileDialog1, 3, False, True)
            If sfile = "" Then
                Exit Sub

            Else
                ' A newly created monitoring file becomes current_BMDB before it is built, and it
                ' stays so afterwards.
                current_BMDB = sfile
                CreateNewMDB_BMDB(sfile, 64, 4)

            End If

        Else
            sfile = open_User_file_dialog(OpenFileDialog1, 2)
        End If

        If sfile = "" Then
        Else
            Dim fl As Object = add_file_to_FEAST_project(2, sfile)
            If fl = True Then

                add_file_to_FEAST_project_tree(2, sfile)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Map layers can only be added from existing files. There is no option to create one.
    ''' </summary>
    Private Sub AddMapLayerFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddMapLayerFileToolStripMenuItem.Click
        Dim sfile As Object = open_User_file_dialog(OpenFileDialog1, 3)

        If sfile = "" Then
        Else
            Dim fl As Object = add_file_to_FEAST_project(3, sfile)
            If fl = True Then
                add_file_to_FEAST_project_tree(3, sfile)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds the tree node for a file that has just been added to the project database, selects it
    ''' and reports on it. tp 1 is data, 2 monitoring and 3 layer, and it decides the key letter and
    ''' the icon. Nothing is written to the database here.
    ''' </summary>
    Private Sub add_file_to_FEAST_project_tree(ByVal tp As Integer, ByVal sfile As String)

        If current_project = "" Then
            Exit Sub
        End If

        'create a new node in the project tree  
        Dim tcde As Object = 0
        Dim tname As Object = ""
        Dim iconid As Object = 0

        If tp = 1 Then
            tname = "D"
            iconid = 5
            tcde = 0
        ElseIf tp = 2 Then
            tname = "B"
            iconid = 6
            tcde = 0

        ElseIf tp = 3 Then
            tname = "L"
            Dim filenamefull As Object = sfile
            Dim fn1 As Object = System.IO.Path.GetFileNameWithoutExtension(filenamefull)
            Dim dr As Object = System.IO.Path.GetDirectoryName(filenamefull)
            ' For a layer, the GIS type from the companion .dbf picks icon 7 or 8. For any other
            ' type, iconid keeps its initial 0, which is the project image.
            tcde = get_shapefile_type_without_opening_file(dr & "\" & fn1 & ".dbf")
            If tcde = 1 Then
                iconid = 7
            ElseIf tcde = 2 Then
                iconid = 8
            End If

        End If

        Dim dbengine1 As New DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset

        db = dbengine1.OpenDatabase(current_project)

        Dim sql As String
        sql = "SELECT * from [A01 Project files]"
        rs = db.OpenRecordset(sql)

        ' The new file's FileID is read from the last row of the whole table. This relies on the
        ' row just added by add_file_to_FEAST_project being the last one returned.
        rs.MoveLast()
        Dim fid As Object = rs.Fields("FileID").Value
        rs.Close()

        Dim rNode As TreeNode
        rNode = Nothing
        Try
            ' If no category node matches, rNode stays Nothing when it reaches the Add below. The
            ' Catch only handles an exception raised by Find.
            For Each rNode In TreeView1.Nodes.Find(tname & "~0", True)
            Next
        Catch
            rNode = TreeView1.Nodes(0)
        End Try

        Dim fn As Object = System.IO.Path.GetFileNameWithoutExtension(sfile)

        ' After adding, the new node is found again by its key, for example "L~31", so that it can
        ' be selected and reported on.
        rNode.Nodes.Add(tname & "~" & fid, fn, iconid, iconid)
        Try
            For Each rNode In TreeView1.Nodes.Find(tname & "~" & fid, True)
            Next
        Catch
            rNode = TreeView1.Nodes(0)
        End Try

        TreeView1.SelectedNode = rNode

        'get details of file added and report to screen
100:
        report_hub()

        rs = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Adds a file both to [A01 Project files] and to the tree. A layer is refused unless its GIS
    ''' type is 1 or 2. If the file is already present, the existing node is selected instead of
    ''' adding a duplicate, and in every case the selected node is reported.
    ''' </summary>
    Private Sub add_file_to_project(ByVal tp As Integer, ByVal sfile As String)
        'adds selected file to FEAST project then adds to project tree

        If current_project = "" Then
            Exit Sub
        End If

        'create a new node in the project tree
        Dim gis_type As Object = 0
        Dim tname As Object = ""
        Dim iconid As Object = 0

        If tp = 1 Then
            tname = "D"
            iconid = 5
            gis_type = 0
        ElseIf tp = 2 Then
            tname = "B"
            iconid = 6
            gis_type = 0

        ElseIf tp = 3 Then
            tname = "L"
            Dim filenamefull As Object = sfile
            Dim fn1 As Object = System.IO.Path.GetFileNameWithoutExtension(filenamefull)
            Dim dr As Object = System.IO.Path.GetDirectoryName(filenamefull)
            gis_type = get_shapefile_type_without_opening_file(dr & "\" & fn1 & ".dbf")
            If gis_type = 1 Then
                iconid = 7
            ElseIf gis_type = 2 Then
                iconid = 8
            Else
                MsgBox("This shapefile cannot be added to the project. It must be a landscape feature or biodiversity monitoring shapefile.", vbOKOnly + vbCritical, "Invalid shapefile")
                Exit Sub
            End If

        End If

        Dim dbengine1 As New DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset

        db = dbengine1.OpenDatabase(current_project)

        Dim sql As String
        ' Single quotes in the path are doubled, so "D:\site's data\a.mdb" stays inside the SQL
        ' string literal. The match is on the full path exactly as stored.
        sql = "SELECT * from [A01 Project files] where [File name] = '" & sfile.Replace("'", "''") & "'"

        rs = db.OpenRecordset(sql)
        If Not rs.EOF Then
            MsgBox("That file has already been added to the project", vbOKOnly + vbInformation, "File already in project")
            ' For a duplicate, the existing record's id comes from get_layer_dbid_from_filename
            ' and is used to find and select its node.
            Dim file_dbid As Object = get_layer_dbid_from_filename(sfile)
            Dim rNode As TreeNode = Nothing
            Try
                For Each rNode In TreeView1.Nodes.Find(tname & "~" & file_dbid, True)
                Next
            Catch
                rNode = TreeView1.Nodes(0)
            End Try
            TreeView1.SelectedNode = rNode
            rs.Close()
        Else
            ' File name, Type and GIS Type are written, and FileID is left to the table. Data and
            ' monitoring files store GIS type 0.
            rs.AddNew()
            rs.Fields("File name").Value = sfile

            If tp = 1 Then
                rs.Fields("Type").Value = "Data"
            ElseIf tp = 2 Then
                rs.Fields("Type").Value = "BioMonData"
            ElseIf tp = 3 Then
                rs.Fields("Type").Value = "Layer"
            End If
            rs.Fields("GIS Type").Value = gis_type
            rs.Update()
            rs.Close()
            sql = "SELECT * from [A01 Project files]"
            rs = db.OpenRecordset(sql)
            ' As in add_file_to_FEAST_project_tree, the new FileID is taken from the last row of
            ' the whole table.
            rs.MoveLast()
            Dim fid As Object = rs.Fields("FileID").Value
            rs.Close()

            Dim rNode As TreeNode
            rNode = Nothing
            Try
                For Each rNode In TreeView1.Nodes.Find(tname & "~0", True)
                Next
            Catch
                rNode = TreeView1.Nodes(0)
            End Try

            Dim fn As Object = System.IO.Path.GetFileNameWithoutExtension(sfile)

            rNode.Nodes.Add(tname & "~" & fid, fn, iconid, iconid)
            Try
                For Each rNode In TreeView1.Nodes.Find(tname & "~" & fid, True)
                Next
            Catch
                rNode = TreeView1.Nodes(0)
            End Try

            TreeView1.SelectedNode = rNode
        End If
        'get details of file added and report to screen
100:
        report_hub()

        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        delete_file_from_project()
    End Sub
    ''' <summary>
    ''' Removes the selected file's record from the project, and its node from the tree. A data or
    ''' monitoring file marked current is refused. So is any file that a row in [M02 Map details]
    ''' names as its source or baseline, in which case the user may see a list of those layers. The
    ''' file on disk is not touched here.
    ''' </summary>
    Private Sub delete_file_from_project()
        'deletes selected file from FEAST project file table tree
        Dim node_type As Object = get_details_from_node(TreeView1.SelectedNode, 1)
        Dim node_id As Object = CInt(get_details_from_node(TreeView1.SelectedNode, 2))

        Dim dbengine1 As New DAO.DBEngine
        Dim db As DAO.Database
        Dim rs, rs2 As DAO.Recordset
        Dim sql, sql2 As String

        db = dbengine1.OpenDatabase(current_project)

        ' The id comes from the node key through CInt, so only a whole number goes into the SQL
        ' text.
        sql = "SELECT * from [A01 Project files] where [FileID] = " & node_id
        rs = db.OpenRecordset(sql)

        Dim file_kind As Object
        ' Any type other than Data or BioMonData counts as a layer, and layers skip the
        ' current-file check.
        If rs.Fields("Type").Value = "Data" Then
            file_kind = "feature data"
        ElseIf rs.Fields("Type").Value = "BioMonData" Then
            file_kind = "biodiversity monitoring data"
        Else
            file_kind = "Layer"
        End If

        If file_kind <> "Layer" Then
            If rs.Fields("Current").Value = "Y" Then
                MsgBox("This is a current " & file_kind & " file. Please set another " & file_kind & " file to the current file before removing this one from the project", vbOKOnly + vbCritical, "Cannot remove a current file")
                ' The jump goes straight to the cleanup, which closes rs and the database.
                GoTo 100
            End If
        End If

        Dim exists As Object

        ' A match on either column blocks removal. Only the presence of a row matters here, not
        ' how many there are.
        sql2 = "SELECT * from [M02 Map details] where [Source FileID] = " & node_id & " or [Baseline FileID] = " & node_id
        rs2 = db.OpenRecordset(sql2)
        exists = False
        If Not rs2.EOF Then
            exists = True
        End If
        rs2.Close()

        If exists = True Then
            'this file is being used as a source data file for a layer(s) so can't be removed from the project until those layers have been removed

            Dim ans As Object = MsgBox("This file is used as source data file for one or more map layers. Please amend or remove these map layers first. Do you want to see a list of these map layers?", vbQuestion + vbYesNo, "Data file is a source for a map")
            If ans = vbYes Then
                sql2 = "SELECT * from [M02 Map details] where [Source FileID] = " & node_id & " or [Baseline FileID] = " & node_id
                rs2 = db.OpenRecordset(sql2)
                ' MoveLast fills RecordCount before the listing loop, which then adds one name per
                ' line. Three layers give three lines.
                rs2.MoveLast()
                Dim nrows As Object = rs2.RecordCount
                rs2.MoveFirst()

                'list maplayers
                Dim maplayerlist As Object = ""
                Dim i As Object = 0
                Do
                    i = i + 1
                    If maplayerlist <> "" Then
                        maplayerlist = maplayerlist & vbNewLine
                    End If
                    maplayerlist = maplayerlist & System.IO.Path.GetFileNameWithoutExtension(rs2.Fields("File name").Value)
                    If i = nrows Then
                        Exit Do
                    End If
                    rs2.MoveNext()
                Loop

                rs2.Close()
                MsgBox("Map layers which have this data file as source of data (for current or baseline values):" & vbNewLine & vbNewLine & maplayerlist, vbInformation, "Map layers")
            End If

        Else

            ' Deletes the row that rs is positioned on, which is the one record matched by FileID.
            rs.Delete()

            Dim rNode As TreeNode = Nothing
            Try
                ' The node is found by the same letter and id as the deleted record, for example
                ' "D~7". It is selected so it can be removed, and the root is selected afterwards.
                For Each rNode In TreeView1.Nodes.Find(node_type & "~" & node_id, True)
                Next
            Catch
            End Try
            TreeView1.SelectedNode = rNode

            TreeView1.Nodes.Remove(TreeView1.SelectedNode)
            TreeView1.SelectedNode = TreeView1.Nodes(0)
            report_hub()

        End If
100:
        rs.Close()
        rs = Nothing
        rs2 = Nothing
        db.Close()
        db = Nothing


    End Sub

    Private Sub OpenFEASTProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFEASTProjectToolStripMenuItem.Click
        'open a FEAST project file  
        Dim sfile As Object = open_User_file_dialog(OpenFileDialog1, 0)

        If sfile = "" Then
            Exit Sub
        End If

        open_project(sfile)

    End Sub
    ''' <summary>
    ''' Loads a project path into the explorer. The order matters: reset_project_tree restores the
    ''' category nodes, then current_project is set because load_project_tree opens that path. The
    ''' path also goes to the status bar and the recent-files list, and the project-only commands
    ''' are enabled.
    ''' </summary>
    Private Sub open_project(ByVal sfile)
        reset_project_tree()
        current_project = sfile
        load_project_tree()
        ToolStripStatusLabel1.Text = current_project
        ToolStripSplitButton1.Enabled = True
        ' The path is added to the recent files first, and then the menu is rebuilt so it appears
        ' there at once.
        add_to_recent_files(sfile)
        recent_files_menu()
        ToolStripButton12.Enabled = True
        ToolStripButton14.Enabled = True
        ZipUpProjectFilesToolStripMenuItem.Enabled = True
        SaveFEASTProjectAsToolStripMenuItem.Enabled = True
        OpenFileLocationToolStripMenuItem.Enabled = True

    End Sub

    ''' <summary>
    ''' Opens the data import and synchronisation tool on the open project, with the explorer hidden
    ''' as for the map viewer. The tree is then rebuilt, since the import may add layers to the
    ''' project.
    ''' </summary>
    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        ' If the sync dialog throws, the explorer is shown again but the tree is not rebuilt.
        Try
            Dim frm As New frmDataSync
            frm.Location = Me.Location
            Me.Hide()
            frm.ShowDialog()
            Me.Show()
            open_project(current_project)
        Catch ex As Exception
            Me.Show()
        End Try
    End Sub
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        OpenFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs)

    End Sub

    ''' <summary>
    ''' Creates a new blank project at the chosen path and loads it with the same steps as
    ''' open_project. The zip, sync, save-as and open-location commands are not enabled here.
    ''' </summary>
    Private Sub NewFEASTProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewFEASTProjectToolStripMenuItem.Click
        Dim sfile As Object = save_User_file_dialog(SaveFileDialog1, 2, False, True)

        If sfile = "" Then
            Exit Sub
        End If

        CreateNewMDB_FEAST(sfile, 64, 2)

        reset_project_tree()
        current_project = sfile
        load_project_tree()
        ToolStripStatusLabel1.Text = current_project
        ToolStripSplitButton1.Enabled = True
        add_to_recent_files(sfile)
        recent_files_menu()

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        NewFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs)

    End Sub

    ''' <summary>
    ''' Each of the ten recent-file items opens the path in its own slot of recent_files.
    ''' </summary>
    Private Sub File1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File1ToolStripMenuItem.Click
        open_project(recent_files(1))
    End Sub

    Private Sub File2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File2ToolStripMenuItem.Click
        open_project(recent_files(2))
    End Sub

    Private Sub File3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File3ToolStripMenuItem.Click
        open_project(recent_files(3))

    End Sub

    Private Sub File4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File4ToolStripMenuItem.Click
        open_project(recent_files(4))

    End Sub

    Private Sub File5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File5ToolStripMenuItem.Click
        open_project(recent_files(5))

    End Sub

    Private Sub File6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File6ToolStripMenuItem.Click
        open_project(recent_files(6))

    End Sub

    Private Sub File7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File7ToolStripMenuItem.Click
        open_project(recent_files(7))

    End Sub

    Private Sub File8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File8ToolStripMenuItem.Click
        open_project(recent_files(8))

    End Sub

    Private Sub File9ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File9ToolStripMenuItem.Click
        open_project(recent_files(9))

    End Sub

    Private Sub File10ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File10ToolStripMenuItem.Click
        open_project(recent_files(10))

    End Sub

    ''' <summary>
    ''' Zips the open project's files into a file chosen by the user. The folder of the chosen zip
    ''' is remembered both in memory and in the registry, so the next zip or extract starts there.
    ''' </summary>
    Private Sub ZipUpProjectFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZipUpProjectFilesToolStripMenuItem.Click
        If current_project = "" Then
            MsgBox("No project file is open.", vbOKOnly + vbCritical, "Cannot zip files")
            Exit Sub
        End If
        ''creates a save dialog
        Dim saveFileDialogZip = New SaveFileDialog()

        'Provides a filter for only zip files
        saveFileDialogZip.Filter = "Zip file (*.zip)|*.zip"
        'Dislays a title for the dialog
        saveFileDialogZip.Title = "Save Zip file"

        ' If previous folder is still not set then defaults to desktop setting
        If lastpath_zip_open = "" Then
            saveFileDialogZip.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            'Else Sets the initial directory name to the value of the last open savepath variable loaded from registry into memory
        Else
            saveFileDialogZip.InitialDirectory = lastpath_zip_open
        End If

        ' Cancel ends the routine before any path is stored.
        If saveFileDialogZip.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            'save was cancelled
            Exit Sub
        End If

        'If FileName <> "" then sets sfile to be the name display in Filename box
        Dim sfile As Object
        If saveFileDialogZip.FileName <> "" Then
            sfile = saveFileDialogZip.FileName
        Else
            Exit Sub
        End If

        Dim sfileout As Object = sfile

        'reads the path part of entry in memory using getdirectoryname and sets the last path zip variable to it
        'Stores path part of entry permanently in registry under the application product name "FEAST"
        lastpath_zip_open = System.IO.Path.GetDirectoryName(sfile)

        ' SaveSetting writes under the application's product name in a section called Settings.
        ' The extract routine reads and writes the same key.
        SaveSetting(Application.ProductName, "Settings", "lastpath_zip_open", lastpath_zip_open)

        ' project_zip receives only the target path, and works on the open project.
        project_zip(sfileout)

    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        ZipUpProjectFilesToolStripMenuItem_Click(sender, New System.EventArgs)

    End Sub

    ''' <summary>
    ''' Extracts a project from a zip file. The user picks the zip, find_project_file_in_zip checks
    ''' it before going further, and the user then picks a target folder. project_unzip returns the
    ''' path of the extracted project file, which the user may then open.
    ''' </summary>
    Private Sub ExtractZippedProjectFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtractZippedProjectFilesToolStripMenuItem.Click
        Dim lzip As Object
        Dim Openfilesave As New OpenFileDialog
        'Creates an open file dialog
        'Provides a filter for only zip files
        Openfilesave.Filter = "Zip file (*.zip)|*.zip"
        ' Displays the dialog's title
        Openfilesave.Title = "Open Zip file"

        ' If previous folder is still not set then defaults to desktop setting
        If lastpath_zip_open = "" Then
            Openfilesave.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

            'Else Sets the initial directory name to the value of the last open savepath variable loaded from registry into memory
        Else
            Openfilesave.InitialDirectory = lastpath_zip_open
        End If
        'Displays the open file dialog
        Openfilesave.ShowDialog()

        ' If FileName <>"" sets lzip to the file name displayed in File name box on dialog, let's it be used in extract code,
        ' reads the path part of entry in memory using getdirectory name and sets the last path zip variable to this
        ' Saves the permanent path under application name FEAST

        If Openfilesave.FileName <> "" Then
            ' The result of ShowDialog is not read. A cancelled dialog leaves FileName at its
            ' initial empty value, which ends the routine here.
            lzip = Openfilesave.FileName
        Else
            Exit Sub
        End If
        lastpath_zip_open = System.IO.Path.GetDirectoryName(lzip)
        Dim lzipout As Object = lzip

        SaveSetting(Application.ProductName, "Settings", "lastpath_zip_open", lastpath_zip_open)

        ' A False result stops before any folder is asked for.
        Dim chk As Object = find_project_file_in_zip(lzipout)
        If chk = False Then
            Exit Sub
        End If


        Dim fd As String

        ' following code opens FolderBrowserDialog

        Dim fo As New FolderBrowserDialog

        fo.Description = _
                   "Extract project files to folder:"
        fo.SelectedPath = lastpath_zip_folder


        ' series of steps that defines the folder location to where we will extract the project files.
        ' Via navigating using the Browse button any suitable location can be used.

        If DialogResult.OK = fo.ShowDialog() Then

            ' lzipout is the name of the zip file from which we extract the project files

            fd = fo.SelectedPath

            ' The chosen folder is stored for next time, both in memory and under Settings in the
            ' registry.
            lastpath_zip_folder = fd
            ' the selected path is becoming the default path for the next time we want to go to the FolderBrowser dialog this time and open it in the folder
            ' selected the last time

            SaveSetting(Application.ProductName, "Settings", "lastpath_zip_folder", lastpath_zip_folder)

        Else
            Exit Sub
        End If
        'fd is the name of the folder where the project files are to be placed
        Dim fullprojfile As Object = project_unzip(lzipout, fd)

        ' A Nothing result means no project file path came back from the extraction, and nothing
        ' more happens. Otherwise the user may open the project, and its folder becomes the stored
        ' project path.
        If Not IsNothing(fullprojfile) Then
            Dim ans As Object = MsgBox("Open project file?", vbYesNo + vbQuestion, "Open extracted project")
            If ans = vbYes Then
                current_project = fullprojfile
                lastpath_project = System.IO.Path.GetDirectoryName(fullprojfile)


                SaveSetting(Application.ProductName, "Settings", "lastpath_project", lastpath_project)

                open_project(current_project)
            End If
            Exit Sub

        Else
            Exit Sub

        End If

    End Sub

    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        ExtractZippedProjectFilesToolStripMenuItem_Click(sender, New System.EventArgs)

    End Sub

    ''' <summary>
    ''' Lets the user choose a new project path. That path then becomes current_project and is
    ''' loaded as the open project.
    ''' </summary>
    Private Sub SaveFEASTProjectAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFEASTProjectAsToolStripMenuItem.Click
        Dim sfile As Object = save_User_file_dialog(SaveFileDialog1, 2, True, True)

        If sfile = "" Then
            Exit Sub
        End If

        current_project = sfile

        open_project(current_project)

    End Sub

    ''' <summary>
    ''' Opens the folder of the open project in the system file browser. With no project open, it
    ''' uses the folder of current_fmdb instead.
    ''' </summary>
    Private Sub OpenFileLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileLocationToolStripMenuItem.Click
        Dim fldr As Object

        If (current_project <> "") Then
            fldr = System.IO.Path.GetDirectoryName(current_project)
        Else
            fldr = System.IO.Path.GetDirectoryName(current_fmdb)
        End If
        Dim newProc As New System.Diagnostics.Process()
        ' UseShellExecute lets the shell open a folder path with its default handler, rather than
        ' trying to run the path as a program.
        newProc.StartInfo = New System.Diagnostics.ProcessStartInfo(fldr) With {.UseShellExecute = True, .WindowStyle = ProcessWindowStyle.Normal}
        newProc.Start()
    End Sub
    Private Sub SetAsCurrentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAsCurrentToolStripMenuItem.Click
        set_as_current()
    End Sub
    ''' <summary>
    ''' Marks the selected file as current, rebuilds the tree so the icons show the new status, and
    ''' selects and reports on the same file again.
    ''' </summary>
    Private Sub set_as_current()
        ' The key is kept before the rebuild, because reset_project_tree replaces every node and
        ' the old SelectedNode is no longer part of the tree.
        Dim nd As Object = TreeView1.SelectedNode.Name
        Dim file_type, fileid As Object
        fileid = CInt(get_details_from_node(TreeView1.SelectedNode, 2))
        ' Index 2 gives the stored Type text, which is mapped to 1 for Data and 2 for BioMonData.
        ' Any other type stays 0.
        file_type = get_project_file_details_using_FileID(fileid, 2)

        Dim dt As Object = 0
        If file_type = "Data" Then
            dt = 1
        End If
        If file_type = "BioMonData" Then
            dt = 2
        End If
        ' The last argument is 1 here and 2 in set_as_baseline. The two routines are otherwise
        ' identical.
        set_data_file_status(fileid, dt, 1)

        reset_project_tree()
        load_project_tree()

        Dim rn As Object = Nothing
        Try
            ' Finds the node again by its saved key, for example "D~7". If Find throws, the root
            ' is selected instead.
            For Each rn In TreeView1.Nodes.Find(nd, True)
            Next
        Catch
            rn = TreeView1.Nodes(0)
        End Try

        TreeView1.SelectedNode = rn

        report_hub()
    End Sub
    Private Sub SetAsBaselineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAsBaselineToolStripMenuItem.Click
        set_as_baseline()
    End Sub
    ''' <summary>
    ''' Marks the selected file as baseline and refreshes the tree and report, in the same steps as
    ''' set_as_current.
    ''' </summary>
    Private Sub set_as_baseline()
        Dim nd As Object = TreeView1.SelectedNode.Name
        Dim file_type, fileid As Object
        fileid = CInt(get_details_from_node(TreeView1.SelectedNode, 2))
        file_type = get_project_file_details_using_FileID(fileid, 2)

        Dim dt As Object = 0
        If file_type = "Data" Then
            dt = 1
        End If
        If file_type = "BioMonData" Then
            dt = 2
        End If
        set_data_file_status(fileid, dt, 2)

        reset_project_tree()
        load_project_tree()

        Dim rn As Object = Nothing
        Try
            For Each rn In TreeView1.Nodes.Find(nd, True)
            Next
        Catch
            rn = TreeView1.Nodes(0)
        End Try

        TreeView1.SelectedNode = rn

        report_hub()
    End Sub

    ''' <summary>
    ''' Saves a copy of the selected data or monitoring file under a new name and adds that copy to
    ''' the project. The matching shared path, current_fmdb or current_BMDB, holds the selected file
    ''' only while the save dialog runs, and is restored afterwards.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim sfile As Object
        Dim fileid As Object = CInt(get_details_from_node(TreeView1.SelectedNode, 2))
        Dim file_type As Object = get_project_file_details_using_FileID(fileid, 2)

        Dim dt As Object = 0
        If file_type = "Data" Then
            dt = 1
        End If
        If file_type = "BioMonData" Then
            dt = 2
        End If

        ' Only Data takes this branch. Every other type, including a layer's, takes the monitoring
        ' branch below.
        If dt = 1 Then
            Dim hold As Object = current_fmdb
            current_fmdb = get_project_file_details_using_FileID(fileid, 1)
            sfile = save_User_file_dialog(SaveFileDialog1, 1, True, False)
            If sfile <> "" Then
                ' A node for the copy is added only when the project record was written.
                Dim retval As Object = add_file_to_FEAST_project(1, sfile)
                If retval = True Then
                    add_file_to_FEAST_project_tree(1, sfile)
                End If

            End If
            current_fmdb = hold

        Else
            Dim hold As Object = current_BMDB
            current_BMDB = get_project_file_details_using_FileID(fileid, 1)
            sfile = save_User_file_dialog(SaveFileDialog1, 3, True, False)
            If sfile <> "" Then
                Dim retval As Object = add_file_to_FEAST_project(2, sfile)
                If retval = True Then
                    add_file_to_FEAST_project_tree(2, sfile)
                End If

            End If
            current_BMDB = hold

        End If

    End Sub

    ''' <summary>
    ''' The toolbar buttons repeat the context-menu commands for the selected node.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        set_as_current()
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        set_as_baseline()

    End Sub
End Class
