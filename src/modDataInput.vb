Imports System.Windows.Forms
Imports visualbasic = Microsoft.VisualBasic
Imports System.Math
Imports MapWinGIS

''' <summary>
''' Holds only public Subs and no fields of its own; every grid, ID and flag a routine needs arrives
''' as a parameter or comes from the databases and from names defined outside it, such as efadb,
''' current_fmdb, US_UseMgCoeff and QuESSA_SE_Baseline.
''' </summary>
Module modDataInput

    ''' <summary>
    ''' Writes every stored row of the single-land grid into [Data] for LID, then marks the land's
    ''' save status and reassesses impacts. Each PID keeps one [Data] row per land, except PID 59,
    ''' which keeps one row per class. tp = 1 limits the write to the row whose PID is sPID, and
    ''' skip_parameter_save writes no parameter rows at all. In both cases the save-status row, the
    ''' impact assessment and the dictionary reloads still run. Recalc_only and
    ''' add_impact_data_to_DBF_file are only passed on to the impact routines.
    ''' </summary>
    Public Sub save_land_data_single_central(ByVal LID As Integer, ByVal sPID As Integer, ByVal tp As Integer, ByVal dgv_input_single As DataGridView, ByVal dgv_Q_impact As DataGridView, ByVal dgv_EFA_impact As DataGridView, ByVal add_impact_data_to_DBF_file As Boolean, ByVal skip_parameter_save As Boolean, ByVal Recalc_only As Boolean)

        ' Commits a cell still being edited, so that its text is in Cells(2).Value before the
        ' check and the writes read it.
        dgv_input_single.EndEdit()

        ' Runs before any write because it can overwrite the PID 46 row from the area value, so
        ' the saved PID 46 class follows any nonzero area in the grid. Its barrier warning does
        ' not stop the save.
        data_coherence_check_single(dgv_input_single)

        Dim strSQL As String
        Dim VID As Object
        Dim sep_pos As Object
        Dim value_part As Object
        Dim xpos As Object
        Dim dcount As Object

        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim pid As Object
        Dim val_Area_m2 As Object
        Dim val_Distance_to_SNH As Object
        Dim val_Height As Object
        Dim val_Number_of_trees As Object
        Dim val_Gradient As Object
        Dim val_Slope_length As Object
        Dim val_Rainfall_erosivity As Object
        Dim fid As Object
        Dim item_no As Object
        Dim lst_vid As System.Windows.Forms.ListBox
        Dim data_rs As DAO.Recordset

        Dim tempname As Object
        Dim count As Object
        Dim val_Distance_to_SNH_other As Object
        Dim val_Length_of_boundary_arable_land As Object
        Dim val_Distance_to_arable_land As Object
        Dim val_Length_of_boundary_arable_land_with_barriers_present As Object
        Dim val_Distance_to_arable_land_with_barriers_present As Object
        Dim val_Area_ha_a As Object
        Dim val_Length_m As Object
        Dim val_Width_m As Object
        Dim listed_vid As Object

        DB_DAO_eng = New DAO.DBEngine
        ' Land data lives in the current fmdb file; this method does not touch the parameter
        ' tables in efadb.
        db = DB_DAO_eng.OpenDatabase(FEAST.current_fmdb)

        ' Never shown on screen. It serves as a list of clsItemData holding the Value IDs written
        ' for the current PID 59 row, so the delete pass can tell which stored classes to keep. It
        ' is cleared at the top of every row.
        lst_vid = New System.Windows.Forms.ListBox

        val_Gradient = Nothing
        val_Slope_length = Nothing
        ' fid stays Nothing unless a row with PID -3 is reached. It is looked up before the tp and
        ' skip filters below, so assess_impact_ALL receives the feature ID even when only another
        ' PID is saved or parameter saving is skipped.
        fid = Nothing
        val_Area_m2 = Nothing
        val_Rainfall_erosivity = Nothing
        val_Distance_to_SNH = Nothing
        val_Height = Nothing
        val_Length_m = Nothing
        val_Number_of_trees = Nothing
        val_Width_m = Nothing
        val_Area_ha_a = Nothing
        val_Distance_to_SNH_other = Nothing
        val_Length_of_boundary_arable_land = Nothing
        val_Distance_to_arable_land = Nothing
        val_Length_of_boundary_arable_land_with_barriers_present = Nothing
        val_Distance_to_arable_land_with_barriers_present = Nothing

        ' dcount starts at -1 and is raised at the top of the loop, so the first pass reads row 0;
        ' the test at skip2 stops after the last row. The grid must hold at least one row, as row
        ' 0 is read before any count check.
        dcount = -1


        Do While 1 = 1


            dcount = dcount + 1

            lst_vid.Items.Clear()

            ' An unset PID cell (Nothing) converts to 0 and is skipped by the next test.
            pid = CInt(dgv_input_single.Rows(dcount).Cells(0).Value)

            ' This method never writes rows with PID 0 or -1 to [Data].
            If pid = 0 Or pid = -1 Then
                GoTo skip2
            ElseIf pid = -3 Then
                ' The feature type's name in column 2 is turned into its ID here; the -3 branch
                ' below stores this ID as the Value ID.
                fid = get_feature_ID_from_name(dgv_input_single.Rows(dcount).Cells(2).Value, 2)
            End If

            ' Any tp other than 1 saves every row; with tp = 1, only the row whose PID equals sPID
            ' is written.
            If tp = 1 Then
                If sPID <> pid Then
                    GoTo skip2
                End If
            End If

            ' Skipping here leaves all parameter rows in [Data] as they were, but the save-status
            ' row and the impact steps after the loop still run.
            If skip_parameter_save = True Then
                GoTo skip2
            End If

            ' PID 59 can hold several classes in one cell, separated by "; ". Each class gets its
            ' own [Data] row keyed by LID, PID and Value ID, so "A; B" writes two rows, and any
            ' older row for a class no longer listed is deleted afterwards.
            If pid = 59 Then    'Data
                ' An empty cell adds nothing to lst_vid. The delete pass below then removes every
                ' stored PID 59 row for this land.
                If dgv_input_single.Rows(dcount).Cells(2).Value <> "" Then  'this is for multiple ones
                    ' tempname holds the text not yet parsed; each pass takes the part before the
                    ' first "; " and drops it, until no separator is left. A cell holding Nothing
                    ' compares equal to "" in the test above, so it is treated as empty.
                    tempname = dgv_input_single.Rows(dcount).Cells(2).Value
                    item_no = ""
                    Do While 1 = 1

                        'deal with items that have 2 values first:
                        'sowing:
                        sep_pos = InStr(tempname, "; ")

                        If sep_pos = 0 Then
                            value_part = tempname
                        Else
                            ' InStr is 1-based, so sep_pos - 1 is the zero-based position of ';'.
                            ' For "a; b", InStr gives 2 and Substring(0, 1) gives "a".
                            value_part = tempname.substring(0, sep_pos - 1)
                        End If

                        ' Each class name is converted to its Value ID for PID 59. The delete pass
                        ' and load_dgv_input_single_data match on this ID, not on the text.
                        VID = parameter_class_convert_toID(value_part, pid)

                        ' Looking up the exact LID, PID and Value ID makes a repeat save update
                        ' the existing class row instead of adding another; a class typed twice in
                        ' one cell updates the same row both times.
                        strSQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & pid & " and [Value ID] = " & VID

                        data_rs = db.OpenRecordset(strSQL)

                        ' EOF means this class is new for the land, so a record is added with its
                        ' key fields; otherwise the first matching record is edited in place and
                        ' keeps its keys.
                        If data_rs.EOF Then
                            data_rs.AddNew()
                            data_rs("LID").Value = LID
                            data_rs("PID").Value = pid
                        Else
                            data_rs.Edit()
                        End If

                        data_rs("Parameter name").Value = dgv_input_single.Rows(dcount).Cells(1).Value
                        data_rs("Value ID").Value = VID
                        data_rs("Value").Value = value_part

                        data_rs.Update()

                        data_rs.Close()


                        ' The Value ID is recorded whether the row was added or edited, so the
                        ' delete pass keeps it.
                        lst_vid.Items.Add(New clsItemData(VID, VID))

                        ' tempname has not been cut yet at this point, so xpos repeats sep_pos:
                        ' both are zero only for the last class in the cell.
                        xpos = InStr(tempname, "; ")

                        ' break inside the loop when the second item has no terminate.

                        If xpos <> 0 Then
                            ' This skips the "; " pair. For "a; b", sep_pos is 2 and Substring(3, 4
                            ' - 3) gives "b". The loop ends when no separator is left.
                            tempname = tempname.substring(sep_pos + 1, tempname.length - (sep_pos + 1))
                        Else
                            Exit Do
                        End If
                    Loop

                End If


                ' A second pass goes over every PID 59 row of this land, including those just
                ' written, to remove classes no longer in the cell.
                strSQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & pid

                data_rs = db.OpenRecordset(strSQL)

                If Not data_rs.EOF Then

                    ' A DAO RecordCount is only complete once the last record has been visited,
                    ' hence MoveLast before reading it and MoveFirst after; xpos is reused here as
                    ' that total.
                    data_rs.MoveLast()
                    xpos = data_rs.RecordCount
                    data_rs.MoveFirst()

                    count = 0

                    ' count advances once per record, whether the record is kept or deleted, and
                    ' the loop ends when it reaches the total, so each record is visited once.
                    Do While 1 = 1


                        count = count + 1


                        ' Any stored PID 59 row whose Value ID is not in lst_vid is deleted. When
                        ' lst_vid is empty, every row is deleted.
                        If lst_vid.Items.Count > 0 Then

                            ' item_no scans lst_vid from index 0. A match jumps past the delete;
                            ' reaching the last item without a match falls through to it.
                            item_no = -1

                            Do While 1 = 1

                                item_no = item_no + 1
                                listed_vid = CInt(CType(lst_vid.Items(item_no), clsItemData).ItemData)

                                ' A record with a Null Value ID can never match and is always
                                ' deleted.
                                If Not IsDBNull(data_rs("Value ID").Value) Then
                                    If data_rs("Value ID").Value = listed_vid Then
                                        GoTo keep_record
                                    End If
                                End If

                                If item_no = lst_vid.Items.Count - 1 Then
                                    Exit Do
                                End If
                            Loop
                        End If


                        ' Deletes the current record; the following MoveNext then moves on to the
                        ' next one, so deletions do not skip records.
                        data_rs.Delete()

' Kept and deleted records both arrive here, which keeps count in step with the position in the
' recordset.
keep_record:


                        If count = xpos Then
                            Exit Do
                        End If

                        data_rs.MoveNext()

                    Loop

                End If

                ' Closes the recordset whether or not it held any rows.
                data_rs.Close()

            Else    'If PID = 59 Then

                ' Every other PID has one [Data] row per land, found by LID and PID alone; a later
                ' save overwrites it.
                strSQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & pid

                data_rs = db.OpenRecordset(strSQL)

                If data_rs.EOF Then  'must be the first time here

                    ' LID and PID are set only when adding, because an edited record already
                    ' carries them.
                    data_rs.AddNew()
                    data_rs("LID").Value = LID
                    data_rs("PID").Value = pid

                Else

                    data_rs.Edit()

                End If


                ' Positive PIDs hold a class chosen from a list and are stored as text plus the
                ' class's Value ID. The negative PIDs in the Else part are data items with fixed
                ' parameter names.
                If pid > 0 Then

                    ' PID 206 takes its Value ID from the field-activity list rather than from the
                    ' parameter classes used by other positive PIDs.
                    If pid = 206 Then

                        data_rs("Parameter name").Value = dgv_input_single.Rows(dcount).Cells(1).Value

                        ' For an empty cell no lookup is made and Nothing is stored as the Value
                        ' ID; Value still receives the cell text.
                        If dgv_input_single.Rows(dcount).Cells(2).Value <> "" Then  'this is for multiple ones
                            VID = get_field_activity_ID_from_name(dgv_input_single.Rows(dcount).Cells(2).Value)
                            data_rs("Value ID").Value = VID
                        Else
                            data_rs("Value ID").Value = Nothing
                        End If

                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value

                    Else


                        data_rs("Parameter name").Value = dgv_input_single.Rows(dcount).Cells(1).Value
                        If dgv_input_single.Rows(dcount).Cells(2).Value <> "" Then  'this is for multiple ones

                            ' The class text is converted to its Value ID for this PID;
                            ' load_dgv_input_single_data converts it back with
                            ' parameter_class_from_ID.
                            VID = parameter_class_convert_toID(dgv_input_single.Rows(dcount).Cells(2).Value, pid)
                            data_rs("Value ID").Value = VID
                        Else
                            data_rs("Value ID").Value = Nothing
                        End If

                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value
                    End If


                Else

                    ' Management text is stored as a Value ID: an empty cell gives 0, "Existing"
                    ' gives 1 and any other text gives 2. On loading, 1 shows as Existing, 2 as
                    ' New and Null as Existing, while 0 leaves the cell as reset left it.
                    If pid = -2 Then    'Management
                        data_rs("Parameter name").Value = dgv_input_single.Rows(dcount).Cells(1).Value


                        ' < BELOW > WHEN SKIPPING MANAGEMENT, SAVE "NEW".

                        If dgv_input_single.Rows(dcount).Cells(2).Value = "" Then


                            data_rs("Value ID").Value = 0

                        ElseIf dgv_input_single.Rows(dcount).Cells(2).Value = "Existing" Then

                            data_rs("Value ID").Value = 1


                        Else

                            data_rs("Value ID").Value = 2

                        End If


                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value

                        ' < ABOVE > WHEN SKIPPING MANAGEMENT, SAVE "NEW".


                    ElseIf pid = -3 Then   'Feature
                        ' The Value ID is the feature ID looked up from the name at the top of
                        ' this pass; an empty cell stores Nothing instead.
                        data_rs("Parameter name").Value = dgv_input_single.Rows(dcount).Cells(1).Value


                        If dgv_input_single.Rows(dcount).Cells(2).Value <> "" Then  'this is for multiple ones


                            data_rs("Value ID").Value = fid
                        Else

                            data_rs("Value ID").Value = Nothing


                        End If

                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value

                    ElseIf pid = -4 Then   'Area (computing length for linear)

                        ' Data-item rows store a fixed parameter name here instead of the grid's
                        ' Item text.
                        data_rs("Parameter name").Value = "Area (m²)"


                        ' A Null or empty area is written back to the grid as "0" before saving,
                        ' so the grid and [Data] both hold "0". The same rule applies to PIDs -5
                        ' to -8 below.
                        If IsDBNull(dgv_input_single.Rows(dcount).Cells(2).Value) Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"
                        ElseIf CStr(dgv_input_single.Rows(dcount).Cells(2).Value) = "" Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"

                        End If

                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value   'single

                        val_Area_ha_a = dgv_input_single.Rows(dcount).Cells(2).Value
                        ' Each data-item row from -4 to -16 stores its own PID as its Value ID, so
                        ' for area the Value ID is always -4.
                        data_rs("Value ID").Value = -4  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).

                    ElseIf pid = -5 Then   'Width
                        data_rs("Parameter name").Value = "Width (m)"


                        If IsDBNull(dgv_input_single.Rows(dcount).Cells(2).Value) Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"
                        ElseIf dgv_input_single.Rows(dcount).Cells(2).Value = "" Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"

                        End If

                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value 'single
                        val_Width_m = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -5  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).


                    ElseIf pid = -6 Then   'Length
                        data_rs("Parameter name").Value = "Length (m)"


                        If IsDBNull(dgv_input_single.Rows(dcount).Cells(2).Value) Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"
                        ElseIf dgv_input_single.Rows(dcount).Cells(2).Value = "" Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"

                        End If

                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value
                        val_Length_m = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -6  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).


                    ElseIf pid = -7 Then   'Number of trees on land parcel
                        data_rs("Parameter name").Value = "Number of trees"


                        If IsDBNull(dgv_input_single.Rows(dcount).Cells(2).Value) Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"
                        ElseIf dgv_input_single.Rows(dcount).Cells(2).Value = "" Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"

                        End If

                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value 'single
                        val_Number_of_trees = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -7  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).


                    ElseIf pid = -8 Then   'Average height of crops/trees -  for linear features only

                        data_rs("Parameter name").Value = "Height (m)"

                        If IsDBNull(dgv_input_single.Rows(dcount).Cells(2).Value) Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"
                        ElseIf dgv_input_single.Rows(dcount).Cells(2).Value = "" Then

                            dgv_input_single.Rows(dcount).Cells(2).Value = "0"

                        End If

                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value 'single
                        val_Height = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -8  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).

                    ElseIf pid = -9 Then    'Distance other SNH

                        ' From -9 on, a blank cell is stored as it is, without the "0"
                        ' substitution used for -4 to -8.
                        data_rs("Parameter name").Value = "Distance to other SNH (m)"
                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value 'single
                        val_Distance_to_SNH_other = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -9  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).


                    ElseIf pid = -10 Then   'length at boundary with arable land

                        data_rs("Parameter name").Value = "Length of edge adjacent/parallel to arable land (no barriers) (m)"
                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value 'single
                        val_Length_of_boundary_arable_land = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -10  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).

                    ElseIf pid = -11 Then   'Distance to arable land

                        data_rs("Parameter name").Value = "Distance to arable land (no barriers) (m)"
                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value 'single
                        val_Distance_to_arable_land = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -11  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).


                    ElseIf pid = -12 Then   'Length at boundary with arable land (according to the type of barrier present - 2 types)

                        data_rs("Parameter name").Value = "Length of edge adjacent/parallel to arable land (with barriers) (m)"
                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value 'single
                        val_Length_of_boundary_arable_land_with_barriers_present = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -12 'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).


                    ElseIf pid = -13 Then   'Distance to arable land (according to the type of barrier present - 2 types)

                        data_rs("Parameter name").Value = "Distance to arable land (with barriers) (m)"
                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value 'single
                        val_Distance_to_arable_land_with_barriers_present = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -13  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).


                    ElseIf pid = -14 Then   '14 Gradient
                        data_rs("Parameter name").Value = "Gradient"
                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value
                        val_Gradient = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -14  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).

                    ElseIf pid = -15 Then   '15 Slope length
                        data_rs("Parameter name").Value = "Slope length"
                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value
                        val_Slope_length = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -15

                    ElseIf pid = -16 Then   '16 Rainfall erosivity

                        data_rs("Parameter name").Value = "Rainfall erosivity"
                        data_rs("Value").Value = dgv_input_single.Rows(dcount).Cells(2).Value
                        val_Rainfall_erosivity = dgv_input_single.Rows(dcount).Cells(2).Value
                        data_rs("Value ID").Value = -16  'PROBABLY DON'T NEED value ID but fine to fill FID (fid is feature ID).

                    End If

                End If

                ' Commits the record opened by AddNew or Edit above, whichever branch ran. A PID
                ' that matches none of the branches is still stored, with only LID and PID set on
                ' a new record.
                data_rs.Update()

                data_rs.Close()

            End If

skip2:

            ' The loop ends after the last row's index; there is no other exit.
            If dcount = dgv_input_single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

50:

        ' + save status

        strSQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -999"

        ' PID -999 holds one save-status row per land with Value ID 0, written on every call
        ' whatever tp and skip_parameter_save are. load_dgv_input_group_data skips PIDs of -100
        ' and below, so this row never reaches a grid.
        data_rs = db.OpenRecordset(strSQL)

        If data_rs.EOF Then  'must be the first time here
            data_rs.AddNew()
        Else
            data_rs.Edit()
        End If

        ' Unlike the rows above, LID and PID are set on both the add and the edit paths.
        data_rs("LID").Value = LID
        data_rs("PID").Value = -999
        data_rs("Parameter name").Value = "Save status"
        data_rs("Value ID").Value = 0



        data_rs.Update()

        data_rs.Close()
        data_rs = Nothing

        ' The land database is closed before the area is read back and the impact steps run.
        db.Close()
        db = Nothing
        ' + end of save status


        val_Area_m2 = get_land_details(LID, -4)

        ' + ASSESS IMPACTS OF THIS FEATURE ON ALL INDICATOR TYPES (including function).

        SaveSetting(Application.ProductName, "Processing", "Impact Processing Time Feature Count Total", 0)

        ' Both processing counters are set to 0 before the assessment and read back after it, so
        ' the totals passed to add_to_indicator_processing_times hold only what this save's
        ' assessment stored in them.
        SaveSetting(Application.ProductName, "Processing", "Impact Processing Time Indi Count Total", 0)

        Dim dd As Date
        ' dd and ddthen bracket setup_impact_grid, assess_impact_ALL and save_impact_data_ALL; res
        ' is their elapsed time in seconds, for example 2.5 for two and a half seconds.
        dd = Date.Now

        setup_impact_grid(dgv_Q_impact)

        ' val_Area_m2 is read from get_land_details only after all writes have been committed; fid
        ' is Nothing if no PID -3 row was reached.
        assess_impact_ALL(LID, fid, val_Area_m2, dgv_Q_impact, Recalc_only)

        save_impact_data_ALL(LID, dgv_Q_impact, add_impact_data_to_DBF_file, False)

        Dim ddthen As Object
        Dim tot_n_ind As Object
        Dim res As Object
        Dim Total_indi_count As Object
        Dim total_feature_count As Object

        ddthen = Date.Now

        ' GetSetting returns the default 0 when the setting is absent.
        total_feature_count = GetSetting(Application.ProductName, "Processing", "Impact Processing Time Feature Count Total", 0)
        tot_n_ind = number_of_indicators_on()
        Total_indi_count = GetSetting(Application.ProductName, "Processing", "Impact Processing Time Indi Count Total", 0)

        ' ddthen and dd are Dates held as Object, so Subtract is bound at run time and yields a
        ' TimeSpan; TotalSeconds keeps fractions of a second.
        res = ddthen.Subtract(dd).TotalSeconds

        add_to_indicator_processing_times(total_feature_count, tot_n_ind, Total_indi_count, res)

        ' - ASSESS IMPACTS OF THIS FEATURE ON ALL INDICATOR TYPES (including function).

        load_land_feature_data_dictionary()
        ' Both dictionary loaders run last, once every write to [Data] is committed and the
        ' database is closed.
        load_land_Area_data_dictionary()

    End Sub

    ''' <summary>
    ''' Counts the lands whose stored feature type (PID -3) is flagged Include HabCon in F01
    ''' Features, and puts the result in FEAST.habitat_features_count. The flagged FIDs are read
    ''' from efadb first and turned into an OR list, because the count is taken from [Data] in a
    ''' different file; for FIDs 3 and 7 the query ends "[PID] = -3 and ([Value ID] = 3 OR [Value
    ''' ID] = 7)". With one PID -3 row per land, as save_land_data_single_central keeps it, the
    ''' count equals the number of such lands.
    ''' </summary>
    Public Sub count_features()

        'counts features that have basic habitat information attribute table (ie True in column PID-3-2)
        FEAST.habitat_features_count = 0

        Dim strSQL As String
        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset


        Dim dcount As Object
        Dim rec_count As Object


        ' + read whether the platform is set to include this feature in the basic column (cell value True then included in HabConStan

        DB_DAO_eng = New DAO.DBEngine
        ' Opened shared and writable with the Access connect string; this database holds the
        ' feature definitions.
        db = DB_DAO_eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        strSQL = "SELECT * from [F01 Features] where [Include HabCon] = True"


        data_rs = db.OpenRecordset(strSQL)

        ' With no feature flagged the count stays 0.
        If Not data_rs.EOF Then
        data_rs.MoveLast()
        rec_count = data_rs.RecordCount
        data_rs.MoveFirst()

        ' Every flagged FID adds one "[Value ID] = n" term, and the clause is closed with ")"
        ' after the loop.
        strSQL = "SELECT * from [Data] where [PID] = -3 and ("

        dcount = 0

        Do While 1 = 1


            dcount = dcount + 1

            ' " OR " goes only between terms, so a single flagged feature gives "([Value ID] =
            ' 3)".
            If dcount <> 1 Then
                strSQL = strSQL & " OR "
            End If

            strSQL = strSQL & "[Value ID] = " & data_rs("FID").Value

            If dcount = rec_count Then
                Exit Do
            End If

            data_rs.MoveNext()
        Loop

        strSQL = strSQL & ")"

        ' The efadb recordset and database are closed before the land database is opened with the
        ' same engine.
        data_rs.Close()
        data_rs = Nothing
        db.Close()
        db = Nothing

        db = DB_DAO_eng.OpenDatabase(FEAST.current_fmdb)

        data_rs = db.OpenRecordset(strSQL)

        ' No matching rows leaves the count at 0.
        If Not data_rs.EOF Then

            data_rs.MoveLast()
            FEAST.habitat_features_count = data_rs.RecordCount
        End If
        End If

        ' Closes whichever recordset and database are open at this point: the land ones after a
        ' count, or the efadb ones when no feature was flagged.
        data_rs.Close()
        data_rs = Nothing

        db.Close()
        db = Nothing

    End Sub


    ''' <summary>
    ''' Brings the grid into line before saving. The area (PID -4, in m²) sets the PID 46 class: 10
    ''' ha or more selects class ID 165 and less selects 164, so 120000 m² (12 ha) gives 165 and
    ''' 50000 m² (5 ha) gives 164. Then, if a value is entered for PID -12, any PID 144 row set to
    ''' "None" triggers a message and becomes the current cell. Nothing is blocked: the method only
    ''' changes cells and informs.
    ''' </summary>
    Public Sub data_coherence_check_single(ByVal dgv_input_single As DataGridView)


        Dim row_pid As Object
        Dim val_Area_ha As Object
        Dim datanum As Object
        Dim i As Object
        Dim val_o_width_length As Object

        ' + convert area value to ha:

        val_Area_ha = Nothing
        ' The whole grid is scanned, so if several rows carry PID -4, the last non-empty one sets
        ' the area.
        datanum = -1

        Do While 1 = 1


            datanum = datanum + 1

            row_pid = CInt(dgv_input_single.Rows(datanum).Cells(0).Value)

            If row_pid = -4 Then
                If Not IsDBNull(dgv_input_single.Rows(datanum).Cells(2).Value) Then
                    If CStr(dgv_input_single.Rows(datanum).Cells(2).Value) <> "" Then
                        ' Division converts the cell text to a number, so "120000" becomes 12; a
                        ' non-numeric area raises an error here.
                        val_Area_ha = dgv_input_single.Rows(datanum).Cells(2).Value / 10000
                    End If
                End If
            End If

            If datanum = dgv_input_single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        ' An area of 0 also compares equal to Nothing, so a zero or missing area leaves PID 46
        ' unchanged.
        If val_Area_ha = Nothing Then
            GoTo check_barriers
        End If

        ' reset FB:

        datanum = -1

        Do While 1 = 1


            datanum = datanum + 1

            row_pid = CInt(dgv_input_single.Rows(datanum).Cells(0).Value)

            If row_pid = 46 Then  '46 Abundance of farmland Biodiversity

                If val_Area_ha >= 10 Then
                    ' The cell gets the class text looked up from its ID, not the ID itself, as
                    ' every parameter cell in this grid holds text.
                    dgv_input_single.Rows(datanum).Cells(2).Value = parameter_class_from_ID(row_pid, 165, 1)
                Else
                    dgv_input_single.Rows(datanum).Cells(2).Value = parameter_class_from_ID(row_pid, 164, 1)
                End If

            End If

            If datanum = dgv_input_single.Rows.Count - 1 Then
                Exit Do
            End If

        Loop


' Reached directly when no area is set, so the barrier check runs either way.
check_barriers:

        ' + o_width/length

        val_o_width_length = Nothing
        i = -1

        Do While 1 = 1


            i = i + 1

            row_pid = CInt(dgv_input_single.Rows(i).Cells(0).Value)

            If row_pid = -12 Then
                If Not IsDBNull(dgv_input_single.Rows(i).Cells(2).Value) Then
                    If CStr(dgv_input_single.Rows(i).Cells(2).Value) <> "" Then
                        ' CDbl needs numeric text; the last non-empty PID -12 row wins.
                        val_o_width_length = CDbl(dgv_input_single.Rows(i).Cells(2).Value)
                    End If
                End If
            End If

            If i = dgv_input_single.Rows.Count - 1 Then
                Exit Do
            End If

        Loop

        ' IsNothing is used here, so a value of 0 still counts as entered, unlike in the area test
        ' above.
        If Not IsNothing(val_o_width_length) = True Then  'there is a value for distance to barriers, then there must be length of veg at boundary (for P01 L Width)

            i = -1

            Do While 1 = 1

                i = i + 1

                row_pid = CInt(dgv_input_single.Rows(i).Cells(0).Value)

                If row_pid = 144 Then
                    If dgv_input_single.Rows(i).Cells(2).Value = "None" Then 'in this case, barriers above must be None

                        MsgBox("You have entered a value for the length of edge adjacent/parallel to arable land (with barriers)," & _
                               " but selected 'None' for barriers. Please review your data.", MsgBoxStyle.Information, "Distance to arable land (with barriers)")
                        ' The cell is made current so the user sees which row to review; saving
                        ' carries on afterwards.
                        dgv_input_single.CurrentCell = dgv_input_single.Rows(i).Cells(2)
                    End If
                End If

                If i = dgv_input_single.Rows.Count - 1 Then
                    Exit Do
                End If

            Loop


        End If

    End Sub

    ''' <summary>
    ''' Builds a four-column grid (PID, Item, Value, Order) holding every P03 data item followed by
    ''' every P01 parameter, in table order. Data items keep their Order, while parameter orders are
    ''' shifted by the number of data items so that they sort after them: with 20 data items,
    ''' parameter Order 3 becomes 23. Both tables need at least one record, as MoveLast is called
    ''' without an EOF test.
    ''' </summary>
    Public Sub initialise_dgv_input_single_new(ByVal dgv_input_single As DataGridView)

        ' Columns and rows are cleared first, so calling this again rebuilds the grid rather than
        ' appending to it.
        dgv_input_single.Columns.Clear()
        dgv_input_single.Rows.Clear()

        dgv_input_single.Columns.Add("PID", "PID")
        dgv_input_single.Columns.Add("Item", "Item")
        dgv_input_single.Columns.Add("Value", "Value")
        dgv_input_single.Columns.Add("Order", "Order")

        Dim strSQL As String

        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset
        Dim skip As Object
        Dim num As Object
        Dim row_index As Object
        Dim pid As Object
        Dim pname As Object
        Dim rec_count As Object

        ' set up data items:

        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        strSQL = "SELECT * from [P03 Data Items]"

        data_rs = db.OpenRecordset(strSQL)

        data_rs.MoveLast()
        rec_count = data_rs.RecordCount
        data_rs.MoveFirst()

        ' skip is the data-item count, used as the offset for parameter orders.
        skip = rec_count

        num = 0

        Do While 1 = 1


            num = num + 1

            ' Rows.Add with two values already fills cells 0 and 1; the lines below set them again
            ' and add the empty Value and the Order.
            dgv_input_single.Rows.Add(data_rs("DID").Value, data_rs("Data Item Name").Value)
            row_index = dgv_input_single.Rows.Count - 1

            dgv_input_single.Rows(row_index).Cells(0).Value = data_rs("DID").Value
            dgv_input_single.Rows(row_index).Cells(1).Value = data_rs("Data Item Name").Value

            dgv_input_single.Rows(row_index).Cells(2).Value = ""
            dgv_input_single.Rows(row_index).Cells(3).Value = data_rs("Order").Value

            If num = rec_count Then
                Exit Do
            End If

            data_rs.MoveNext()
        Loop

        data_rs.Close()

        ' set up biodiversity indicators properties:

        strSQL = "SELECT * from [P01 Parameters]"

        data_rs = db.OpenRecordset(strSQL)
        data_rs.MoveLast()
        rec_count = data_rs.RecordCount
        data_rs.MoveFirst()

        num = 0

        Do While 1 = 1

            num = num + 1

            pid = data_rs("PID").Value

            pname = data_rs("Parameter name").Value

            dgv_input_single.Rows.Add()
            row_index = dgv_input_single.Rows.Count - 1

            dgv_input_single.Rows(row_index).Cells(0).Value = pid
            dgv_input_single.Rows(row_index).Cells(1).Value = pname

            dgv_input_single.Rows(row_index).Cells(2).Value = ""
            dgv_input_single.Rows(row_index).Cells(3).Value = data_rs("Order").Value + skip

            If num = rec_count Then
                Exit Do

            End If

            data_rs.MoveNext()
        Loop

        data_rs.Close()
        data_rs = Nothing

        db.Close()
        db = Nothing

        ' Column 0 is hidden, but the other routines still read it as the row's PID.
        dgv_input_single.Columns(0).Visible = False

    End Sub

    ''' <summary>
    ''' Copies the column names, headers and every cell value of dgv_source into dgv_destiny.
    ''' Columns are appended without clearing dgv_destiny, so cell index col lines up with the
    ''' source only when the destination starts with no columns. The source must have at least one
    ''' column, since column 0 is read before any count check.
    ''' </summary>
    Public Sub copy_initialised_grid(ByVal dgv_source As DataGridView, ByVal dgv_destiny As DataGridView)

        Dim col As Object
        Dim row As Object

        'headers:

        col = -1

        Do While 1 = 1

            col = col + 1

            dgv_destiny.Columns.Add(dgv_source.Columns.Item(col).Name, dgv_source.Columns.Item(col).headertext)

            If col = dgv_source.Columns.Count - 1 Then
                Exit Do
            End If

        Loop

        'rows:


        If dgv_source.Rows.Count > 0 Then

            ' Rows are copied only when the source has any; an empty source yields columns only.
            row = -1

            Do While 1 = 1

                row = row + 1

                dgv_destiny.Rows.Add()
                Dim new_row As Object
                new_row = dgv_destiny.Rows.Count - 1

                col = -1

                Do While 1 = 1

                    col = col + 1

                    ' Values are copied cell by cell by index; formatting and visibility are not
                    ' carried over.
                    dgv_destiny.Rows(new_row).Cells.Item(col).value = dgv_source.Rows(row).Cells.Item(col).value

                    If col = dgv_source.Columns.Count - 1 Then
                        Exit Do

                    End If

                Loop

                If row = dgv_source.Rows.Count - 1 Then
                    Exit Do
                End If

            Loop

        End If

    End Sub

    ''' <summary>
    ''' Turns the rows of the single grid into columns of the group grid. After an "ID" column named
    ''' "0", each row becomes a column named by its PID and headed by its Item text, so row PID -4
    ''' "Area (m²)" becomes column "-4". Only columns are created here. The column names must stay
    ''' numeric text, because reset_dgv_input_group and the setup routines read them back with CInt.
    ''' </summary>
    Public Sub transpose_single_to_group(ByVal dgv_input_single As DataGridView, ByVal dgv_input_group As DataGridView)

        dgv_input_group.Columns.Clear()
        dgv_input_group.Rows.Clear()

        Dim id As Object
        ' copy values in input single to input grid and add fields to group grid.

        dgv_input_group.Columns.Add("0", "ID")

        id = -1
        Do While 1 = 1

            id = id + 1
            ' Columns are found by the names "PID" and "Item", so the source grid needs those
            ' names, as the initialise routines give it.
            dgv_input_group.Columns.Add(dgv_input_single.Rows(id).Cells("PID").Value, dgv_input_single.Rows(id).Cells("Item").Value)

            If id = dgv_input_single.Rows.Count - 1 Then
                Exit Do
            End If

        Loop

    End Sub


    ''' <summary>
    ''' Builds a three-column grid from A10_BioMon_Data_Items, one row per item, taken in Order
    ''' field order 1, 2, 3 and so on. Items whose Hidden field is "Y" are added but made invisible.
    ''' </summary>
    Public Sub initialise_dgv_input_biomon(ByVal dgv_input_single As DataGridView, ByVal include_hidden As Boolean)

        dgv_input_single.Columns.Clear()
        dgv_input_single.Rows.Clear()

        dgv_input_single.Columns.Add("PID", "PID")
        dgv_input_single.Columns.Add("Item", "Item")
        dgv_input_single.Columns.Add("Value", "Value")

        Dim strSQL As String

        Dim db As DAO.Database
        Dim rec_count As Object
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset

        ' set up data items:

        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        strSQL = "SELECT * from [A10_BioMon_Data_Items]"

        data_rs = db.OpenRecordset(strSQL)
        data_rs.MoveLast()
        ' The count sets how many Order values are queried, so the Order values must run from 1 to
        ' that count without gaps, as each one is opened and read directly.
        rec_count = data_rs.RecordCount

        data_rs.Close()


        Dim i As Object
        Dim row_index As Object

        i = 0

        Do While 1 = 1

            i = i + 1

            ' Fetching each item by its Order puts the rows in Order sequence, whatever the
            ' table's stored order.
            strSQL = "SELECT * from [A10_BioMon_Data_Items] where [Order] = " & i

            data_rs = db.OpenRecordset(strSQL)
            dgv_input_single.Rows.Add(data_rs("DID").Value, data_rs("Data Item Name").Value)
            row_index = dgv_input_single.Rows.Count - 1

            dgv_input_single.Rows(row_index).Cells(0).Value = data_rs("DID").Value
            dgv_input_single.Rows(row_index).Cells(1).Value = data_rs("Data Item Name").Value

            dgv_input_single.Rows(row_index).Cells(2).Value = ""

            ' Hidden rows still exist and keep their PID, so code that scans every row still sees
            ' them.
            If data_rs("Hidden").Value = "Y" Then
                dgv_input_single.Rows(row_index).Visible = False
            End If

            data_rs.Close()

            If i = rec_count Then
                Exit Do
            End If

        Loop

        db.Close()
        db = Nothing

        dgv_input_single.Columns(0).Visible = False

    End Sub

    ''' <summary>
    ''' Builds the three-column single-land grid: P03 data items by Order 1 to N, then P01
    ''' parameters by Order 1 to N. With whole_farm, items and parameters whose Whole farm flag is
    ''' False are left out, and so are parameters with a Null flag. Without include_hidden,
    ''' parameters with Parameter SEI 3 are left out. Order values in each table must run from 1 to
    ''' the record count without gaps.
    ''' </summary>
    Public Sub initialise_dgv_input_single(ByVal dgv_input_single As DataGridView, ByVal include_hidden As Boolean, ByVal whole_farm As Boolean)

        dgv_input_single.Columns.Clear()
        dgv_input_single.Rows.Clear()

        dgv_input_single.Columns.Add("PID", "PID")
        dgv_input_single.Columns.Add("Item", "Item")
        dgv_input_single.Columns.Add("Value", "Value")

        Dim strSQL As String

        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset
        Dim rec_count As Object
        Dim pid As Object
        Dim pname As Object

        ' set up data items:

        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        strSQL = "SELECT * from [P03 Data Items]"

        data_rs = db.OpenRecordset(strSQL)
        data_rs.MoveLast()
        rec_count = data_rs.RecordCount

        data_rs.Close()

        Dim i As Object
        Dim row_index As Object

        i = 0

        Do While 1 = 1

            i = i + 1

            ' Each data item is opened by its Order, so grid rows follow the Order field.
            strSQL = "SELECT * from [P03 Data Items] where [Order] = " & i

            data_rs = db.OpenRecordset(strSQL)
            If whole_farm = True Then
                If data_rs("Whole farm").Value = False Then
                    ' A skipped item still reaches the label below, where its recordset is closed
                    ' and i is checked.
                    GoTo skip_item
                End If
            End If

            dgv_input_single.Rows.Add(data_rs("DID").Value, data_rs("Data Item Name").Value)
            row_index = dgv_input_single.Rows.Count - 1

            dgv_input_single.Rows(row_index).Cells(0).Value = data_rs("DID").Value
            dgv_input_single.Rows(row_index).Cells(1).Value = data_rs("Data Item Name").Value

            dgv_input_single.Rows(row_index).Cells(2).Value = ""

skip_item:
            data_rs.Close()

            If i = rec_count Then
                Exit Do
            End If

        Loop

        'set up biodiversity indicators properties:

        strSQL = "SELECT * from [P01 Parameters]"

        data_rs = db.OpenRecordset(strSQL)
        ' An empty P01 table adds no parameter rows.
        If Not data_rs.EOF Then
        data_rs.MoveLast()
        rec_count = data_rs.RecordCount
        data_rs.MoveFirst()

        ' The full recordset is only used for the count; each parameter is reopened by its Order
        ' below.
        data_rs.Close()

        i = 0

        Do While 1 = 1

            i = i + 1

            strSQL = "SELECT * from [P01 Parameters] where [Order] = " & i

            data_rs = db.OpenRecordset(strSQL)

            If whole_farm = True Then
                ' For parameters, a Null Whole farm flag is treated like False.
                If IsDBNull(data_rs("Whole farm").Value) Then
                    GoTo skip_parameter
                ElseIf data_rs("Whole farm").Value = False Then
                    GoTo skip_parameter
                End If
            End If

            If include_hidden = False Then
                ' Parameters marked Parameter SEI 3 are added only when include_hidden is True.
                If data_rs("Parameter SEI").Value = 3 Then
                    GoTo skip_parameter
                End If
            End If

            pid = data_rs("PID").Value

            pname = data_rs("Parameter name").Value

            dgv_input_single.Rows.Add()
            row_index = dgv_input_single.Rows.Count - 1

            dgv_input_single.Rows(row_index).Cells(0).Value = pid
            dgv_input_single.Rows(row_index).Cells(1).Value = pname

            dgv_input_single.Rows(row_index).Cells(2).Value = ""

skip_parameter:
            data_rs.Close()

            If i = rec_count Then
                Exit Do
            End If

        Loop
        End If

        data_rs = Nothing

        db.Close()
        db = Nothing

        dgv_input_single.Columns(0).Visible = False

    End Sub

    ''' <summary>
    ''' With tp = 1 every Value cell is set to Nothing; with any tp, rows with PIDs above 0 and rows
    ''' with PIDs of -4 and below are hidden. Rows with PIDs -3 to 0 keep their visibility, so after
    ''' a reset only those stay on screen until setup_dgv_input_single_parameters shows more. The
    ''' grid needs at least one row, and every PID cell must convert with CInt.
    ''' </summary>
    Public Sub reset_dgv_input_single(ByVal dgv_input_single As DataGridView, ByVal tp As Integer)

        ' called to either clear or reset the input grid
        Dim i As Object
        Dim pid As Object

        i = -1

        Do While 1 = 1

            i = i + 1

            pid = CInt(dgv_input_single.Rows(i).Cells("PID").Value)

            If tp = 1 Then
                ' A cleared cell holds Nothing, which the save method's text tests treat as an
                ' empty string.
                dgv_input_single.Rows(i).Cells("Value").Value = Nothing
            End If

            If pid > 0 Then
                dgv_input_single.Rows(i).Visible = False
            End If

            ' Hides area, width, length and the other measured data items, so that
            ' setup_dgv_input_single_parameters can show just the area row.
            If pid <= -4 Then

                dgv_input_single.Rows(i).Visible = False

            End If

            If i = dgv_input_single.Rows.Count - 1 Then
                Exit Do
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Fills the single grid for one land in a fixed order: reset with cleared values, land name
    ''' into row 0, show the rows for the land's feature type, then load the stored values and size
    ''' the columns. Values must be cleared before loading, or a row with no stored record would
    ''' keep the previous land's value.
    ''' </summary>
    Public Sub load_dgv_input_single(ByVal dgv_input_single As DataGridView, ByVal LID As Integer)
        'called after clear the grid because during "Reset" for modification, area data items has not been reset and hence inconsistency of data type 
        ' invalid value in row -4 can break down wHen modifyiing a polygon by resetting the row values.

        dgv_input_single.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        reset_dgv_input_single(dgv_input_single, 1)

        ' Row 0 takes the land name, whatever its PID.
        dgv_input_single.Rows(0).Cells("Value").Value = get_land_name(LID)

        Dim FID As Object


        ' When get_land_feature_ID gives -1, no rows are shown beyond those reset left visible,
        ' but stored values are still loaded into the hidden rows.
        FID = get_land_feature_ID(LID)

        If FID <> -1 Then
            ' Shows the area row and the rows used by the user's selected indicators for this
            ' feature type, data items included.
            setup_dgv_input_single_parameters(dgv_input_single, FID, True, True, True)
        End If

        dgv_input_single.Columns(0).Visible = False

        load_dgv_input_single_data(dgv_input_single, LID)

        ' Column 2 wraps its text. The settings below then let rows grow to fit, size column 1 to
        ' its contents and make column 2 fill the remaining width.
        dgv_input_single.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        dgv_input_single.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True


        dgv_input_single.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        dgv_input_single.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgv_input_single.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub

    ''' <summary>
    ''' Loads the stored values of one land into column 2 of every row, hidden or not, by querying
    ''' [Data] for each row's PID. Stored Value IDs are turned back into display text: PID 59 joins
    ''' its classes with "; ", PIDs of -4 and below show the stored Value text, -3 shows the feature
    ''' type name, -2 Existing or New, 206 the field activity name, and any other PID its class
    ''' name. A row with no stored record is left as it was.
    ''' </summary>
    Public Sub load_dgv_input_single_data(ByVal dgv_input_single As DataGridView, ByVal LID As Integer)

        Dim strSQL As String

        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset


        Dim i As Object
        Dim class_text As Object
        Dim pid As Object
        Dim rec_count As Object

        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(current_fmdb)


        i = -1

        Do While 1 = 1

            i = i + 1

            pid = CInt(dgv_input_single.Rows(i).Cells(0).Value)

            strSQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & pid

            data_rs = db.OpenRecordset(strSQL)

            Dim counter As Object

            ' No record exists for this PID, so the cell keeps whatever reset left in it.
            If data_rs.EOF Then

                data_rs.Close()

            Else

                'feature ID:


                If pid = 59 Then

                    ' RecordCount needs MoveLast first. Each PID 59 record then adds its class, so
                    ' the Value IDs stored for "A; B" come back as "A; B" in recordset order, with
                    ' Null Value IDs skipped.
                    data_rs.MoveLast()
                    rec_count = data_rs.RecordCount
                    data_rs.MoveFirst()

                    class_text = ""

                    counter = 0

                    Do While 1 = 1


                        counter = counter + 1

                        If Not IsDBNull(data_rs("Value ID").Value) Then
                            If class_text <> "" Then
                                ' if not already integrated: to deal with duplicate sowing values in a single field.

                                class_text = class_text & "; "
                            End If

                            class_text = class_text & parameter_class_from_ID(pid, data_rs("Value ID").Value, 1)

                        End If

                        If counter = rec_count Then
                            Exit Do
                        End If

                        data_rs.MoveNext()
                    Loop

                    dgv_input_single.Rows(i).Cells(2).Value = class_text

                ElseIf pid <= -4 Then   'ONLY SKIP LOADING the top 4 default items for the whole land feature.
                    ' The stored Value text is shown as it is, so an area saved blank shows "0".
                    dgv_input_single.Rows(i).Cells(2).Value = data_rs("Value").Value


                ElseIf pid = -3 Then

                    If Not IsDBNull(data_rs("Value ID").Value) Then
                        ' The feature ID is turned back into a name through
                        ' Feature_Type_Name_data_dictionary; a Null Value ID leaves the cell as it
                        ' was.
                        dgv_input_single.Rows(i).Cells(2).Value = Feature_Type_Name_data_dictionary(data_rs("Value ID").Value)
                    End If

                ElseIf pid = -2 Then
                    ' Value ID 1 shows Existing and 2 shows New. A 0, which the save stores for an
                    ' empty cell, leaves the cell as it is, and a Null shows Existing.
                    If Not IsDBNull(data_rs("Value ID").Value) Then
                        If data_rs("Value ID").Value = 1 Then
                            dgv_input_single.Rows(i).Cells(2).Value = "Existing"
                        ElseIf data_rs("Value ID").Value = 2 Then
                            dgv_input_single.Rows(i).Cells(2).Value = "New"
                        End If
                    Else
                        dgv_input_single.Rows(i).Cells(2).Value = "Existing"
                    End If

                ElseIf pid = 206 Then    'field ops; or other things to come afterwards.
                    If Not IsDBNull(data_rs("Value ID").Value) Then
                        dgv_input_single.Rows(i).Cells(2).Value = get_field_activity_name_from_ID(data_rs("Value ID").Value)
                    End If

                Else
                    'other hab related parameters (not field operations/something came afterwards).

                    If Not IsDBNull(data_rs("Value ID").Value) Then
                        dgv_input_single.Rows(i).Cells(2).Value = parameter_class_from_ID(pid, data_rs("Value ID").Value, 1)

                    End If


                End If

                data_rs.Close()

            End If


            If i = dgv_input_single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop


        data_rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Shows the group-grid columns needed by a set of lands: the area column (-4) always, then
    ''' every PID that a selected indicator uses for any feature ID in lst. The FIDs are combined
    ''' into one OR filter with duplicates dropped, so lst holding 3, 5, 3 gives "[FID] = 3 OR [FID]
    ''' = 5". Columns are only made visible here, never hidden, so reset_dgv_input_group must run
    ''' first. lst must hold at least one item.
    ''' </summary>
    Public Sub setup_dgv_input_group_parameters(ByVal dgv_input_group As DataGridView, ByVal lst As ListBox)
        'eid start -4
        Dim strSQL As String
        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim show_pid As Object
        Dim i As Object
        Dim counter As Object
        Dim data_rs As DAO.Recordset
        Dim item_fid As Object
        Dim temp_FID_string As String

        Dim r As Object
        Dim indicator_rs As DAO.Recordset
        Dim dcount As Object
        Dim selected_flag As Object
        Dim IID As Object
        Dim indicator_count As Object

        show_pid = -4

        With dgv_input_group

            i = -1

            Do While 1 = 1


                i = i + 1

                ' Column names are PIDs as text, and the ID column is named "0", so CInt works for
                ' every column of a grid built by initialise_dgv_input_group. The first column
                ' named -4 is shown.
                If CInt(.Columns.Item(i).name) = show_pid Then

                    .Columns.Item(i).visible = True

                    Exit Do

                End If

                If i = .Columns.Count - 1 Then
                    Exit Do
                End If

            Loop


        End With


        temp_FID_string = ""

        counter = -1

        Do While 1 = 1

            counter = counter + 1

            item_fid = CInt(CType(lst.Items(counter), clsItemData).ItemData)


            ' Both ends are padded with " OR " so that an FID only matches as a whole term:
            ' searching " OR [FID] = 3 OR " in " OR [FID] = 31 OR " fails, so 3 is still added
            ' after 31.
            r = InStr(" OR " & temp_FID_string & " OR ", " OR [FID] = " & item_fid & " OR ")

            If r = 0 Then
                If temp_FID_string = "" Then
                    temp_FID_string = temp_FID_string & "[FID] = " & item_fid
                Else
                    temp_FID_string = temp_FID_string & " OR [FID] = " & item_fid
                End If
            End If

            If counter = lst.Items.Count - 1 Then
                Exit Do
            End If
        Loop


        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        strSQL = "SELECT * from [A01 Indicator List]"

        data_rs = db.OpenRecordset(strSQL)

        If Not data_rs.EOF Then

            data_rs.MoveLast()
            indicator_count = data_rs.RecordCount

            data_rs.MoveFirst()

            counter = 0

            Do While 1 = 1

                counter = counter + 1

                IID = data_rs("IID").Value
                ' Only indicators flagged "X" in the user file add columns.
                selected_flag = is_IID_selected_in_user_file(IID)

                If selected_flag = "X" Then

                    strSQL = "SELECT * from [A02 Indicator-Parameters] where [IID] = " & IID
                    ' item_fid holds the last item of lst at this point. The FID filter is
                    ' therefore left off only when that item is 0.
                    If item_fid <> 0 Then

                        strSQL = strSQL & " and (" & temp_FID_string & ")"

                    End If

                    ' When US_UseMgCoeff is 0, only indicator-parameter rows with Mgt Coeff 0 are
                    ' used.
                    If US_UseMgCoeff = 0 Then
                        strSQL = strSQL & " and [Mgt Coeff] = 0"
                    End If

                    indicator_rs = db.OpenRecordset(strSQL)

                    If Not indicator_rs.EOF Then

                        indicator_rs.MoveLast()
                        r = indicator_rs.RecordCount
                        indicator_rs.MoveFirst()


                        dcount = 0

                        Do While 1 = 1

                            dcount = dcount + 1

                            show_pid = indicator_rs("PID").Value

                            i = -1

                            Do While 1 = 1

                                i = i + 1

                                ' A linear search looks for the column named by this PID; a PID
                                ' with no column is ignored.
                                If CInt(dgv_input_group.Columns.Item(i).name) = show_pid Then

                                    dgv_input_group.Columns.Item(i).visible = True

                                    Exit Do

                                End If

                                If i = dgv_input_group.Columns.Count - 1 Then
                                    Exit Do
                                End If

                            Loop
                            If dcount = r Then
                                Exit Do
                            End If

                            indicator_rs.MoveNext()
                        Loop
                    End If

                    ' Closed on both the empty and the non-empty paths.
                    indicator_rs.Close()

                End If

                If counter = indicator_count Then
                    Exit Do
                End If

                data_rs.MoveNext()
            Loop

        End If

        data_rs.Close()
        data_rs = Nothing

        indicator_rs = Nothing

        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Shows columns the same way as setup_dgv_input_group_parameters, but for a single FID. An FID
    ''' of 0 drops the feature filter, so every parameter of the selected indicators is shown.
    ''' </summary>
    Public Sub OLD_setup_dgv_input_group_parameters(ByVal dgv_input_group As DataGridView, ByVal FID As Integer)
        'eid start -4
        Dim strSQL As String
        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim show_pid As Object
        Dim i As Object
        Dim counter As Object
        Dim rec_count As Object
        Dim indicator_rs As DAO.Recordset
        Dim dcount As Object
        Dim selected_flag As Object
        Dim IID As Object
        Dim indicator_count As Object

        show_pid = -4

        With dgv_input_group

            i = -1

            Do While 1 = 1

                i = i + 1

                If CInt(.Columns.Item(i).name) = show_pid Then

                    .Columns.Item(i).Visible = True

                    Exit Do

                End If

                If i = .Columns.Count - 1 Then
                    Exit Do
                End If

            Loop


        End With


        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        strSQL = "SELECT * from [A01 Indicator List]"

        Dim data_rs As DAO.Recordset

        data_rs = db.OpenRecordset(strSQL)

        If Not data_rs.EOF Then

            data_rs.MoveLast()
            indicator_count = data_rs.RecordCount

            data_rs.MoveFirst()

            counter = 0

            Do While 1 = 1

                counter = counter + 1

                IID = data_rs("IID").Value
                selected_flag = is_IID_selected_in_user_file(IID)

                If selected_flag = "X" Then

                    strSQL = "SELECT * from [A02 Indicator-Parameters] where [IID] = " & IID
                    If FID <> 0 Then

                        strSQL = strSQL & " and [FID] = " & FID

                    End If

                    If US_UseMgCoeff = 0 Then
                        strSQL = strSQL & " and [Mgt Coeff] = 0"
                    End If

                    indicator_rs = db.OpenRecordset(strSQL)

                    If Not indicator_rs.EOF Then

                        indicator_rs.MoveLast()
                        rec_count = indicator_rs.RecordCount
                        indicator_rs.MoveFirst()


                        dcount = 0

                        Do While 1 = 1

                            dcount = dcount + 1

                            show_pid = indicator_rs("PID").Value

                            i = -1

                            Do While 1 = 1

                                i = i + 1

                                If CInt(dgv_input_group.Columns.Item(i).name) = show_pid Then

                                    dgv_input_group.Columns.Item(i).Visible = True

                                    Exit Do

                                End If

                                If i = dgv_input_group.Columns.Count - 1 Then
                                    Exit Do
                                End If

                            Loop
                            If dcount = rec_count Then
                                Exit Do
                            End If

                            indicator_rs.MoveNext()
                        Loop
                    End If

                    indicator_rs.Close()

                End If

                If counter = indicator_count Then
                    Exit Do
                End If

                data_rs.MoveNext()
            Loop

        End If

        data_rs.Close()
        data_rs = Nothing

        indicator_rs = Nothing

        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Makes rows of the single grid visible for one feature type. showarea shows the first row
    ''' with PID -4. Then, for each indicator (every one when relevant_to_IID is False, otherwise
    ''' only those flagged "X"), each PID listed in A02 for FID is shown, or for all FIDs when FID
    ''' is 0. PID 139 is shown only when QuESSA_SE_Baseline is 2. When showdataitems is False,
    ''' negative PIDs are not shown, and a final pass hides every negative row, including the -3 to
    ''' -1 rows that reset leaves visible.
    ''' </summary>
    Public Sub setup_dgv_input_single_parameters(ByVal dgv_input_single As DataGridView, ByVal FID As Integer, ByVal relevant_to_IID As Boolean, ByVal showarea As Boolean, ByVal showdataitems As Boolean)
        'eid start -4
        Dim strSQL As String
        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset
        Dim indicator_rs As DAO.Recordset
        Dim pid As Object
        Dim selected_flag As Object
        Dim i As Object
        Dim counter As Object
        Dim rec_count As Object
        Dim area_pid As Object
        Dim IID As Object
        Dim indicator_count As Object
        Dim row As Object

        If showarea = True Then

            area_pid = -4

            i = -1

            Do While 1 = 1


                i = i + 1

                If CInt(dgv_input_single.Rows(i).Cells(0).Value) = area_pid Then
                    dgv_input_single.Rows(i).Visible = True

                    Exit Do

                End If

                If i = dgv_input_single.Rows.Count - 1 Then
                    Exit Do
                End If

            Loop


        End If

        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")


        strSQL = "SELECT * from [A01 Indicator List]"

        data_rs = db.OpenRecordset(strSQL)

        If Not data_rs.EOF Then

            data_rs.MoveLast()
            indicator_count = data_rs.RecordCount

            data_rs.MoveFirst()

            counter = 0

            Do While 1 = 1

                counter = counter + 1

                IID = data_rs("IID").Value

                If relevant_to_IID = True Then
                    selected_flag = is_IID_selected_in_user_file(IID)
                Else
                    ' Treating every indicator as selected shows all parameters of the feature
                    ' type, whatever the user chose.
                    selected_flag = "X"
                End If

                If selected_flag = "X" Then


                    strSQL = "SELECT * from [A02 Indicator-Parameters] where [IID] = " & IID

                    If FID <> 0 Then

                        strSQL = strSQL & " and [FID] = " & FID

                    End If

                    If US_UseMgCoeff = 0 Then
                        strSQL = strSQL & " and [Mgt Coeff] = 0"
                    End If

                    indicator_rs = db.OpenRecordset(strSQL)

                    If Not indicator_rs.EOF Then

                        indicator_rs.MoveLast()
                        rec_count = indicator_rs.RecordCount
                        indicator_rs.MoveFirst()


                        i = 0

                        Do While 1 = 1

                            i = i + 1

                            pid = indicator_rs("PID").Value

                            If showdataitems = False Then
                                If pid < 0 Then
                                    ' Negative PIDs are skipped here and hidden again after the
                                    ' loop.
                                    GoTo skip_pid
                                End If
                            End If

                            If pid = 139 Then   'do not show this parameter if not a wild conn problem
                                If QuESSA_SE_Baseline <> 2 Then
                                    GoTo skip_pid
                                End If
                            End If

                            row = -1

                            Do While 1 = 1

                                row = row + 1

                                If CInt(dgv_input_single.Rows(row).Cells(0).Value) = pid Then

                                    dgv_input_single.Rows(row).Visible = True

                                    ' A match jumps out of the row search; row_search_done and
                                    ' skip_pid mark the same point, where the next
                                    ' indicator-parameter record is taken.
                                    GoTo row_search_done

                                End If

                                If row = dgv_input_single.Rows.Count - 1 Then

                                    GoTo row_search_done
                                End If

                            Loop

row_search_done:
skip_pid:
                            If i = rec_count Then
                                Exit Do
                            End If

                            indicator_rs.MoveNext()
                        Loop

                    End If

                    indicator_rs.Close()

                End If

                If counter = indicator_count Then
                    Exit Do
                End If

                data_rs.MoveNext()
            Loop

        End If

        data_rs.Close()
        data_rs = Nothing
        indicator_rs = Nothing

        db.Close()
        db = Nothing

        If showdataitems = False Then
            row = -1

            Do While 1 = 1

                row = row + 1

                ' Runs after the database is closed and hides all negative rows, area included,
                ' even if showarea made it visible above.
                If CInt(dgv_input_single.Rows(row).Cells(0).Value) < 0 Then

                    dgv_input_single.Rows(row).Visible = False

                End If

                If row = dgv_input_single.Rows.Count - 1 Then
                    Exit Do

                End If

            Loop
        End If

    End Sub


    ''' <summary>
    ''' Builds group-grid columns as initialise_dgv_input_group does, but in the tables' stored
    ''' order rather than by the Order field, and shows a message box at the start and the end. SEI
    ''' 3 parameters are left out here too.
    ''' </summary>
    Public Sub ALT_initialise_dgv_input_group(ByVal dgv_input_group As DataGridView)
        MsgBox("initialise start")
        dgv_input_group.Columns.Clear()
        dgv_input_group.Rows.Clear()

        dgv_input_group.Columns.Add("0", "ID")

        Dim strSQL As String
        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset
        Dim rec_count As Object
        Dim pid As Object
        Dim i As Object

        ' get the total number of rows

        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        strSQL = "SELECT * from [P03 Data Items]"

        data_rs = db.OpenRecordset(strSQL)
        data_rs.MoveLast()
        rec_count = data_rs.RecordCount
        data_rs.MoveFirst()

        ' initialise data items:

        i = 0

        Do While 1 = 1

            i = i + 1

            ' Each data item becomes a column named by its DID, which the later code reads back as
            ' a PID.
            dgv_input_group.Columns.Add(data_rs("DID").Value, data_rs("Data Item Name").Value)

            If i = rec_count Then
                Exit Do
            End If

            data_rs.MoveNext()

        Loop

        data_rs.Close()

        ' initialise biodiversity parameters:

        strSQL = "SELECT * from [P01 Parameters]"

        data_rs = db.OpenRecordset(strSQL)
        data_rs.MoveLast()
        rec_count = data_rs.RecordCount
        data_rs.MoveFirst()

        ' initialise parameters:

        i = 0


        Do While 1 = 1

            i = i + 1

            If data_rs("Parameter SEI").Value = 3 Then
                GoTo skip_parameter
            End If

            pid = data_rs("PID").Value

            dgv_input_group.Columns.Add(pid, data_rs("Parameter name").Value)

skip_parameter:

            If i = rec_count Then
                Exit Do
            End If

            data_rs.MoveNext()

        Loop

        data_rs.Close()
        data_rs = Nothing

        db.Close()
        db = Nothing

        MsgBox("initialise end")
    End Sub


    ''' <summary>
    ''' Builds the group grid's columns: an "ID" column named "0", then one column per P03 data item
    ''' and per P01 parameter, each taken by Order 1 to N and named by its ID as text.
    ''' load_dgv_input_group_data later addresses cells by that name, the CStr of the stored PID.
    ''' Parameters with Parameter SEI 3 get no column. Rows are cleared and none are added.
    ''' </summary>
    Public Sub initialise_dgv_input_group(ByVal dgv_input_group As DataGridView)

        dgv_input_group.Columns.Clear()
        dgv_input_group.Rows.Clear()

        dgv_input_group.Columns.Add("0", "ID")

        Dim strSQL As String
        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset
        Dim rec_count As Object
        Dim pid As Object
        Dim i As Object

        ' get the total number of rows

        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        strSQL = "SELECT * from [P03 Data Items]"

        data_rs = db.OpenRecordset(strSQL)
        ' The data-item count has no EOF guard, so P03 must hold at least one record; Order values
        ' 1 to that count are each opened below.
        data_rs.MoveLast()
        rec_count = data_rs.RecordCount

        data_rs.Close()


        ' initialise data items:

        i = 0

        Do While 1 = 1

            i = i + 1

            strSQL = "SELECT * from [P03 Data Items] where [Order] = " & i

            data_rs = db.OpenRecordset(strSQL)

            dgv_input_group.Columns.Add(data_rs("DID").Value, data_rs("Data Item Name").Value)

            data_rs.Close()

            If i = rec_count Then
                Exit Do
            End If
        Loop


        ' initialise biodiversity parameters:

        strSQL = "SELECT * from [P01 Parameters]"

        data_rs = db.OpenRecordset(strSQL)
        ' An empty P01 table gives a count of 0, and the loop below then does not run.
        If Not data_rs.EOF Then data_rs.MoveLast()
        rec_count = data_rs.RecordCount
        If Not data_rs.EOF Then data_rs.MoveFirst()

        data_rs.Close()

        ' initialise parameters:

        i = 0


        ' Both the loop condition and the exit test stop after Order N.
        Do While i < rec_count

            i = i + 1

            strSQL = "SELECT * from [P01 Parameters] where [Order] = " & i

            data_rs = db.OpenRecordset(strSQL)

            ' A skipped parameter still closes its recordset at the label.
            If data_rs("Parameter SEI").Value = 3 Then
                GoTo skip_parameter
            End If

            pid = data_rs("PID").Value

            dgv_input_group.Columns.Add(pid, data_rs("Parameter name").Value)

skip_parameter:
            data_rs.Close()


            If i = rec_count Then
                Exit Do
            End If

        Loop

        data_rs = Nothing

        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' With tp = 1 all rows are removed; with any tp, columns named with a PID above 0 or of -4 and
    ''' below are hidden. The "0" ID column and columns -3 to -1 keep their visibility, so a later
    ''' setup call only has to show columns. Every column name must convert with CInt.
    ''' </summary>
    Public Sub reset_dgv_input_group(ByVal dgv_input_group As DataGridView, ByVal tp As Integer)

        Dim pid As Object
        Dim col As Object

        ' called to either clear or reset the input grid

        If tp = 1 Then
            dgv_input_group.Rows.Clear()
        End If

        col = -1

        Do While 1 = 1

            col = col + 1

            pid = CInt(dgv_input_group.Columns.Item(col).name)

            If pid > 0 Then

                dgv_input_group.Columns.Item(col).visible = False

            End If

            If pid <= -4 Then

                dgv_input_group.Columns.Item(col).visible = False

            End If

            If col = dgv_input_group.Columns.Count - 1 Then
                Exit Do
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Rebuilds the group grid for group GID: one row per land in [Land] with that GID, the columns
    ''' used by the lands' feature types shown, LID in column 0, land name in column 1, and stored
    ''' values loaded. The grid is hidden while this runs and shown again at the end. This includes
    ''' the early exit when the group has no lands, in which case the grid is left with no rows.
    ''' </summary>
    Public Sub load_dgv_input_group(ByVal dgv_input_group As DataGridView, ByVal GID As Integer)

        dgv_input_group.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        dgv_input_group.Visible = False

        reset_dgv_input_group(dgv_input_group, 1)


        Dim strSQL As String

        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset


        Dim i As Object
        Dim rec_count As Object
        Dim fid As Object
        Dim lst_fid As System.Windows.Forms.ListBox


        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(current_fmdb)

        strSQL = "SELECT * from [Land] where [GID] = " & GID
        data_rs = db.OpenRecordset(strSQL)

        ' The group has no lands; rows were already removed by the reset, so the grid is just
        ' shown again, empty.
        If data_rs.EOF Then

            data_rs.Close()
            db.Close()
            data_rs = Nothing
            db = Nothing

            dgv_input_group.Visible = True

            Exit Sub
        End If
        data_rs.MoveLast()
        rec_count = data_rs.RecordCount
        data_rs.MoveFirst()

        i = 0

        ' The first pass adds one empty row per land. Rows then line up with records, as the later
        ' passes read the recordset again from the first record in the same order.
        Do While 1 = 1


            i = i + 1



            dgv_input_group.Rows.Add()

            data_rs.MoveNext()

            If i = rec_count Then
                Exit Do
            End If

        Loop

        lst_fid = New System.Windows.Forms.ListBox


        lst_fid.Items.Clear()

        data_rs.MoveFirst()

        i = 0

        Do While 1 = 1


            i = i + 1

            ' Lands whose feature ID is -1 add nothing; duplicates are kept here and dropped when
            ' the filter is built.
            fid = get_land_feature_ID(data_rs("LID").Value)

            If fid <> -1 Then
                lst_fid.Items.Add(New clsItemData(fid, fid))
            End If

            data_rs.MoveNext()

            If i = rec_count Then
                Exit Do
            End If


        Loop

        ' Without any feature ID, only the columns that reset left visible stay shown.
        If lst_fid.Items.Count > 0 Then
            setup_dgv_input_group_parameters(dgv_input_group, lst_fid)
        End If

        data_rs.MoveFirst()

        i = 0

        Do While 1 = 1

            i = i + 1

            ' Row i - 1 takes record i. Column 0 holds the LID that load_dgv_input_group_data
            ' queries by. Column 1 is the first column added after ID, which in a grid built by
            ' initialise_dgv_input_group is the data item with Order 1, and it takes the land
            ' name.
            dgv_input_group.Rows.Item(i - 1).Cells(0).Value = data_rs("LID").Value

            dgv_input_group.Rows.Item(i - 1).Cells(1).Value = data_rs("Land Name").Value

            data_rs.MoveNext()

            If i = rec_count Then
                Exit Do
            End If


        Loop

        data_rs.Close()
        data_rs = Nothing

        db.Close()
        db = Nothing

        ' set up values

        load_dgv_input_group_data(dgv_input_group)

        ' Column 0 keeps the LID but is hidden, since reset_dgv_input_group leaves it as it was.
        dgv_input_group.Columns(0).Visible = False


        dgv_input_group.Visible = True

    End Sub

    ''' <summary>
    ''' Fills each row of the group grid from [Data] for the LID in its column 0. Each stored PID is
    ''' written to the column whose name is its PID text, using the same conversions as
    ''' load_dgv_input_single_data, so the grid needs a column for every stored PID above -100.
    ''' Values go into hidden columns too. The grid must hold at least one row.
    ''' </summary>
    Public Sub load_dgv_input_group_data(ByVal dgv_input_group As DataGridView)

        Dim strSQL As String

        Dim db As DAO.Database
        Dim DB_DAO_eng As DAO.DBEngine
        Dim data_rs As DAO.Recordset


        Dim i As Object
        Dim LID As Object
        Dim pid As Object
        Dim row As Object
        Dim pid_col As Object
        Dim rec_count As Object

        DB_DAO_eng = New DAO.DBEngine
        db = DB_DAO_eng.OpenDatabase(current_fmdb)

        row = -1

        Do While 1 = 1

            row = row + 1

            ' for this row take the eid (cid) from the first 4 rows

            LID = dgv_input_group.Rows.Item(row).Cells(0).Value

            ' All stored rows of the land are read in one query and routed to columns by PID,
            ' instead of running one query per column.
            strSQL = "SELECT * from [Data] where [LID] = " & LID

            data_rs = db.OpenRecordset(strSQL)

            If data_rs.EOF Then

                data_rs.Close()

            Else

                data_rs.MoveLast()
                ' MoveLast makes RecordCount complete; i then stops the loop at the last record.
                rec_count = data_rs.RecordCount
                data_rs.MoveFirst()

                i = 0
                Do While 1 = 1

                    i = i + 1

                    pid_col = CStr(data_rs("PID").Value)
                    pid = CInt(data_rs("PID").Value)

                    ' PIDs of -100 and below, such as the -999 save-status row, are skipped.
                    If pid <= -100 Or pid <= -200 Then
                    ElseIf pid = 59 Then


                        If Not IsDBNull(data_rs("Value ID").Value) Then
                            ' After load_dgv_input_group adds the rows, cells start as Nothing,
                            ' which compares equal to "". The first class therefore goes in
                            ' without a separator and later ones are appended after "; ", so
                            ' classes A then B give "A; B".
                            If dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value <> "" Then
                                dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value = dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value & "; "
                            End If

                            dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value = dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value & parameter_class_from_ID(pid, data_rs("Value ID").Value, 1)
                        End If

                    ElseIf pid <= -4 Then
                        If Not IsDBNull(data_rs("Value").Value) Then
                            dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value = data_rs("Value").Value
                        End If
                    ElseIf pid = -3 Then

                        If Not IsDBNull(data_rs("Value ID").Value) Then
                            dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value = Feature_Type_Name_data_dictionary(data_rs("Value ID").Value)
                        End If

                    ElseIf pid = -2 Then

                        If Not IsDBNull(data_rs("Value ID").Value) Then
                            If data_rs("Value ID").Value = 1 Then
                                dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value = "Existing"
                            ElseIf data_rs("Value ID").Value = 2 Then
                                dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value = "New"
                            End If
                        Else
                            ' A Null management Value ID shows Existing, while 0 writes nothing.
                            dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value = "Existing"
                        End If


                    ElseIf pid = 206 Then
                        If Not IsDBNull(data_rs("Value ID").Value) Then
                            dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value = get_field_activity_name_from_ID(data_rs("Value ID").Value)
                        End If

                    Else

                        If Not IsDBNull(data_rs("Value ID").Value) Then
                            dgv_input_group.Rows.Item(row).Cells.Item(pid_col).value = parameter_class_from_ID(pid, data_rs("Value ID").Value, 1)

                        End If
                    End If

                    If i = rec_count Then
                        Exit Do
                    End If

                    data_rs.MoveNext()

                Loop


                data_rs.Close()
                data_rs = Nothing
            End If

            ' Stops after the grid's last row; in load_dgv_input_group the rows come from [Land],
            ' one per land.
            If row = dgv_input_group.Rows.Count - 1 Then
                Exit Do
            End If

        Loop

        db.Close()
        db = Nothing


    End Sub


End Module
