' Fills Windows Forms controls with pick lists: hierarchy trees read from an Access database
' through DAO, fixed combo box choices, and bibliography lists. The two tree builders load one
' level per query and attach each record under the node whose key is "G" & level & "~" & ID, and
' get_details_from_node later splits those keys apart again. Most list items are clsItemData pairs
' of text and ID, which listbox_select_by_ID and biblio_for_method read back through ItemData. The
' database routines open and close their own connection on each call, and the biblio routines
' format entries through get_biblio_details.
Partial Module modLists

#Region "FEAST SPC section lists"

    ''' <summary>
    ''' Builds the tree level by level, so a node's parent always exists before the node is added. A
    ''' record whose parent was filtered out or is absent is dropped, and so are its descendants.
    ''' ESname names the column used both for node text and for matching topitem and seconditem. AEA
    ''' expands every node when the build ends.
    ''' </summary>
    Public Sub ES_treeview(tv As TreeView, topitem As String, seconditem As String, AEA As Boolean, ESname As String)

        ' The control stays hidden while it is cleared and refilled, and it is shown again at the
        ' end.
        tv.Visible = False

        tv.Nodes.Clear()

        ' The root key "G0~0" matches the lookup key of level-1 records whose parent ID is 0, so
        ' those records attach here.
        Dim nd As Object = tv.Nodes.Add("G0~0", "Top")

        Dim qstring As String
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        qstring = "SELECT MAX([ES Level]) AS MaxVal from [E01 ES CICES]"
        Dim rs As DAO.Recordset
        rs = db.OpenRecordset(qstring)

        Dim totrecords, ct, maxlevel As Object
        maxlevel = rs.Fields("MaxVal").Value

        rs.Close()

        Dim currentitem As TreeNode

        Dim m As Object

        ' The loop stops at the first level with no records or when ct reaches the highest level
        ' in the table.
        ct = 0 'for each level

        Do

            ct = ct + 1

            qstring = "SELECT * from [E01 ES CICES] where [ES Level] = " & ct
            rs = db.OpenRecordset(qstring)

            If rs.EOF Then Exit Do

            ' Moving to the last record makes the DAO RecordCount complete, and the inner loop
            ' counts up to that total with m.
            rs.MoveLast()
            totrecords = rs.RecordCount
            rs.MoveFirst()

            m = 0

            Do

                m = m + 1

                'check for root note with Top Item selected
                If topitem <> "All" Then

                    If rs.Fields("ES parent ID").Value = 0 Then
                        If rs.Fields(ESname).Value <> topitem Then
                            GoTo 50
                        End If

                    End If

                End If

                ' The second filter applies only at level 2. An empty seconditem disables it, as
                ' "All" does.
                If seconditem <> "All" AndAlso ct = 2 Then

                    If seconditem <> "" Then
                        If rs.Fields(ESname).Value <> seconditem Then
                            GoTo 50
                        End If

                    End If

                End If

                Dim ablevel, abparent As Object

                ' For example, a level 3 record with parent ID 12 looks up key "G2~12".
                ablevel = rs.Fields("ES level").Value - 1
                abparent = rs.Fields("ES parent ID").Value

                'use find to find the parent of the new text
                currentitem = Nothing
                Try
                    Dim arr() As TreeNode = tv.Nodes.Find("G" & ablevel & "~" & abparent, True)

                    ' The empty loop leaves currentitem set to the last match. If nothing matched,
                    ' it stays Nothing and the record is skipped.
                    For Each currentitem In arr

                    Next
                Catch

                    ' If Find throws, the record is attached to the root instead.
                    currentitem = tv.Nodes(0)

                End Try

                If IsNothing(currentitem) Then

                Else
                    currentitem.Nodes.Add("G" & rs.Fields("ES level").Value & "~" & rs.Fields("ESID").Value, rs.Fields(ESname).Value)

                End If

50:
                If m = totrecords Then Exit Do

                rs.MoveNext()

            Loop

            rs.Close()

            If ct = maxlevel Then Exit Do

        Loop

        rs = Nothing
        db.Close()
        db = Nothing

        ' Sort orders sibling nodes by text after every level has been attached.
        tv.Sort()

        If AEA = True Then tv.ExpandAll()

        tv.Visible = True

    End Sub
    ''' <summary>
    ''' Works the same way as ES_treeview, but reads the species group table, uses the fixed
    ''' "Species group name" column, and labels the root "All".
    ''' </summary>
    Public Sub SpGH_treeview(tv As TreeView, topitem As String, seconditem As String, AEA As Boolean)

        tv.Visible = False

        tv.Nodes.Clear()

        Dim nd As Object = tv.Nodes.Add("G0~0", "All")

        Dim qstring As String
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        qstring = "SELECT MAX([SG Level]) AS MaxVal from [Sp01 Species Groups]"
        Dim rs As DAO.Recordset
        rs = db.OpenRecordset(qstring)

        Dim totrecords, ct, maxlevel As Object
        maxlevel = rs.Fields("MaxVal").Value

        rs.Close()

        Dim currentitem As TreeNode

        Dim m As Object

        ct = 0 'for each level

        Do

            ct = ct + 1

            qstring = "SELECT * from [Sp01 Species Groups] where [SG Level] = " & ct
            rs = db.OpenRecordset(qstring)

            If rs.EOF Then Exit Do

            rs.MoveLast()
            totrecords = rs.RecordCount
            rs.MoveFirst()

            m = 0

            Do

                m = m + 1

                'check for root note with Top Item selected
                If topitem <> "All" Then

                    If rs.Fields("SG parent ID").Value = 0 Then
                        If rs.Fields("Species group name").Value <> topitem Then
                            GoTo 50
                        End If

                    End If

                End If

                If seconditem <> "All" AndAlso ct = 2 Then

                    If seconditem <> "" Then
                        If rs.Fields("Species group name").Value <> seconditem Then
                            GoTo 50
                        End If

                    End If

                End If

                Dim ablevel, abparent As Object

                ablevel = rs.Fields("SG level").Value - 1
                abparent = rs.Fields("SG parent ID").Value

                'use find to find the parent of the new text
                currentitem = Nothing
                Try
                    Dim arr() As TreeNode = tv.Nodes.Find("G" & ablevel & "~" & abparent, True)

                    For Each currentitem In arr

                    Next
                Catch

                    currentitem = tv.Nodes(0)

                End Try

                If IsNothing(currentitem) Then

                Else
                    currentitem.Nodes.Add("G" & rs.Fields("SG level").Value & "~" & rs.Fields("SGID").Value, rs.Fields("Species group name").Value)

                End If

50:
                If m = totrecords Then Exit Do

                rs.MoveNext()

            Loop

            rs.Close()

            If ct = maxlevel Then Exit Do

        Loop

        rs = Nothing
        db.Close()
        db = Nothing

        tv.Sort()

        If AEA = True Then tv.ExpandAll()

        tv.Visible = True

    End Sub
  
    ''' <summary>
    ''' Returns part of a tree node key shaped like "G2~15". With that key, tp 1 gives "G", tp 2
    ''' gives "15" and tp 3 gives "2". Any other tp, or a Nothing node, returns Nothing.
    ''' </summary>
    Public Function get_details_from_node(ND As TreeNode, tp As Integer)
        'type 1 = first letter of the key
        'type 2 = text of code
        'type 3 = level

        get_details_from_node = Nothing

        If IsNothing(ND) Then Exit Function

        Dim s As Object = ND.Name

        If tp = 1 Then
            Dim val As Object = s.Substring(0, 1)
            get_details_from_node = val
        ElseIf tp = 2 Then
            Dim Result As Object
            ' InStr is 1-based, so Result is the index just past "~". The substring start reduces
            ' to Result. For "G2~15", Result is 3 and the function returns "15".
            Result = InStr(s, "~")

            Dim val As Object = s.substring(s.length - (s.length - Result))
            get_details_from_node = val
        ElseIf tp = 3 Then

            ' Only one character is taken, so the level reads correctly only while it is a single
            ' digit.
            Dim val As Object = s.Substring(1, 1)
            get_details_from_node = val

        End If

    End Function

#End Region
#Region "IUCN lists"

    ''' <summary>
    ''' ItemData holds the values 0 to 8 in list order, and the first entry starts selected.
    ''' </summary>
    Public Sub iucn_cats_toolstripcombobox(lst As ToolStripComboBox)
        lst.Items.Add(New clsItemData("Not evaluated/Unknown", 0))
        lst.Items.Add(New clsItemData("Data deficient", 1))
        lst.Items.Add(New clsItemData("Least concern", 2))
        lst.Items.Add(New clsItemData("Near threatened", 3))
        lst.Items.Add(New clsItemData("Vulnerable", 4))
        lst.Items.Add(New clsItemData("Endangered", 5))
        lst.Items.Add(New clsItemData("Critically endangered", 6))
        lst.Items.Add(New clsItemData("Extinct in the wild", 7))
        lst.Items.Add(New clsItemData("Extinct", 8))
        lst.SelectedIndex = 0

    End Sub

#End Region
#Region "Biodiv Taxonomy Section lists"

    ''' <summary>
    ''' Grid cells take plain strings with no IDs, unlike the toolstrip version below.
    ''' </summary>
    Public Sub biodiv_taxonomy_section_pop_grid_combo(cbo As DataGridViewComboBoxCell)
        cbo.Items.Add("Kingdom")
        cbo.Items.Add("Phylum")
        cbo.Items.Add("Class")
        cbo.Items.Add("Order")
        cbo.Items.Add("Family")
        cbo.Items.Add("Genus")
        cbo.Items.Add("Species")
    End Sub

    ''' <summary>
    ''' The list is cleared before filling, so repeated calls do not duplicate entries.
    ''' </summary>
    Public Sub biodiv_taxonomy_section_list(lst As ToolStripComboBox)
        lst.Items.Clear()
        lst.Items.Add(New clsItemData("Kingdom", 0))
        lst.Items.Add(New clsItemData("Phylum", 1))
        lst.Items.Add(New clsItemData("Class", 2))
        lst.Items.Add(New clsItemData("Order", 3))
        lst.Items.Add(New clsItemData("Family", 4))
        lst.Items.Add(New clsItemData("Genus", 5))
        lst.Items.Add(New clsItemData("Species", 6))
        lst.SelectedIndex = 0

    End Sub

#End Region
#Region "IID site list"

    ''' <summary>
    ''' "Current file" is offered and preselected only when current_fmdb is non-empty. Otherwise
    ''' only "Default settings" exists and is selected.
    ''' </summary>
    Public Sub IID_selected_location_toolstripcombo(lst As ToolStripComboBox)

        lst.Items.Clear()
        lst.Items.Add(New clsItemData("Default settings", 0))
        If current_fmdb <> "" Then
            lst.Items.Add(New clsItemData("Current file", 1))
            lst.SelectedIndex = 1
        Else
            lst.SelectedIndex = 0

        End If


    End Sub

#End Region
#Region "IID Cat01 lists"

    ''' <summary>
    ''' The IDs do not follow display order: "Ecosystem service" is shown last but carries 2.
    ''' Callers must read ItemData rather than the index.
    ''' </summary>
    Public Sub IID_Cat01_toolstripcombo(lst As ToolStripComboBox)

        lst.Items.Clear()
        lst.Items.Add(New clsItemData("All", 0))
        lst.Items.Add(New clsItemData("Biodiversity", 1))
        lst.Items.Add(New clsItemData("Biodiversity (Framework)", 3))
        lst.Items.Add(New clsItemData("Ecosystem service", 2))

        lst.SelectedIndex = 0

    End Sub

#End Region
#Region "Crop details for IID vegetation"

    Public Sub crop_details_toolstripcombo(lst As ToolStripComboBox)

        lst.Items.Clear()


        ' IDs start at 1 here, not 0, while the selection still starts at index 0.
        lst.Items.Add(New clsItemData("Scientific name", 1))
        lst.Items.Add(New clsItemData("Common name", 2))
        lst.Items.Add(New clsItemData("Production", 3))
        lst.Items.Add(New clsItemData("Cover", 4))
        lst.Items.Add(New clsItemData("N Fix", 5))
        lst.Items.Add(New clsItemData("N uptake", 6))
        lst.Items.Add(New clsItemData("C factor", 7))

        lst.SelectedIndex = 0

    End Sub

#End Region

    ''' <summary>
    ''' Scans the items from the top and selects the first one whose ItemData equals lstID2. Every
    ''' item must be a clsItemData, or the DirectCast fails.
    ''' </summary>
    Public Sub listbox_select_by_ID(lst As ListBox, lstID2 As Integer)

        If lst.Items.Count = 0 Then Exit Sub

        Dim m, id As Object
        m = -1
        Do
            m = m + 1
            id = CInt(DirectCast(lst.Items(m), clsItemData).ItemData)
            If id = lstID2 Then
                lst.SelectedIndex = m
                Exit Do
            End If
        Loop

    End Sub
    Public Sub biblio_list(lst As ListBox, st As String)

        Dim qstring As String
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Doubling single quotes keeps the search text inside the quoted SQL literal.
        st = Replace(st, "'", "''")

        ' "*" is the Access wildcard, so st matches anywhere in either the author or the title.
        qstring = "SELECT * from [B01 Biblio] where [Main author] like '*" & st & "*' or [Title] like '*" & st & "*'"
        Dim rs As DAO.Recordset
        rs = db.OpenRecordset(qstring)

        Dim totrecords As Object

        lst.Items.Clear()

        If rs.EOF Then
            rs.Close()
            GoTo skip
        End If
        rs.MoveLast()
        totrecords = rs.RecordCount
        rs.MoveFirst()

        For m = 1 To totrecords
            ' The entry text is built from get_biblio_details parts 2, 3 and 5. ItemData keeps the
            ' RID as a Long for later lookup.
            lst.Items.Add(New clsItemData(get_biblio_details(rs.Fields("RID").Value, 2) & " (" & get_biblio_details(rs.Fields("RID").Value, 3) & get_biblio_details(rs.Fields("RID").Value, 5) & ")", CLng(rs.Fields("RID").Value)))
            rs.MoveNext()
        Next

        rs.Close()

skip:
        rs = Nothing

        db.Close()
        db = Nothing

    End Sub
    ''' <summary>
    ''' Lists the references linked to MethID. When tp is not 1, it appends to the current items and
    ''' skips any RID already present.
    ''' </summary>
    Public Sub biblio_for_method(lst As ListBox, MethID As Integer, tp As Integer)
        'tp 1 - clears list

        Dim qstring As String
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        qstring = "SELECT * from [M04 MethID-RID] where [MethID] = " & MethID
        Dim rs As DAO.Recordset
        rs = db.OpenRecordset(qstring)

        Dim totrecords As Object

        If tp = 1 Then lst.Items.Clear()

        If rs.EOF Then
            rs.Close()
            GoTo skip
        End If
        rs.MoveLast()
        totrecords = rs.RecordCount
        rs.MoveFirst()

        For m = 1 To totrecords

            ' The scan walks the existing items and jumps to found on a matching RID. That skips
            ' the add for a reference already listed.
            If lst.Items.Count > 0 Then
                Dim i As Object = -1

                Do
                    i = i + 1
                    Dim id As Object = DirectCast(lst.Items(i), clsItemData).ItemData
                    If id = rs.Fields("RID").Value Then
                        GoTo found
                    ElseIf i = lst.Items.Count - 1 Then
                        Exit Do
                    End If
                Loop

            End If

            Dim txt As Object = ""
            ' Part 4 is joined after part 2. A value with two or more commas gets ", " and
            ' anything else gets " & ". For example, "A, B, C" contains two commas and is joined
            ' with ", ".
            Dim at As Object = get_biblio_details(rs.Fields("RID").Value, 4)
            If Not IsNothing(at) And Not IsDBNull(at) Then
                If at.Split(",").Length - 1 > 1 Then
                    txt = txt & get_biblio_details(rs.Fields("RID").Value, 2) & ", " & at
                Else
                    txt = txt & get_biblio_details(rs.Fields("RID").Value, 2) & " & " & at
                End If
            Else
                txt = txt & get_biblio_details(rs.Fields("RID").Value, 2)
            End If
            txt = txt & " (" & get_biblio_details(rs.Fields("RID").Value, 3) & ")"

            lst.Items.Add(New clsItemData(txt, CLng(rs.Fields("RID").Value)))
' Both an added reference and a duplicate reach this point, so the recordset always advances once
' per row.
found:

            rs.MoveNext()

        Next

        rs.Close()

skip:
        rs = Nothing

        db.Close()
        db = Nothing

    End Sub

End Module
