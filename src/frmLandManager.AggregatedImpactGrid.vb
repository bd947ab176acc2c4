' Fills ImpactLIDGrid with aggregated impact scores read from the current database, either per
' group or per land feature, then sorts the grid by a stored sort flag and saves that flag to the
' application settings. In feature mode each row also gets its feature type, its size and the
' scores divided by that size. Helper functions look up a score for one ID in TopGrid and total
' the negative or positive scaled values of one impact type in ImpactGrid. A tab-change handler
' moves the shared WebBrowser2 control onto the newly selected tab before the report is redrawn.
Option Explicit On

Imports System.ComponentModel

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' tp2 chooses the mode (2 for groups, 1 for land features) and decides the columns, the table,
    ''' the key field and the extra per-size values. GIDorLID is the group or feature ID to match.
    ''' </summary>
    Public Sub impact_grid(ByVal TID, ByVal IID, ByVal GIDorLID, ByVal tp2) 'tp2: 2 = gid; 1 = lid

        Dim InfoString As String
        Dim tp As Object

        ' Both rows and columns are cleared because the set of columns depends on the mode, so
        ' columns from the previous call would otherwise remain.
        ImpactLIDGrid.Rows.Clear()
        ImpactLIDGrid.Columns.Clear()

        If tp2 = 2 Then
            ImpactLIDGrid.Columns.Add("GID", "GID")
            ImpactLIDGrid.Columns.Add("LIDName", "Group name")
        Else
            ImpactLIDGrid.Columns.Add("LID", "LID")
            ImpactLIDGrid.Columns.Add("LIDName", "Feature name")
            ImpactLIDGrid.Columns.Add("Ftype", "Ftype")
            ImpactLIDGrid.Columns.Add("USize", "USize")
        End If
        ' SNeg and SPos appear in both modes, but the per-size columns exist only in feature mode,
        ' which is why the later per-size sorts also require tp2 = 1.
        ImpactLIDGrid.Columns.Add("SNeg", "SNeg")
        ImpactLIDGrid.Columns.Add("SPos", "SPos")
        If tp2 = 1 Then
            ImpactLIDGrid.Columns.Add("SNegha", "SNegha")
            ImpactLIDGrid.Columns.Add("SPosha", "SPosha")
        End If


        'DAO VERSION 
        'changed table name from sols to [Impact (aggregated)]
        Dim ID_Guid_DAO As New Guid("00000100-0000-0010-8000-00AA006D2EA4")

        Dim type_DAO As System.Type = System.Type.GetTypeFromCLSID(ID_Guid_DAO)
        Dim dbEngine_DAO As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        ' The database at current_fmdb is opened on every call and closed once the rows have been
        ' read.
        db = dbEngine_DAO.OpenDatabase(current_fmdb)

        Dim rst As DAO.Recordset


        Dim tname As Object
        Dim iname As Object

        ' iname is used both as the recordset field name and as the grid cell name, which works
        ' because the ID columns were created with the same names, GID and LID.
        If tp2 = 2 Then
            tname = "Impact (aggregated) Group"
            iname = "GID"
        Else
            tname = "Impact (aggregated)"
            iname = "LID"
        End If

        ' With TID 0 the query keeps only Level 0 rows; otherwise it keeps non-zero levels. For
        ' example, TID 3, IID 5, GIDorLID 12 and tp2 1 give "where [TID] = 3 and [IID] = 5 and
        ' [Level] <> 0 and [LID] = 12".
        If TID = 0 Then
            InfoString = "SELECT * from [" & tname & "] where [TID] = " & CDbl(IID) & " and [IID] = " & CDbl(IID) & " and [Level] = 0 and [" & iname & "] = " & CDbl(GIDorLID)
        Else
            InfoString = "SELECT * from [" & tname & "] where [TID] = " & CDbl(TID) & " and [IID] = " & CDbl(IID) & " and [Level] <> 0 and [" & iname & "] = " & CDbl(GIDorLID)
        End If

        rst = db.OpenRecordset(InfoString)

        ' When nothing matches, the grid keeps only its headers, but the sorting and the settings
        ' save below still run.
        If rst.EOF = True Then
            rst.Close()
        Else

            ' DAO reports an accurate RecordCount only after moving to the last record, so the
            ' cursor goes to the end and back to the start before the loop.
            rst.MoveLast()
            Dim nrec = rst.RecordCount()
            rst.MoveFirst()

            Dim Ftype As Object
            Dim USize As Object

            Dim i As Object
            i = 0

            Dim lid As Object
            Dim irow As Object

            ' The loop counts the records it has processed and exits on the last one before
            ' calling MoveNext, so the cursor never moves past EOF.
            While 1 = 1
                i = i + 1

                lid = rst.Fields(iname).Value

                ImpactLIDGrid.Rows.Add()
                irow = ImpactLIDGrid.Rows.Count - 1
                ImpactLIDGrid.Rows(irow).Cells(iname).Value = lid

                If tp2 = 2 Then
                    ImpactLIDGrid.Rows(irow).Cells("LIDName").Value = get_group_name(lid)
                Else
                    ImpactLIDGrid.Rows(irow).Cells("LIDName").Value = get_land_name(lid)
                End If



                ' USize is reset for each row so that group rows keep a size of 0 and skip the
                ' per-size block.
                USize = 0
                If tp2 = 1 Then
                    tp = get_land_feature_ID(lid)
                    Ftype = Feature_Type_Name_data_dictionary(tp)

                    ImpactLIDGrid.Rows(irow).Cells("Ftype").Value = Ftype

                    ' The size returned here is shown in the USize column and then used as the
                    ' divisor for the per-size scores.
                    USize = get_land_details(lid, -4) 'area feature
                    ImpactLIDGrid.Rows(irow).Cells("USize").Value = CDbl(USize)
                End If

                ImpactLIDGrid.Rows(irow).Cells("SNeg").Value = rst.Fields("Sneg").Value
                ImpactLIDGrid.Rows(irow).Cells("SPos").Value = rst.Fields("SPos").Value

                If tp2 = 1 Then
                    ' A zero size stores 0 instead of dividing. For example, an SNeg of -6 with a
                    ' USize of 2 gives an SNegha of -3.
                    If USize <> 0 Then
                        ImpactLIDGrid.Rows(irow).Cells("SNegha").Value = rst.Fields("Sneg").Value / USize
                        ImpactLIDGrid.Rows(irow).Cells("SPosha").Value = rst.Fields("SPos").Value / USize
                    Else
                        ImpactLIDGrid.Rows(irow).Cells("SNegha").Value = 0
                        ImpactLIDGrid.Rows(irow).Cells("SPosha").Value = 0
                    End If
                End If

                If i = nrec Then
                    Exit While
                End If
                rst.MoveNext()

            End While

            rst.Close()

        End If


        rst = Nothing
        db.Close()
        db = Nothing


        '29/11/2012 start block (1-3)

        If ImpactLIDGrid_SortFlag = 0 Then  '0 - name

            ' ImpactLIDGrid_SortFlag is shared form state. A value of 0 sorts by name. Flags 2 to
            ' 4 in group mode leave the grid unsorted.
            ImpactLIDGrid.Sort(ImpactLIDGrid.Columns("LIDName"), ListSortDirection.Ascending)
        ElseIf ImpactLIDGrid_SortFlag = 1 Then  '1 - sneg

            Dim SPosFlag As Object
            SPosFlag = 0 'if there are no positive impacts in the grid, then sort by sneg values, otherwise, sort by spos values

            ' If even one row has an SPos above 0, the grid is sorted by SPos in descending order.
            ' For example, SPos values of 0, 0 and 4 select the SPos sort, while all zeros fall
            ' back to sorting by SNeg.
            For i As Integer = 0 To ImpactLIDGrid.Rows.Count - 1
                If ImpactLIDGrid.Rows(i).Cells("SPos").Value > 0 Then
                    SPosFlag = 1
                End If
            Next

            If SPosFlag = 1 Then
                ImpactLIDGrid.Sort(ImpactLIDGrid.Columns("SPos"), ListSortDirection.Descending)
            Else
                ImpactLIDGrid.Sort(ImpactLIDGrid.Columns("SNeg"), ListSortDirection.Descending)
            End If

        ElseIf ImpactLIDGrid_SortFlag = 2 AndAlso tp2 = 1 Then  '2 - sneg ha

            ' This follows the same rule as flag 1 but uses the per-size columns, which exist only
            ' in feature mode.
            Dim SPosFlag As Object
            SPosFlag = 0 'if there are no positive impacts in the grid, then sort by sneg values, otherwise, sort by spos values

            For i As Integer = 0 To ImpactLIDGrid.Rows.Count - 1
                If ImpactLIDGrid.Rows(i).Cells("SPosha").Value > 0 Then
                    SPosFlag = 1
                End If
            Next

            If SPosFlag = 1 Then
                ImpactLIDGrid.Sort(ImpactLIDGrid.Columns("SPosha"), ListSortDirection.Descending)
            Else
                ImpactLIDGrid.Sort(ImpactLIDGrid.Columns("SNegha"), ListSortDirection.Descending)
            End If

        ElseIf ImpactLIDGrid_SortFlag = 3 AndAlso tp2 = 1 Then  '3 - unit size descending

            ImpactLIDGrid.Sort(ImpactLIDGrid.Columns("USize"), ListSortDirection.Descending)
        ElseIf ImpactLIDGrid_SortFlag = 4 AndAlso tp2 = 1 Then  '4 - feature type ascending

            ImpactLIDGrid.Sort(ImpactLIDGrid.Columns("Ftype"), ListSortDirection.Ascending)
        End If

        ' The flag is saved so that later runs can restore it.
        SaveSetting(Application.ProductName, "Settings", "ImpactLIDGrid_SortFlag", ImpactLIDGrid_SortFlag) ' save to registry for next time

        '29/11/2012 end block (1-3)

    End Sub

    ''' <summary>
    ''' Searches TopGrid row by row for the first "Top ID" equal to tp. When pn is 1 it returns the
    ''' negative score, made positive if absolute is 1; any other pn returns the positive score. It
    ''' returns 0 if the grid is empty or no row matches.
    ''' </summary>
    Private Function get_aggregated_impact_score(ByVal tp, ByVal pn, ByVal absolute)

        Dim SC As Object
        SC = 0

        If TopGrid.Rows.Count = 0 Then
            Return SC
        End If

        Dim i As Object
        i = -1

        ' i starts at -1 so that the first increment reads row 0, and the loop ends after the last
        ' row is checked.
        While 1 = 1
            i = i + 1
            If TopGrid.Rows(i).Cells("Top ID").Value = tp Then
                If pn = 1 Then
                    If absolute = 1 Then
                        SC = Math.Abs(TopGrid.Rows(i).Cells("Top Score Neg").Value)
                    Else
                        SC = TopGrid.Rows(i).Cells("Top Score Neg").Value
                    End If
                Else
                    SC = TopGrid.Rows(i).Cells("Top Score Pos").Value
                End If
                Exit While
            End If

            If i = TopGrid.Rows.Count - 1 Then
                Exit While
            End If

        End While

        Return SC

    End Function

    ''' <summary>
    ''' Adds up the negative Scaled values of ImpactGrid rows whose IType equals tp and returns
    ''' their magnitude. For example, Scaled values of -2, -3 and 4 return 5. Row 0 is read before
    ''' the end check, so the grid needs at least one row.
    ''' </summary>
    Public Function calc_neg_value(ByVal tp)
        Dim NF As Object
        NF = 0
        calc_neg_value = 0
        Dim i As Object
        i = -1

        While 1 = 1
            i = i + 1

            If ImpactGrid.Rows(i).Cells("IType").Value = tp Then
                If ImpactGrid.Rows(i).Cells("Scaled").Value < 0 Then
                    NF = NF + ImpactGrid.Rows(i).Cells("Scaled").Value
                End If
            End If


            If i = ImpactGrid.Rows.Count - 1 Then Exit While
        End While

        calc_neg_value = Math.Abs(NF)
    End Function

    ''' <summary>
    ''' Adds up only the positive Scaled values for the matching IType. For example, 4, 1 and -2
    ''' give 5.
    ''' </summary>
    Public Function calc_pos_value(ByVal tp)
        Dim NF As Object
        NF = 0
        calc_pos_value = 0
        Dim i As Object
        i = -1

        While 1 = 1
            i = i + 1

            If ImpactGrid.Rows(i).Cells("IType").Value = tp Then
                If ImpactGrid.Rows(i).Cells("Scaled").Value > 0 Then
                    NF = NF + ImpactGrid.Rows(i).Cells("Scaled").Value
                End If
            End If


            If i = ImpactGrid.Rows.Count - 1 Then Exit While
        End While

        calc_pos_value = Math.Abs(NF)

    End Function

    ''' <summary>
    ''' Nothing happens when tab_skip is 1 or no database path is set.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged 'display LIDUtils summary report

        If tab_skip = 1 Then
            Exit Sub
        End If

        If current_fmdb = "" Then
            Exit Sub
        End If

        Dim tb As TabPage = TabControl2.SelectedTab
        Dim b As Boolean
        ' Adding WebBrowser2 to the selected tab moves it off its previous parent, so a single
        ' browser control serves every tab before report_display fills it.
        If (tb Is Nothing) OrElse tb.Controls.Contains(WebBrowser2) Then
            b = False
        Else
            b = True
        End If
        If b Then tb.Controls.Add(WebBrowser2)

        report_display()
    End Sub

    Private Sub WebBrowser2_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
    End Sub

End Class
