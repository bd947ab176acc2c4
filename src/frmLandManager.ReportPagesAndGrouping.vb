Imports System.IO

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    '***** webbrowser hyperlink events*****
    Private Sub WebBrowser1_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Dim fm_id, objid2, rowclickint, ht_colint, n
        Dim pad As Object
        Dim url As String = e.Url.ToString
        n = url.LastIndexOf("/")
        ' Links that start with "http" open in the default browser. All other links are sorted by
        ' their last three characters.
        Select Case url.Substring(0, 4)
            Case "http"
                ' Cancelling keeps the embedded control on the report. The shell opens the link in
                ' its own window instead.
                e.Cancel = True

                Dim browser = New Process
                Dim runWeb = New ProcessStartInfo(url)

                With runWeb
                    ' Shell execute opens a URL or .htm path with its registered handler.
                    .UseShellExecute = True
                    .WindowStyle = ProcessWindowStyle.Normal
                End With

                browser.StartInfo = runWeb
                browser.Start()


            Case Else
                ' Known link types are sbl, map, def and sal. Anything else loads in the control.
                Select Case url.Substring(url.Length - 3)

                    Case "sbl"
                        e.Cancel = True

                        ' The current cell of the visible grid decides the feature. With no
                        ' current cell the code falls back to column 1, row 0.
                        If DGV_Single.Visible = True Then
                            If IsNothing(DGV_Single.CurrentCell) Then
                                ht_colint = 1
                                rowclickint = 0
                            Else
                                ht_colint = DGV_Single.CurrentCell.ColumnIndex
                                rowclickint = DGV_Single.CurrentCell.RowIndex
                            End If
                        Else
                            If IsNothing(DGV_Group.CurrentCell) Then
                                ht_colint = 1
                                rowclickint = 0
                            Else
                                ht_colint = DGV_Group.CurrentCell.ColumnIndex
                                rowclickint = DGV_Group.CurrentCell.RowIndex
                            End If
                        End If
                        ' If neither grid is visible, -100 is passed to the report.
                        fm_id = -100

                        If DGV_Single.Visible = True Then

                            If DGV_Single.Rows(rowclickint).Visible = False Then
                                rowclickint = 0 ' if the user clicks on the fm name and the FM is invisible, default to the first row
                            End If

                            ' Setting CurrentCell raises CurrentCellChanged when the cell really
                            ' changes, and that handler also runs parameter_report_local.
                            DGV_Single.CurrentCell = DGV_Single.Item(ht_colint, rowclickint)

                            ' In the single grid each row is a feature, and its id is in column 0.
                            fm_id = CInt(DGV_Single.Rows(rowclickint).Cells(0).Value)

                        ElseIf DGV_Group.Visible = True Then

                            ' In the group grid each column is a feature. The column Name must
                            ' parse as an integer id, or CInt throws.
                            If DGV_Group.Columns.Item(ht_colint).visible = False Then ' if the user clicks on an FM in the FM row and the FM is invisible, default to the first FM
                                ht_colint = 1
                            End If

                            DGV_Group.CurrentCell = DGV_Group.Item(ht_colint, rowclickint)


                            fm_id = CInt(DGV_Group.Columns.Item(ht_colint).Name)
                        End If


                        parameter_report_local(fm_id) ' saveflag = 0 means we come straight to the report this is not an impact update
                    Case "map"
                        ' sub to create a new tab to fire up the spatial data
                        geobutton()
                        e.Cancel = True
                    Case "def"
                        current_group = Nothing
                        ' The file name without its extension must be a whole number, e.g.
                        ' ".../123.def" gives 123, or CInt throws.
                        pad = Path.GetFileNameWithoutExtension(url) ' removes the extension
                        objid2 = CInt(pad)

                        e.Cancel = True

                        ' definition_html runs before the shell opens this page, outside the
                        ' embedded control.
                        Dim definition_path As Object = LAD_path & "\definition.htm"
                        definition_html(objid2)

                        Dim definition_web = New Process
                        Dim runWeb = New ProcessStartInfo(definition_path)
                        With runWeb
                            .UseShellExecute = True
                            .WindowStyle = ProcessWindowStyle.Normal
                        End With

                        definition_web.StartInfo = runWeb
                        definition_web.Start()

                    Case "sal"
                        '' following code selects the feature type for impact updates
                        e.Cancel = True
                        ' This is the same feature selection as the sbl case. Keep the two in
                        ' step.
                        If DGV_Single.Visible = True Then
                            If IsNothing(DGV_Single.CurrentCell) Then
                                ht_colint = 1
                                rowclickint = 0
                            Else
                                ht_colint = DGV_Single.CurrentCell.ColumnIndex
                                rowclickint = DGV_Single.CurrentCell.RowIndex
                            End If
                        Else
                            If IsNothing(DGV_Group.CurrentCell) Then
                                ht_colint = 1
                                rowclickint = 0
                            Else
                                ht_colint = DGV_Group.CurrentCell.ColumnIndex
                                rowclickint = DGV_Group.CurrentCell.RowIndex
                            End If
                        End If
                        fm_id = -100

                        If DGV_Single.Visible = True Then

                            If DGV_Single.Rows(rowclickint).Visible = False Then
                                rowclickint = 0 ' if the user clicks on the fm name and the FM is invisible, default to the first row
                            End If

                            DGV_Single.CurrentCell = DGV_Single.Item(ht_colint, rowclickint)

                            fm_id = CInt(DGV_Single.Rows(rowclickint).Cells(0).Value)

                        ElseIf DGV_Group.Visible = True Then

                            If DGV_Group.Columns.Item(ht_colint).visible = False Then ' if the user clicks on an FM in the FM row and the FM is invisible, default to the first FM
                                ht_colint = 1
                            End If

                            DGV_Group.CurrentCell = DGV_Group.Item(ht_colint, rowclickint)


                            fm_id = CInt(DGV_Group.Columns.Item(ht_colint).Name)
                        End If
                        'saveflag = 0 means we come straight to the report this is not an impact update
                        parameter_report_local(fm_id)
                    Case Else

                        ' its a link we don't recognise - leave the link to be loaded
                End Select

        End Select

    End Sub
    Private Sub DGV_Single_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV_Single.CurrentCellChanged

        If Not DGV_Single Is Nothing Then
            ' CurrentRow is Nothing when the grid has no rows, so no report is built then.
            If Not DGV_Single.CurrentRow Is Nothing Then
                Dim col_int As Object = DGV_Single.CurrentCell.ColumnIndex
                Dim row_int As Object = DGV_Single.CurrentCell.RowIndex
                Dim item_text As Object = DGV_Single.Rows(row_int).Cells(col_int).Value
                Dim id_int As Object = CInt(DGV_Single.Rows(row_int).Cells(0).Value)
                parameter_report_local(id_int)
            End If
        End If

    End Sub

    Private Sub DGV_Group_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV_Group.CurrentCellChanged
        Dim col_int
        If Not DGV_Group Is Nothing Then

            ' The feature id comes from the current column's Name, not from a cell value.
            If Not DGV_Group.CurrentRow Is Nothing Then

                col_int = DGV_Group.CurrentCell.ColumnIndex
                Dim id_int As Object = CInt(DGV_Group.Columns.Item(col_int).Name)
                parameter_report_local(id_int)
            End If
        End If

    End Sub

    Private Sub AutomaticToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticToolStripMenuItem.Click
        AutomaticToolStripMenuItem.Checked = True
        VerticalToolStripMenuItem.Checked = False
        HorizontalToolStripMenuItem.Checked = False

        ' A stored 0 means automatic. The split is horizontal when the group grid is showing,
        ' otherwise vertical.
        SaveSetting(Application.ProductName, "Settings", "FLMInfoSplit", 0)
        If DGV_Group.Visible = True Then
            SplitContainer1.Orientation = Orientation.Horizontal
        Else
            SplitContainer1.Orientation = Orientation.Vertical
        End If

    End Sub

    ''' <summary>
    ''' This deletes every group and its dependent data, makes one group called "New Group", and
    ''' puts every Land row into it.
    ''' </summary>
    Private Sub SingleGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SingleGroupToolStripMenuItem.Click

        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbw As DAO.DBEngine
        Dim new_group_name
        Dim new_group_id
        Dim i, cnt, x
        Dim rs As DAO.Recordset

        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to create a new group.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        x = MsgBox("This will automatically sort features into a single group. This will delete any existing groups and create new groups. Are you sure you want to proceed?", MsgBoxStyle.Question + vbYesNoCancel, "Automatically Group Features")

        ' Only Yes carries on to the deletion.
        If x = MsgBoxResult.Cancel Or x = MsgBoxResult.No Then Exit Sub

        dbw = New DAO.DBEngine
        db = dbw.OpenDatabase(current_fmdb, False, False)

        strSQL = "SELECT * from [Groups]"

        rs = db.OpenRecordset(strSQL)

        ' When Groups is empty nothing changes: no new group is made and Land rows keep their GID.
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
        Else
            Cursor.Current = Cursors.WaitCursor
            ' The tree and grids stay hidden while the database is rewritten. They are shown again
            ' only after the tree is reloaded.
            TreeView.Visible = False
            DGV_Group.Visible = False
            DGV_Single.Visible = False
            ' DAO only counts the records it has visited, so MoveLast is needed before RecordCount
            ' gives the full count, and MoveFirst goes back to the start.
            rs.MoveLast()
            cnt = rs.RecordCount
            rs.MoveFirst()

            i = 0
            ' Both loops stop on the count taken above rather than on EOF. Each group's dependent
            ' tables are cleared by its GID before any group row is deleted below.
            Do
                i = i + 1
                ' get rid of all the group dependent tables
                delete_group(rs.Fields("GID").Value, 2)
                rs.MoveNext()
                If i = cnt Then Exit Do
            Loop

            rs.MoveFirst()

            i = 0
            Do
                i = i + 1
                ' After Delete there is no current record until MoveNext.
                rs.Delete()
                rs.MoveNext()
                If i = cnt Then Exit Do
            Loop

            ' Define a group name
            new_group_name = "New Group"

            rs.AddNew()

            rs.Fields("Group name").Value = new_group_name

            rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)


            ' The new group's id is looked up after rs.Update, so the row must already be saved
            ' when get_new_group_details runs.
            new_group_id = get_new_group_details(1)
            save_group_level(new_group_id, 1, 0)

            rs.Close()

            rs = Nothing

            strSQL = "SELECT * from [Land]"

            rs = db.OpenRecordset(strSQL)

            If rs.EOF Then
                rs.Close()
            Else
                rs.MoveLast()
                cnt = rs.RecordCount
                rs.MoveFirst()

                i = 0
                Do
                    i = i + 1
                    rs.Edit()
                    ' Every Land row gets the new group's id, whatever group it was in before.
                    rs.Fields("GID").Value = new_group_id ' assign it to the new group
                    rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
                    rs.MoveNext()
                    If i = cnt Then Exit Do
                Loop
                rs.Close()
                rs = Nothing
            End If

            ' The database is closed before the tree is reloaded from the file.
            db.Close()
            db = Nothing

            ' this sub moved from saveFMDBdetails form to here in v1p0p2p6
            ' loads all the groups from the fm database into the TreeView object
            Load_LFM_Groups(TreeView)

            ' loads all the fm items from the fm database into the TreeView object
            Load_LFM_Items(TreeView)

            TreeView.ExpandAll()

            Cursor.Current = Cursors.Default
            TreeView.Visible = True
            DGV_Group.Visible = True
            DGV_Single.Visible = True

        End If

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        ' While tab_skip is 1, tab changes do not rebuild or reload a report.
        If tab_skip = 1 Then
            Exit Sub
        End If

        ' With no database open, no report page is loaded.
        If current_fmdb = "" Then
            Exit Sub ' if we aren't loading a new FM db then don't display the web page
        End If

        report_display()

    End Sub
    Private Sub report_display()

        ' If TabControl2 has neither index 0 nor 1 selected, fn stays as the parameter report and
        ' WebBrowser2 shows that page.
        Dim fn As Object = LAD_path & "\parameter_rep.htm"
        If Me.TabControl1.SelectedIndex = 0 Then
            fn = LAD_path & "\parameter_rep.htm"
            WebBrowser1.Navigate(fn)
        ElseIf Me.TabControl1.SelectedIndex = 1 Then
            ' we need to check here whether the user is using impacts or not
            If US_DisplayImpactsLFM = False Then
                Me.TabControl2.Visible = False
                Dim tab As TabPage = Me.TabControl1.SelectedTab
                If tab IsNot Nothing AndAlso Not tab.Controls.Contains(Me.WebBrowser2) Then
                    tab.Controls.Add(Me.WebBrowser2)
                End If
                fn = LAD_path & "\lfm_impacts_off.htm"
            Else
                Me.TabControl2.Visible = True
                Dim tab As TabPage = Me.TabControl2.SelectedTab
                ' A control can belong to only one parent, so adding WebBrowser2 to this tab moves
                ' it off any tab it was shown on before.
                If tab IsNot Nothing AndAlso Not tab.Controls.Contains(Me.WebBrowser2) Then
                    tab.Controls.Add(Me.WebBrowser2)
                End If
                ' While a manual save is pending, the save prompt replaces both impact sub-tabs.
                If US_AutoSave = False And saveflag = 1 Then
                    fn = LAD_path & "\impact_save.htm"
                ElseIf Me.TabControl2.SelectedIndex = 0 Then
                    fn = LAD_path & "\impact_icons.htm"
                ElseIf Me.TabControl2.SelectedIndex = 1 Then
                    fn = LAD_path & "\impact_data.htm"
                End If
            End If
            WebBrowser2.Navigate(fn)
        End If

    End Sub
    Public Sub impact_report_for_groups()

        Dim fn As String
        ' The wait cursor is not reset in this sub.
        Cursor.Current = Cursors.WaitCursor
        fn = LAD_path & "\impact_icons.htm"
        ' StreamWriter overwrites the file. Both impact pages are replaced with the same
        ' placeholder before the view refreshes.
        Using writer As StreamWriter = New StreamWriter(fn)
            General_header(writer, "core")

            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            writer.WriteLine("<h1 style=""text-align: left;"">Impacts</h1>")
            writer.WriteLine("<p>Select an individual feature to view impacts.</p>")
            writer.WriteLine("</div>")

            Endrep(writer)
        End Using

        fn = LAD_path & "\impact_data.htm"
        Using writer2 As StreamWriter = New StreamWriter(fn)
            General_header(writer2, "core")

            writer2.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            writer2.WriteLine("<h1 style=""text-align: left;"">Impacts</h1>")
            writer2.WriteLine("<p>Select an individual feature to view impacts.</p>")
            writer2.WriteLine("</div>")

            Endrep(writer2)
        End Using
        report_display()

    End Sub
    Public Sub impact_save_report(ByVal title)

        Dim fn As String

        fn = LAD_path & "\impact_save.htm"
        Using writer As StreamWriter = New StreamWriter(fn)
            General_header(writer, "core")

            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            ' The title is written into the HTML exactly as given.
            writer.WriteLine("<h1 style=""text-align: center;"">" & title & "</h1>")
            writer.WriteLine("<h2>Please <a href=save.sss>save</a> your data to display the impact report.</h2>")
            writer.WriteLine("<p>To switch on the auto-save function <a href=autosave.aus>click here</a> or select it on the options menu.<p>")
            writer.WriteLine("</div>")

            Endrep(writer)
        End Using
        Me.WebBrowser2.Navigate(fn)

    End Sub
    Public Sub setup_IHGrid()

        ' delete all rows and columns of the data table in the data grid - we'll build it from scratch each time
        Me.IHGrid.Columns.Clear()
        Me.IHGrid.Rows.Clear()

        ' Define the columns with object names and text displayed in the column header. For column, use a text box cell.
        ' the column name is the first thing the user sees
        Me.IHGrid.Columns.Add("", "") ' apparently every time you want to add a column you need to specify by two strings. The first is for the column name, the second is the text displayed on the column header

        Me.IHGrid.Rows.Add()
        Me.IHGrid.Rows.Add()
        Me.IHGrid.Rows.Add()
        Me.IHGrid.Rows.Add()

    End Sub

End Class
