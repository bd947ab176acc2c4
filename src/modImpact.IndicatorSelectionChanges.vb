Partial Module modImpact
#Region "Logging changes"
    ''' <summary>
    ''' Records save status for one indicator IID after the user turns it on (tp = 1) or off (tp =
    ''' 0). Nothing is written unless the stored IIDS setting differs from tp. For each feature with
    ''' that IID in [I01 Feature-Impact], every LID found in [Data] under PID -3 gets a PID -1000
    ''' "Save status" row for the IID.
    ''' </summary>
    Public Sub log_features_impacted_by_user_indicator_selection_changed_single_IID(IID, tp)
        'This sub adds or removes the save status in the Data table for each feature or FeatureClass when a breakdown indicator has been activated or deactivated
        'by the user. The User selects / deselects Breakdown Indicators in the SI Indicate layer of the Observatory form using the datagrid. The IID (index column) is hidden.
        'This enables the user to restore previous settings and prevents a lengthy re-calculation being carried out when not applicable.

        'TP       = 1   = Check status, add records
        '         = 0   = Check status, remove data
        Dim fsql As String
        Dim sql As String
        Dim fPick As DAO.Recordset
        Dim pick As DAO.Recordset
        Dim tval As DAO.Recordset
        Dim odb As DAO.Database
        Dim efa_db As DAO.Database
        Dim j As Object 'Integer
        Dim m As Object 'Integer
        Dim fid As Object 'Integer
        Dim lid As Object 'Integer

        Dim deng As DAO.DBEngine
        Dim deng2 As DAO.DBEngine
        Dim keep_answer As Object
        Dim OK As Object 'Boolean
        Dim change_type As Object
        Dim bval As Object 'Integer
        Dim bcnt As Object 'Integer

        ' Two databases are used: efadb holds [I01 Feature-Impact], while current_fmdb holds
        ' [Settings] and [Data]. Both are closed at the end of the sub.
        deng2 = New DAO.DBEngine
        efa_db = deng2.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        ' keep_answer is local and reset here, so in this single-IID version the keep question is
        ' asked every time an indicator is switched off.
        keep_answer = 0
        deng = New DAO.DBEngine
        odb = deng.OpenDatabase(current_fmdb, False, False)
        Dim dgv As New ListBox
        Dim selection_changed As Object
        Dim Search_String As String
        OK = False
        change_type = -1
        selection_changed = False

        ' The IID sits inside a quoted text literal, so single quotes are doubled; the later
        ' queries pass it through Val() and put the number in unquoted.
        Search_String = "SELECT * from [Settings] where [Setting] = 'IIDS-" & Replace(IID & "", "'", "''") & "'"

        pick = odb.OpenRecordset(Search_String)
        ' With no IIDS row the indicator counts as off, so switching it on is processed and
        ' switching it off does nothing.
        If pick.EOF Then
            If tp = 1 Then
                selection_changed = True
                change_type = 1
            End If
        Else
            If tp = 1 Then

                'Before if setting is 1 and current change is 1 (ON) then do not process unless there are already data for this IID or Feature
                If pick.Fields("Value").Value = 1 Then
                    'do nothing
                Else
                    selection_changed = True
                    change_type = 1
                End If
            Else
                If pick.Fields("Value").Value = 0 Then
                    'do nothing - already off
                Else
                    change_type = 0
                    selection_changed = True
                    If keep_answer = 0 Then keep_answer = MsgBox("Do you wish to keep the calculated data for the indicators you have switched off?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Keep old impact data")
                    If keep_answer = MsgBoxResult.Yes Then
                        OK = True
                    Else
                        OK = False
                    End If
                End If
            End If
        End If
        pick.Close()
        ' change_type is -1 (no change), 1 (switched on) or 0 (switched off), and selection_changed
        ' is True exactly when change_type is not -1.
        If selection_changed = True Then
            'the IID has been switched on or off - find any features having that IID
            fsql = "SELECT * from [I01 Feature-Impact] where [IID] = " & Val(IID)

            fPick = efa_db.OpenRecordset(fsql)
            If Not fPick.EOF Then
                'Pick up every FID and look for that FID in the data table. If it is there, add or update the record with SI Save Status = Recalc
                fPick.MoveLast()
                m = fPick.RecordCount
                fPick.MoveFirst()
                j = 0
                Do 'for each feature having that IID
                    j += 1
                    fid = fPick.Fields("FID").Value
                    Search_String = "SELECT * from [Data] where [PID] = -3 and [Value ID] = " & Val(fid)
                    pick = odb.OpenRecordset(Search_String)
                    If Not pick.EOF Then
                        'look for that fid in the data table

                        pick.MoveLast()
                        ' bcnt is taken after MoveLast, so counting bval up to it visits each PID
                        ' -3 row for this FID once.
                        bcnt = pick.RecordCount
                        pick.MoveFirst()
                        bval = 0
                        Do
                            bval += 1
                            lid = pick.Fields("LID").Value

                            'Look for the record in the data table
                            sql = "SELECT * from [Data] where [LID] = " & Val(lid) & " and [PID] = -1000 and [Value ID] = " & Val(IID)
                            tval = odb.OpenRecordset(sql)

                            ' Switching off either deletes the save status row (the user answered
                            ' No) or marks it "Keep" (Yes), so the old results can be reused if
                            ' the indicator is switched back on.
                            If change_type = 0 Then
                                If OK = False Then
                                    ' Only the current row is deleted, which is the first one the
                                    ' query returns.
                                    If tval.EOF = False Then tval.Delete()
                                Else
                                    If tval.EOF Then
                                        tval.AddNew()
                                    Else
                                        tval.Edit()
                                    End If
                                    tval.Fields("LID").Value = lid
                                    tval.Fields("PID").Value = -1000
                                    tval.Fields("Parameter name").Value = "Save status"
                                    tval.Fields("Value ID").Value = IID
                                    tval.Fields("Value").Value = "Keep"
                                    tval.Update()
                                End If
                            Else
                                If tval.EOF Then
                                    tval.AddNew()
                                Else
                                    tval.Edit()
                                End If
                                tval.Fields("LID").Value = lid
                                tval.Fields("PID").Value = -1000
                                tval.Fields("Parameter name").Value = "Save status"
                                tval.Fields("Value ID").Value = IID
                                ' Switching on: a "Keep" row becomes "Saved" and needs no
                                ' recalculation, while any other value, a null or a newly added
                                ' row becomes "Recalc". For example, off with Yes gives "Keep" and
                                ' then on gives "Saved", but off with No deletes the row and then
                                ' on adds it back as "Recalc".
                                If IsDBNull(tval.Fields("Value").Value) = False Then
                                    If tval.Fields("Value").Value = "Keep" Then  'do not switch on e.g. from off to recalc
                                        tval.Fields("Value").Value = "Saved"
                                    Else
                                        tval.Fields("Value").Value = "Recalc"
                                    End If
                                Else
                                    tval.Fields("Value").Value = "Recalc"
                                End If
                                tval.Update()
                            End If
                            tval.Close()
                            If bval = bcnt Then
                                Exit Do
                            End If
                            pick.MoveNext()
                        Loop
                    End If

                    pick.Close()

                    If j = m Then
                        Exit Do
                    End If
                    fPick.MoveNext()
                Loop
            End If
            fPick.Close()

        End If
        ' Both recordsets are already closed at this point, so only the databases remain to close.
        pick = Nothing
        odb.Close()
        odb = Nothing

        efa_db.Close()
        efa_db = Nothing

    End Sub
''' <summary>
''' Returns "Recalc" when the IID needs recalculating, otherwise Nothing. LID = 0 checks every LID
''' holding a save status for the IID, and any other LID checks just that one.
''' </summary>
Public Function get_save_status_for_IID(IID As Integer, LID As Integer, mapfile As String)
        Dim sql As String
        Dim pick As DAO.Recordset
        Dim deng As DAO.DBEngine

        Dim odb As DAO.Database
        get_save_status_for_IID = Nothing
        Dim j, cnt As Object
        Dim lid_onmap As Object

        deng = New DAO.DBEngine
        odb = deng.OpenDatabase(current_fmdb, False, False)

        If LID = 0 Then
            sql = "SELECT * from [Data] where [PID] = -1000 and [Value ID] = " & IID
        Else
            sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -1000 and [Value ID] = " & IID
        End If

        pick = odb.OpenRecordset(sql)

        If LID = 0 Then
            If pick.EOF = False Then
                pick.MoveLast()
                cnt = pick.RecordCount
                pick.MoveFirst()
                j = 0
                Do
                    j += 1
                    ' An empty mapfile skips the map check so every LID counts. Otherwise LIDs not
                    ' on the map are jumped over without ending the loop, because dont_use still
                    ' runs the count check.
                    If mapfile <> "" Then
                        lid_onmap = is_LID_on_map(pick.Fields("LID").Value, mapfile)
                        If lid_onmap = False Then GoTo dont_use
                    End If

                    ' One "Recalc" is enough; "Keep", "Saved" or any other value leaves the result
                    ' as Nothing.
                    If pick.Fields("Value").Value = "Recalc" Then
                        get_save_status_for_IID = "Recalc"
                        'don't check any other shapes
                        Exit Do
                    End If
dont_use:
                    If j = cnt Then Exit Do
                    pick.MoveNext()
                Loop

            Else
                ' No save status rows at all means nothing was ever kept, so the IID needs a full
                ' recalculation.
                get_save_status_for_IID = "Recalc"
            End If
        Else
            If pick.EOF = False Then
                If pick.Fields("Value").Value = "Recalc" Then
                    get_save_status_for_IID = "Recalc"
                End If
            Else
                ' A LID with no save status row for this IID is treated the same way as one marked
                ' "Recalc".
                get_save_status_for_IID = "Recalc"
            End If
        End If
        pick.Close()
        odb.Close()
        odb = Nothing

    End Function

    ''' <summary>
    ''' Grid version of the single-IID sub. Each row not of Type "G" is handled as one IID, with
    ''' Selected = "X" meaning on. The keep question is asked at most once per call, and its answer
    ''' applies to every indicator switched off in this pass.
    ''' </summary>
    Public Sub log_features_impacted_by_user_indicator_selection_changed(dgv As DataGridView, pgr As ToolStripProgressBar)
        'This sub adds or removes the save status in the Data table for each feature or FeatureClass when a breakdown indicator has been activated or deactivated
        'by the user. The User selects / deselects Breakdown Indicators in the SI Indicate layer of the Observatory form using the datagrid. The IID (source column) is hidden.
        'This enables the user to restore previous settings and prevents a lengthy re-calculation being carried out when not applicable.

        Dim fsql As String
        Dim sql As String
        Dim fPick As DAO.Recordset
        Dim pick As DAO.Recordset
        Dim tval As DAO.Recordset
        Dim odb As DAO.Database
        Dim efa_db As DAO.Database

        Dim i As Object 'Integer
        Dim j As Object 'Integer
        Dim m As Object 'Integer
        Dim row As Object 'Integer
        Dim fid As Object 'Integer
        Dim lid As Object 'Integer

        Dim deng As DAO.DBEngine
        Dim deng2 As DAO.DBEngine
        Dim keep_answer As Object
        Dim OK As Object 'Boolean
        Dim change_type As Object
        Dim bval As Object 'Integer
        Dim bcnt As Object 'Integer

        deng2 = New DAO.DBEngine
        efa_db = deng2.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        ' Set once before the row loop, so after the first answer keep_answer is no longer 0 and the
        ' question is not shown again in this call.
        keep_answer = 0
        deng = New DAO.DBEngine
        odb = deng.OpenDatabase(current_fmdb, False, False)
        Dim selection_changed As Object
        Dim Search_String As String

        ' pgr.Value is set to row + 1 after each row, so the bar reaches Maximum on the last row.
        pgr.Maximum = dgv.Rows.Count
        row = -1

        Do
            row += 1
            ' OK and change_type are reset for every row. selection_changed is reset only inside the
            ' non-"G" branch, which is the only place it is read.
            OK = False
            change_type = -1

            If dgv.Rows(row).Cells("Type").Value <> "G" Then

                i = dgv.Rows(row).Cells("IID").Value
                selection_changed = False

                Search_String = "SELECT * from [Settings] where [Setting] = 'IIDS-" & Replace(i & "", "'", "''") & "'"

                pick = odb.OpenRecordset(Search_String)
                If pick.EOF Then
                    If dgv.Rows(row).Cells("Selected").Value = "X" Then
                        selection_changed = True
                        change_type = 1
                    End If
                Else
                    If dgv.Rows(row).Cells("Selected").Value = "X" Then
                        'Before if setting is 1 and current change is 1 (ON) then do not process unless there are already data for this IID or Feature
                        If pick.Fields("Value").Value = 1 Then
                            'do nothing
                        Else
                            selection_changed = True
                            change_type = 1
                        End If
                    Else
                        If pick.Fields("Value").Value = 0 Then
                            'do nothing - already off
                        Else
                            change_type = 0
                            selection_changed = True
                            If keep_answer = 0 Then keep_answer = MsgBox("Do you wish to keep the calculated data for the indicators you have switched off?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Keep old impact data")
                            If keep_answer = MsgBoxResult.Yes Then
                                OK = True
                            Else
                                OK = False
                            End If
                        End If
                    End If
                End If
                pick.Close()
                If selection_changed = True Then
                    'the IID has been switched on or off - find any features having that IID
                    fsql = "SELECT * from [I01 Feature-Impact] where [IID] = " & Val(i)

                    fPick = efa_db.OpenRecordset(fsql)
                    If Not fPick.EOF Then
                        'Pick up every FID and look for that FID in the data table. If it is there, add or update the record with SI Save Status = Recalc
                        fPick.MoveLast()
                        m = fPick.RecordCount
                        fPick.MoveFirst()
                        j = 0
                        Do 'for each feature having that IID
                            j += 1
                            fid = fPick.Fields("FID").Value
                            Search_String = "SELECT * from [Data] where [PID] = -3 and [Value ID] = " & Val(fid)
                            pick = odb.OpenRecordset(Search_String)
                            If Not pick.EOF Then
                                'look for that fid in the data table

                                pick.MoveLast()
                                bcnt = pick.RecordCount
                                pick.MoveFirst()
                                bval = 0
                                Do
                                    bval += 1
                                    lid = pick.Fields("LID").Value
                                    'Look for the record in the data table
                                    sql = "SELECT * from [Data] where [LID] = " & Val(lid) & " and [PID] = -1000 and [Value ID] = " & Val(i)
                                    tval = odb.OpenRecordset(sql)
                                    If change_type = 0 Then
                                        If OK = False Then
                                            If tval.EOF = False Then tval.Delete()
                                        Else
                                            If tval.EOF Then
                                                tval.AddNew()
                                            Else
                                                tval.Edit()
                                            End If
                                            tval.Fields("LID").Value = lid
                                            tval.Fields("PID").Value = -1000
                                            tval.Fields("Parameter name").Value = "Save status"
                                            tval.Fields("Value ID").Value = i
                                            tval.Fields("Value").Value = "Keep"
                                            tval.Update()
                                        End If
                                    Else
                                        If tval.EOF Then
                                            tval.AddNew()
                                        Else
                                            tval.Edit()
                                        End If
                                        tval.Fields("LID").Value = lid
                                        tval.Fields("PID").Value = -1000
                                        tval.Fields("Parameter name").Value = "Save status"
                                        tval.Fields("Value ID").Value = i
                                        If IsDBNull(tval.Fields("Value").Value) = False Then
                                            If tval.Fields("Value").Value = "Keep" Then  'do not switch on e.g. from off to recalc
                                                tval.Fields("Value").Value = "Saved"
                                            Else
                                                tval.Fields("Value").Value = "Recalc"
                                            End If
                                        Else
                                            tval.Fields("Value").Value = "Recalc"
                                        End If
                                        tval.Update()
                                    End If
                                    tval.Close()
                                    If bval = bcnt Then
                                        Exit Do
                                    End If
                                    pick.MoveNext()
                                Loop
                            End If

                            pick.Close()

                            If j = m Then
                                Exit Do
                            End If
                            fPick.MoveNext()
                        Loop
                    End If
                    fPick.Close()
                End If
            End If
            pgr.Value = row + 1
            If row = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        pick = Nothing
        odb.Close()
        odb = Nothing

        efa_db.Close()
        efa_db = Nothing

    End Sub

#End Region
#Region "Logging changes"

    ''' <summary>
    ''' Read-only check that returns True only if the IID's state differs from tp and at least one
    ''' feature with that IID has a PID -3 row in [Data]. A change that touches no such feature
    ''' returns False, so the logging and recalculation can be skipped.
    ''' </summary>
    Public Function has_user_indicator_selection_changed_single_IID(IID, tp) As Object
        Dim fsql As String
        Dim fPick As DAO.Recordset
        Dim pick As DAO.Recordset

        Dim odb As DAO.Database
        Dim efa_db As DAO.Database
        Dim i As Object 'Integer
        Dim m As Object 'Integer
        Dim fid As Object 'Integer
        Dim deng As DAO.DBEngine
        Dim deng2 As DAO.DBEngine
        Dim OK As Object 'Boolean
        has_user_indicator_selection_changed_single_IID = False

        deng2 = New DAO.DBEngine
        efa_db = deng2.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        deng = New DAO.DBEngine
        odb = deng.OpenDatabase(current_fmdb, False, False)

        OK = False

        Dim Search_String As String

        Search_String = "SELECT * from [Settings] where [Setting] = 'IIDS-" & Replace(IID & "", "'", "''") & "'"

        pick = odb.OpenRecordset(Search_String)
        If pick.EOF Then
            If tp = 1 Then
                OK = True
            End If
        Else
            If tp = 1 Then
                'Before if setting is 1 and current change is 1 (ON) then do not process unless there are already data for this IID or Feature
                If pick.Fields("Value").Value = 1 Then
                    'do nothing
                Else
                    OK = True
                End If
            Else
                If pick.Fields("Value").Value = 0 Then
                    'do nothing - already off
                Else
                    OK = True
                End If
            End If
        End If
        pick.Close()
        If OK = True Then

            'the IID has been switched on or off - find any features having that IID
            fsql = "SELECT * from [I01 Feature-Impact] where [IID] = " & Val(IID)

            fPick = efa_db.OpenRecordset(fsql)
            If Not fPick.EOF Then
                'Pick up every FID and look for that FID in the data table
                fPick.MoveLast()
                m = fPick.RecordCount
                fPick.MoveFirst()
                i = 0
                Do 'for each feature having that IID
                    i += 1
                    fid = fPick.Fields("FID").Value
                    Search_String = "SELECT * from [Data] where [PID] = -3 and [Value ID] = " & Val(fid)
                    pick = odb.OpenRecordset(Search_String)
                    If Not pick.EOF Then
                        has_user_indicator_selection_changed_single_IID = True
                        pick.Close()
                        fPick.Close()
                        ' Both recordsets are closed before the jump, because get_out only closes
                        ' the databases.
                        GoTo get_out
                    End If
                    pick.Close()
                    If i = m Then
                        Exit Do
                    End If
                    fPick.MoveNext()
                Loop
            End If
            fPick.Close()

        End If
get_out:
        pick = Nothing
        odb.Close()
        odb = Nothing

        efa_db.Close()
        efa_db = Nothing

    End Function
''' <summary>
''' Grid version of the check. It returns True at the first non-"G" row whose state changed and
''' which touches a feature in [Data], and rows after it are not examined.
''' </summary>
Public Function has_user_indicator_selection_changed(dgv As DataGridView) As Object
        Dim fsql As String
        Dim fPick As DAO.Recordset
        Dim pick As DAO.Recordset

        Dim odb As DAO.Database
        Dim efa_db As DAO.Database
        Dim i As Object 'Integer
        Dim j As Object 'Integer
        Dim m As Object 'Integer
        Dim row As Object 'Integer
        Dim fid As Object 'Integer
        Dim deng As DAO.DBEngine
        Dim deng2 As DAO.DBEngine
        Dim OK As Object 'Boolean
        has_user_indicator_selection_changed = False

        deng2 = New DAO.DBEngine
        efa_db = deng2.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        deng = New DAO.DBEngine
        odb = deng.OpenDatabase(current_fmdb, False, False)

        Dim Search_String As String
        row = -1
        Do
            row += 1

            ' Rows of Type "G" are skipped and never set the result.
            If dgv.Rows(row).Cells("Type").Value <> "G" Then

                i = dgv.Rows(row).Cells("IID").Value
                OK = False

                Search_String = "SELECT * from [Settings] where [Setting] = 'IIDS-" & Replace(i & "", "'", "''") & "'"

                pick = odb.OpenRecordset(Search_String)
                If pick.EOF Then
                    If dgv.Rows(row).Cells("Selected").Value = "X" Then
                        OK = True
                    End If
                Else
                    If dgv.Rows(row).Cells("Selected").Value = "X" Then
                        'Before if setting is 1 and current change is 1 (ON) then do not process unless there are already data for this IID or Feature
                        If pick.Fields("Value").Value = 1 Then
                            'do nothing
                        Else
                            OK = True
                        End If
                    Else
                        If pick.Fields("Value").Value = 0 Then
                            'do nothing - already off
                        Else
                            OK = True
                        End If
                    End If
                End If
                pick.Close()
                If OK = True Then
                    'the IID has been switched on or off - find any features having that IID
                    fsql = "SELECT * from [I01 Feature-Impact] where [IID] = " & Val(i)

                    fPick = efa_db.OpenRecordset(fsql)
                    If Not fPick.EOF Then
                        'Pick up every FID and look for that FID in the data table
                        fPick.MoveLast()
                        m = fPick.RecordCount
                        fPick.MoveFirst()
                        j = 0
                        Do 'for each feature having that IID
                            j += 1
                            fid = fPick.Fields("FID").Value
                            Search_String = "SELECT * from [Data] where [PID] = -3 and [Value ID] = " & Val(fid)
                            pick = odb.OpenRecordset(Search_String)
                            If Not pick.EOF Then
                                has_user_indicator_selection_changed = True
                                pick.Close()
                                fPick.Close()
                                ' Both recordsets are closed before the jump, because get_out only
                                ' closes the databases.
                                GoTo get_out
                            End If
                            pick.Close()
                            If j = m Then
                                Exit Do
                            End If
                            fPick.MoveNext()
                        Loop
                    End If
                    fPick.Close()

                End If
            End If
            ' The loop ends after the last grid row is handled, rather than on a count test at the
            ' top.
            If row = dgv.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

get_out:

        pick = Nothing
        odb.Close()
        odb = Nothing

        efa_db.Close()
        efa_db = Nothing

    End Function
#End Region
End Module
