' Reduces per-feature GeoData rows to one value per GeoDataID, stored in column 1 of
' GeoData_store, and then turns those stored values into parameter classes shown in grids.
' process_and_store_geodata walks the [G02 GeoData list] table and copies the matching rows from
' dgv_feature into dgv_sum. From those it keeps a single value as is, picks the majority value for
' conversion type 1, and otherwise takes a percent-weighted average. A second pass fills zero
' results from an alternate GeoDataID. convert_geodata_to_classes reads GeoData_store afterwards,
' so it depends on the store pass having run, and both methods open efadb through DAO.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Imports DAO
Imports System.Reflection
Imports MapWinGIS
Imports MatrixMultiplication


Partial Module modGISCore
    ''' <summary>
    ''' Rebuilds dgv_sum and dgv_maj as two-column scratch grids (Value, Percent) and uses them as
    ''' working tables for each GeoData record in turn.
    ''' </summary>
    Public Sub process_and_store_geodata(ByVal dgv_feature As DataGridView, ByVal dgv_sum As DataGridView, ByVal dgv_maj As DataGridView)

        dgv_sum.Rows.Clear()
        dgv_sum.Columns.Clear()
        dgv_sum.Columns.Add("Value", "Value")
        dgv_sum.Columns.Add("Percent", "Percent")

        dgv_maj.Rows.Clear()
        dgv_maj.Columns.Clear()
        dgv_maj.Columns.Add("Value", "Value")
        dgv_maj.Columns.Add("Percent", "Percent")

        Dim strSQL As String
        Dim dbs As Database
        Dim f As DAO.DBEngine
        Dim i
        Dim j
        Dim percent_sum
        Dim weighted_sum
        Dim weighted_avg
        Dim check_val
        Dim unique_r As String()
        Dim n
        Dim m
        Dim total As Object
        Dim rs As DAO.Recordset
        f = New DAO.DBEngine
        ' The database is opened before the Try, so the Finally block can always close it.
        dbs = f.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Try

        strSQL = "SELECT * from [G02 GeoData list]"
        rs = dbs.OpenRecordset(strSQL)

        ' DAO reports a full RecordCount only after moving to the last record, and the loops below
        ' rely on that count as their exit condition.
        rs.MoveLast()
        total = rs.RecordCount
        rs.MoveFirst()
        i = 0
        Do
            i = i + 1

            'cycle through recordset
            dgv_sum.Rows.Clear()
            ' Both scratch grids are emptied for each record so that only the current GeoDataID's
            ' rows are counted.
            dgv_maj.Rows.Clear()

            ' Scans every dgv_feature row, starting at index 0, so dgv_feature needs at least one
            ' row.
            j = -1
            Do
                j = j + 1

                If dgv_feature.Rows(j).Cells("GeoDataID").Value = rs.Fields("GeoDataID").Value Then
                    'setup dgv_sum for current GeoData
                    dgv_sum.Rows.Add()
                    n = dgv_sum.Rows.Count - 1
                    dgv_sum.Rows(n).Cells("Value").Value = dgv_feature.Rows(j).Cells("Value").Value
                    dgv_sum.Rows(n).Cells("Percent").Value = dgv_feature.Rows(j).Cells("Percent").Value
                End If

                If j = dgv_feature.Rows.Count - 1 Then Exit Do
            Loop

            ' With exactly one feature row, its value is stored whatever its percent.
            If dgv_sum.Rows.Count = 1 Then
                GeoData_store(rs.Fields("GeoDataID").Value, 1) = dgv_sum.Rows(0).Cells("Value").Value
                'No need to go through further processing as there is only one value
            Else

                ' Conversion type 1 stores the most-covered value instead of averaging, so the
                ' result stays a whole category value that the G05 lookup can match later.
                If rs.Fields("GD conversion type").Value = 1 Then
                    'Majority
                    'Calculate majority value
                    'Go through sum and list all non-duplicate parameters in dgv_maj.  Then cycle through the parameters
                    'in dgv_maj and use them as filters in sum to find the majority percent in sum.
                    unique_r = (From r_add As DataGridViewRow In dgv_sum.Rows Where r_add.Cells("Value").Value <> "" Select CStr(r_add.Cells("Value").Value) Distinct).ToArray

                    For k = 0 To unique_r.GetUpperBound(0)
                        If unique_r(k) <> "" Then
                            dgv_maj.Rows.Add()
                            n = dgv_maj.Rows.Count - 1
                            ' Stored as Integer, so the comparison at the inner loop matches
                            ' numerically against the dgv_sum cells.
                            dgv_maj.Rows(n).Cells("Value").Value = CType(unique_r(k), Integer)
                        End If
                    Next

                    'Calculate percentages
                    If dgv_maj.Rows.Count > 0 Then
                        m = -1
                        Do
                            m = m + 1
                            ' For each distinct value, the inner loop adds up the percents of
                            ' every dgv_sum row holding that value.
                            check_val = dgv_maj.Rows(m).Cells("Value").Value

                            j = -1
                            Do
                                j = j + 1

                                If check_val = dgv_sum.Rows(j).Cells("Value").Value Then
                                    ' The Percent cell starts empty, and late binding treats it as
                                    ' 0 on the first addition. For example, rows 3 at 20%, 5 at
                                    ' 45% and 3 at 35% give 3 a total of 55 and 5 a total of 45.
                                    dgv_maj.Rows(m).Cells("Percent").Value = dgv_maj.Rows(m).Cells("Percent").Value + dgv_sum.Rows(j).Cells("Percent").Value
                                End If

                                If j = dgv_sum.Rows.Count - 1 Then Exit Do
                            Loop


                            If m = dgv_maj.Rows.Count - 1 Then Exit Do
                        Loop

                        ' A descending sort puts the largest total in row 0; in the example above,
                        ' 3 is stored.
                        dgv_maj.Sort(dgv_maj.Columns("Percent"), System.ComponentModel.ListSortDirection.Descending)
                        GeoData_store(rs.Fields("GeoDataID").Value, 1) = dgv_maj.Rows(0).Cells("Value").Value
                    Else
                        ' With no non-empty values the result is 0, which the no-data pass below
                        ' treats as missing.
                        GeoData_store(rs.Fields("GeoDataID").Value, 1) = 0
                    End If


                Else

                    'Weighted average
                    weighted_sum = 0
                    percent_sum = 0
                    weighted_avg = 0
                    ' An empty dgv_sum leaves weighted_avg at 0, so the record also falls to the
                    ' no-data pass.
                    If dgv_sum.Rows.Count > 0 Then
                        j = -1
                        Do
                            j = j + 1
                            ' weighted_sum collects value times percent and percent_sum collects
                            ' percent. For example, 2 at 30% and 6 at 70% give (60 + 420) / 100 =
                            ' 4.8.
                            weighted_sum = weighted_sum + (dgv_sum.Rows(j).Cells("Value").Value * dgv_sum.Rows(j).Cells("Percent").Value)
                            percent_sum = percent_sum + dgv_sum.Rows(j).Cells("Percent").Value

                            If j = dgv_sum.Rows.Count - 1 Then Exit Do
                        Loop
                        ' Dividing by percent_sum instead of 100 keeps the average correct when
                        ' the percents do not add up to 100.
                        weighted_avg = weighted_sum / percent_sum
                    End If

                    GeoData_store(rs.Fields("GeoDataID").Value, 1) = weighted_avg
                End If
            End If

            ' The loop exits on the last counted record before MoveNext, so the recordset never
            ' moves past its end.
            If i = total Then Exit Do
            rs.MoveNext()
        Loop

        ' Runs only after every GeoDataID has a stored result, so an alternate can refer to any
        ' record. The alternate is read as it stands at that moment, so chained alternates depend
        ' on record order.
        rs.MoveFirst()
        'Address areas with no data
        i = 0
        Do
            i = i + 1
            If rs.Fields("No data alt GeoDataID").Value <> 0 Then
                ' Only zero results are replaced. Non-zero values are kept even when an alternate
                ' exists.
                If GeoData_store(rs.Fields("GeoDataID").Value, 1) = 0 Then
                    GeoData_store(rs.Fields("GeoDataID").Value, 1) = GeoData_store(rs.Fields("No data alt GeoDataID").Value, 1)
                End If
            End If
            If i = total Then Exit Do
            rs.MoveNext()
        Loop

        Finally
            ' Closes the recordset and database whether or not the processing above throws.
            If rs IsNot Nothing Then rs.Close()
            rs = Nothing

            dbs.Close()
            dbs = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Writes a class or raw value for each parameter, either into the rows of dgv_single (tp 1) or
    ''' into the current row of dgv_group (tp 2). The source value comes from GeoData_store through
    ''' the PID-to-GeoDataID mapping.
    ''' </summary>
    Public Sub convert_geodata_to_classes(ByVal tp As Integer, ByVal dgv_single As DataGridView, ByVal dgv_group As DataGridView, ByVal sPID As Integer) 'Note: sPID variable is needed for yes selection condition
        Dim dbs As Database
        Dim f As DAO.DBEngine
        Dim rs As DAO.Recordset, rs_class As DAO.Recordset
        Dim strSQL As String, strSQL2 As String
        Dim i
        Dim j
        Dim found_it
        Dim GD_id
        Dim class_id
        Dim row
        Dim yn
        Dim param_PID

        yn = MsgBox("Do you want to add spatial data for all relevant parameters (Yes) or just the parameter selected (No)?", MsgBoxStyle.YesNoCancel, "Get spatial data")
        ' Cancel returns before the database is opened, so nothing needs releasing.
        If yn = MsgBoxResult.Cancel Then Exit Sub

        f = New DAO.DBEngine
        dbs = f.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        If tp = 1 Then
            'single cell stuff
            i = -1
            Do
                i = i + 1
                ' The first column of dgv_single holds the parameter ID.
                param_PID = CType(dgv_single.Rows(i).Cells(0).Value, Integer)
                ' Answering No fills only the selected parameter sPID.
                If yn = MsgBoxResult.No Then
                    If sPID <> param_PID Then GoTo Cont_I
                End If

                ' Only the first mapping row is used if a PID maps to several GeoDataIDs. A PID
                ' with no mapping leaves its grid cell unchanged.
                strSQL = "SELECT * from [G03 PID-GeoDataID]  where [PID] = " & param_PID
                rs = dbs.OpenRecordset(strSQL)
                If rs.EOF = False Then
                    found_it = True
                    GD_id = rs.Fields("GeoDataID").Value
                Else
                    found_it = False
                    GD_id = 0
                End If
                rs.Close()
                If found_it = True Then
                    ' map_value_number is module-level and is overwritten for each parameter.
                    map_value_number = GeoData_store(GD_id, 1)

                    'Get conversion type
                    strSQL = "SELECT * from [G02 GeoData list] where [GeoDataID] = " & GD_id
                    rs = dbs.OpenRecordset(strSQL)

                    If rs.Fields("GD conversion type").Value = 1 Then
                        'Direct conversion from raster
                        strSQL2 = "SELECT * from [G05_GeoData conversion] where [PID] = " & param_PID & " and [GeoData value] = " & map_value_number
                        rs_class = dbs.OpenRecordset(strSQL2)
                        If rs_class.EOF = False Then
                            class_id = rs_class.Fields("CID").Value
                            dgv_single.Rows(i).Cells("Value").Value = parameter_class_from_ID(param_PID, class_id, 1)
                        End If
                        rs_class.Close()
                    ElseIf rs.Fields("GD conversion type").Value = 2 Then
                        'Convert to class
                        class_id = convert_to_class(param_PID, map_value_number)
                        ' The cell is written only when convert_to_class returns a class ID.
                        If IsNothing(class_id) = False Then dgv_single.Rows(i).Cells("Value").Value = parameter_class_from_ID(param_PID, class_id, 1)
                    ElseIf rs.Fields("GD conversion type").Value = 3 Then
                        'No conversion - raw value needed by FEAST processes in "value" field
                        dgv_single.Rows(i).Cells("Value").Value = map_value_number
                    End If
                    rs.Close()
                End If
Cont_I:
                ' Stops after the last row, so dgv_single needs at least one row.
                If i = dgv_single.Rows.Count - 1 Then Exit Do
            Loop
        End If

        If tp = 2 Then
            'group stuff
            j = -1
            Do
                j = j + 1
                ' Every parameter column is written into the one row holding the current cell.
                row = dgv_group.CurrentCell.RowIndex
                ' Column names must parse as integer PIDs, because the same name is used again to
                ' address the cell.
                param_PID = CType(dgv_group.Columns(j).Name, Integer)
                If yn = MsgBoxResult.No Then
                    If sPID <> param_PID Then GoTo Cont_J
                End If

                strSQL = "SELECT * from [G03 PID-GeoDataID]  where [PID] = " & param_PID
                rs = dbs.OpenRecordset(strSQL)
                If rs.EOF = False Then
                    found_it = True
                    GD_id = rs.Fields("GeoDataID").Value
                Else
                    found_it = False
                    GD_id = 0
                End If
                rs.Close()
                If found_it = True Then
                    map_value_number = GeoData_store(GD_id, 1)

                    'Get conversion type
                    strSQL = "SELECT * from [G02 GeoData list] where [GeoDataID] = " & GD_id
                    rs = dbs.OpenRecordset(strSQL)

                    If rs.Fields("GD conversion type").Value = 1 Then
                        'Direct conversion from raster
                        strSQL2 = "SELECT * from [G05_GeoData conversion] where [PID] = " & param_PID & " and [GeoData value] = " & map_value_number

                        rs_class = dbs.OpenRecordset(strSQL2)
                        If rs_class.EOF = False Then
                            class_id = rs_class.Fields("CID").Value
                            dgv_group.Rows(row).Cells(CStr(param_PID)).Value = parameter_class_from_ID(param_PID, class_id, 1)
                        End If
                        rs_class.Close()
                    ElseIf rs.Fields("GD conversion type").Value = 2 Then
                        'Convert to class
                        class_id = convert_to_class(param_PID, map_value_number)
                        If IsNothing(class_id) = False Then dgv_group.Rows(row).Cells(CStr(param_PID)).Value = parameter_class_from_ID(param_PID, class_id, 1)
                    ElseIf rs.Fields("GD conversion type").Value = 3 Then
                        'No conversion - raw value needed by FEAST processes in "value" field
                        dgv_group.Rows(row).Cells(CStr(param_PID)).Value = map_value_number
                    End If
                    rs.Close()
                End If
Cont_J:
                ' Walks every column of dgv_group in order, stopping after the last one.
                If j = dgv_group.Columns.Count - 1 Then Exit Do
            Loop
        End If

        ' Clears both recordset references and closes the database opened at the start.
        rs = Nothing
        rs_class = Nothing
        dbs.Close()
        dbs = Nothing
    End Sub

End Module
