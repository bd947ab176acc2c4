' Fills Windows Forms list boxes, combo boxes, a drop-down button and grid combo cells, mostly
' from rows read through DAO from the Access database at efadb, plus a few fixed option lists.
' Each database method opens its own DBEngine connection and runs one SELECT. It then walks the
' recordset after MoveLast/MoveFirst and closes the recordset and database before returning. List
' items are clsItemData pairs of a display name and a numeric ID. That ID is later matched to
' restore a selection, taken either from an argument or from a value saved with GetSetting. Grid
' cell fillers append plain strings and never clear the cell's items first.
Partial Module modLists
    ''' <summary>
    ''' Fills lst with parameters whose name contains st, then selects the one whose name equals sp
    ''' by remembering its PID and finding the item with that ID; when sp matches nothing the first
    ''' item is selected. For example, st "ow" and sp "Flow" list every name containing "ow" and
    ''' select "Flow" if it is among them.
    ''' </summary>
    Public Sub parameter_list(ByVal lst As System.Windows.Forms.ListBox, ByVal sp As String, ByVal st As String)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim j As Object
        Dim z As Object
        Dim ic As Object = 0
        Dim jc As Object
        Dim rs As DAO.Recordset
        Dim i As Integer

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' In Access SQL the asterisks are LIKE wildcards, so this is a contains match, and
        ' doubling single quotes keeps a quote in st from ending the literal. An empty st gives
        ' '**', which matches every non-null name.
        sqry = "SELECT * from [P01 Parameters] where [Parameter name] like '*" & Replace(st, "'", "''") & "*'"

        rs = db.OpenRecordset(sqry)

        lst.Items.Clear()

        If rs.EOF Then
            rs.Close()
        Else
            ' A DAO recordset reports its full RecordCount only after moving to the last row, so
            ' the cursor goes to the end and back before the count drives the loop.
            rs.MoveLast()
            jc = rs.RecordCount
            rs.MoveFirst()

            For z = 1 To jc
                lst.Items.Add(New clsItemData((rs.Fields("Parameter name").Value), (rs.Fields("PID").Value)))

                ' If several rows carry the name sp, the PID of the last one wins.
                If rs.Fields("Parameter name").Value = sp Then
                    ic = rs.Fields("PID").Value
                End If

                rs.MoveNext()
            Next
            rs.Close()

            If lst.Items.Count > 0 Then
                ' ic keeps its starting 0 when no name matched sp, which is treated as having no
                ' preferred entry.
                If ic = 0 Then
                    lst.SelectedIndex = 0
                Else
                    For i = 0 To lst.Items.Count - 1
                        j = CType(lst.Items(i), clsItemData).ItemData
                        If j = ic Then
                            lst.SelectedIndex = i
                            ' Jumping to the label stops the search at the first match and
                            ' continues with the shared cleanup below.
                            GoTo continue_loop
                        End If
                    Next i
                End If
            End If
        End If
continue_loop:
        rs = Nothing

        db.Close()
        db = Nothing


    End Sub
    ''' <summary>
    ''' Fills a toolstrip combo with parameters and selects the first; with tp = 1 rows whose
    ''' Parameter SEI equals 2 are left out, and any other tp keeps them all.
    ''' </summary>
    Public Sub parameter_list_Toolstrip(ByVal lst As System.Windows.Forms.ToolStripComboBox, ByVal tp As Integer)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim j As Object
        Dim z As Object
        Dim rs As DAO.Recordset

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = "SELECT * from [P01 Parameters]"

        rs = db.OpenRecordset(sqry)

        lst.Items.Clear()

        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            j = rs.RecordCount
            rs.MoveFirst()

            For z = 1 To j
                If tp = 1 Then
                    ' The jump lands on the label just before MoveNext, so a skipped row still
                    ' advances the cursor; without that the next pass would read the same row
                    ' again.
                    If rs.Fields("Parameter SEI").Value = 2 Then GoTo continue_loop
                End If

                lst.Items.Add(New clsItemData((rs.Fields("Parameter name").Value), (rs.Fields("PID").Value)))
continue_loop:
                rs.MoveNext()
            Next
            rs.Close()
        End If
        rs = Nothing

        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If


    End Sub
    ''' <summary>
    ''' Fills a toolstrip combo with feature names in alphabetical order, optionally preceded by an
    ''' All entry, showing only rows whose Hidden is 'N' unless showhidden is set.
    ''' </summary>
    Public Sub feature_list_toolstrip_combobox(ByVal lst As System.Windows.Forms.ToolStripComboBox, ByVal add_all As Boolean, ByVal showhidden As Boolean)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim i As Object
        Dim j As Object
        Dim nf As Object
        Dim jc As Object
        Dim rs As DAO.Recordset
        Dim ss() As String
        Dim x As Object

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = ""
        If showhidden = True Then
            sqry = "SELECT * from [F01 Features]"
        Else
            sqry = "SELECT * from [F01 Features] where [Hidden] = 'N'"
        End If

        rs = db.OpenRecordset(sqry)

        lst.Items.Clear()
        ' "All" is added before the sorted names so it is always the first entry, and its ID of 0
        ' stands for no particular feature; with no features it is the only entry.
        If add_all = True Then lst.Items.Add(New clsItemData("All", 0))

        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            jc = rs.RecordCount
            rs.MoveFirst()

            ' ReDim with jc makes jc + 1 slots; slot 0 is left as Nothing and names go in 1 to jc,
            ' so three features fill ss(1) to ss(3).
            ReDim ss(jc)

            i = 0
            Do
                i += 1
                ' A null name leaves its slot as Nothing.
                If Not IsDBNull(rs.Fields("Feature name").Value) Then
                    ss(i) = rs.Fields("Feature name").Value
                End If
                ' The exit comes before MoveNext, so the cursor never moves past the last row
                ' inside this loop.
                If i = jc Then Exit Do
                rs.MoveNext()
            Loop

            rs.Close()

            ' Array.Sort puts Nothing ahead of every string, so when all names are present the
            ' empty slot stays at index 0 and the sorted names remain in 1 to jc.
            Array.Sort(ss)

            x = 0
            Do
                x += 1
                ' Sorting separates names from their FIDs, so each item's ID is obtained again by
                ' passing the sorted name to get_feature_ID_from_name.
                j = CInt(get_feature_ID_from_name(ss(x), 0))
                nf = ss(x)
                lst.Items.Add(New clsItemData(nf, j))
                If x = jc Then Exit Do
            Loop


        End If
        rs = Nothing

        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If


    End Sub
    ''' <summary>
    ''' Lists features in table order with their FID as item data, skipping null names, and selects
    ''' the first item.
    ''' </summary>
    Public Sub feature_list_listbox(ByVal lst As System.Windows.Forms.ListBox, ByVal showhidden As Boolean)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim z As Object
        Dim jc As Object
        Dim rs As DAO.Recordset
        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = ""
        If showhidden = True Then
            sqry = "SELECT * from [F01 Features]"
        Else
            sqry = "SELECT * from [F01 Features] where [Hidden] = 'N'"
        End If

        rs = db.OpenRecordset(sqry)

        lst.Items.Clear()

        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            jc = rs.RecordCount
            rs.MoveFirst()

            For z = 1 To jc

                If Not IsDBNull(rs.Fields("Feature name").Value) Then
                    lst.Items.Add(New clsItemData(rs.Fields("Feature name").Value, rs.Fields("FID").Value))
                End If

                rs.MoveNext()
            Next
            rs.Close()
        End If
        rs = Nothing

        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If


    End Sub
    ''' <summary>
    ''' Fills a combo with all member states and preselects the one whose ID is stored under
    ''' US_default_MSID.
    ''' </summary>
    Public Sub MS_list(ByVal lst As System.Windows.Forms.ComboBox)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim i As Object
        Dim id As Object
        Dim j As Object
        Dim jc As Object
        Dim rs As DAO.Recordset
        Dim z As Integer

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = "SELECT * from [A12 Member States]"

        rs = db.OpenRecordset(sqry)
        rs.MoveLast()

        jc = rs.RecordCount

        rs.MoveFirst()
        lst.Items.Clear()

        For i = 1 To jc
            lst.Items.Add(New clsItemData((rs.Fields("Member State Name").Value), (rs.Fields("Member State ID").Value)))
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        ' GetSetting returns the default 0 when nothing is stored, which selects the first item; a
        ' stored ID that matches no item leaves the combo with nothing selected after the earlier
        ' Clear.
        j = CInt(GetSetting(Application.ProductName, "Settings", "US_default_MSID", 0))
        If lst.Items.Count > 0 Then
            If j = 0 Then
                lst.SelectedIndex = 0
            Else
                For z = 0 To lst.Items.Count - 1
                    id = CType(lst.Items(z), clsItemData).ItemData
                    If id = j Then
                        lst.SelectedIndex = z
                        Exit For
                    End If
                Next z
            End If
        End If


    End Sub
    ''' <summary>
    ''' Same listing as MS_list but for a ListBox, with the ID to select passed in as MSID instead
    ''' of read from settings; MSID 0 selects the first state.
    ''' </summary>
    Public Sub MS_list_listbox(ByVal lst As System.Windows.Forms.ListBox, ByVal MSID As Integer)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim i As Object
        Dim j As Object
        Dim jc As Object
        Dim rs As DAO.Recordset
        Dim z As Integer

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = "SELECT * from [A12 Member States]"

        rs = db.OpenRecordset(sqry)
        rs.MoveLast()

        jc = rs.RecordCount

        rs.MoveFirst()
        lst.Items.Clear()

        For i = 1 To jc
            lst.Items.Add(New clsItemData((rs.Fields("Member State Name").Value), (rs.Fields("Member State ID").Value)))
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then
            If MSID = 0 Then
                lst.SelectedIndex = 0
            Else
                For z = 0 To lst.Items.Count - 1
                    j = CType(lst.Items(z), clsItemData).ItemData
                    If j = MSID Then
                        lst.SelectedIndex = z
                        Exit For
                    End If
                Next z
            End If
        End If


    End Sub
    ''' <summary>
    ''' tp chooses which saved member state to preselect: 1 reads US_default_MSID, 2 reads
    ''' MemberStateAdmin, and any other value uses 0, which selects the first item.
    ''' </summary>
    Public Sub MS_toolstrip_list(ByVal lst As System.Windows.Forms.ToolStripComboBox, ByVal tp As Integer, ByVal showEU As Boolean)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim i As Object
        Dim id As Object
        Dim j As Object
        Dim jc As Object
        Dim rs As DAO.Recordset
        Dim z As Integer

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = "SELECT * from [A12 Member States]"

        rs = db.OpenRecordset(sqry)
        rs.MoveLast()

        jc = rs.RecordCount

        rs.MoveFirst()
        lst.Items.Clear()

        ' The European Union entry carries ID 0 and sits first, so both a saved value of 0 and an
        ' explicit match on ID 0 land on it.
        If showEU = True Then
            lst.Items.Add(New clsItemData("European Union", 0))
        End If

        For i = 1 To jc
            lst.Items.Add(New clsItemData((rs.Fields("Member State Name").Value), (rs.Fields("Member State ID").Value)))
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        j = 0
        If tp = 1 Then
            j = CInt(GetSetting(Application.ProductName, "Settings", "US_default_MSID", 0))
        End If
        If tp = 2 Then
            j = CInt(GetSetting(Application.ProductName, "Settings", "MemberStateAdmin", 0))
        End If

        If lst.Items.Count > 0 Then
            If j = 0 Then
                lst.SelectedIndex = 0
            Else
                For z = 0 To lst.Items.Count - 1
                    id = CType(lst.Items(z), clsItemData).ItemData
                    If id = j Then
                        lst.SelectedIndex = z
                        Exit For
                    End If
                Next z
            End If
        End If


    End Sub
    ''' <summary>
    ''' Adds one drop-down item per member state, each with the icon at the position in img equal to
    ''' the state's ID, so ID 3 uses img.Images(3); the image list needs an image at every ID
    ''' present in the table.
    ''' </summary>
    Public Sub MS_list_button(ByVal lst As System.Windows.Forms.ToolStripDropDownButton, ByVal img As System.Windows.Forms.ImageList)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim i As Object
        Dim jc As Object
        Dim rs As DAO.Recordset

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = "SELECT * from [A12 Member States]"

        rs = db.OpenRecordset(sqry)
        rs.MoveLast()

        jc = rs.RecordCount

        rs.MoveFirst()
        lst.DropDownItems.Clear()

        For i = 1 To jc
            lst.DropDownItems.Add(CStr(rs.Fields("Member State Name").Value), img.Images(CInt(rs.Fields("Member State ID").Value)))
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

    End Sub
    ''' <summary>
    ''' Member state combo with the first entry selected and no saved default consulted.
    ''' </summary>
    Public Sub MS_list_combobox(ByVal lst As System.Windows.Forms.ComboBox)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim i As Object
        Dim jc As Object
        Dim rs As DAO.Recordset


        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = "SELECT * from [A12 Member States]"

        rs = db.OpenRecordset(sqry)
        rs.MoveLast()

        jc = rs.RecordCount

        rs.MoveFirst()
        lst.Items.Clear()

        For i = 1 To jc
            lst.Items.Add(New clsItemData((rs.Fields("Member State Name").Value), (rs.Fields("Member State ID").Value)))
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If


    End Sub
    ''' <summary>
    ''' The fixed option fillers below append to the cell's existing items, so calling one twice on
    ''' the same cell lists every option twice; items appear in the order added.
    ''' </summary>
    Public Sub pop_grid_combo_settings_software_mode(ByVal cbo As System.Windows.Forms.DataGridViewComboBoxCell)
        cbo.Items.Add("EFA only (QuESSA Off)")
        cbo.Items.Add("QuESSA & EFA")
        cbo.Items.Add("QuESSA only (EFA Off)")
    End Sub
    Public Sub pop_grid_combo_existingnew(ByVal cbo As System.Windows.Forms.DataGridViewComboBoxCell)
        cbo.Items.Add("Existing")
        cbo.Items.Add("New")
    End Sub
    Public Sub pop_grid_combo_cat_range_type(ByVal cbo As System.Windows.Forms.DataGridViewComboBoxCell)
        cbo.Items.Add("Auto scale")
        cbo.Items.Add("Fixed range")
        cbo.Items.Add("Unique values")
    End Sub
    Public Sub pop_grid_combo_cat_excl_vals(ByVal cbo As System.Windows.Forms.DataGridViewComboBoxCell)
        cbo.Items.Add("<0")
        cbo.Items.Add("<=0")
        cbo.Items.Add("NA")
        cbo.Items.Add(">0")
        cbo.Items.Add(">=0")
    End Sub
    Public Sub pop_grid_combo_cat_colours(ByVal cbo As System.Windows.Forms.DataGridViewComboBoxCell)
        cbo.Items.Add("Blues")
        cbo.Items.Add("Greens")
        cbo.Items.Add("Green-Red")
        cbo.Items.Add("Red-Green")
        cbo.Items.Add("Reds")
    End Sub

    ''' <summary>
    ''' Adds each distinct PUS Type found in table tbn except Metabolite; removing ] from tbn keeps
    ''' the name from closing its bracket early.
    ''' </summary>
    Public Sub pop_grid_combo_ppdb_types(ByVal cbo As System.Windows.Forms.DataGridViewComboBoxCell, ByVal showhidden As Boolean, ByVal tbn As String)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim i As Object
        Dim jc As Object
        Dim rs As DAO.Recordset
        Dim j As Object

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = ""

        sqry = "SELECT DISTINCT [PUS Type] from [" & Replace(tbn, "]", "") & "]"

        rs = db.OpenRecordset(sqry)
        rs.MoveLast()

        jc = rs.RecordCount

        rs.MoveFirst()

        For i = 1 To jc
            j = rs.Fields("PUS Type").Value
            If j <> "Metabolite" Then cbo.Items.Add(j)
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Adds the Name of each row in tbn of type ptype, or of every type except Metabolite when
    ''' ptype is empty; rows whose Exclude is Y are skipped, while a null Exclude keeps the row.
    ''' </summary>
    Public Sub pop_grid_combo_ppdb_actives(ByVal cbo As System.Windows.Forms.DataGridViewComboBoxCell, ByVal ptype As String, ByVal tbn As String)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim i As Object
        Dim jc As Object
        Dim rs As DAO.Recordset
        Dim j As Object

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = ""
        If ptype <> "" Then
            sqry = "SELECT * from [" & Replace(tbn, "]", "") & "] where [PUS Type] = '" & Replace(ptype, "'", "''") & "'"
        Else
            ' Under SQL null rules, rows with a null PUS Type fail the <> test and are left out
            ' too.
            sqry = "SELECT * from [" & Replace(tbn, "]", "") & "] where [PUS Type] <> 'Metabolite'"
        End If

        rs = db.OpenRecordset(sqry)
        rs.MoveLast()

        jc = rs.RecordCount

        rs.MoveFirst()

        For i = 1 To jc
            If Not IsDBNull(rs.Fields("Exclude").Value) Then
                If rs.Fields("Exclude").Value = "Y" Then GoTo continue_loop
            End If
            j = rs.Fields("Name").Value
            cbo.Items.Add(j)
continue_loop:
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

    End Sub
    ''' <summary>
    ''' Appends feature names only, without IDs, to a grid combo cell, using the same Hidden = 'N'
    ''' filter as the other feature lists when showhidden is false.
    ''' </summary>
    Public Sub pop_grid_combo_features(ByVal cbo As System.Windows.Forms.DataGridViewComboBoxCell, ByVal showhidden As Boolean)

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim i As Object
        Dim jc As Object
        Dim rs As DAO.Recordset
        Dim j As Object

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqry = ""
        If showhidden = True Then
            sqry = "SELECT * from [F01 Features]"
        Else
            sqry = "SELECT * from [F01 Features] where [Hidden] = 'N'"
        End If

        rs = db.OpenRecordset(sqry)
        ' Starting jc at 0 and moving only when rows exist lets an empty result skip the loop
        ' instead of calling MoveLast on an empty recordset.
        jc = 0
        If Not rs.EOF Then
            rs.MoveLast()

            jc = rs.RecordCount

            rs.MoveFirst()
        End If

        For i = 1 To jc
            j = rs.Fields("Feature name").Value
            cbo.Items.Add(j)
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

    End Sub

End Module
