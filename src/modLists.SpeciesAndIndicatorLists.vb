' Fills Windows Forms list controls with rows read through DAO from two Access databases: the one
' at efadb for species groups and indicators, and the one at current_BMDB for distinct column
' values in BioMonData. Each routine opens its own DBEngine and database, runs one SELECT, and
' walks the recordset by counting rows up to the RecordCount taken after MoveLast. It closes the
' database before it touches the selection. Most items are clsItemData pairs of display text and
' an ID, and several routines then select the item whose ID equals current_SGID or current_IID.
' For species-group filters, add_parent_species_groups climbs the parent chain in efadb to append
' each group's ancestors.
Imports MapWinGIS
Partial Module modLists


    ''' <summary>
    ''' Lists only leaf species groups. For each group in Sp01, a second query looks for rows whose
    ''' SG parent ID equals its SGID, and the group is added only when none exist. With groups 1
    ''' (parent 0), 2 (parent 1) and 3 (parent 1), only 2 and 3 are listed. The list is cleared
    ''' first and its selection is then set from current_SGID.
    ''' </summary>
    Public Sub FEAST_species_nonparent_groups_listbox(ByVal lst As ListBox, current_SGID As Integer)
        lst.Items.Clear()
        Dim sSQL, sSQL02 As String
        Dim FEASTdb As DAO.Database
        Dim WS As DAO.DBEngine = New DAO.DBEngine
        FEASTdb = WS.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")

        Dim rs As DAO.Recordset
        Dim rs02 As DAO.Recordset
        Dim lngrecs As Object

        Dim i As Object
        sSQL = "SELECT * from [Sp01 Species Groups]"
        rs = FEASTdb.OpenRecordset(sSQL)
        ' MoveLast comes before RecordCount because a DAO recordset reports its full count only
        ' after all rows are visited. MoveFirst then returns the cursor to the first row.
        rs.MoveLast()
        lngrecs = rs.RecordCount
        rs.MoveFirst()
        i = 0
        ' Do...Loop Until tests at the bottom, so the first row is read before any check, and the
        ' loop stops after exactly lngrecs rows.
        Do
            i += 1
            sSQL02 = "SELECT * from [Sp01 Species Groups] where [SG parent ID] = " & rs.Fields("SGID").Value
            rs02 = FEASTdb.OpenRecordset(sSQL02)
            ' EOF right after opening means no row names this group as its parent.
            If rs02.EOF = True Then
                lst.Items.Add(New clsItemData(rs.Fields("Species group name").Value, rs.Fields("SGID").Value))
            End If
            ' Each child recordset is closed inside the loop, so only one is open alongside rs.
            rs02.Close()
            rs.MoveNext()
        Loop Until i = lngrecs
        rs.Close()
        rs = Nothing
        rs02 = Nothing
        FEASTdb.Close()
        FEASTdb = Nothing
        ' Scans from index 0 and compares each ItemData with current_SGID. The first match is
        ' selected, and reaching the last index without a match selects index 0. With IDs 4, 7, 9,
        ' current_SGID 7 selects index 1, while 5 selects index 0. The Count guard keeps Items(0)
        ' from being read on an empty list.
        If lst.Items.Count > 0 Then
            i = -1
            Dim Val As Object
            Do
                i = i + 1
                ' DirectCast holds because this routine adds only clsItemData items after clearing
                ' the list.
                Val = DirectCast(lst.Items(i), clsItemData).ItemData
                If Val = current_SGID Then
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
    ''' Appends every row of A03 Indicator Groups as name/IGID pairs. The combo is not cleared here,
    ''' so a caller that refills it must clear it first, or the rows appear twice.
    ''' </summary>
    Public Sub FEAST_indicator_groups_combobox(ByVal lst As ComboBox)
        Dim sSQL As String
        Dim FEASTdb As DAO.Database
        Dim WS As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object
        WS = New DAO.DBEngine
        FEASTdb = WS.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        sSQL = "SELECT * from [A03 Indicator Groups]"
        rs = FEASTdb.OpenRecordset(sSQL)
        rs.MoveLast()
        lngrecs = rs.RecordCount
        rs.MoveFirst()
        i = 0
        Do
            i += 1
            lst.Items.Add(New clsItemData(rs.Fields("Indicator group name").Value, rs.Fields("IGID").Value))
            ' The exit test sits between Add and MoveNext, so the cursor stops on the last row
            ' instead of stepping past it.
            If i = lngrecs Then
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        FEASTdb.Close()
        FEASTdb = Nothing
    End Sub

    ''' <summary>
    ''' Clears the list and adds the indicator groups whose name contains st, with IGID as ItemData.
    ''' </summary>
    Public Sub FEAST_indicator_groups_checkedlist(ByVal lst As CheckedListBox, st As String)
        lst.Items.Clear()
        Dim sSQL As String
        Dim FEASTdb As DAO.Database
        Dim WS As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object
        WS = New DAO.DBEngine

        FEASTdb = WS.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        ' In Access SQL, * is the LIKE wildcard, so '*st*' matches st anywhere in the name.
        ' Doubling single quotes keeps a quote inside the literal: st = bird's becomes like
        ' '*bird''s*'.
        sSQL = "SELECT * from [A03 Indicator Groups] where [Indicator group name] like '*" & Replace(st, "'", "''") & "*'"
        rs = FEASTdb.OpenRecordset(sSQL)
        rs.MoveLast()
        lngrecs = rs.RecordCount
        rs.MoveFirst()
        i = 0
        Do
            i += 1
            lst.Items.Add(New clsItemData(rs.Fields("Indicator group name").Value, rs.Fields("IGID").Value))
            If i = lngrecs Then
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        FEASTdb.Close()
        FEASTdb = Nothing
    End Sub
    ''' <summary>
    ''' Puts "All" with ID 0 first, then adds either the top-level groups (SG parent ID = 0) or
    ''' every group, depending on toponly.
    ''' </summary>
    Public Sub FEAST_species_groups_listbox(ByVal lst As ListBox, toponly As Boolean)
        lst.Items.Clear()
        Dim sSQL As String
        Dim FEASTdb As DAO.Database
        Dim WS As DAO.DBEngine
        WS = New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object

        FEASTdb = WS.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        If toponly = True Then
            sSQL = "SELECT * from [Sp01 Species Groups] where [SG parent ID] = 0"
        Else
            sSQL = "SELECT * from [Sp01 Species Groups]"
        End If
        ' "All" is added before the query, so it stays at index 0 even when no rows return. This
        ' lets the final SelectedIndex = 0 always find an item.
        lst.Items.Add(New clsItemData("All", 0))

        rs = FEASTdb.OpenRecordset(sSQL)
        ' The EOF check skips MoveLast and the loop when the query returns no rows.
        If rs.EOF = False Then
            rs.MoveLast()
            lngrecs = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i += 1
                lst.Items.Add(New clsItemData(rs.Fields("Species group name").Value, rs.Fields("SGID").Value))
                ' Here MoveNext runs before the exit test, so after the last row the cursor sits
                ' at EOF. No field is read there before the loop exits.
                rs.MoveNext()
                If i = lngrecs Then
                    Exit Do
                End If
            Loop

        End If
        rs.Close()
        rs = Nothing
        FEASTdb.Close()
        FEASTdb = Nothing
        lst.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Lists the distinct non-null, non-empty values of the BioMonData column named by filter. For
    ''' "Species group", the query also returns SGID. Each group is then added as a clsItemData,
    ''' followed by any ancestors from efadb that are not already listed. Other columns are added as
    ''' plain values.
    ''' </summary>
    Public Sub FEAST_species_search_filters_from_BMD_ToolStripComboBox(ByVal lst As ToolStripComboBox, filter As String)
        lst.Items.Clear()
        Dim sSQL As String
        Dim BMdb As DAO.Database
        Dim WS As DAO.DBEngine
        WS = New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object
        BMdb = WS.OpenDatabase(current_BMDB, False, False, "MS Access;PWD=<database password>")
        If filter = "Species group" Then
            sSQL = "SELECT DISTINCT [Species group],[SGID] from [BioMonData]"
        Else
            ' filter is bracketed as a column name, and the same string is used to read the field,
            ' so it must match a BioMonData column exactly.
            sSQL = "SELECT DISTINCT [" & filter & "] from [BioMonData]"
        End If

        rs = BMdb.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.MoveLast()
            lngrecs = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i += 1
                ' The DBNull check must come before CStr, because CStr throws on DBNull.Value.
                If IsDBNull(rs.Fields(filter).Value) = False Then
                    If CStr(rs.Fields(filter).Value) <> "" Then
                        'you would think I'd need a rs.MoveFirst() hear, but apparently not
                        If filter = "Species group" Then
                            lst.Items.Add(New clsItemData(rs.Fields(filter).Value, rs.Fields("SGID").Value))
                            ' add_parent_species_groups opens efadb for each group while BMdb
                            ' stays open. The ancestors land directly after the group that
                            ' introduced them.
                            add_parent_species_groups(rs.Fields("SGID").Value, lst)
                        Else
                            lst.Items.Add(rs.Fields(filter).Value)
                        End If
                    End If
                End If
                rs.MoveNext()
                If i = lngrecs Then
                    Exit Do
                End If
            Loop

        End If
        rs.Close()
        rs = Nothing
        BMdb.Close()
        BMdb = Nothing
        ' A selection is made only when at least one value survived the null and empty filters.
        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Fills a ComboBox with the distinct non-null, non-empty values of the filter column, with no
    ''' Species group branch. The first value is selected when any exist.
    ''' </summary>
    Public Sub FEAST_species_search_filters_from_BMD_ComboBox(ByVal lst As ComboBox, filter As String)
        lst.Items.Clear()
        Dim sSQL As String
        Dim BMdb As DAO.Database
        Dim WS As DAO.DBEngine
        WS = New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object

        BMdb = WS.OpenDatabase(current_BMDB, False, False, "MS Access;PWD=<database password>")

        sSQL = "SELECT DISTINCT [" & filter & "] from [BioMonData]"
        rs = BMdb.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.MoveLast()
            lngrecs = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i += 1
                If IsDBNull(rs.Fields(filter).Value) = False Then
                    If CStr(rs.Fields(filter).Value) <> "" Then
                        lst.Items.Add(rs.Fields(filter).Value)
                    End If
                End If

                rs.MoveNext()
                If i = lngrecs Then
                    Exit Do
                End If
            Loop

        End If
        rs.Close()
        rs = Nothing
        BMdb.Close()
        BMdb = Nothing
        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Fills a CheckedListBox with the distinct values of the filter column. "IUCN status" gets a
    ''' fixed category order, and every other column is sorted alphabetically.
    ''' </summary>
    Public Sub FEAST_species_search_filters_from_BMD_checkedlistbox(ByVal lst As CheckedListBox, filter As String)
        lst.Items.Clear()
        Dim sSQL As String
        Dim BMdb As DAO.Database
        Dim WS As DAO.DBEngine
        WS = New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object
        Dim IUCN As Object
        Dim j As Object
        BMdb = WS.OpenDatabase(current_BMDB, False, False, "MS Access;PWD=<database password>")

        sSQL = "SELECT DISTINCT [" & filter & "] from [BioMonData]"
        rs = BMdb.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.MoveLast()
            lngrecs = rs.RecordCount

            ' The outer loop runs j from 1 to 10 and maps each j to one category name. For each
            ' name, the inner loop rescans the recordset and adds the first matching value. Each
            ' category therefore appears at most once, in category order, whatever order the rows
            ' come in. Distinct values {Endangered, Least concern} list Least concern first, then
            ' Endangered. Values outside the ten names are not listed.
            If filter = "IUCN status" Then
                ' Sorted must be False before the adds, or the list would re-sort the categories
                ' alphabetically.
                lst.Sorted = False
                j = 0
                Do
                    j = j + 1
                    IUCN = ""
                    If j = 1 Then IUCN = "Not evaluated"
                    If j = 2 Then IUCN = "Data deficient"
                    If j = 3 Then IUCN = "Least concern"
                    If j = 4 Then IUCN = "Near threatened"
                    If j = 5 Then IUCN = "Vulnerable"
                    If j = 6 Then IUCN = "Endangered"
                    If j = 7 Then IUCN = "Critically endangered"
                    If j = 8 Then IUCN = "Extinct in the wild"
                    If j = 9 Then IUCN = "Extinct"
                    If j = 10 Then IUCN = "Unknown"
                    ' MoveFirst is needed on every pass, because the previous scan left the cursor
                    ' at a match or at the end.
                    rs.MoveFirst()
                    i = 0
                    Do
                        i += 1
                        If IsDBNull(rs.Fields(filter).Value) = False Then
                            If CStr(rs.Fields(filter).Value) <> "" Then
                                If rs.Fields(filter).Value = IUCN Then
                                    lst.Items.Add(rs.Fields(filter).Value)
                                    ' This Exit Do leaves only the inner scan. The outer loop
                                    ' moves on to the next category.
                                    Exit Do
                                End If
                            End If
                        End If

                        rs.MoveNext()
                        If i = lngrecs Then
                            Exit Do
                        End If
                    Loop
                    ' The exit test follows the scan, so the scan for j = 10 ("Unknown") still
                    ' runs.
                    If j = 10 Then
                        Exit Do
                    End If
                Loop
            Else
                lst.Sorted = True
                rs.MoveFirst()
                i = 0
                Do
                    i += 1

                    If IsDBNull(rs.Fields(filter).Value) = False Then
                        If CStr(rs.Fields(filter).Value) <> "" Then
                            lst.Items.Add(rs.Fields(filter).Value)
                        End If
                    End If

                    rs.MoveNext()
                    If i = lngrecs Then
                        Exit Do
                    End If
                Loop
            End If

        End If
        rs.Close()
        rs = Nothing
        BMdb.Close()
        BMdb = Nothing
        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If
    End Sub


    ''' <summary>
    ''' Opens efadb once and hands the open database to the recursive routine, so the whole climb
    ''' shares one connection. The database is closed once the recursion returns.
    ''' </summary>
    Public Sub add_parent_species_groups(SGID As Integer, lst As ToolStripComboBox)
        Dim WS As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = WS.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        Call add_parent_species_groups_recursive(db, SGID, lst)
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Looks up SGID's row. When its SG parent ID is nonzero, the routine gets the parent's text
    ''' from get_species_group_info(SGpID, 1), appends it, and recurses on the parent. It stops at a
    ''' top-level group, at an SGID with no row, or at a parent already in lst. For the chain 12 → 5
    ''' → 2 → 0, a call with 12 appends 5's text, then 2's.
    ''' </summary>
    Public Sub add_parent_species_groups_recursive(db As DAO.Database, SGID As Integer, lst As ToolStripComboBox)
        Dim sSQL As String
        Dim SGpID As Object
        Dim rs As DAO.Recordset
        Dim SG_text As Object
        Dim found_index As Object
        sSQL = "SELECT * from [Sp01 Species Groups] where [SGID] = " & SGID
        rs = db.OpenRecordset(sSQL)
        If rs.EOF = False Then
            SGpID = rs.Fields("SG parent ID").Value
            ' A parent ID of 0 marks a top-level group, the same test the toponly queries use.
            If SGpID <> 0 Then
                SG_text = modGetDataCore.get_species_group_info(SGpID, 1)
                ' FindStringExact finds the first item whose text equals SG_text. On a hit,
                ' neither this parent nor its ancestors are added again, since they were added
                ' when it was.
                found_index = lst.FindStringExact(SG_text)
                If found_index = -1 Then
                    lst.Items.Add(New clsItemData(SG_text, SGpID))
                    Call add_parent_species_groups_recursive(db, SGpID, lst)
                End If
            End If
        End If

        ' rs is closed only after the recursive call returns, so one recordset per level stays
        ' open during the climb.
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Fills a ToolStripComboBox the same way FEAST_species_groups_listbox fills a ListBox. "All"
    ''' with ID 0 comes first, then the top-level or all groups, with index 0 selected.
    ''' </summary>
    Public Sub FEAST_species_groups_ToolStripComboBox(ByVal lst As ToolStripComboBox, toponly As Boolean)

        lst.Items.Clear()
        Dim sSQL As String
        Dim FEASTdb As DAO.Database
        Dim WS As DAO.DBEngine
        WS = New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object
        FEASTdb = WS.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        If toponly = True Then
            sSQL = "SELECT * from [Sp01 Species Groups] where [SG parent ID] = 0"
        Else
            sSQL = "SELECT * from [Sp01 Species Groups]"
        End If
        lst.Items.Add(New clsItemData("All", 0))

        rs = FEASTdb.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.MoveLast()
            lngrecs = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i += 1
                lst.Items.Add(New clsItemData(rs.Fields("Species group name").Value, rs.Fields("SGID").Value))
                rs.MoveNext()
                If i = lngrecs Then
                    Exit Do
                End If
            Loop
        End If
        rs.Close()
        rs = Nothing
        FEASTdb.Close()
        FEASTdb = Nothing
        lst.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Lists indicators whose name contains searchterm, narrowed to Category 01 = Cat01 when Cat01
    ''' is non-empty. whichID 1 stores IID as ItemData, and any other value stores Original ID. The
    ''' item matching current_IID is then selected, falling back to the first item.
    ''' </summary>
    Public Sub FEAST_indicator_list_listbox(ByVal lst As ListBox, Cat01 As String, whichID As Integer, searchterm As String)
        lst.Items.Clear()
        Dim sSQL As String
        Dim FEASTdb As DAO.Database
        Dim WS As DAO.DBEngine
        WS = New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object

        FEASTdb = WS.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        If Cat01 = "" Then
            ' An empty searchterm yields like '**', which matches any name, so only the category
            ' filter applies.
            sSQL = "SELECT * from [A01 Indicator List] where [Indicator name] like '*" & Replace(searchterm, "'", "''") & "*'"
        Else
            sSQL = "SELECT * from [A01 Indicator List] where [Category 01] = '" & Replace(Cat01, "'", "''") & "' and [Indicator name] like '*" & Replace(searchterm, "'", "''") & "*'"
        End If
        rs = FEASTdb.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.MoveLast()
            lngrecs = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i += 1
                ' whichID is checked on each row, but it is the same for the whole call, so every
                ' item carries the same kind of ID.
                If whichID = 1 Then
                    lst.Items.Add(New clsItemData(rs.Fields("Indicator name").Value, rs.Fields("IID").Value))
                Else
                    lst.Items.Add(New clsItemData(rs.Fields("Indicator name").Value, rs.Fields("Original ID").Value))
                End If
                rs.MoveNext()
                If i = lngrecs Then
                    Exit Do
                End If
            Loop
        End If
        rs.Close()
        rs = Nothing
        FEASTdb.Close()
        FEASTdb = Nothing
        ' current_IID is compared with whichever ID was stored. With whichID other than 1, it is
        ' matched against Original ID values.
        If lst.Items.Count > 0 Then
            i = -1
            Dim Val As Object
            Do
                i = i + 1
                Val = DirectCast(lst.Items(i), clsItemData).ItemData
                If Val = current_IID Then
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
    ''' Works like FEAST_indicator_list_listbox but narrows by the Type column instead of Category
    ''' 01. No item is selected afterwards, so the selection is left to the caller.
    ''' </summary>
    Public Sub FEAST_indicator_list_combobox(ByVal lst As ComboBox, Itype As String, whichID As Integer, searchterm As String)
        lst.Items.Clear()
        Dim sSQL As String
        Dim FEASTdb As DAO.Database
        Dim WS As DAO.DBEngine
        WS = New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object

        FEASTdb = WS.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        If Itype = "" Then
            sSQL = "SELECT * from [A01 Indicator List] where [Indicator name] like '*" & Replace(searchterm, "'", "''") & "*'"
        Else
            sSQL = "SELECT * from [A01 Indicator List] where [Type] = '" & Replace(Itype, "'", "''") & "' and [Indicator name] like '*" & Replace(searchterm, "'", "''") & "*'"
        End If
        rs = FEASTdb.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.MoveLast()
            lngrecs = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i += 1
                If whichID = 1 Then
                    lst.Items.Add(New clsItemData(rs.Fields("Indicator name").Value, rs.Fields("IID").Value))
                Else
                    lst.Items.Add(New clsItemData(rs.Fields("Indicator name").Value, rs.Fields("Original ID").Value))
                End If
                rs.MoveNext()
                If i = lngrecs Then
                    Exit Do
                End If
            Loop
        End If
        rs.Close()
        rs = Nothing
        FEASTdb.Close()
        FEASTdb = Nothing
    End Sub
    ''' <summary>
    ''' Fills a CheckedListBox with indicators matching searchterm and, when Itype is non-empty,
    ''' Type = Itype. Each item stores IID as its ItemData. The item matching current_IID is
    ''' selected, or else the first item.
    ''' </summary>
    Public Sub FEAST_indicator_list_CheckedListBox(ByVal lst As CheckedListBox, searchterm As String, Itype As String, whichID As Integer)
        Dim sSQL As String
        Dim FEASTdb As DAO.Database
        Dim WS As DAO.DBEngine
        WS = New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim lngrecs As Object
        Dim i As Object

        lst.Items.Clear()
        FEASTdb = WS.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        If Itype = "" Then
            sSQL = "SELECT * from [A01 Indicator List] where [Indicator name] like '*" & Replace(searchterm, "'", "''") & "*'"
        Else
            sSQL = "SELECT * from [A01 Indicator List] where [Type] = '" & Replace(Itype, "'", "''") & "' and [Indicator name] like '*" & Replace(searchterm, "'", "''") & "*'"
        End If
        rs = FEASTdb.OpenRecordset(sSQL)
        ' rs is closed in both branches, so it is closed exactly once before being released.
        If rs.EOF = True Then
            rs.Close()
        Else
            rs.MoveLast()
            lngrecs = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i += 1
                lst.Items.Add(New clsItemData(rs.Fields("Indicator name").Value, rs.Fields("IID").Value))
                rs.MoveNext()
                If i = lngrecs Then
                    Exit Do
                End If
            Loop
            rs.Close()
        End If
        rs = Nothing
        FEASTdb.Close()
        FEASTdb = Nothing
        ' Uses the same match-or-first selection scan as the ListBox version, comparing IID values
        ' with current_IID.
        If lst.Items.Count > 0 Then
            i = -1
            Dim Val As Object
            Do
                i = i + 1
                Val = DirectCast(lst.Items(i), clsItemData).ItemData
                If Val = current_IID Then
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
