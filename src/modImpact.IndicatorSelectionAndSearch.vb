' Tracks which indicators the user has picked and lists indicators that match search filters. The
' picks are stored as "IIDS-<IID>" rows in the Settings table of the current_fmdb database, with
' Value 1 or 0, and are mirrored in memory by User_IID_Selection_data_dictionary. The load routine
' fills that dictionary from Settings, and the save routine rewrites those rows from a grid and
' rebuilds the dictionary. The three search routines build the same filtered query on the
' indicator list in efadb. They then drop records by feature impact and user selection before
' filling a CheckedListBox or a ListBox, or before showing matching rows of a grid. Each routine
' opens and closes its own DAO connection.
Option Strict Off
Option Explicit On

Partial Module modImpact

    ''' <summary>
    ''' Fills the dictionary only with settings whose Value is 1, each mapped to "X". A setting with
    ''' Value 0 leaves no entry. Example: a Setting "IIDS-42" with Value 1 gives key 42 with value
    ''' "X".
    ''' </summary>
    Public Sub load_User_IID_Selection_data_dictionary()
        ' Clearing first means the dictionary holds only what the table holds, including the case
        ' where no matching rows exist.
        User_IID_Selection_data_dictionary.Clear()
        Dim db As DAO.Database
        Dim rsT As DAO.Recordset
        Dim SQL As String
        Dim engine As DAO.DBEngine
        Dim i As Object
        Dim rC As Object
        Dim xIID As Object
        engine = New DAO.DBEngine
        db = engine.OpenDatabase(current_fmdb, False, False)
        ' In Access SQL, * is the LIKE wildcard, so this matches any setting name containing
        ' "IIDS-".
        SQL = "SELECT * from [Settings] where [Setting] like '*IIDS-*'"
        rsT = db.OpenRecordset(SQL)
        If rsT.EOF = False Then
            ' DAO's RecordCount counts every row only after moving to the last record. The loop
            ' stops by comparing its counter to rC instead of testing EOF.
            rsT.MoveLast()
            rC = rsT.RecordCount
            rsT.MoveFirst()
            i = 0
            Do
                i = i + 1
                ' Removing the prefix leaves the numeric IID. CInt raises an error if the
                ' remainder is not a number. A repeated IID would make Add raise an error.
                xIID = CInt(Replace(rsT.Fields("Setting").Value, "IIDS-", ""))
                If rsT.Fields("Value").Value = 1 Then
                    User_IID_Selection_data_dictionary.Add(xIID, "X")
                End If
                If i = rC Then
                    Exit Do
                End If
                rsT.MoveNext()
            Loop
        End If
        rsT.Close()
        rsT = Nothing
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Deletes every IIDS- setting, then writes one row for each grid row not typed "G", with Value
    ''' 1 when Selected is "X" and 0 otherwise. The grid needs Type, IID and Selected columns and at
    ''' least one row, because row 0 is read unconditionally.
    ''' </summary>
    Public Sub save_indicator_selection_user_file(ByVal dgv As DataGridView)
        User_IID_Selection_data_dictionary.Clear()
        Dim db As DAO.Database
        Dim rsA As DAO.Recordset
        Dim SQL As String
        Dim i As Object
        Dim rC As Object
        Dim xIID As Object
        Dim engine As DAO.DBEngine
        engine = New DAO.DBEngine
        db = engine.OpenDatabase(current_fmdb, False, False)
        SQL = "SELECT * from [Settings] where [Setting] like '*IIDS-*'"
        rsA = db.OpenRecordset(SQL)
        If rsA.EOF = False Then
            rsA.MoveLast()
            rC = rsA.RecordCount
            rsA.MoveFirst()
            i = 0
            Do
                i = i + 1
                ' After a DAO Delete the current record is invalid until the cursor moves.
                ' MoveNext reaches the next row, and the counter against rC ends the loop.
                rsA.Delete()
                If i = rC Then
                    Exit Do
                End If
                rsA.MoveNext()
            Loop
        End If
        ' Starting at -1 makes the first increment read row 0. The exit test at Count - 1 stops
        ' after the last row.
        i = -1
        Do
            i = i + 1
            ' Rows whose Type cell is "G" get neither a setting row nor a dictionary entry.
            If dgv.Rows(i).Cells("Type").Value <> "G" Then
                xIID = dgv.Rows(i).Cells("IID").Value
                rsA.AddNew()
                ' Example: IID 42 with Selected "X" is stored as Setting "IIDS-42" with Value 1.
                rsA.Fields("Setting").Value = "IIDS-" & xIID
                If dgv.Rows(i).Cells("Selected").Value = "X" Then
                    rsA.Fields("Value").Value = 1
                Else
                    rsA.Fields("Value").Value = 0
                End If
                ' Unlike the load routine, this stores the Selected cell as it stands, so
                ' unselected rows also get an entry. A repeated IID raises an error here after
                ' earlier rows were already written.
                User_IID_Selection_data_dictionary.Add(xIID, dgv.Rows(i).Cells("Selected").Value)
                rsA.Update()
            End If
            If i = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        rsA.Close()
        rsA = Nothing
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Returns the new record's IID, or -1 after showing a message when an indicator with the same
    ''' name and type already exists. Quotes in both values are doubled so they stay inside the SQL
    ''' string literals.
    ''' </summary>
    Public Function Add_New_Indicator(ByVal Iname, ByVal Itype)
        Add_New_Indicator = -1
        Dim db As DAO.Database
        Dim rsA As DAO.Recordset
        Dim SQL As String
        Dim engine As DAO.DBEngine
        engine = New DAO.DBEngine
        db = engine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")
        SQL = "SELECT * from [A01 Indicator List] where [Indicator name] = '" & Replace(Iname, "'", "''") & "' and [Type] = '" & Replace(Itype, "'", "''") & "'"
        rsA = db.OpenRecordset(SQL)
        If rsA.EOF = False Then
            MsgBox("A type " & Itype & " indicator with the name " & Iname & " already exists. Please enter a different name", MsgBoxStyle.Critical, "Invalid name")
            Add_New_Indicator = -1
        Else
            rsA.AddNew()
            rsA.Fields("Indicator name").Value = Iname
            rsA.Fields("Type").Value = Itype
            rsA.Update()
            ' The recordset was empty before AddNew, so its last record is the row just added, and
            ' its IID is read from there.
            rsA.MoveLast()
            Add_New_Indicator = rsA.Fields("IID").Value
        End If
        rsA.Close()
        rsA = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Returns True only when the row with this type and IID has Selected equal to "X". A null
    ''' Selected gives False. The row must exist, because fields are read without an EOF check.
    ''' </summary>
    Public Function is_indicator_selected(ByVal tp As String, ByVal IID As Integer)
        is_indicator_selected = False
        Dim db As DAO.Database
        Dim rsA As DAO.Recordset
        Dim SQL As String
        Dim engine As DAO.DBEngine
        engine = New DAO.DBEngine
        db = engine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")
        SQL = "SELECT * from [A01 Indicator List] where [Type] = '" & Replace(tp, "'", "''") & "' And [IID] = " & IID
        rsA = db.OpenRecordset(SQL)
        If IsDBNull(rsA.Fields("Selected").Value) = False Then
            If rsA.Fields("Selected").Value = "X" Then
                is_indicator_selected = True
            Else
                is_indicator_selected = False
            End If
        Else
            is_indicator_selected = False
        End If
        rsA.Close()
        rsA = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Looks up the IID in the indicator list and passes that record's IID to
    ''' is_IID_selected_in_user_file. Returns True when that call returns "X". The IID must exist in
    ''' the table, because there is no EOF check.
    ''' </summary>
    Public Function is_indicator_selected_user_data(ByVal IID As Integer)
        is_indicator_selected_user_data = False
        Dim db As DAO.Database
        Dim rsA As DAO.Recordset
        Dim SQL As String
        Dim engine As DAO.DBEngine
        Dim u_sel As Object
        engine = New DAO.DBEngine
        db = engine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")
        SQL = "SELECT * from [A01 Indicator List] where [IID] = " & IID
        rsA = db.OpenRecordset(SQL)
        u_sel = is_IID_selected_in_user_file(rsA.Fields("IID").Value)
        If u_sel = "X" Then
            is_indicator_selected_user_data = True
        Else
            is_indicator_selected_user_data = False
        End If
        rsA.Close()
        rsA = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Rebuilds lst with clsItemData entries (name, IID) for indicators whose name contains st and
    ''' that pass every filter. The list is hidden while it fills.
    ''' </summary>
    Public Sub indicator_search_CheckedListBox(ByVal lst As CheckedListBox, ByVal st As String, ByVal IndiType As String, ByVal Cat01 As String, ByVal FID As Integer, ByVal Current_IID As Integer, ByVal Active As Boolean, ByVal InUserFile As Boolean, ByVal exclude_spatial As Boolean)
        lst.Visible = False
        lst.Items.Clear()
        Dim db As DAO.Database
        Dim rsT As DAO.Recordset
        Dim SQL As String
        Dim engine As DAO.DBEngine
        Dim i As Integer
        engine = New DAO.DBEngine
        db = engine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")
        st = Replace(st, "'", "''")
        ' Example: st "water" gives [Indicator name] like '*water*'. An empty st matches every
        ' name.
        SQL = "SELECT * from [A01 Indicator List] where [Indicator name] like '*" & st & "*'"
        If Cat01 <> "" Then
            ' Cat01 "F" does not filter on category F. It selects category B rows of type F or S.
            ' An empty Cat01 adds no category filter.
            If Cat01 = "F" Then
                SQL = SQL & " and [Category 01] = 'B' and ([Type] = 'F' OR [Type] = 'S')"
            Else
                SQL = SQL & " and [Category 01] = '" & Replace(Cat01, "'", "''") & "'"
            End If
        End If
        If Active = True Then
            SQL = SQL & " and [Active] = 'Y'"
        End If
        If IndiType <> "" Then
            SQL = SQL & " and [Type] = '" & Replace(IndiType, "'", "''") & "'"
        End If
        rsT = db.OpenRecordset(SQL)
        If rsT.EOF = False Then
            Dim xC As Object
            Dim rC As Object
            Dim Impt As Object
            Dim user_selected As Object
            Dim p As Object
            rsT.MoveLast()
            rC = rsT.RecordCount
            rsT.MoveFirst()
            xC = 0
            Do
                xC = xC + 1
                ' Spatial records jump to label 10, which is the loop-end check, so the counter
                ' still advances and the loop still stops at rC.
                If exclude_spatial = True Then
                    If rsT.Fields("Type").Value = "S" Then
                        GoTo 10
                    End If
                End If
                ' FID 0 turns off the feature filter. Otherwise a record stays only if
                ' does_impact_exist_for_feature returns True.
                If FID <> 0 Then
                    Impt = does_impact_exist_for_feature(rsT.Fields("IID").Value, FID)
                Else
                    Impt = True
                End If
                If Impt = True Then
                    p = True
                    ' With InUserFile set, only records for which is_IID_selected_in_user_file
                    ' returns "X" are listed.
                    If InUserFile = True Then
                        user_selected = is_IID_selected_in_user_file(rsT.Fields("IID").Value)
                        If user_selected = "X" Then
                            p = True
                        Else
                            p = False
                        End If
                    End If
                    If p = True Then
                        Dim iitm = New clsItemData(rsT.Fields("Indicator name").Value, rsT.Fields("IID").Value)
                        lst.Items.Add(iitm)
                    End If
                End If
10:             If xC = rC Then
                    Exit Do
                End If
                rsT.MoveNext()
            Loop
        End If
        rsT.Close()
        rsT = Nothing
        db.Close()
        db = Nothing
        ' Selects the item whose ItemData equals Current_IID, or the first item when Current_IID
        ' is 0 or not found. An empty list is left with no selection.
        If lst.Items.Count > 0 Then
            If Current_IID = 0 Then
                lst.SelectedIndex = 0
            Else
                For i = 0 To lst.Items.Count - 1
                    Dim il As Object = CType(lst.Items(i), clsItemData).ItemData
                    If il = Current_IID Then
                        lst.SelectedIndex = i
                        ' Exit Sub skips the final line, so the list must be made visible here.
                        lst.Visible = True
                        Exit Sub
                    End If
                Next
                lst.SelectedIndex = 0
            End If
        End If
        lst.Visible = True
    End Sub

    ''' <summary>
    ''' Works like the CheckedListBox search, but has no spatial exclusion and never hides the list.
    ''' Its user filter calls is_indicator_selected_user_data, which opens a separate connection for
    ''' each record.
    ''' </summary>
    Public Sub indicator_search_listbox(ByVal lst As ListBox, ByVal st As String, ByVal IndiType As String, ByVal Cat01 As String, ByVal FID As Integer, ByVal Current_IID As Integer, ByVal Active As Boolean, ByVal UserSelected As Boolean)
        lst.Items.Clear()
        Dim db As DAO.Database
        Dim rsT As DAO.Recordset
        Dim SQL As String
        Dim engine As DAO.DBEngine
        Dim i As Integer
        engine = New DAO.DBEngine
        db = engine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")
        st = Replace(st, "'", "''")
        SQL = "SELECT * from [A01 Indicator List] where [Indicator name] like '*" & st & "*'"
        If Cat01 <> "" Then
            If Cat01 = "F" Then
                SQL = SQL & " and [Category 01] = 'B' and ([Type] = 'F' OR [Type] = 'S')"
            Else
                SQL = SQL & " and [Category 01] = '" & Replace(Cat01, "'", "''") & "'"
            End If
        End If
        If Active = True Then
            SQL = SQL & " and [Active] = 'Y'"
        End If
        If IndiType <> "" Then
            SQL = SQL & " and [Type] = '" & Replace(IndiType, "'", "''") & "'"
        End If
        rsT = db.OpenRecordset(SQL)
        If rsT.EOF = False Then
            Dim xC As Object
            Dim rC As Object
            Dim Impt As Object
            Dim selected As Object
            rsT.MoveLast()
            rC = rsT.RecordCount
            rsT.MoveFirst()
            xC = 0
            Do
                xC = xC + 1
                ' The user check runs before the feature check, so rejected records jump to label
                ' 11 without querying impacts.
                If UserSelected Then
                    selected = is_indicator_selected_user_data(rsT.Fields("IID").Value)
                    If selected = False Then
                        GoTo 11
                    End If
                End If
                If FID <> 0 Then
                    Impt = does_impact_exist_for_feature(rsT.Fields("IID").Value, FID)
                Else
                    Impt = True
                End If
                If Impt = True Then
                    Dim iitm = New clsItemData(rsT.Fields("Indicator name").Value, rsT.Fields("IID").Value)
                    lst.Items.Add(iitm)
                End If
11:             If xC = rC Then
                    Exit Do
                End If
                rsT.MoveNext()
            Loop
        End If
        rsT.Close()
        rsT = Nothing
        db.Close()
        db = Nothing
        ' Uses the same selection rule as the CheckedListBox search: the item matching
        ' Current_IID, otherwise the first item.
        If lst.Items.Count > 0 Then
            If Current_IID = 0 Then
                lst.SelectedIndex = 0
            Else
                For i = 0 To lst.Items.Count - 1
                    Dim il As Object = CType(lst.Items(i), clsItemData).ItemData
                    If il = Current_IID Then
                        lst.SelectedIndex = i
                        Exit Sub
                    End If
                Next
                lst.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds no rows. It hides every existing grid row, then shows the rows whose IID matches a
    ''' query result. The grid must already hold the rows, with IID and IGID columns, and must
    ''' contain at least one row.
    ''' </summary>
    Public Sub indicator_search_grid(ByVal dgv As DataGridView, ByVal st As String, ByVal IndiType As String, ByVal Cat01 As String, ByVal FID As Integer, ByVal Active As Boolean, ByVal tp As Integer)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        dgv.Visible = False
        Dim db As DAO.Database
        Dim rsT As DAO.Recordset
        Dim SQL As String
        Dim engine As DAO.DBEngine
        Dim xG As Object
        Dim i As Object
        ' This first pass hides every row. An empty grid makes Rows(0) raise an error.
        i = -1
        Do
            i = i + 1
            dgv.Rows(i).Visible = False
            If i = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        engine = New DAO.DBEngine
        db = engine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")
        st = Replace(st, "'", "''")
        SQL = "SELECT * from [A01 Indicator List] where [Indicator name] like '*" & st & "*'"
        If Cat01 <> "" Then
            If Cat01 = "F" Then
                SQL = SQL & " and [Category 01] = 'B' and ([Type] = 'F' OR [Type] = 'S')"
            Else
                SQL = SQL & " and [Category 01] = '" & Replace(Cat01, "'", "''") & "'"
            End If
        End If
        If Active = True Then
            SQL = SQL & " and [Active] = 'Y'"
        End If
        If IndiType <> "" Then
            SQL = SQL & " and [Type] = '" & Replace(IndiType, "'", "''") & "'"
        End If
        rsT = db.OpenRecordset(SQL)
        If rsT.EOF = False Then
            Dim xC As Object
            Dim rC As Object
            Dim Impt As Object
            rsT.MoveLast()
            rC = rsT.RecordCount
            rsT.MoveFirst()
            xC = 0
            Do
                xC = xC + 1
                If FID <> 0 Then
                    Impt = does_impact_exist_for_feature(rsT.Fields("IID").Value, FID)
                Else
                    Impt = True
                End If
                If Impt = True Then
                    i = -1
                    Do
                        i = i + 1
                        ' Each matching record scans the whole grid, so the work grows with the
                        ' number of records times the number of rows.
                        If dgv.Rows(i).Cells("IID").Value = rsT.Fields("IID").Value Then
                            ' With tp 2, a record with a nonzero Group shows every row whose IGID
                            ' equals that group instead of the matched row. Example: a record with
                            ' Group 5 that matches row 3 shows all rows with IGID 5, and row 3
                            ' only if its IGID is 5. Group 0 shows the matched row.
                            If tp = 2 Then
                                If rsT.Fields("Group").Value <> 0 Then
                                    xG = -1
                                    Do
                                        xG = xG + 1
                                        If dgv.Rows(xG).Cells("IGID").Value = rsT.Fields("Group").Value Then
                                            dgv.Rows(xG).Visible = True
                                        End If
                                        If xG = dgv.Rows.Count - 1 Then
                                            Exit Do
                                        End If
                                    Loop
                                Else
                                    dgv.Rows(i).Visible = True
                                End If
                            Else
                                dgv.Rows(i).Visible = True
                            End If
                        End If
                        If i = dgv.Rows.Count - 1 Then
                            Exit Do
                        End If
                    Loop
                End If
                If xC = rC Then
                    Exit Do
                End If
                rsT.MoveNext()
            Loop
        End If
        rsT.Close()
        rsT = Nothing
        db.Close()
        db = Nothing
        ' tp 1 auto-sizes columns 0 through 5, and other values auto-size columns 2 through 4. The
        ' grid must have those column indexes.
        If tp = 1 Then
            dgv.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Else
            dgv.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End If

        ' Restores the cursor and shows the grid only after every row's visibility is set.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        dgv.Visible = True
    End Sub

End Module
