' Fills WinForms list boxes, combo boxes, a grid and a tree view from DAO databases. Indicator,
' impact and feature records come from the database at efadb; groups, land and data records come
' from the one at current_fmdb. Each routine opens its own DBEngine and Database and builds a SQL
' string. It walks the recordset by counting up to RecordCount after a MoveLast/MoveFirst, then
' closes the database. The list and combo routines wrap each row in clsItemData as display text
' plus an ID. Several of them then select the item whose ItemData matches a module-level current
' ID, or else the first item. The Reflection import supplies Missing.Value, which is passed to
' OpenDatabase as an omitted connect argument.
Imports System.Reflection

Partial Module modLists
    ''' <summary>
    ''' Rebuilds lst with indicators from [A01 Indicator List], optionally filtered by Type, and
    ''' then selects current_IID. When user_selected is True, a row is kept only if
    ''' is_IID_selected_in_user_file returns "X"; otherwise is_indicator_selected_user_data decides.
    ''' whichID picks whether ItemData holds the IID (1) or the Original ID (any other value).
    ''' </summary>
    Public Sub FEAST_indicator_list_toolstrip_combobox(ByVal lst As ToolStripComboBox, ByVal Itype As String, ByVal whichID As Integer, ByVal user_selected As Boolean)
        'if whichID = 1 then whichID is IID
        'if whichID = 2 then whichID is original ID

        lst.Visible = False
        lst.Items.Clear()

        Dim str As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim checkinlist, x, i, selind As Object
        wrk = New DAO.DBEngine
        db = wrk.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' An empty Itype drops the WHERE clause, so every indicator type is read.
        If Itype = "" Then
            str = "SELECT * from [A01 Indicator List]"
        Else
            ' Single quotes are doubled so that a type such as Land's becomes 'Land''s' and stays
            ' one SQL literal.
            str = "SELECT * from [A01 Indicator List] where [Type] = '" & Replace(Itype, "'", "''") & "'"
        End If
        rst = db.OpenRecordset(str)
        If rst.EOF = False Then
            ' DAO RecordCount reflects only the rows visited so far, so the cursor moves to the
            ' end to get the full count before returning to the first row.
            rst.MoveLast()
            x = rst.RecordCount
            rst.MoveFirst()
            i = 0
            ' The loop counts rows against x instead of testing EOF. MoveNext runs before the exit
            ' test, so the cursor ends one past the last row.
            Do
                i += 1
                checkinlist = True
                If user_selected = True Then
                    Dim selected_flag As Object = is_IID_selected_in_user_file(rst.Fields("IID").Value)
                    If selected_flag = "X" Then
                        checkinlist = True
                    Else
                        checkinlist = False
                    End If
                Else
                    checkinlist = is_indicator_selected_user_data(rst.Fields("IID").Value)
                End If
                If checkinlist = True Then
                    If whichID = 1 Then
                        lst.Items.Add(New clsItemData(rst.Fields("Indicator name").Value, rst.Fields("IID").Value))
                    Else
                        lst.Items.Add(New clsItemData(rst.Fields("Indicator name").Value, rst.Fields("Original ID").Value))
                    End If
                End If

                rst.MoveNext()
                If i = x Then Exit Do
            Loop
        End If
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing


        ' Searches for the item whose ItemData equals current_IID. The last-index test stops the
        ' loop and selects item 0 when there is no match. Example: items with IDs 4, 9 and 12 and
        ' current_IID 9 select index 1; current_IID 7 selects index 0.
        If lst.Items.Count > 0 Then
            i = -1
            Do
                i += 1
                selind = CType(lst.Items(i), clsItemData).ItemData
                If selind = current_IID Then
                    lst.SelectedIndex = i
                    Exit Do
                End If
                If i = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If

            Loop

        End If
        lst.Visible = True
    End Sub


    ''' <summary>
    ''' Lists indicators whose name contains searchterm. With restrict True, each IID must pass
    ''' is_impact_in_current_file; otherwise every match is added. ItemData is the IID, which the
    ''' selection step compares with current_IID.
    ''' </summary>
    Public Sub impacts_list(ByVal lst As ListBox, ByVal searchterm As String, ByVal restrict As Boolean, ByVal icondetail_temp As Integer)
        'if restrict = true, then only include those that are in the user file
        'if not, then include all impacts
        Dim str As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset
        wrk = New DAO.DBEngine
        lst.Items.Clear()

        db = wrk.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Access LIKE uses * as its wildcard, so the term matches anywhere in the name. An empty
        ' searchterm gives '**', which matches every non-null name.
        str = "SELECT * from [A01 Indicator List] where [Indicator name] like '*" & Replace(searchterm, "'", "''") & "*'"

        rst = db.OpenRecordset(str)
        ' With no matches, the recordset is closed here and the database is still closed below;
        ' the empty list gets no selection.
        If rst.EOF = True Then
            rst.Close()
        Else
            Dim includeimpact As Object

            rst.MoveLast()
            Dim x = rst.RecordCount
            rst.MoveFirst()
            Dim i = 0
            Do
                i += 1

                If restrict = True Then
                    includeimpact = is_impact_in_current_file(rst.Fields("IID").Value)

                Else
                    includeimpact = True
                End If

                If includeimpact = True Then
                    lst.Items.Add(New clsItemData(rst.Fields("Indicator name").Value, rst.Fields("IID").Value))
                End If


                rst.MoveNext()

                If i = x Then Exit Do
            Loop
            rst.Close()

        End If
        rst = Nothing
        db.Close()
        db = Nothing

        ' Same match-or-first selection as in FEAST_indicator_list_toolstrip_combobox, against
        ' current_IID.
        If lst.Items.Count > 0 Then
            Dim i As Object
            Dim selind As Object
            i = -1
            Do
                i += 1
                selind = CType(lst.Items(i), clsItemData).ItemData
                If selind = current_IID Then
                    lst.SelectedIndex = i
                    Exit Do
                End If
                If i = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If

            Loop

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds grd's columns and rows from [F01 Features], with one row per distinct FID and the
    ''' FID column hidden. When showhidden is False, only rows whose Hidden field is 'N' are read.
    ''' </summary>
    Public Sub Feature_list_grid(ByVal grd As DataGridView, ByVal showhidden As Boolean)
        Dim str As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim found As Boolean
        wrk = New DAO.DBEngine
        db = wrk.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        str = ""
        If showhidden = True Then
            str = "SELECT * from [F01 Features]"
        Else
            str = "SELECT * from [F01 Features] where [Hidden] = 'N'"
        End If

        rst = db.OpenRecordset(str)
        grd.Rows.Clear()
        grd.Columns.Clear()
        grd.Columns.Add("FID", "FID ID")
        grd.Columns.Add("Feature", "Feature")
        grd.Columns.Add("Number", "Number of features")
        grd.Columns(0).Visible = False
        Dim i, j, p, k As Object
        rst.MoveLast()
        p = rst.RecordCount
        rst.MoveFirst()
        For i = 1 To p
            j = rst.Fields("Feature name").Value
            found = False
            ' Scans the rows already added so that a FID appearing on several records yields only
            ' one row. Example: records with FID 3, 5, 3 produce two rows, 3 and 5, and row 3
            ' holds the first record's name.
            For k = 0 To grd.Rows.Count - 1
                If grd.Rows(k).Cells(0).Value = rst.Fields("FID").Value Then
                    found = True
                    Exit For
                End If
            Next k

            If found = False Then
                ' Rows.Add() appends a blank row; its index is Count - 1, and that row is then
                ' filled.
                grd.Rows.Add()
                k = grd.Rows.Count - 1
                grd.Rows(k).Cells(0).Value = rst.Fields("FID").Value
                grd.Rows(k).Cells(1).Value = j
            End If
            rst.MoveNext()
        Next
        rst.Close()
        ' Column 1 is sized to fit its content once all rows exist.
        grd.AutoResizeColumn(1, DataGridViewAutoSizeColumnMode.AllCells)
        rst = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Fills lst with the impacts linked to feature FID in [I01 Feature-Impact]. The text is
    ''' get_indicator_details(IID, 1) and the ItemData is the IID. Unless show_inactive is True, an
    ''' impact is kept only when get_indicator_details(IID, 11) returns "Y".
    ''' </summary>
    Public Sub Impacts_for_feature_toolstripcombo(ByVal lst As ToolStripComboBox, ByVal FID As Integer, ByVal IID As Integer, ByVal show_inactive As Boolean)
        Dim str As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim x, i, selind As Object
        Dim active As Object
        wrk = New DAO.DBEngine
        db = wrk.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        str = "SELECT * from [I01 Feature-Impact] where [FID] = " & FID
        rst = db.OpenRecordset(str)
        lst.Items.Clear()
        ' With no linked impacts, everything is closed and the routine leaves with the list
        ' already cleared.
        If rst.EOF = True Then
            rst.Close()
            db.Close()
            rst = Nothing
            db = Nothing
            Exit Sub
        End If
        rst.MoveLast()
        x = rst.RecordCount
        rst.MoveFirst()
        For i = 1 To x
            active = "Y"
            If show_inactive = False Then active = get_indicator_details(rst.Fields("IID").Value, 11)

            If active = "Y" Then
                lst.Items.Add(New clsItemData(get_indicator_details(rst.Fields("IID").Value, 1), rst.Fields("IID").Value))
            End If
            rst.MoveNext()
        Next i
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing
        ' IID 0 selects the first item. A nonzero IID selects its match; when nothing matches, the
        ' selection is not set here, unlike the fallback to item 0 elsewhere in this module.
        If lst.Items.Count > 0 Then
            If IID = 0 Then
                lst.SelectedIndex = 0

            Else

                For i = 0 To lst.Items.Count - 1
                    selind = CType(lst.Items(i), clsItemData).ItemData
                    If selind = IID Then
                        lst.SelectedIndex = i
                        Exit For
                    End If

                Next i
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds a tree of groups under a Root node. It reads [Groups] once to find the highest Level,
    ''' then once per level from 1 upward, so each parent's node exists before its children are
    ''' attached. Node keys are "G" plus the GID, which is how a child finds its parent.
    ''' </summary>
    Public Sub Load_LFM_Groups(ByVal tvc As System.Windows.Forms.TreeView)
        tvc.Visible = False
        tvc.Nodes.Clear()
        Dim root As Object
        root = tvc.Nodes.Add("Root", "Land and features", 0, 1)
        Dim MaxLevel As Object
        Dim groupstr As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset

        wrk = New DAO.DBEngine
        db = wrk.OpenDatabase(current_fmdb, False, False, Missing.Value)
        groupstr = "SELECT * from [Groups]"
        rst = db.OpenRecordset(groupstr)
        If rst.EOF = True Then
            rst.Close()
        Else

            Dim i, j, x, k As Object
            'first find the maximum group level
            MaxLevel = 0
            rst.MoveLast()
            x = rst.RecordCount
            rst.MoveFirst()
            For i = 1 To x
                ' Null levels are ignored when finding the maximum.
                If IsDBNull(rst.Fields("Level").Value) = False Then
                    If rst.Fields("Level").Value > MaxLevel Then MaxLevel = rst.Fields("Level").Value
                End If

                rst.MoveNext()
            Next
            rst.Close()
            rst = Nothing
            j = 0
            ' The exit test follows each pass, so level 1 is always queried even when MaxLevel
            ' stays 0. Example: MaxLevel 3 queries levels 1, 2 and 3; a level with no rows is
            ' skipped and the next level still runs.
            Do
                j += 1
                'get the group details for the level
                groupstr = "SELECT * from [Groups] where [Level] = " & j
                rst = db.OpenRecordset(groupstr)
                If rst.EOF = True Then
                    rst.Close()
                Else
                    rst.MoveLast()
                    x = rst.RecordCount
                    rst.MoveFirst()
                    k = 0


                    Do
                        k += 1

                        ' Level 1 groups hang off Root. Deeper groups are added under
                        ' tvc.SelectedNode, which relies on Select_TV_node leaving the node keyed
                        ' "G" & Parent ID selected.
                        If j = 1 Then
                            tvc.Nodes("Root").Nodes.Add("G" & rst.Fields("GID").Value, rst.Fields("Group name").Value, 0, 1)
                        Else

                            Select_TV_node(tvc, "G" & rst.Fields("Parent ID").Value)
                            tvc.SelectedNode.Nodes.Add("G" & rst.Fields("GID").Value, rst.Fields("Group name").Value, 0, 1)


                        End If

                        rst.MoveNext()
                        If k = x Then Exit Do
                    Loop
                    rst.Close()
                    rst = Nothing
                End If
                If j >= MaxLevel Then Exit Do
            Loop
        End If

        tvc.Visible = True
        db.Close()
        db = Nothing

    End Sub
    ''' <summary>
    ''' Lists every group in [Groups] with GID as ItemData, optionally led by an "All" entry whose
    ''' ItemData is 0. It then selects the item matching GID or falls back to the first item; with
    ''' display_All set, GID 0 selects "All".
    ''' </summary>
    Public Sub land_groups_toolstripcombo(ByVal lst As ToolStripComboBox, ByVal display_All As Boolean, ByVal GID As Integer)
        lst.Items.Clear()
        Dim groupstr As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim i, x, selind As Object
        If display_All = True Then
            lst.Items.Add(New clsItemData("All", 0))
        End If

        wrk = New DAO.DBEngine
        db = wrk.OpenDatabase(current_fmdb, False, False, Missing.Value)
        groupstr = "SELECT * from [Groups]"
        rst = db.OpenRecordset(groupstr)
        If rst.EOF = False Then
            rst.MoveLast()
            x = rst.RecordCount
            rst.MoveFirst()
            i = 0
            ' Here the exit test comes before MoveNext, so the cursor stays on the last row
            ' instead of moving past it.
            Do
                i += 1
                lst.Items.Add(New clsItemData(rst.Fields("Group name").Value, rst.Fields("GID").Value))
                If i = x Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()
        rst = Nothing

        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then
            i = -1
            Do
                i += 1
                selind = CType(lst.Items(i), clsItemData).ItemData
                If selind = GID Then
                    lst.SelectedIndex = i
                    Exit Do
                End If
                If i = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If

            Loop

        End If

    End Sub
    ''' <summary>
    ''' Lists groups whose name contains searchterm, with the same * wildcards and quote doubling as
    ''' impacts_list. It then selects the group equal to current_group_ID, or the first item.
    ''' </summary>
    Public Sub farm_groups_list(ByVal lst As ListBox, ByVal searchterm As String)
        Dim str As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset
        wrk = New DAO.DBEngine
        db = wrk.OpenDatabase(current_fmdb, False, False, Missing.Value)
        str = "SELECT * from [Groups] where [Group name] like '*" & Replace(searchterm, "'", "''") & "*'"

        lst.Items.Clear()
        rst = db.OpenRecordset(str)
        If rst.EOF = True Then
            rst.Close()
        Else
            rst.MoveLast()
            Dim x = rst.RecordCount
            rst.MoveFirst()
            Dim i = 0
            Do
                i += 1
                lst.Items.Add(New clsItemData(rst.Fields("Group name").Value, rst.Fields("GID").Value))
                rst.MoveNext()
                If i = x Then Exit Do
            Loop
            rst.Close()
        End If
        rst = Nothing

        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then
            Dim i As Object
            Dim selind As Object
            i = -1
            Do
                i += 1
                selind = CType(lst.Items(i), clsItemData).ItemData
                If selind = current_group_ID Then
                    lst.SelectedIndex = i
                    Exit Do
                End If
                If i = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If

            Loop

        End If

    End Sub
    ''' <summary>
    ''' For every Land row in group GID, reads that land's [Data] rows with PID = -3 and adds each
    ''' distinct Value ID once, using Value as its text. No item is selected afterwards.
    ''' </summary>
    Public Sub feature_types_in_group_list(ByVal lst As ListBox, ByVal GID As Integer)
        'select all the types of fatures that are present in a group.
        Dim str As String
        Dim str2 As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim rst_feas As DAO.Recordset
        wrk = New DAO.DBEngine
        db = wrk.OpenDatabase(current_fmdb, False, False, Missing.Value)
        str = "SELECT * from [Land] where [GID] = " & GID

        rst = db.OpenRecordset(str)
        lst.Items.Clear()
        If rst.EOF = True Then
            rst.Close()
        Else
            Dim i, x, j, y, k, p
            rst.MoveLast()
            x = rst.RecordCount
            rst.MoveFirst()
            i = 0
            Do
                i += 1
                'consider if a LID belongs to either a land or withing land features
                str2 = "SELECT * from [Data] where [PID] = -3 and [LID] = " & rst.Fields("LID").Value

                rst_feas = db.OpenRecordset(str2)
                If rst_feas.EOF = True Then
                    rst_feas.Close()
                Else
                    rst_feas.MoveLast()
                    p = rst_feas.RecordCount
                    rst_feas.MoveFirst()
                    y = 0
                    Do
                        y += 1

                        ' The inner scan compares the Value ID with each existing item and jumps
                        ' to skip on a match, so duplicates across all lands of the group are
                        ' dropped. Example: two lands that both hold Value ID 7 give one entry for
                        ' 7.
                        If lst.Items.Count > 0 Then
                            j = -1
                            Do
                                j += 1
                                k = CType(lst.Items(j), clsItemData).ItemData
                                If k = rst_feas.Fields("Value ID").Value Then GoTo skip
                                If j = lst.Items.Count - 1 Then
                                    Exit Do
                                End If
                            Loop
                        End If

                        lst.Items.Add(New clsItemData(rst_feas.Fields("Value").Value, rst_feas.Fields("Value ID").Value))
skip:
                        ' The exit test comes before MoveNext, as in land_groups_toolstripcombo.
                        If y = p Then Exit Do
                        rst_feas.MoveNext()
                    Loop
                    rst_feas.Close()
                End If

                If i = x Then Exit Do
                rst.MoveNext()
            Loop
            rst.Close()
        End If
        rst = Nothing
        rst_feas = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Collects distinct Value IDs the same way as feature_types_in_group_list, but over every
    ''' [Data] row with PID = -3 rather than one group's lands.
    ''' </summary>
    Public Sub feature_types_on_farm_list(ByVal lst As ListBox)
        Dim str As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim i, x, j, k As Object

        wrk = New DAO.DBEngine
        db = wrk.OpenDatabase(current_fmdb, False, False, Missing.Value)
        str = "SELECT * from [Data] where [PID] = -3"

        lst.Items.Clear()
        rst = db.OpenRecordset(str)
        If rst.EOF = True Then
            rst.Close()
        Else
            rst.MoveLast()
            x = rst.RecordCount
            rst.MoveFirst()
            i = 0
            Do
                i += 1

                If lst.Items.Count > 0 Then
                    j = -1
                    Do
                        j += 1
                        k = CType(lst.Items(j), clsItemData).ItemData
                        ' A match jumps past the Add, so only the first row carrying each Value ID
                        ' supplies the text.
                        If k = rst.Fields("Value ID").Value Then GoTo skip
                        If j = lst.Items.Count - 1 Then
                            Exit Do
                        End If
                    Loop
                End If

                lst.Items.Add(New clsItemData(rst.Fields("Value").Value, rst.Fields("Value ID").Value))
skip:
                If i = x Then Exit Do
                rst.MoveNext()
            Loop
            rst.Close()
        End If
        rst = Nothing

        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Lists Land rows whose name contains searchterm, with LID as ItemData. It then selects the
    ''' one equal to current_feature_ID, or the first item.
    ''' </summary>
    Public Sub farm_features_list(ByVal lst As ListBox, ByVal searchterm As String)
        Dim str As String
        Dim db As DAO.Database
        Dim wrk As DAO.DBEngine
        Dim rst As DAO.Recordset
        wrk = New DAO.DBEngine
        db = wrk.OpenDatabase(current_fmdb, False, False, Missing.Value)
        ' Quotes are doubled and * wildcards wrap the term, as in the other search lists.
        str = "SELECT * from [Land] where [Land name] like '*" & Replace(searchterm, "'", "''") & "*'"

        lst.Items.Clear()
        rst = db.OpenRecordset(str)
        If rst.EOF = True Then
            rst.Close()
        Else
            rst.MoveLast()
            Dim x = rst.RecordCount
            rst.MoveFirst()
            Dim i = 0
            Do
                i += 1
                lst.Items.Add(New clsItemData(rst.Fields("Land name").Value, rst.Fields("LID").Value))
                rst.MoveNext()
                If i = x Then Exit Do
            Loop
            rst.Close()
        End If
        rst = Nothing

        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then
            Dim i As Object
            Dim selind As Object
            i = -1
            Do
                i += 1
                selind = CType(lst.Items(i), clsItemData).ItemData
                If selind = current_feature_ID Then
                    lst.SelectedIndex = i
                    Exit Do
                End If
                If i = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If

            Loop

        End If

    End Sub

End Module
