' Saves one row of the DGV_Group grid for land record LID into the Data table of the database at
' current_fmdb, then reruns the impact assessment for that record. save_land_data_group walks the
' grid columns in order and uses each column name as a parameter ID. It upserts one Data record
' per LID and PID, except for the vehicle column, which gets one record per listed value. It then
' deletes vehicle records not written in this pass, upserts a save-status record with PID -999,
' and closes the database before the assessment helpers run. Only the crop ID found while walking
' the columns is passed on to assess_impact_ALL, together with a land size read back through
' get_land_details.
Imports System.Data.OleDb
Imports System.Math
Imports System.Linq
Imports MapWinGIS
Imports DAO

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RIND picks the grid row and LID the record it is saved under. With tp = 1 only the column
    ''' whose name equals sPID is written; any other tp value writes every column. The pending cell
    ''' edit is committed and data_coherence_check_group runs before anything is saved.
    ''' </summary>
    Sub save_land_data_group(ByVal LID, ByVal RIND, ByVal sPID, ByVal tp)
        Dim SQL As String
        Dim rstLanduse As DAO.Recordset
        ' These locals are untyped, so they are Object and every comparison and string call on
        ' them is late bound.
        Dim i, n, j, col_PID, feature_ID, a, rain_erosivity, area, gradient, slope_length
        Dim feat_width, feat_length, no_trees, feat_height, dist_SNH
        Dim edge_arable_nb, dist_arable_nb, edge_arable_wb, dist_arable_wb
        Dim land_size

        'Finish edit of cell
        Me.DGV_Group.EndEdit()

        'Perfom a data coherence check
        data_coherence_check_group(RIND)

        'Open the database
        Dim fmdb As New DAO.DBEngine
        Dim db As Database
        ' One DAO connection serves every recordset opened below; it stays open until the -999
        ' record is written and is closed before the assessment helpers run.
        db = fmdb.OpenDatabase(current_fmdb)

        ' The ListBox is never shown; it only collects, as clsItemData items, the Value IDs of
        ' vehicle types written in this pass so the clean-up after label 2 can tell which PID 59
        ' records to keep.
        Dim list_DC As New ListBox

        ' Values not set by a matching column stay Nothing. For example, with no crop column,
        ' feature_ID reaches assess_impact_ALL as Nothing.
        feature_ID = Nothing
        land_size = Nothing
        area = Nothing
        feat_width = Nothing
        feat_length = Nothing
        no_trees = Nothing
        feat_height = Nothing
        dist_SNH = Nothing
        edge_arable_nb = Nothing
        edge_arable_wb = Nothing
        dist_arable_nb = Nothing
        dist_arable_wb = Nothing
        gradient = Nothing
        slope_length = Nothing
        rain_erosivity = Nothing

        'Clear the list box
        list_DC.Items.Clear()

        'Work through all the data
        i = -1
0:      i = i + 1
        ' Column names must parse as integers because each is used as the PID. Label 0 reads
        ' column 0 before any end test, so the grid needs at least one column. Columns named 0 or
        ' -1 are passed over and never saved.
        col_PID = CInt(DGV_Group.Columns.Item(i).Name)
        If col_PID = 0 Or col_PID = -1 Then
        Else
            If col_PID = -3 Then 'If we have a crop (which needs to be handled differently)
                ' The crop ID is looked up before the tp filter. This way feature_ID is set for
                ' the assessment even when only another column is being saved.
                feature_ID = get_feature_ID_from_name(DGV_Group.Rows.Item(RIND).Cells.Item(i).Value, 2)
            End If
            If tp = 1 Then
                ' Jumping to label 3 keeps the column counter moving, so with tp = 1 every column
                ' except sPID is left as it is in the database.
                If sPID <> col_PID Then GoTo 3
            End If
            If col_PID = 59 Then 'If we have a vehicle type (which is a string whit possibly multiple top leval values)
                If DGV_Group.Rows.Item(RIND).Cells.Item(i).Value <> "" Then
                    Dim veh_name, t_val, stop_ind
                    veh_name = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
1:                  t_val = InStr(veh_name, "; ")
                    If t_val = 0 Then
                        a = veh_name
                    Else
                        a = veh_name.substring(0, t_val - 1)
                    End If
                    n = parameter_class_convert_toID(a, col_PID)
                    ' Vehicle records are keyed by LID, PID and Value ID, so each listed type gets
                    ' its own row, and a type already stored is edited rather than added again.
                    SQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & col_PID & " and [Value ID] = " & n
                    rstLanduse = db.OpenRecordset(SQL)
                    If rstLanduse.EOF = True Then
                        rstLanduse.AddNew()
                        rstLanduse.Fields("LID").Value = LID
                        rstLanduse.Fields("PID").Value = col_PID
                    Else
                        rstLanduse.Edit()
                    End If
                    rstLanduse.Fields("Parameter name").Value = DGV_Group.Columns.Item(i).HeaderText
                    rstLanduse.Fields("Value ID").Value = n
                    rstLanduse.Fields("Value").Value = a
                    rstLanduse.Update()
                    rstLanduse.Close()
                    ' Recording n here is what keeps this row from being removed by the deletion
                    ' pass further down.
                    list_DC.Items.Add(New clsItemData(n, n))
                    stop_ind = InStr(veh_name, "; ")
                    If stop_ind <> 0 Then
                        veh_name = veh_name.substring(t_val + 1, veh_name.length - (t_val + 1))
                        GoTo 1
                    End If
                End If
            Else
                ' Every other column keeps a single record per LID and PID: an existing one is
                ' edited, otherwise a new one is added with its keys.
                SQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & col_PID
                rstLanduse = db.OpenRecordset(SQL)
                If rstLanduse.EOF = True Then
                    rstLanduse.AddNew()
                    rstLanduse.Fields("LID").Value = LID
                    rstLanduse.Fields("PID").Value = col_PID
                Else
                    rstLanduse.Edit()
                End If
                ' Positive PIDs store the cell text in Value and a looked-up class ID in Value ID,
                ' which is left empty when the cell is Nothing or DBNull. PID 206 is looked up by
                ' get_field_activity_ID_from_name, all others by parameter_class_convert_toID.
                If col_PID > 0 Then
                    If col_PID = 206 Then
                        rstLanduse.Fields("Parameter name").Value = DGV_Group.Columns.Item(i).HeaderText
                        If IsNothing(DGV_Group.Rows.Item(RIND).Cells.Item(i).Value) = False And IsDBNull(DGV_Group.Rows.Item(RIND).Cells.Item(i).Value) = False Then
                            n = get_field_activity_ID_from_name(DGV_Group.Rows.Item(RIND).Cells.Item(i).Value)
                            rstLanduse.Fields("Value ID").Value = n
                        Else
                            rstLanduse.Fields("Value ID").Value = Nothing
                        End If
                        rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    Else
                        rstLanduse.Fields("Parameter name").Value = DGV_Group.Columns.Item(i).HeaderText
                        If IsNothing(DGV_Group.Rows.Item(RIND).Cells.Item(i).Value) = False And IsDBNull(DGV_Group.Rows.Item(RIND).Cells.Item(i).Value) = False Then
                            n = parameter_class_convert_toID(DGV_Group.Rows.Item(RIND).Cells.Item(i).Value, col_PID)
                            rstLanduse.Fields("Value ID").Value = n
                        Else
                            rstLanduse.Fields("Value ID").Value = Nothing
                        End If
                        rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    End If
                ElseIf col_PID = -2 Then
                    rstLanduse.Fields("Parameter name").Value = DGV_Group.Columns.Item(i).HeaderText
                    ' An empty cell maps to Value ID 0, the text Existing to 1, and any other text
                    ' to 2.
                    If DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "" Then
                        rstLanduse.Fields("Value ID").Value = 0
                    Else
                        If DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "Existing" Then
                            rstLanduse.Fields("Value ID").Value = 1
                        Else
                            rstLanduse.Fields("Value ID").Value = 2
                        End If
                    End If
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -3 Then 'If we have a crop (which needs to be handled differently)
                    rstLanduse.Fields("Parameter name").Value = DGV_Group.Columns.Item(i).HeaderText
                    ' The crop's Value ID comes from feature_ID, set before the tp filter, and is
                    ' cleared when the cell is empty.
                    If DGV_Group.Rows.Item(RIND).Cells.Item(i).Value <> "" Then
                        rstLanduse.Fields("Value ID").Value = feature_ID
                    Else
                        rstLanduse.Fields("Value ID").Value = Nothing
                    End If
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -4 Then
                    rstLanduse.Fields("Parameter name").Value = "Area (m²)"
                    ' For PIDs -4 to -8 an empty cell is replaced by "0" in the grid itself as
                    ' well as in the saved Value, and Value ID repeats the PID.
                    If DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "" Then DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "0"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -4
                    area = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -5 Then
                    rstLanduse.Fields("Parameter name").Value = "Width (m)"
                    If DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "" Then DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "0"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -5
                    feat_width = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -6 Then
                    rstLanduse.Fields("Parameter name").Value = "Length (m)"
                    If DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "" Then DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "0"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -6
                    feat_length = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -7 Then
                    rstLanduse.Fields("Parameter name").Value = "Number of trees"
                    If DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "" Then DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "0"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -7
                    no_trees = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -8 Then
                    rstLanduse.Fields("Parameter name").Value = "Height (m)"
                    If DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "" Then DGV_Group.Rows.Item(RIND).Cells.Item(i).Value = "0"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -8
                    feat_height = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -9 Then
                    ' PIDs -9 to -16 store the cell as it is, with no default for an empty cell,
                    ' and also use the PID as Value ID.
                    rstLanduse.Fields("Parameter name").Value = "Distance to other SNH (m)"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -9
                    dist_SNH = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -10 Then
                    rstLanduse.Fields("Parameter name").Value = "Length of edge adjacent/parallel to arable land (no barriers) (m)"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -10
                    edge_arable_nb = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -11 Then
                    rstLanduse.Fields("Parameter name").Value = "Distance to arable land (no barriers) (m)"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -11
                    dist_arable_nb = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -12 Then
                    rstLanduse.Fields("Parameter name").Value = "Length of edge adjacent/parallel to arable land (with barriers) (m)"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -12
                    edge_arable_wb = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -13 Then
                    rstLanduse.Fields("Parameter name").Value = "Distance to arable land (with barriers) (m)"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -13
                    dist_arable_nb = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -14 Then
                    rstLanduse.Fields("Parameter name").Value = "Gradient"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -14
                    gradient = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -15 Then
                    rstLanduse.Fields("Parameter name").Value = "Slope length"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -15
                    slope_length = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                ElseIf col_PID = -16 Then
                    rstLanduse.Fields("Parameter name").Value = "Rainfall erosivity"
                    rstLanduse.Fields("Value").Value = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                    rstLanduse.Fields("Value ID").Value = -16
                    rain_erosivity = DGV_Group.Rows.Item(RIND).Cells.Item(i).Value
                End If
                ' Update runs for whichever branch matched; a PID matching none of them still gets
                ' a new row holding only LID and PID, or leaves an existing row unchanged.
                rstLanduse.Update()
                rstLanduse.Close()
            End If
        End If

3:      If i = (DGV_Group.Columns.Count - 1) Then GoTo 2
        GoTo 0

2:      SQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = 59"
        rstLanduse = db.OpenRecordset(SQL)
        ' The pass is skipped when tp = 1 and sPID is not 59. In that case the vehicle column was
        ' not read and list_DC is empty, which would otherwise delete every vehicle record.
        If rstLanduse.EOF = False And Not (tp = 1 AndAlso sPID <> 59) Then
            ' MoveLast before RecordCount makes the count cover the whole recordset; counter a
            ' then visits each of the n rows once, starting from MoveFirst.
            rstLanduse.MoveLast()
            n = rstLanduse.RecordCount
            rstLanduse.MoveFirst()
            a = 0
            'Loop around to see if there are records in the database which shouldn't be
4:          a = a + 1
            ' Each row is compared with every kept ID. A match jumps to 6 to keep it, and reaching
            ' the last item without one falls through to the delete at 8. With an empty list_DC
            ' every row is deleted.
            If list_DC.Items.Count > 0 Then
                j = -1
5:              j = j + 1
                If rstLanduse.Fields("Value ID").Value = CInt(CType(list_DC.Items(j), clsItemData).ItemData) Then
                    GoTo 6
                Else
                    If j = list_DC.Items.Count - 1 Then GoTo 8
                    GoTo 5
                End If
            End If
8:          rstLanduse.Delete()
6:          If a = n Then GoTo 7
            ' MoveNext also follows a Delete, stepping past the removed row, so the count of n
            ' visits still covers every row.
            rstLanduse.MoveNext()
            GoTo 4
7:
        End If
        rstLanduse.Close()

        'Add the record which will have some funciton information 
        SQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -999"
        rstLanduse = db.OpenRecordset(SQL)
        If rstLanduse.EOF = True Then
            rstLanduse.AddNew()
        Else
            rstLanduse.Edit()
        End If
        rstLanduse.Fields("LID").Value = LID
        rstLanduse.Fields("PID").Value = -999
        rstLanduse.Fields("Parameter name").Value = "Save status"
        rstLanduse.Fields("Value ID").Value = 0

        rstLanduse.Update()
        rstLanduse.Close()
        rstLanduse = Nothing

        'Close the databases
        db.Close()
        db = Nothing

        ' land_size is requested with -4, the PID the area column is saved under; the call comes
        ' after db.Close.
        land_size = get_land_details(LID, -4)

        'Update the impact assessment
        SaveSetting(Application.ProductName, "Processing", "Impact Processing Time Feature Count Total", 0)
        SaveSetting(Application.ProductName, "Processing", "Impact Processing Time Indi Count Total", 0)
        Dim t1 As DateTime
        Dim t2, t1d, t2d, nd, ti As Object
        t1 = DateTime.Now()
        ' The impact grid is set up first, then assess_impact_ALL fills it for this LID and crop,
        ' and save_impact_data_ALL stores it; t1 and t2 bracket these three calls.
        setup_impact_grid(TeltaFen_Impact)
        assess_impact_ALL(LID, feature_ID, land_size, TeltaFen_Impact, False)
        save_impact_data_ALL(LID, TeltaFen_Impact, True, False)
        t2 = DateTime.Now()
        t1d = GetSetting(Application.ProductName, "Processing", "Impact Processing Time Feature Count Total", 0)
        nd = number_of_indicators_on()
        t2d = GetSetting(Application.ProductName, "Processing", "Impact Processing Time Indi Count Total", 0)
        ' ti is the elapsed wall time in seconds. It is passed to
        ' add_to_indicator_processing_times together with the two counters read back and the count
        ' from number_of_indicators_on.
        ti = t2.Subtract(t1).TotalSeconds
        add_to_indicator_processing_times(t1d, nd, t2d, ti)

        ' The display, settings store and button refresh run last, after the data and impact
        ' results have been saved.
        display_impact_single_feature(LID)

        store_file_settings(current_fmdb)
        recalcuate_button_icon()
    End Sub
End Class
