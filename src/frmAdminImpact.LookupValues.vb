Imports System.Data.OleDb
Imports DAO
Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ImpactGrid from the stored rows for one feature, impact and factor. Exactly one
    ''' stored value row with an empty ClassCode gives a single "Single value" cell. Otherwise one column per
    ''' parameter, a "Value" column and one row per stored value. With no value rows the grid stays
    ''' cleared.
    ''' </summary>
    Private Sub get_feature_lookup_factor_data(ByVal IID, ByVal FID, ByVal FactorID)
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()
        Dim sqlstring As String
        Dim classcode, substring, PID, stepback As Object
        Dim location, tempcode As Object
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim temp, i, j As Object
        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        Cursor.Current = Cursors.WaitCursor
        Try

        sqlstring = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        rs = db.OpenRecordset(sqlstring)
        If rs.EOF = True Then
            rs.Close()
        Else
            rs.MoveLast()
            temp = rs.RecordCount
            rs.MoveFirst()
            ' j only records the layout choice here. It is reused below as the row index.
            If temp = 1 AndAlso Convert.ToString(rs.Fields("ClassCode").Value) = "" Then
                j = 2
            Else
                j = 1
            End If
            rs.Close()

            ImpactGrid.Visible = False
            If j = 1 Then
                sqlstring = "SELECT * from [I05 Impact Feature-Lookup-Factor-Parameters] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                rs = db.OpenRecordset(sqlstring)
                If rs.EOF = True Then
                    rs.Close()
                Else
                    rs.MoveLast()
                    temp = rs.RecordCount
                    rs.MoveFirst()

                    'get columns based on sqlstring
                    i = 0
                    Do
                        i = i + 1
                        ' The column Name holds the PID and the header shows the parameter name.
                        ' Saving and the duplicate check parse Name with CInt, so every column but
                        ' "Value" or "Single value" must keep a numeric name.
                        ImpactGrid.Columns.Add(rs.Fields("PID").Value, get_parameter_name_fromID(rs.Fields("PID").Value))
                        If i = temp Then Exit Do
                        rs.MoveNext()
                    Loop

                    ImpactGrid.Columns.Add("Value", "Value")

                    rs.Close()

                    'add a row for every class in the sqlstring
                    sqlstring = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                    rs = db.OpenRecordset(sqlstring)
                    If rs.EOF = True Then
                        rs.Close()
                    Else
                        rs.MoveLast()
                        temp = rs.RecordCount
                        rs.MoveFirst()

                        ' One empty row is added per stored value row. The loop below then queries
                        ' RID 0 to count-1, so it expects RIDs to run from 0 without gaps. A
                        ' missing RID leaves its row blank.
                        For i = 1 To temp
                            ImpactGrid.Rows.Add()
                            rs.MoveNext()
                        Next

                        rs.Close()

                        j = -1
                        Do
                            j = j + 1
                            sqlstring = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [RID] = " & j
                            rs = db.OpenRecordset(sqlstring)
                            If rs.EOF = False Then
                                ' The RID is used directly as the grid row index.
                                ImpactGrid.Rows(j).Cells("Value").Value = rs.Fields("Value").Value

                                classcode = rs.Fields("ClassCode").Value
                                ' ClassCode holds dash-separated class IDs. For example, "3-7-12"
                                ' puts 3, 7 and 12 into the columns of the PIDs that get_PID maps
                                ' them to. A mapped PID with no matching column fails at
                                ' Cells(CStr(PID)).
                                Do
                                    'check for 0 (end of string)
                                    location = InStr(1, classcode, "-", CompareMethod.Text)
                                    If location = 0 Then
                                        'need to add this PID
                                        substring = classcode
                                        i = CInt(substring)
                                        PID = get_PID(i)
                                        ImpactGrid.Rows(j).Cells(CStr(PID)).Value = i

                                        Exit Do
                                    End If

                                    'need to check if counter = 0, substring beginning, else, substring ending -1 until 0 or end of string
                                    tempcode = classcode
                                    ' InStr is 1-based, so location-1 is the length before the
                                    ' dash. For "3-7": location 2, the part is "3" and the rest is
                                    ' "7".
                                    substring = tempcode.substring(0, location - 1)
                                    i = CInt(substring)
                                    PID = get_PID(i)
                                    ImpactGrid.Rows(j).Cells(CStr(PID)).Value = i

                                    stepback = tempcode.substring(location)
                                    classcode = stepback
                                    'end of call
                                Loop
                            End If
                            rs.Close()
                            If j = temp - 1 Then Exit Do
                        Loop
                    End If


                End If
            Else
                'just limited data return into a single grid cell
                sqlstring = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                rs = db.OpenRecordset(sqlstring)
                If rs.EOF = True Then
                    rs.Close()
                Else
                    ImpactGrid.Rows.Clear()
                    ImpactGrid.Columns.Clear()

                    ImpactGrid.Columns.Add("Single value", "Single value")
                    ImpactGrid.Rows.Add()

                    ImpactGrid.Rows(0).Cells("Single value").Value = rs.Fields("Value").Value

                    rs.Close()
                End If
            End If

            rs = Nothing
        End If

        Finally
        ImpactGrid.Visible = True

        db.Close()
        db = Nothing
        Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub save_feature_lookup_factor_data()
        Dim sqlstring As String
        Dim classcode As Object
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim temp, k, i, j As Object
        Dim idx, lastindex As Object
        Dim FID, IID, FactorID As Object
        FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        IID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        FactorID = CType(ListBox1.SelectedItem, clsItemData).ItemData

        ' The check runs before the database is opened, so no rows are deleted when it exits.
        If IID = Nothing Then Exit Sub

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")


        'the following deletes ALL data in the Parameters table and 
        'inserts the FactorID PID data into the Parameters table
        sqlstring = "SELECT * from [I05 Impact Feature-Lookup-Factor-Parameters] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        rs = db.OpenRecordset(sqlstring)
        If rs.EOF = False Then
            rs.MoveLast()
            temp = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To temp
                rs.Delete()
                rs.MoveNext()
            Next
        End If

        If ImpactGrid.Columns.Count = 0 Then
            'do nothing - skip this whole thing
        Else
            i = -1
            Do
                i = i + 1
                k = ImpactGrid.Columns.Item(i).Name
                If (k = "Single value") Or (k = "Value") Then
                    'do nothing, this column IS the value column
                Else
                    'add to database table
                    rs.AddNew()
                    rs.Fields("FID").Value = CInt(FID)
                    rs.Fields("IID").Value = CInt(IID)
                    rs.Fields("Factor ID").Value = CInt(FactorID)
                    rs.Fields("PID").Value = CInt(k)
                    rs.Update()
                End If
                If i = ImpactGrid.Columns.Count - 1 Then Exit Do
            Loop
        End If

        rs.Close()
        'end delete and insert parameters part

        'the following deletes ALL data in the Values table and 
        'inserts ALL the data from the temp grid
        sqlstring = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        rs = db.OpenRecordset(sqlstring)
        If rs.EOF = False Then
            rs.MoveLast()
            temp = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To temp
                rs.Delete()
                rs.MoveNext()
            Next
        End If

        If ImpactGrid.Columns.Count = 0 Then
            'do nothing - skip this whole thing
        Else
            If ImpactGrid.Rows.Count = 0 Then
                'do nothing - skip this whole thing
            Else
                j = -1
                Do
                    j = j + 1
                    rs.AddNew()
                    rs.Fields("FID").Value = CInt(FID)
                    rs.Fields("IID").Value = CInt(IID)
                    rs.Fields("Factor ID").Value = CInt(FactorID)
                    ' RID is the grid row index from 0, which the loader uses to place each value
                    ' back in its row.
                    rs.Fields("RID").Value = j
                    ' Every column except the one value column is a parameter. For example, 3
                    ' parameters plus "Value" give 4 columns, lastindex 2 and tempint(0..2). In
                    ' the single-value layout lastindex is -1, the array is empty and ClassCode is
                    ' saved as "".
                    lastindex = ImpactGrid.Columns.Count - 2
                    ' Declared inside the row loop, so each row starts with a fresh zeroed array.
                    ' An empty parameter cell becomes 0.
                    Dim tempint(lastindex) As Integer
                    i = -1
                    idx = -1
                    Do
                        i = i + 1
                        k = ImpactGrid.Columns.Item(i).Name
                        If (k <> "Single value") And (k <> "Value") Then
                            idx = idx + 1
                            temp = ImpactGrid.Rows(j).Cells(i).value
                            'stuff into the value array
                            tempint(idx) = temp
                        Else
                            'stuff into the ClassCode
                            If IsNothing(ImpactGrid.Rows(j).Cells(i).value) Then ImpactGrid.Rows(j).Cells(i).value = "0"
                            rs.Fields("Value").Value = CDbl(ImpactGrid.Rows(j).Cells(i).value)
                        End If
                        If i = ImpactGrid.Columns.Count - 1 Then Exit Do
                    Loop
                    ' Sorting makes ClassCode independent of column order. Cells 12, 3 and 7 save
                    ' as "3-7-12". The loader routes each ID through get_PID, so the order is not
                    ' needed to read it back.
                    Array.Sort(tempint)
                    classcode = ""
                    For i = 0 To lastindex
                        If classcode <> "" Then
                            classcode = classcode & "-"
                        End If
                        classcode = classcode & tempint(i)
                    Next
                    rs.Fields("ClassCode").Value = classcode
                    rs.Update()
                    If j = ImpactGrid.Rows.Count - 1 Then Exit Do
                Loop
                rs.Close()
            End If
        End If

        rs = Nothing
        db.Close()
        db = Nothing
        skipflag = 1
        skipflag = 0
    End Sub

    ''' <summary>
    ''' Maps a class ID to its parameter ID through the items cached in PIDBox, comparing each
    ''' item's string form as an integer. On a miss it resolves the ID with
    ''' get_parameterID_from_classID and adds it to the cache.
    ''' </summary>
    Private Function get_PID(ByVal CID)
        Dim temp, PID As Object
        If PIDBox.Items.Count = 0 Then
            'do nothing, drop to below
        Else
            temp = -1
            Do
                temp = temp + 1
                If CInt(PIDBox.Items(temp).ToString) = CID Then
                    PID = CType(PIDBox.Items(temp), clsItemData).ItemData
                    Return PID
                End If
                If temp = PIDBox.Items.Count - 1 Then Exit Do
            Loop
        End If

        'when we get here, have to add to ccID list
        PID = get_parameterID_from_classID(CID)
        PIDBox.Items.Add(New clsItemData(CID, PID))
        Return PID
    End Function
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim k, pname, PID As Object
        pname = ToolStripComboBox10.SelectedItem.ToString
        PID = CType(ToolStripComboBox10.SelectedItem, clsItemData).ItemData
        k = add_parameter_to_meta_model_grid(PID)
        ' The parameter's classes are added only when no column already carries this PID.
        If k = True Then add_normal_parameter_classes(pname, PID)
    End Sub
    ''' <summary>
    ''' Returns True unless a column's name, parsed as an integer, equals PID. Only "Value" and
    ''' "Single value" are skipped in the comparison.
    ''' </summary>
    Private Function add_parameter_to_meta_model_grid(ByVal PID) As Object
        'checks to see if PID has already been added
        'returns True if PID has not been added yet
        Dim t, k As Integer
        add_parameter_to_meta_model_grid = True
        If ImpactGrid.Columns.Count > 0 Then
            'check to see if already added
            t = 0
            For k = t To (ImpactGrid.Columns.Count - 1)
                If ImpactGrid.Columns(k).Name = "Value" Or ImpactGrid.Columns(k).Name = "Single value" Then
                    'do nothing here, just bypass
                ElseIf CInt(ImpactGrid.Columns(k).Name) = PID Then
                    add_parameter_to_meta_model_grid = False
                    Exit For
                Else
                End If
            Next
        End If
    End Function

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ' Commits the cell being edited. The feature-impact-factor link is saved before the lookup
        ' values, as the weights are saved after their link.
        ImpactGrid.EndEdit()
        save_feature_impact_factor_data()
        save_feature_lookup_factor_data()
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        ' Only the IDs are kept; paste reads the lookup values from the database.
        copied_FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        copied_IID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        copied_FactorID = CType(ListBox1.SelectedItem, clsItemData).ItemData
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        ' Shows the copied lookup values in the grid; ToolStripButton8 saves them under the
        ' feature, impact and factor selected now.
        If copied_FID = Nothing Then Exit Sub
        If copied_IID = Nothing Then Exit Sub
        If copied_FactorID = Nothing Then Exit Sub
        get_feature_lookup_factor_data(copied_IID, copied_FID, copied_FactorID)
    End Sub

End Class
