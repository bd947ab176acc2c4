' Fills a DataGridView with the active indicators from the Access database, either as a full
' editor listing or as a user selection list. In user mode, indicators that belong to a group are
' hidden, and a second pass adds one header row per group that has indicators, marking the header
' "X" when any member is selected. Selection marks come from the database's Selected field or,
' when the user flag is set, from is_IID_selected_in_user_file. The grid is hidden while rows are
' added, then its columns are sized, it is sorted by indicator name and shown again.
Imports DAO
Imports System.Windows.Forms

Partial Module modImpact
    ''' <summary>
    ''' A tp of 1 selects the editor layout, and any other value selects the user layout, whose grid
    ''' must also have Selected and IGID columns; user chooses where the selection marks come from.
    ''' </summary>
    Sub load_indicator_grid(ByVal st As String, ByVal dgv As DataGridView, ByVal tp As Integer, ByVal user As Boolean)
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Clearing first makes each call rebuild the grid from scratch, so repeated calls do not
        ' duplicate rows.
        dgv.Rows.Clear()
        dgv.Visible = False
        Dim strSQL As String
        Dim sgroup As String
        Dim db As Database
        Dim dbEngine As DAO.DBEngine
        Dim j, m, n, NumberofListItems, NumberofGroupItems
        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset

        dbEngine = New DAO.DBEngine

        ' Opens the database named by efadb non-exclusively and writable; it is closed near the
        ' end of the method.
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        'get all indicators
        strSQL = "SELECT * from [A01 Indicator List] where [Active] = 'Y'"
        rs = db.OpenRecordset(strSQL)

        If (Not rs.EOF) Then

            ' Moving to the last record makes RecordCount the full row count, and the loop then
            ' stops by count instead of testing EOF; with 3 records, j runs 1, 2, 3 and the loop
            ' exits before a fourth MoveNext.
            rs.MoveLast()
            NumberofListItems = rs.RecordCount
            rs.MoveFirst()
            j = 0

            Do

                j = j + 1
                dgv.Rows.Add()
                ' m is the index of the row just added, used for every cell assignment below.
                m = dgv.Rows.Count - 1

                If tp = 1 Then
                    'editor
                    dgv.Rows(m).Cells("IID").Value = rs.Fields("IID").Value
                    dgv.Rows(m).Cells("Group").Value = rs.Fields("Group").Value
                    dgv.Rows(m).Cells("Type").Value = rs.Fields("Type").Value
                    dgv.Rows(m).Cells("Original ID").Value = rs.Fields("Original ID").Value
                    dgv.Rows(m).Cells("Indicator name").Value = rs.Fields("Indicator name").Value
                    dgv.Rows(m).Cells("DBF name").Value = rs.Fields("DBF name").Value
                Else
                    'user
                    dgv.Rows(m).Cells("IID").Value = rs.Fields("IID").Value
                    dgv.Rows(m).Cells("Group").Value = rs.Fields("Group").Value
                    dgv.Rows(m).Cells("Type").Value = rs.Fields("Type").Value
                    dgv.Rows(m).Cells("Indicator name").Value = rs.Fields("Indicator name").Value

                    dgv.Rows(m).Cells("Selected").Value = ""

                    If user = False Then
                        dgv.Rows(m).Cells("Selected").Value = rs.Fields("Selected").Value
                    Else
                        'user file, check if IID in player user is selected
                        dgv.Rows(m).Cells("Selected").Value = is_IID_selected_in_user_file(rs.Fields("IID").Value)
                    End If


                    ' Grouped indicators stay in the grid but hidden, so the group pass below can
                    ' still find them by IID; only indicators with Group 0 show directly.
                    If rs.Fields("Group").Value <> 0 Then dgv.Rows(m).Visible = False

                End If
                If j = NumberofListItems Then Exit Do
                rs.MoveNext()

            Loop

        End If


        rs.Close()

        ' Group header rows are added only in the user layout.
        If tp <> 1 Then

            'get all groups
            strSQL = "SELECT * from [A03 Indicator Groups]"
            rs = db.OpenRecordset(strSQL)

            If Not rs.EOF Then
                rs.MoveLast()
                NumberofListItems = rs.RecordCount
                rs.MoveFirst()
                j = 0
                Do

                    j = j + 1

                    ' Lists every indicator of this group regardless of Active, so an inactive
                    ' member has no grid row and the search below finds no match for it.
                    sgroup = "SELECT * from [A01 Indicator List] where [Group] = " & rs.Fields("IGID").Value
                    rs2 = db.OpenRecordset(sgroup)

                    'If an indicator group has indicators then display the group header
                    If rs2.EOF = False Then

                        dgv.Rows.Add()
                        m = dgv.Rows.Count - 1
                        If tp = 1 Then
                            'editor
                            dgv.Rows(m).Cells("IID").Value = 0
                            dgv.Rows(m).Cells("IGID").Value = rs.Fields("IGID").Value
                            dgv.Rows(m).Cells("Type").Value = "G"
                            dgv.Rows(m).Cells("Indicator name").Value = rs.Fields("Indicator group name").Value
                            dgv.Rows(m).Cells("DBF name").Value = ""
                        Else
                            'user
                            dgv.Rows(m).Cells("IID").Value = 0
                            dgv.Rows(m).Cells("IGID").Value = rs.Fields("IGID").Value
                            dgv.Rows(m).Cells("Type").Value = "G"
                            dgv.Rows(m).Cells("Indicator name").Value = rs.Fields("Indicator group name").Value
                            ' The header starts blank and becomes "X" only if a member turns out
                            ' to be "X".
                            dgv.Rows(m).Cells("Selected").Value = ""

                            ' Same count-driven pattern as the outer loop, run over this group's
                            ' members.
                            rs2.MoveLast()
                            NumberofGroupItems = rs2.RecordCount
                            rs2.MoveFirst()
                            n = 0

                            Do

                                n = n + 1
                                ' Scans every grid row for the member's IID and stops at the first
                                ' match or after the last row, so the cost grows with rows times
                                ' members.
                                For l As Integer = 0 To dgv.Rows.Count - 1
                                    If dgv.Rows(l).Cells("IID").Value = rs2.Fields("IID").Value Then
                                        If user = False Then
                                            dgv.Rows(l).Cells("Selected").Value = rs2.Fields("Selected").Value
                                        Else
                                            dgv.Rows(l).Cells("Selected").Value = is_IID_selected_in_user_file(rs2.Fields("IID").Value)
                                        End If
                                        ' Guards the string comparison, because a Selected value
                                        ' copied from the database can be DBNull.
                                        If Not IsDBNull(dgv.Rows(l).Cells("Selected").Value) Then
                                            ' With members marked "", "X", "", the header ends as
                                            ' "X"; nothing later in the loop resets it to blank.
                                            If dgv.Rows(l).Cells("Selected").Value = "X" Then
                                                dgv.Rows(m).Cells("Selected").Value = "X"
                                            End If
                                        End If
                                        Exit For
                                    ElseIf l = dgv.Rows.Count - 1 Then
                                        Exit For
                                    End If
                                Next l

                                If n = NumberofGroupItems Then Exit Do
                                rs2.MoveNext()

                            Loop

                        End If

                    End If

                    ' A member recordset is opened for every group and closed here, whether or not
                    ' it had rows.
                    rs2.Close()
                    If j = NumberofListItems Then Exit Do
                    rs.MoveNext()

                Loop
            End If

            rs.Close()

        End If

        rs = Nothing
        db.Close()
        db = Nothing

        If tp = 1 Then
            ' Columns are addressed by position, so these indices depend on the column order the
            ' caller set up for each layout.
            dgv.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Else
            dgv.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End If

        ' Sorting by name interleaves group header rows with the visible ungrouped indicators
        ' alphabetically.
        dgv.Sort(dgv.Columns("Indicator name"), System.ComponentModel.ListSortDirection.Ascending)

        Windows.Forms.Cursor.Current = Cursors.Default
        dgv.Visible = True

    End Sub

End Module
