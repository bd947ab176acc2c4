Imports System.Data.OleDb
Imports System.IO
Imports Ionic.Zip
Imports MapWinGIS
Imports DAO
Imports VB = Microsoft.VisualBasic


Partial Module modImpact
    ''' <summary>
    ''' Builds the dictionary key from the arguments, e.g. FID 12, IID 5, tp 1 and M 1 give
    ''' "F12I5MinMGT". Any tp other than 1 means Max, and any M other than 1 adds no suffix.
    ''' </summary>
    Public Function get_impact_maxmin_for_feature_impact(ByVal FID, ByVal IID, ByVal tp, ByVal BW, ByVal BL, ByVal M)
        '   BW and BL, base layer colors are added externally in the Feature_Impact loop in modMain
        '   Need to add them here if this function is used standalone
        get_impact_maxmin_for_feature_impact = False 'because it's a variant variable
        Dim index = "F" & FID & "I" & IID
        If tp = 1 Then ' min
            index &= "Min"
        Else ' max
            index &= "Max"
        End If
        If M = 1 Then
            index &= "MGT"
        Else
            index = index
        End If
        get_impact_maxmin_for_feature_impact = Feature_Impact_MaxMin_dictionary.Item(index)
    End Function
    Public Function get_indicator_group_name(ByVal IGID)
        'if the PID can exist in more than one indicator layer, this would need to be a recordset
        Dim SQL As String
        Dim dbsNWind As DAO.Database
        Dim dao_Start As DAO.DBEngine

        dao_Start = New DAO.DBEngine

        ' IGID goes into the SQL unquoted, so it must be numeric, and reading the field below
        ' expects the group to exist.
        SQL = "SELECT * from [A03 Indicator Groups] where [IGID] = " & IGID
        dbsNWind = dao_Start.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Dim ts2 = dbsNWind.OpenRecordset(SQL)
        get_indicator_group_name = ts2.Fields.Item("Indicator group name").Value
        ts2.Close()
        ts2 = Nothing
        dbsNWind.Close()
        dbsNWind = Nothing
    End Function
    Public Function get_indicator_group_from_IID(ByVal IID)
        'if the PID can exist in more than one indicator layer, this would need to be a recordset
        Dim SQL As String
        Dim dbsNWind As DAO.Database
        Dim dao_Start As DAO.DBEngine

        dao_Start = New DAO.DBEngine

        SQL = "SELECT * from [A04 Indicator Groups IGID-IID Links] where [IID] = " & IID
        dbsNWind = dao_Start.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Dim ts2 = dbsNWind.OpenRecordset(SQL)
        ' With no link row nothing is assigned and the function returns Nothing.
        If Not ts2.EOF Then _
            get_indicator_group_from_IID = ts2.Fields.Item("IGID").Value
        ts2.Close()
        ts2 = Nothing
        dbsNWind.Close()
        dbsNWind = Nothing
    End Function
    Public Function get_impact_from_DBF_name(ByVal DBF_name As String)
        'if the PID can exist in more than one indicator layer, this would need to be a recordset
        Dim SQL As String
        Dim dbsNWind As DAO.Database
        Dim dao_Start As DAO.DBEngine
        Dim type = DBF_name.Substring(0, 1)

        dao_Start = New DAO.DBEngine

        ' Doubling single quotes keeps a DBF name containing an apostrophe inside the SQL
        ' string literal.
        SQL = "SELECT * from [A01 Indicator List] where [DBF name] = '" & Replace(DBF_name, "'", "''") & "'"
        dbsNWind = dao_Start.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Dim ts2 = dbsNWind.OpenRecordset(SQL)
        ' With no match the DBF name itself is returned, so the caller always gets a label.
        If Not ts2.EOF Then _
            get_impact_from_DBF_name = ts2.Fields.Item("Indicator name").Value _
        Else get_impact_from_DBF_name = DBF_name
        ts2.Close()
        ts2 = Nothing
        dbsNWind.Close()
        dbsNWind = Nothing
    End Function
    ''' <summary>
    ''' tp 1 gives a seven-column read-only list that includes Original ID and DBF name. Any
    ''' other value gives six columns with IID, IGID, Group and Type hidden.
    ''' </summary>
    Public Sub setup_indicator_grid(ByVal dgv As DataGridView, ByVal tp As Integer)
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        If tp = 1 Then
            dgv.Columns.Add("IID", "IID")
            dgv.Columns.Add("IGID", "IGID")
            dgv.Columns.Add("Group", "Group")
            dgv.Columns.Add("Type", "Type")
            dgv.Columns.Add("Original ID", "Original ID")
            dgv.Columns.Add("Indicator name", "Indicator name")
            dgv.Columns.Add("DBF name", "DBF name")
        Else
            dgv.Columns.Add("IID", "IID")
            dgv.Columns.Add("IGID", "IGID")
            dgv.Columns.Add("Group", "Group")
            dgv.Columns.Add("Type", "Type")
            dgv.Columns.Add("Indicator name", "Indicator name")
            dgv.Columns.Add("Selected", "Selected")

        End If

        ' Columns are addressed by position, so these indexes depend on the order of the Add
        ' calls above.
        If tp = 1 Then
            dgv.Columns.Item(0).ReadOnly = True
            dgv.Columns.Item(1).ReadOnly = True
            dgv.Columns.Item(2).ReadOnly = True
            dgv.Columns.Item(3).ReadOnly = True
            dgv.Columns.Item(4).ReadOnly = True
            dgv.Columns.Item(5).ReadOnly = True
            dgv.Columns.Item(6).ReadOnly = True
        Else
            dgv.Columns.Item(0).Visible = False
            dgv.Columns.Item(1).Visible = False
            dgv.Columns.Item(2).Visible = False
            dgv.Columns.Item(3).Visible = False
            dgv.Columns.Item(0).ReadOnly = True
            dgv.Columns.Item(1).ReadOnly = True
            dgv.Columns.Item(2).ReadOnly = True
            dgv.Columns.Item(3).ReadOnly = True
            dgv.Columns.Item(4).ReadOnly = True
            ' Selected is read-only as well, so users cannot type into it and any change has
            ' to be made by code.
            dgv.Columns.Item(5).ReadOnly = True
            dgv.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgv.Columns.Item(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If

    End Sub
    ''' <summary>
    ''' Copies every indicator marked 'X' in the reference list into the project Settings as
    ''' IIDS-&lt;IID&gt; = 1. An existing setting is edited rather than duplicated, so calling
    ''' this twice leaves one row per IID.
    ''' </summary>
    Public Sub add_default_indicators_to_user_file()
        Dim dbsNWind, dbsCurrent As DAO.Database      'add the indicator list information to the user .efa file
        Dim dao_Start, dao_Start1 As DAO.DBEngine
        Dim SQL As String
        Dim ts2 As DAO.Recordset

        dao_Start = New DAO.DBEngine
        dbsNWind = dao_Start.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        dao_Start1 = New DAO.DBEngine
        dbsCurrent = dao_Start1.OpenDatabase(current_fmdb)

        SQL = "SELECT * from [A01 Indicator List] where [Selected] = 'X'"
        Dim ts4 = dbsNWind.OpenRecordset(SQL)
        If Not ts4.EOF Then
            ' DAO only counts records already visited, so RecordCount is exact only after
            ' MoveLast, and the loop below relies on it to stop after the last record.
            ts4.MoveLast()
            Dim num = ts4.RecordCount
            ts4.MoveFirst()
            Dim count = 0
            Do
                count += 1
                Dim IID = ts4.Fields.Item("IID").Value
                SQL = "SELECT * from [Settings] where [Setting] = 'IIDS-" & IID & "'"
                ts2 = dbsCurrent.OpenRecordset(SQL)
                If ts2.EOF Then
                    ts2.AddNew()
                Else
                    ts2.Edit()
                End If
                ts2.Fields.Item("Setting").Value = "IIDS-" & IID
                ts2.Fields.Item("Value").Value = 1
                ts2.Update()      'add the indicator list information to the open fm file
                ts2.Close()         'need to close, move to next record and update
                ' The loop ends on the count rather than on EOF, so MoveNext is never called
                ' past the last record.
                If count = num Then Exit Do 'we need to close the last updated record
                ts4.MoveNext()
            Loop
        End If
        ts4.Close()
        ts4 = Nothing

        dbsNWind.Close()
        dbsNWind = Nothing
        ts2 = Nothing
        dbsCurrent.Close()
        dbsCurrent = Nothing
    End Sub
    ''' <summary>
    ''' Writes each grid row's Selected value back to the reference list by IID. Rows of Type
    ''' "G" are not written.
    ''' </summary>
    Public Sub save_indicator_selection(ByVal dgv As DataGridView)
        Dim SQL As String
        Dim dbsNWind As DAO.Database
        Dim dao_Start As DAO.DBEngine
        Dim IID As Object
        Dim ts2 As DAO.Recordset

        dao_Start = New DAO.DBEngine
        dbsNWind = dao_Start.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        ' The first row is read before the row count is checked, so the grid must hold at
        ' least one row.
        Dim n = -1
        Do
            n += 1
            If dgv.Rows(n).Cells("Type").Value <> "G" Then
                IID = dgv.Rows(n).Cells("IID").Value
                SQL = "SELECT * from [A01 Indicator List] where [IID] = " & IID
                ts2 = dbsNWind.OpenRecordset(SQL)
                ' Edit expects the IID to exist in A01 Indicator List.
                ts2.Edit()
                ts2.Fields.Item("Selected").Value = dgv.Rows(n).Cells("Selected").Value
                ts2.Update()
                ts2.Close()
            End If
            If n = dgv.Rows.Count - 1 Then Exit Do
        Loop
        ts2 = Nothing
        dbsNWind.Close()
        dbsNWind = Nothing
    End Sub
    ''' <summary>
    ''' Counts Settings rows whose name contains IIDS- and whose Value is 1. Access SQL through
    ''' DAO uses * as the LIKE wildcard.
    ''' </summary>
    Public Function number_of_indicators_on()
        'open the fm_db

        Dim dbsNWind As DAO.Database
        Dim dao_Start As DAO.DBEngine
        Dim SQL As String
        Dim num = 0

        dao_Start = New DAO.DBEngine
        dbsNWind = dao_Start.OpenDatabase(current_fmdb)

        'get the indicators that are on
        SQL = "SELECT * from [Settings] where [Setting] like '*IIDS-*' and [Value] = 1"

        Dim ts6 = dbsNWind.OpenRecordset(SQL)

        If Not ts6.EOF Then
            ts6.MoveLast()          'need to do this
            num = ts6.RecordCount
        End If
        ts6.Close()
        ts6 = Nothing
        dbsNWind.Close()
        dbsNWind = Nothing
        Return num
    End Function
    ''' <summary>
    ''' For each indicator that is on, switches on every indicator in the same group in the
    ''' project Settings and logs each one newly switched on. It only adds settings and never
    ''' turns any off.
    ''' </summary>
    Public Sub update_user_indicators_selected()
        Dim SQL As String
        Dim dbsNWind, dbsCurrent As DAO.Database      'add the indicator list information to the user .efa file
        Dim dao_Start, dao_Start1 As DAO.DBEngine
        Dim ts11 As DAO.Recordset

        dao_Start = New DAO.DBEngine
        dbsNWind = dao_Start.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        'add the indicator list information to the open fm file
        dao_Start1 = New DAO.DBEngine
        dbsCurrent = dao_Start1.OpenDatabase(current_fmdb)

        'get the indicators that are on
        SQL = "SELECT * from [Settings] where [Setting] like '*IIDS-*' and [Value] = 1"

        Dim ts6 = dbsCurrent.OpenRecordset(SQL)

        If Not ts6.EOF Then
            ts6.MoveLast()          'need to do this
            Dim num = ts6.RecordCount
            ts6.MoveFirst()
            Dim count = 0
            Dim item, i2, IGID, IID, IID_type

            Do
                count += 1
                item = ts6.Fields.Item("Setting").Value
                ' "IIDS-17" becomes "17" and then 17, matching the integer keys of the
                ' dictionaries.
                i2 = Replace(item, "IIDS-", "")      'leaves just the number
                i2 = CInt(i2)
                IID_type = IID_Type_data_dictionary.Item(i2)
                ' Indicators without a group get IGID 0 and add nothing.
                If IID_IGID_data_dictionary.ContainsKey(i2) Then
                    IGID = IID_IGID_data_dictionary.Item(i2)
                Else
                    IGID = 0
                End If
                If IGID <> 0 Then
                    SQL = "SELECT * from [A04 Indicator Groups IGID-IID Links] where [IGID] = " & IGID
                    Dim ts10 = dbsNWind.OpenRecordset(SQL)
                    If Not ts10.EOF Then
                        ts10.MoveLast()          'need to do this
                        Dim num3 = ts10.RecordCount
                        ts10.MoveFirst()
                        Dim count3 = 0
                        Do
                            count3 += 1
                            IID = ts10.Fields.Item("IID").Value


                            SQL = "SELECT * from [Settings] where [Setting] = " & "'IIDS-" & IID & "'"

                            ts11 = dbsCurrent.OpenRecordset(SQL)
                            If ts11.EOF OrElse IsDBNull(ts11.Fields.Item("Value").Value) OrElse ts11.Fields.Item("Value").Value <> 1 Then
                                ' Logging happens before the setting is written, and only for
                                ' indicators not already on.
                                log_features_impacted_by_user_indicator_selection_changed_single_IID(IID, 1)
                                If ts11.EOF Then ts11.AddNew() Else ts11.Edit()
                                ts11.Fields.Item("Setting").Value = "IIDS-" & IID
                                ts11.Fields.Item("Value").Value = 1
                                ts11.Update()
                            End If
                            ts11.Close()

                            If count3 = num3 Then Exit Do
                            ts10.MoveNext()
                        Loop
                    End If
                    ts10.Close()
                End If
                ' The count was taken before the loop, so settings added inside it are not
                ' revisited in this pass. Groups are only expanded from indicators that were
                ' on at the start.
                If count = num Then Exit Do
                ts6.MoveNext()
            Loop
        End If
        ts6.Close()
        ts11 = Nothing
        dbsCurrent.Close()
        dbsCurrent = Nothing
        dbsNWind.Close()
        dbsNWind = Nothing

    End Sub
    ''' <summary>
    ''' Upgrade step for older project files. For each PID -3 row it writes a PID -1000 "Save
    ''' status" row per active indicator that has an I01 Feature-Impact entry for that row's
    ''' Value ID, used as the FID.
    ''' </summary>
    Public Sub update_user_indicator_selection_storage()

        Dim SQL As String
        Dim IID_setting, IID_number
        Dim dbsNWind, dbsCurrent As DAO.Database      'add the indicator list information to the user .efa file
        Dim dao_Start, dao_Start1 As DAO.DBEngine

        dao_Start = New DAO.DBEngine
        dbsNWind = dao_Start.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        'add the indicator list information to the open fm file
        dao_Start1 = New DAO.DBEngine
        dbsCurrent = dao_Start1.OpenDatabase(current_fmdb)

        'get the indicators that are on
        SQL = "SELECT * from [Settings] where [Setting] like '*IIDS-*' and [Value] = 1"

        Dim ts6 = dbsCurrent.OpenRecordset(SQL)
        ' With no indicator switched on there is nothing to record, so the Data table is left
        ' untouched.
        If ts6.EOF Then
            ts6.Close()
            GoTo shutdown
        End If

        ts6.Close()

        'need to check whether there are changed features. If not then this can be avoided.

        'Do we need to update the current data file? Check for storage set to -3 of existing features -999; Save status featurechanged
        Dim update_needed As Boolean
        ' Any PID -1000 row marks the file as already upgraded, so once this pass has written
        ' a row it never runs again for that file. If it writes none, for example when no
        ' feature/indicator pair is in I01, it runs again on the next call.
        SQL = "SELECT * from [Data] where [PID] = -1000"
        Dim ts1 = dbsCurrent.OpenRecordset(SQL)

        If ts1.EOF Then
            update_needed = True
        Else
            update_needed = False
        End If
        ts1.Close()

        If update_needed = True Then


            'if so run feature setback monks to set all to save - this only applies to upgraded projects and rare situations

            SQL = "SELECT * from [Data] where [PID] = -3"
            Dim ts13 = dbsCurrent.OpenRecordset(SQL)

            If Not ts13.EOF Then


                MsgBox("The data file needs to be updated. This may take a few seconds depending on the number of features.", MsgBoxStyle.Information, Title:="File update")
                Cursor.Current = Cursors.WaitCursor
                ts13.MoveLast()          'need to do this
                Dim num3 = ts13.RecordCount
                ts13.MoveFirst()
                Dim count3 = 0
                Dim LID, val_ID
                Dim added As Boolean

                Do
                    count3 += 1
                    LID = ts13.Fields.Item("LID").Value 'by LID
                    ' Rows with no Value ID have no FID to look up and get no save-status
                    ' rows.
                    If Not IsDBNull(ts13.Fields.Item("Value ID").Value) Then
                        val_ID = ts13.Fields.Item("Value ID").Value
                        'check whether feature has been setback from sea or have impacts set by the user

                        SQL = "SELECT * from [Data] where [PID] = -999 and [LID] = " & LID & " and [Value ID] = 1"

                        Dim ts14 = dbsCurrent.OpenRecordset(SQL)

                        If Not ts14.EOF Then
                            added = True
                        Else : added = False
                        End If
                        ts14.Close()

                        SQL = "SELECT * from [Settings] where [Setting] like '*IIDS-*' and [Value] = 1"

                        Dim ts2 = dbsCurrent.OpenRecordset(SQL)

                        If Not ts2.EOF Then
                            ts2.MoveLast()          'need to do this
                            Dim num1 = ts2.RecordCount
                            ts2.MoveFirst()
                            Dim count1 = 0
                            Dim i2, IID_type
                            Do
                                count1 += 1
                                IID_setting = ts2.Fields.Item("Setting").Value
                                IID_number = Replace(IID_setting, "IIDS-", "")      'leaves just the number
                                i2 = CInt(IID_number)
                                IID_type = IID_Type_data_dictionary.Item(i2)

                                'first check whether there is a feature user impact fro this feature / IID combo
                                'if there is a new row to add that determines the feature/impact
                                'if there is then the user setting status needs to be updated
                                SQL = "SELECT * from [I01 Feature-Impact] where [FID] = " & val_ID & " and [IID] = " & i2

                                Dim ts80 = dbsNWind.OpenRecordset(SQL)  'tests whether there should be data
                                If Not ts80.EOF Then
                                    'we want to write information to the user data file that there are user set impacts that are ready for calculation
                                    'first setting
                                    ts13.AddNew()
                                    ts13.Fields.Item("LID").Value = LID
                                    ts13.Fields.Item("PID").Value = -1000
                                    ts13.Fields.Item("Parameter name").Value = "Save status"
                                    ts13.Fields.Item("Value ID").Value = i2
                                    ' A feature whose LID has a PID -999 row with Value ID 1
                                    ' is flagged "Recalc" and all others are taken as "Saved".
                                    ' For example, LID 7 with that row and IIDs 3 and 5 both
                                    ' linked to its FID gives two rows, both "Recalc".
                                    If added = True Then ts13.Fields.Item("Value").Value = "Recalc" _
                                    Else ts13.Fields.Item("Value").Value = "Saved"
                                    ' After Update, DAO keeps the record that was current
                                    ' before AddNew as the current one, so the MoveNext below
                                    ' still steps through the PID -3 rows. The new rows are
                                    ' never visited because the loop stops after num3 passes.
                                    ts13.Update()
                                End If
                                ts80.Close()
                                If count1 = num1 Then Exit Do
                                ts2.MoveNext()
                            Loop
                        End If
                        ts2.Close()
                    End If
                    If count3 = num3 Then Exit Do
                    ts13.MoveNext()
                Loop

            End If
            ' The cursor is reset whether or not any PID -3 rows were found.
            Cursor.Current = Cursors.Default
            ts13.Close()
        End If

shutdown:
        ts1 = Nothing
        dbsCurrent.Close()
        dbsCurrent = Nothing
        dbsNWind.Close()
        dbsNWind = Nothing

    End Sub
End Module
