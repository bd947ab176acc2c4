' Saves one land unit's impact rows from a grid into the project database's Impact table, then
' stamps that unit with the impact database version. It opens the project database through DAO and
' deletes existing Impact rows for the LID that the keep checks do not retain. It then appends
' grid rows that are not kept and optionally pushes the data to map layers. Next it adds
' placeholder rows for spatial indicators the user marked "X", and finally upserts a Data row with
' PID -100. It relies on shared dictionaries keyed by IID, IGID and FID-IID combos being filled
' before the call.
Partial Module modImpact

    Public Sub save_impact_data_ALL(ByVal LID As Integer, ByVal dgv_impact As DataGridView, ByVal add_impact_data_to_DBF_file As Boolean, ByVal Recalc_only As Boolean)
        Dim current_project_db As DAO.Database
        Dim sSQL As String
        Dim rst As DAO.Recordset
        Dim rst_user As DAO.Recordset

        Dim db As DAO.DBEngine
        db = New DAO.DBEngine
        ' This initial group value is overwritten in the indicator-group loop near the end and is
        ' not read before that loop.
        Dim igid As Object = get_group_land_is_in(LID)

        Dim FID, IID As Object
        ' The database is opened non-exclusive and read-write; it is closed at the end of the Try
        ' block and again in Finally.
        current_project_db = db.OpenDatabase(current_fmdb, False, False)
        Try

        Dim Spatial_IID As Object
        Dim Spatial_Selection As Object


        'Find all impact within the LID and IID to allow deletes for updates
        '-------------------------------------------------------------------------------
        sSQL = "SELECT * from [Impact] where [LID] = " & LID
        ' This recordset also receives the rows added from the grid, so it stays open through the
        ' add loop.
        rst = current_project_db.OpenRecordset(sSQL)

        If rst.EOF = False Then
            ' MoveLast makes DAO populate RecordCount, which may otherwise report only the records
            ' visited so far.
            rst.MoveLast()
            Dim rec_count = rst.RecordCount
            rst.MoveFirst()
            Dim row_count2 = 0
            Do
                row_count2 += 1
                ' Type "S" marks spatial impacts, which are checked through their indicator group
                ' rather than by IID.
                Dim type = IID_Type_data_dictionary.Item(rst.Fields("IID").Value)
                If type = "S" Then
                    Dim spatial_igid = IID_IGID_data_dictionary.Item(rst.Fields("IID").Value)
                    Dim exists1 = False

                    ' For spatial rows the check takes the IID's group, and the record is deleted
                    ' when the check returns Nothing or "Saved".
                    exists1 = keep_spatial_HSI_for_LID_IID(rst.Fields("LID").Value, spatial_igid)
                    If IsNothing(exists1) Then
                        rst.Delete()
                    End If
                    If exists1 = "Saved" Then
                        rst.Delete()
                    End If
                Else
                    Dim exists1 = Nothing
                    ' Non-spatial rows survive only when the check returns "Keep"; any other
                    ' result deletes them so the grid can rewrite them below.
                    exists1 = keep_data_for_LID_IID(rst.Fields("LID").Value, rst.Fields("IID").Value)
                    If exists1 = "Keep" Then

                    Else
                        rst.Delete()
                    End If
                End If


                ' The loop stops on a count instead of EOF, so it runs exactly rec_count times
                ' even after deletes.
                If row_count2 = rec_count Then
                    Exit Do
                End If
                rst.MoveNext()
            Loop

        End If


        ' With an empty grid nothing is added, but the version marker below is still written.
        If dgv_impact.Rows.Count = 0 Then
            rst.Close()
            rst = Nothing
        Else
            'Add/update data
            '-------------------------------------------------------------------------------
            Dim row_count As Object = -1
            Dim exists As Object
            Do
                row_count += 1
                IID = dgv_impact.Rows(row_count).Cells("IID").Value
                FID = dgv_impact.Rows(row_count).Cells("FID").Value
                Dim type = IID_Type_data_dictionary.Item(IID)
                If type = "S" Then
                    Dim spatial_igid = IID_IGID_data_dictionary.Item(IID)
                    Dim exists1 = False

                    exists1 = keep_spatial_HSI_for_LID_IID((LID), spatial_igid)
                    If IsNothing(exists1) Then
                        ' Jumping to line1 still reaches the end-of-grid check, so a kept row
                        ' never ends the loop early.
                        GoTo line1
                    End If
                    If exists1 = "Keep" Then
                        GoTo line1
                    End If
                Else
                    Dim exists1 = Nothing
                    exists1 = keep_data_for_LID_IID((LID), IID)
                    If exists1 = "Keep" Then
                        GoTo line1
                    End If
                End If


                rst.AddNew()
                rst.Fields("LID").Value = LID
                FID = dgv_impact.Rows(row_count).Cells("FID").Value
                rst.Fields("FID").Value = FID
                ' Grid letter codes map to a numeric IType: E=1, B=2, Q=3, F=4, and anything else
                ' 0. For example, "Q" stores 3.
                If dgv_impact.Rows(row_count).Cells("IType").Value = "E" Then
                    rst.Fields("IType").Value = 1
                ElseIf dgv_impact.Rows(row_count).Cells("IType").Value = "B" Then
                    rst.Fields("IType").Value = 2
                ElseIf dgv_impact.Rows(row_count).Cells("IType").Value = "Q" Then
                    rst.Fields("IType").Value = 3
                ElseIf dgv_impact.Rows(row_count).Cells("IType").Value = "F" Then
                    rst.Fields("IType").Value = 4
                Else
                    rst.Fields("IType").Value = 0
                End If


                rst.Fields("IID").Value = dgv_impact.Rows(row_count).Cells("IID").Value
                rst.Fields("Range1").Value = dgv_impact.Rows(row_count).Cells("Range1").Value
                rst.Fields("Value").Value = dgv_impact.Rows(row_count).Cells("Value").Value
                rst.Fields("Range2").Value = dgv_impact.Rows(row_count).Cells("Range2").Value
                rst.Fields("Scaled").Value = dgv_impact.Rows(row_count).Cells("Scaled").Value
                rst.Update()
line1:
                If row_count = dgv_impact.Rows.Count - 1 Then
                    Exit Do
                End If

            Loop


            'Add missing data for spatial impacts most likely existing impacts added through mdoelpad
            '-------------------------------------------------------------------------------
            If current_project <> "" Then
                ' The map-layer update runs only when a project is loaded and the caller asks for
                ' it.
                If add_impact_data_to_DBF_file Then
                    Update_impact_data_in_map_layers(LID, dgv_impact, 3, Recalc_only)
                End If
            End If



            ' Incremented before use, so keys 1 to Count must all be present; with no indicator
            ' groups there is nothing to look up.
            Dim row_count3 = 0
            If IGID_Loop_IDs_data_dictionary.Count > 0 Then
                Do
                    row_count3 += 1
                    igid = IGID_Loop_IDs_data_dictionary.Item(row_count3)
                    If IGID_Spatial_IID_data_dictionary.ContainsKey(igid) Then
                        Spatial_IID = IGID_Spatial_IID_data_dictionary.Item(igid)
                    Else
                        Spatial_IID = 0
                    End If
                    If Spatial_IID <> 0 Then

                        Dim type = IID_Type_data_dictionary.Item(Spatial_IID)
                        If type = "S" Then
                            ' FID here still holds the value from the last grid row processed. For
                            ' FID 12 and IID 7, the key is "12-7".
                            If IID_FID_combo_data_dictionary.ContainsKey(FID & "-" & Spatial_IID) Then
                                exists = IID_FID_combo_data_dictionary.Item(FID & "-" & Spatial_IID)
                            Else
                                exists = 0
                            End If
                            If exists = 1 Then
                                If User_IID_Selection_data_dictionary.ContainsKey(Spatial_IID) Then
                                    Spatial_Selection = User_IID_Selection_data_dictionary.Item(Spatial_IID)
                                Else
                                    Spatial_Selection = ""
                                End If

                                ' Only indicators the user selected with "X" get a placeholder,
                                ' and an existing row for that LID and IID is left untouched.
                                If Spatial_Selection = "X" Then
                                    sSQL = "SELECT * from [Impact] where [LID] = " & LID & " and [IID] = " & Spatial_IID
                                    rst_user = current_project_db.OpenRecordset(sSQL)
                                    If rst_user.EOF Then
                                        rst_user.AddNew()
                                        rst_user.Fields("LID").Value = LID
                                        rst_user.Fields("FID").Value = FID
                                        ' The placeholder is typed 2, the B code, and has empty
                                        ' range, value and scale fields.
                                        rst_user.Fields("IType").Value = 2
                                        rst_user.Fields("IID").Value = Spatial_IID
                                        rst_user.Fields("Range1").Value = Nothing
                                        rst_user.Fields("Value").Value = Nothing
                                        rst_user.Fields("Range2").Value = Nothing
                                        rst_user.Fields("Scaled").Value = Nothing
                                        rst_user.Update()
                                    End If
                                    rst_user.Close()
                                End If

                            End If


                        End If
                    End If


                    ' The loop exits after key Count, so keys 1 to Count are each visited once.
                    If row_count3 = IGID_Loop_IDs_data_dictionary.Count Then
                        Exit Do
                    End If
                Loop
            End If



            rst.Close()
        End If

        '----Reset the DB version
        sSQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -100"
        rst = current_project_db.OpenRecordset(sSQL)
        'Does this LID and PID combo exists if so update it
        If rst.EOF = False Then
            ' Edit changes the first matching row and AddNew creates one when none exists, so each
            ' call writes a single row.
            rst.Edit()
        Else
            rst.AddNew()
        End If

        rst.Fields("LID").Value = LID
        rst.Fields("PID").Value = -100
        rst.Fields("Value ID").Value = 1
        rst.Fields("Value").Value = impactdb_version
        rst.Update()

        rst.Close()
        rst = Nothing
        current_project_db.Close()
        current_project_db = Nothing
        Finally
            If current_project_db IsNot Nothing Then current_project_db.Close()
        End Try

    End Sub



End Module
