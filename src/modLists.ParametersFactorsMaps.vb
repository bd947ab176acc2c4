' Fills WinForms tree, list and combo controls from DAO queries. Each database routine opens its
' own connection, runs one SELECT, counts the rows, adds one entry per row, then closes the
' recordset and database. List entries are clsItemData objects that pair a display name with a row
' ID, so callers read the ID back from the selected item. The land tree reads current_fmdb, and
' every other routine reads efadb. Some routines call per-row helpers (is_factor_relevant,
' get_parameter_name_fromID, is_crop_valid_for_PID), and most select the first or a requested item
' after loading.
Partial Module modLists
#Region "Lists"




    '#######################################################################################################
    'Small or specialized lists - used to populate listview, listbox, combobox, toolstripcombobox controls.
    '#######################################################################################################
    ''' <summary>
    ''' Load the Land Feature management database into the treeview
    ''' </summary>
    ''' <param name="tvc"></param>
    ''' <remarks></remarks>
    Public Sub Load_LFM_Items(ByVal tvc As TreeView)
        ' The tree is hidden while nodes are added so it is not redrawn for each node; both exit
        ' paths below make it visible again.
        tvc.Visible = False

        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount

        dbE = New DAO.DBEngine
        ' Opened non-exclusive and read-write from current_fmdb, not the efadb used by the other
        ' routines in this module.
        db = dbE.OpenDatabase(current_fmdb, False, False)

        sSQL = "SELECT * from [Land]"

        rs = db.OpenRecordset(sSQL)
        ' An empty Land table leaves the tree unchanged, and the early exit still closes the
        ' recordset and database and restores visibility.
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
            tvc.Visible = True
            Exit Sub
        End If
        ' MoveLast comes before RecordCount because a DAO recordset only counts rows it has
        ' visited; without it the count could be 1 for a table of many rows, and the loop would
        ' stop early.
        rs.MoveLast()
        totcount = rs.RecordCount
        rs.MoveFirst()
        counter = 0
        ' The loop ends on the counter rather than on EOF: after the last row, MoveNext reaches
        ' EOF and the counter check exits before any further field read.
        Do
            counter += 1

            ' Selects the group node keyed "G" plus GID, so GID 3 gives "G3". That node must
            ' already be in the tree, because the land node is added under whatever node is
            ' selected after the search.
            Select_TV_node(tvc, "G" & rs("GID").Value)
            ' The child key is "L" plus LID (LID 12 gives "L12") and its text is the land name.
            ' Image index 2 is used for both the normal and the selected state, and the key lets
            ' Select_TV_node find the node later.
            tvc.SelectedNode.Nodes.Add("L" & rs("LID").Value, rs("Land name").Value, 2, 2)

            rs.MoveNext()
            If counter = totcount Then Exit Do
        Loop
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        tvc.Visible = True

    End Sub

    ''' <summary>
    ''' Select node for LFM on postinput load
    ''' </summary>
    ''' <param name="tvc"></param>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Private Sub Select_TV_node(ByVal tvc As TreeView, ByVal key As String)
        Dim tnc() As TreeNode
        Dim tn As TreeNode


        ' Searches every level of the tree for nodes whose key matches; an empty result leaves the
        ' current selection as it was.
        tnc = tvc.Nodes.Find(key, True)
        ' When several nodes share the key, each is selected in turn, so the last match ends up
        ' selected.
        For Each tn In tnc
            tvc.Focus()
            tvc.SelectedNode = tn
        Next

    End Sub

    ''' <summary>
    '''Load classes of a parameter into a listbox
    ''' </summary>
    ''' <param name="lst">Listbox</param>
    ''' <param name="PID">Parameter ID</param>
    ''' <param name="cname">Class name</param>
    ''' <remarks></remarks>
    Public Sub parameter_classes_list(ByVal lst As ListBox, ByVal PID As Integer, ByVal cname As String)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' The class name filter is a substring match using the Jet * wildcard. Doubling single
        ' quotes keeps the name inside the SQL literal, so O'Neil becomes '*O''Neil*'. An empty
        ' cname matches every class of the parameter.
        sSQL = "SELECT * from [P02 Parameter classes] where [PID] = " & PID & " and [Class name] like '*" & Replace(cname, "'", "''") & "*'"


        rs = db.OpenRecordset(sSQL)
        ' The list is cleared before the empty check, so a parameter with no matching classes
        ' leaves it empty instead of showing the previous contents.
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
            Exit Sub
        End If
        ' Visits every row so RecordCount is exact, as in Load_LFM_Items.
        rs.MoveLast()
        totcount = rs.RecordCount
        rs.MoveFirst()
        For counter = 1 To totcount
            ' The class name is shown, and the CID is stored as item data for callers to read from
            ' the selection.
            lst.Items.Add(New clsItemData(rs("Class name").Value, rs("CID").Value))
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        ' Selects the first class whenever any exist, so a caller can read a CID straight after
        ' loading.
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    '''Load classes of a parameter into a combobox
    ''' </summary>
    ''' <param name="lst">Combobox</param>
    ''' <param name="PID">Parameter ID</param>
    ''' <remarks></remarks>
    Public Sub parameter_classes_combobox(ByVal lst As ComboBox, ByVal PID As Integer)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' Same query as parameter_classes_list but without the name filter, so every class of the
        ' parameter is listed.
        sSQL = "SELECT * from [P02 Parameter classes] where [PID] = " & PID


        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
            Exit Sub
        End If
        rs.MoveLast()
        totcount = rs.RecordCount
        rs.MoveFirst()
        For counter = 1 To totcount
            lst.Items.Add(New clsItemData(rs("Class name").Value, rs("CID").Value))
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    '''Load classes of a parameter into a toolstripcombobox
    ''' </summary>
    ''' <param name="lst">toolstripcombobox</param>
    ''' <param name="PID">Parameter ID</param>
    ''' <remarks></remarks>
    Public Sub parameter_classes_Toolstrip_combobox(ByVal lst As ToolStripComboBox, ByVal PID As Integer)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' Same query and item mapping as parameter_classes_combobox, filling a ToolStripComboBox
        ' instead.
        sSQL = "SELECT * from [P02 Parameter classes] where [PID] = " & PID


        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
            Exit Sub
        End If
        rs.MoveLast()
        totcount = rs.RecordCount
        rs.MoveFirst()
        For counter = 1 To totcount
            lst.Items.Add(New clsItemData(rs("Class name").Value, rs("CID").Value))
            rs.MoveNext()
        Next

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    '''List all parameters (combobox) relevant to a specific impact equation factor
    ''' </summary>
    ''' <param name="lst">The listbox to be populated</param>
    ''' <param name="FID">The factor ID</param>
    ''' <remarks></remarks>
    Public Sub parameters_by_feature(ByVal lst As ComboBox, ByVal FID As Integer)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' Each row links the factor to one parameter ID; parameter names come from a separate
        ' lookup per row.
        sSQL = "SELECT * from [F02 Feature-Parameters] where [FID] = " & FID


        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If rs.EOF Then
            ' With no rows, only the recordset is closed here; the database is closed after the If
            ' for both branches.
            rs.Close()

        Else
            rs.MoveLast()
            totcount = rs.RecordCount
            rs.MoveFirst()
            For counter = 1 To totcount
                ' Rows with PID 0 are left out, so for PIDs 0, 5 and 7 the combo gets two entries,
                ' 5 and 7, in recordset order.
                If rs("PID").Value = 0 Then
                    'Impact
                Else
                    ' get_parameter_name_fromID is called once for each added row, and the PID
                    ' itself becomes the item data.
                    lst.Items.Add(New clsItemData(get_parameter_name_fromID(rs("PID").Value), rs("PID").Value))
                End If

                rs.MoveNext()
            Next

            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    '''List all parameters (toolstripcombobox) relevant to a specific impact equation factor
    ''' </summary>
    ''' <param name="lst">The toolstripcombobox to be populated</param>
    ''' <param name="FID">The factor ID</param>
    ''' <remarks></remarks>
    Public Sub parameters_by_feature_toolstripcombo(ByVal lst As ToolStripComboBox, ByVal FID As Integer)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' Same filtering and lookup as parameters_by_feature, filling a ToolStripComboBox.
        sSQL = "SELECT * from [F02 Feature-Parameters] where [FID] = " & FID


        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()

        Else
            rs.MoveLast()
            totcount = rs.RecordCount
            rs.MoveFirst()
            For counter = 1 To totcount
                If rs("PID").Value = 0 Then
                    'Impact
                Else
                    lst.Items.Add(New clsItemData(get_parameter_name_fromID(rs("PID").Value), rs("PID").Value))
                End If

                rs.MoveNext()
            Next

            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    '''List all parameters 
    ''' </summary>
    ''' <param name="lst">The combobox to be populated</param>
    ''' <remarks></remarks>
    Public Sub parameter_list_combo(ByVal lst As ComboBox)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' Lists every parameter with its PID; unlike most routines here, no item is selected
        ' afterwards.
        sSQL = "SELECT * from [P01 Parameters]"


        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            totcount = rs.RecordCount
            rs.MoveFirst()
            For counter = 1 To totcount
                lst.Items.Add(New clsItemData(rs("Parameter name").Value, rs("PID").Value))
                rs.MoveNext()
            Next

            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    '''List Factors for an impact equation
    ''' </summary>
    ''' <param name="lst">The Toolstripcombo to be populated</param>
    ''' <param name="sp">Factor name to select</param>
    ''' <param name="st">Factor string to Filter by (partial match)</param>
    ''' <remarks></remarks>
    Public Sub Factor_list_ToolStripComboBox(ByVal lst As ToolStripComboBox, ByVal sp As String, ByVal st As String)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount
        ' Holds the FactorID of the row whose name equals sp; 0 means no row matched, and the
        ' first item is then selected.
        Dim selst As Object = 0
        Dim tval
        Dim i As Integer

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' st is matched anywhere in the factor name, and sp is only used for selection. A factor
        ' named sp that does not contain st is therefore not listed, and index 0 is selected
        ' instead.
        sSQL = "SELECT * from [I02 Impact Equation Factors List] where [Factor name] like '*" & Replace(st, "'", "''") & "*'"


        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            totcount = rs.RecordCount
            rs.MoveFirst()
            For counter = 1 To totcount
                lst.Items.Add(New clsItemData(rs("Factor name").Value, rs("FactorID").Value))
                ' Compares the whole name exactly; if several rows share the name, the ID of the
                ' last one is kept.
                If rs("Factor name").Value = sp Then selst = rs("FactorID").Value
                rs.MoveNext()
            Next

            rs.Close()
            If lst.Items.Count > 0 Then
                If selst = 0 Then

                    lst.SelectedIndex = 0
                Else
                    ' A second pass finds the item whose ItemData equals the remembered ID. For
                    ' example, if sp matches factor ID 8 and that item was added fourth, index 3
                    ' is selected.
                    For i = 0 To lst.Items.Count - 1
                        tval = DirectCast(lst.Items.Item(i), clsItemData).ItemData
                        If tval = selst Then
                            lst.SelectedIndex = i
                            Exit For


                        End If
                    Next
                End If
            End If
        End If
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    '''List Factors for an impact equation
    ''' </summary>
    ''' <param name="lst">The listbox to be populated</param>
    ''' <param name="sp">Factor name to select</param>
    ''' <param name="st">Factor string to Filter by (partial match)</param>
    ''' <param name="restrict">if False then list all, if True only those allocated to the feature and impact</param>
    ''' <param name="FID">Feature ID</param>
    ''' <param name="IID">Impact ID</param>
    ''' <remarks></remarks>
    Public Sub Factor_list(ByVal lst As ListBox, ByVal sp As String, ByVal st As String, ByVal restrict As Boolean, ByVal FID As Integer, ByVal IID As Integer)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount
        Dim selst As Object = 0
        Dim tval
        Dim i As Integer

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' Uses the same name filter as Factor_list_ToolStripComboBox; the feature and impact
        ' restriction is applied row by row in code, not in the SQL.
        sSQL = "SELECT * from [I02 Impact Equation Factors List] where [Factor name] like '*" & Replace(st, "'", "''") & "*'"


        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            totcount = rs.RecordCount
            rs.MoveFirst()
            For counter = 1 To totcount
                ' With restrict set, each candidate factor costs one is_factor_relevant call,
                ' which opens and closes its own database connection.
                If restrict = True Then
                    tval = is_factor_relevant(rs("FactorID").Value, FID, IID)
                    ' Jumps past both the add and the sp check, so a factor not allocated to this
                    ' feature and impact can never become the selected one.
                    If tval = False Then GoTo skip
                End If
                lst.Items.Add(New clsItemData(rs("Factor name").Value, rs("FactorID").Value))
                If rs("Factor name").Value = sp Then selst = rs("FactorID").Value
skip:
                rs.MoveNext()
            Next

            rs.Close()
            If lst.Items.Count > 0 Then
                ' Same selection rule as the ToolStripComboBox version: the sp match if it was
                ' listed, otherwise index 0.
                If selst = 0 Then

                    lst.SelectedIndex = 0
                Else
                    For i = 0 To lst.Items.Count - 1
                        tval = DirectCast(lst.Items.Item(i), clsItemData).ItemData
                        If tval = selst Then
                            lst.SelectedIndex = i
                            Exit For


                        End If
                    Next
                End If
            End If
        End If
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    '''Check if a factor is to be used for this impact
    ''' </summary>
    ''' <param name="FactorID">Factor ID</param>
    ''' <param name="FID">Feature ID</param>
    ''' <param name="IID">Impact ID</param>
    ''' <remarks></remarks>
    Public Function is_factor_relevant(ByVal FactorID, ByVal FID, ByVal IID)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")
        ' The parameters and result are untyped Objects. The result is True when at least one
        ' allocation row exists for the factor, feature and impact together, and False otherwise.
        is_factor_relevant = False
        ' The three IDs are inserted unquoted, so they are compared as numbers.
        sSQL = "SELECT * from [I04 Impact Equation Factors Allocated] where [Factor ID] = " & FactorID & " and [FID] = " & FID & " and [IID] = " & IID
        rs = db.OpenRecordset(sSQL)
        ' Only existence is tested; the row contents and row count are never read.
        If rs.EOF Then
            is_factor_relevant = False
        Else
            is_factor_relevant = True
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing


    End Function

    ''' <summary>
    '''List GeoData items
    ''' </summary>
    ''' <param name="lst">The toolstripcombo to be populated</param>
    ''' <remarks></remarks>
    Public Sub map_list_ToolStripComboBox(ByVal lst As ToolStripComboBox)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount


        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' Each GeoData entry shows its GD name and carries its GeoDataID; no item is selected
        ' after loading.
        sSQL = "SELECT * from [G02 GeoData list]"


        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            totcount = rs.RecordCount
            rs.MoveFirst()
            For counter = 1 To totcount
                lst.Items.Add(New clsItemData(rs("GD name").Value, rs("GeoDataID").Value))

                rs.MoveNext()
            Next

            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    '''List GeoData items
    ''' </summary>
    ''' <param name="lst">The combobox to be populated</param>
    ''' <remarks></remarks>
    Public Sub map_list_combobox(ByVal lst As ComboBox)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount


        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")

        ' Same query and mapping as map_list_ToolStripComboBox, filling a standard ComboBox.
        sSQL = "SELECT * from [G02 GeoData list]"


        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            totcount = rs.RecordCount
            rs.MoveFirst()
            For counter = 1 To totcount
                lst.Items.Add(New clsItemData(rs("GD name").Value, rs("GeoDataID").Value))

                rs.MoveNext()
            Next

            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    '''List Crops 
    ''' </summary>
    ''' <param name="lst">The listbox to be populated</param>
    ''' <param name="st">String for filter on common name or scientific name</param>
    ''' <param name="PID">Parameter ID</param>
    ''' <param name="croptype">Types of crops to list 0=All,1=Production,2=Cover</param>
    ''' <remarks></remarks>
    Public Sub crops_listbox(ByVal lst As ListBox, ByVal st As String, ByVal PID As Integer, ByVal croptype As Integer)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount
        Dim addcrop
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")
        ' Quotes are doubled once here because st goes into both LIKE patterns of whichever query
        ' is chosen.
        st = Replace(st, "'", "''")
        sSQL = ""
        ' croptype picks the query. 0 matches on either name alone, 1 also requires Production =
        ' 'Y', and 2 requires Cover = 'Y'. The parentheses keep the OR inside the name test so the
        ' flag applies to both names.
        If croptype = 0 Then
            sSQL = "SELECT * from [P04 Crops] where [Scientific name] like '*" & st & "*' or [Common name] like '*" & st & "*'"
        ElseIf croptype = 1 Then
            sSQL = "SELECT * from [P04 Crops] where ([Scientific name] like '*" & st & "*' or [Common name] like '*" & st & "*') and [Production] = 'Y'"
        ElseIf croptype = 2 Then
            sSQL = "SELECT * from [P04 Crops] where ([Scientific name] like '*" & st & "*' or [Common name] like '*" & st & "*') and [Cover] = 'Y'"
        End If

        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()
        If Not rs.EOF Then
            rs.MoveLast()
            totcount = rs.RecordCount
            rs.MoveFirst()
            counter = 0
            ' The counter is checked before MoveNext, so the cursor stops on the last row and
            ' never moves to EOF inside the loop.
            Do
                counter += 1
                ' A positive PID keeps only the crops that is_crop_valid_for_PID accepts for that
                ' parameter; 0 or a negative PID lists every crop that matches the name filter.
                If PID > 0 Then
                    addcrop = is_crop_valid_for_PID(PID, rs("CropID").Value)
                Else
                    addcrop = True
                End If
                If addcrop = True Then
                    ' The text is the scientific name followed by the common name in brackets, for
                    ' example "Zea mays (Maize)", and the CropID is the item data.
                    lst.Items.Add(New clsItemData(rs("Scientific name").Value & " (" & rs("Common name").Value & ")", rs("CropID").Value))
                End If
                If counter = totcount Then Exit Do
                rs.MoveNext()
            Loop

        End If
        ' Closed after the If, so both the empty and the non-empty paths release the recordset
        ' here.
        rs.Close()
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub


    ''' <summary>
    ''' List data items
    ''' </summary>
    ''' <param name="lst">Listbox to be populated</param>
    ''' <remarks></remarks>
    Public Sub data_items_list_listbox(ByVal lst As ListBox)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter
        Dim totcount
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")
        ' Lists every data item by name, with its DID as item data.
        sSQL = "SELECT * from [P03 Data Items]"

        rs = db.OpenRecordset(sSQL)
        lst.Items.Clear()

        rs.MoveLast()
        totcount = rs.RecordCount
        rs.MoveFirst()
        For counter = 1 To totcount

            lst.Items.Add(New clsItemData(rs("Data Item Name").Value, rs("DID").Value))

            rs.MoveNext()
        Next

        rs.Close()

        ' Index 0 is set without checking the count, so this relies on the table holding at least
        ' one data item.
        lst.SelectedIndex = 0
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

#End Region
End Module
