' Loads lookup tables from the Access database at efadb into module-level dictionaries, reads
' per-indicator spatial-metric settings, and records whether indicators are selected. Every
' routine opens its own DAO engine and database connection, runs one or more queries, and closes
' the recordsets and database before returning, so the routines keep no connection between calls.
' The load_ subs clear their target dictionaries before refilling them, so calling one again
' replaces the earlier contents. indicator_select writes to the file named by current_fmdb when
' that is set, and otherwise to efadb itself. The get_ functions each answer one question from one
' row or one count and return a default when nothing matches.
Option Strict Off
Option Explicit On

Imports DAO
Imports stdole
Imports System.IO
Imports System.Runtime.InteropServices.Marshal

Partial Module modGetDataCore

    ''' <summary>
    ''' Fills two dictionaries from the same pass over [A01 Indicator List], both keyed by IID: one
    ''' maps to the Type column and the other to the Area importance column.
    ''' </summary>
    Public Sub load_IID_Type_data_dictionary()

        ' Both dictionaries are cleared together so that, after a reload, they hold exactly the
        ' same set of IID keys.
        IID_Type_data_dictionary.Clear()
        IID_Area_Importance_data_dictionary.Clear()

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_dao As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine
        Dim i, n As Object

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [A01 Indicator List]"
        RS_dao = DB_dao.OpenRecordset(SQLstring)
        ' DAO reports a full RecordCount only after the cursor has visited the last row, so
        ' MoveLast is needed before n is read and MoveFirst before the loop starts.
        RS_dao.MoveLast()
        n = RS_dao.RecordCount
        RS_dao.MoveFirst()

        i = 0
        Do
            i = i + 1

            IID_Type_data_dictionary.Add(RS_dao.Fields("IID").Value, RS_dao.Fields("Type").Value)
            IID_Area_Importance_data_dictionary.Add(RS_dao.Fields("IID").Value, RS_dao.Fields("Area importance").Value)

            ' Leaving the loop on the n-th row, before MoveNext runs, means the cursor never steps
            ' past the last row. With three rows, the loop adds rows 1, 2 and 3 and exits when i =
            ' 3.
            If i = n Then Exit Do
            RS_dao.MoveNext()

        Loop

        RS_dao.Close()
        RS_dao = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        Exit Sub

    End Sub

    ''' <summary>
    ''' Maps each IID in [A01 Indicator List] to its Indicator name column. It uses the same
    ''' count-then-loop pattern as load_IID_Type_data_dictionary.
    ''' </summary>
    Public Sub load_IID_Name_data_dictionary()

        IID_Name_data_dictionary.Clear()

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_dao As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine
        Dim i, n As Object

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [A01 Indicator List]"
        RS_dao = DB_dao.OpenRecordset(SQLstring)
        RS_dao.MoveLast()
        n = RS_dao.RecordCount
        RS_dao.MoveFirst()

        i = 0
        Do
            i = i + 1

            IID_Name_data_dictionary.Add(RS_dao.Fields("IID").Value, RS_dao.Fields("Indicator name").Value)

            If i = n Then Exit Do
            RS_dao.MoveNext()

        Loop

        RS_dao.Close()
        RS_dao = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        Exit Sub

    End Sub

    ''' <summary>
    ''' Maps each FID in [F01 Features] to its Feature name column.
    ''' </summary>
    Public Sub load_Feature_Type_Name_data_dictionary()

        Feature_Type_Name_data_dictionary.Clear()

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_dao As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine
        Dim i, n As Object

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [F01 Features]"
        RS_dao = DB_dao.OpenRecordset(SQLstring)
        ' When the table has no rows, the EOF check skips the MoveLast, count and loop, so the
        ' dictionary is left empty.
        If Not RS_dao.EOF Then
            RS_dao.MoveLast()
            n = RS_dao.RecordCount
            RS_dao.MoveFirst()

            i = 0
            Do
                i = i + 1

                Feature_Type_Name_data_dictionary.Add(RS_dao.Fields("FID").Value, RS_dao.Fields("Feature name").Value)

                If i = n Then Exit Do
                RS_dao.MoveNext()

            Loop
        End If

        RS_dao.Close()
        RS_dao = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        Exit Sub

    End Sub


    ''' <summary>
    ''' Maps each CID in [P07 Crop flowering] to one string built by joining its twelve month
    ''' columns in order from Jan to Dec.
    ''' </summary>
    Public Sub load_Crop_Flowering_data_dictionary()

        Crop_Flowering_data_dictionary.Clear()

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_dao As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine
        Dim i, n As Object

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [P07 Crop flowering]"

        RS_dao = DB_dao.OpenRecordset(SQLstring)

        If Not RS_dao.EOF Then
            RS_dao.MoveLast()
            n = RS_dao.RecordCount
            RS_dao.MoveFirst()

            i = 0
            Do

                i = i + 1

                ' Only the Jan column is tested for DBNull. If Jan is null, the whole row is
                ' recorded as twelve zeros. If Jan is present, the twelve values are joined with
                ' &. For example, month values 0,0,0,1,1,1,0,0,0,0,0,0 give "000111000000".
                If Not IsDBNull(RS_dao.Fields("Jan").Value) Then
                    Crop_Flowering_data_dictionary.Add(RS_dao.Fields("CID").Value, RS_dao.Fields("Jan").Value & RS_dao.Fields("Feb").Value & RS_dao.Fields("Mar").Value & RS_dao.Fields("Apr").Value & RS_dao.Fields("May").Value & RS_dao.Fields("Jun").Value & RS_dao.Fields("Jul").Value & RS_dao.Fields("Aug").Value & RS_dao.Fields("Sep").Value & RS_dao.Fields("Oct").Value & RS_dao.Fields("Nov").Value & RS_dao.Fields("Dec").Value)
                Else
                    Crop_Flowering_data_dictionary.Add(RS_dao.Fields("CID").Value, "000000000000")
                End If

                If i = n Then Exit Do
                RS_dao.MoveNext()

            Loop
        End If

        RS_dao.Close()
        RS_dao = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        Exit Sub

    End Sub

    ''' <summary>
    ''' Maps each IID in [A01 Indicator List] to its DBF name column.
    ''' </summary>
    Public Sub load_IID_DBFName_data_dictionary()

        IID_DBFName_data_dictionary.Clear()

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_dao As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine
        Dim i, n As Object

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [A01 Indicator List]"
        RS_dao = DB_dao.OpenRecordset(SQLstring)
        RS_dao.MoveLast()
        n = RS_dao.RecordCount
        RS_dao.MoveFirst()

        i = 0
        Do
            i = i + 1

            IID_DBFName_data_dictionary.Add(RS_dao.Fields("IID").Value, RS_dao.Fields("DBF name").Value)

            If i = n Then Exit Do
            RS_dao.MoveNext()

        Loop

        RS_dao.Close()
        RS_dao = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        Exit Sub

    End Sub
    ''' <summary>
    ''' Stores two attributes per factor in one flat dictionary by adding a suffix to the FactorID
    ''' key. "BCD" holds Best case direction and "BWO" holds Best or worst only.
    ''' </summary>
    Public Sub load_Impact_factor_attributes()

        Impact_Factor_Attributes_dictionary.Clear()

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_dao As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine
        Dim i, n As Object

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [I02 Impact Equation Factors List]"
        RS_dao = DB_dao.OpenRecordset(SQLstring)
        RS_dao.MoveLast()
        n = RS_dao.RecordCount
        RS_dao.MoveFirst()

        i = 0
        Do
            i = i + 1

            ' For FactorID 7, the keys are "7BCD" and "7BWO". Callers must build the key the same
            ' way to read these values back.
            Impact_Factor_Attributes_dictionary.Add(RS_dao.Fields("FactorID").Value & "BCD", RS_dao.Fields("Best case direction").Value)
            Impact_Factor_Attributes_dictionary.Add(RS_dao.Fields("FactorID").Value & "BWO", RS_dao.Fields("Best or worst only").Value)

            If i = n Then Exit Do
            RS_dao.MoveNext()

        Loop

        RS_dao.Close()
        RS_dao = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        Exit Sub

    End Sub
    ''' <summary>
    ''' Sets the selection state of an indicator and of every indicator in its group. When
    ''' current_fmdb is set, the state is stored as a "IIDS-&lt;IID&gt;" row in that file's
    ''' [Settings] table. Otherwise, the Selected column of [A01 Indicator List] in efadb is
    ''' updated.
    ''' </summary>
    Public Sub indicator_select(ByVal IID, ByVal select_value)

        'copy latest settings to fmdb settings 

        Dim DB_dao As DAO.Database
        Dim DB_dao_FMDB As DAO.Database
        Dim SQLstring As String
        Dim RS_dao, RS_dao_FMDB As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine
        Dim i, n, IGID As Object

        DAO_DBEngine = New DAO.DBEngine

        If current_fmdb <> "" Then

            DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
            DB_dao_FMDB = DAO_DBEngine.OpenDatabase(current_fmdb, False, False)

            ' Finds the group (IGID) of the given IID. If the IID appears under more than one
            ' group, only the first row returned is used. An IGID of 0 means the IID has no group,
            ' and only that IID is changed.
            SQLstring = "SELECT * from [A04 Indicator Groups IGID-IID Links] where [IID] = " & IID
            RS_dao = DB_dao.OpenRecordset(SQLstring)

            IGID = 0
            If Not RS_dao.EOF Then
                IGID = RS_dao.Fields("IGID").Value
            Else
                IGID = 0
            End If
            RS_dao.Close()

            If IGID <> 0 Then

                ' Every member of the group is updated, including the IID that was passed in. For
                ' example, if IID 12 is in a group with IIDs 12, 13 and 14, the rows IIDS-12,
                ' IIDS-13 and IIDS-14 all receive select_value.
                SQLstring = "SELECT * from [A04 Indicator Groups IGID-IID Links] where [IGID] = " & IGID
                RS_dao = DB_dao.OpenRecordset(SQLstring)
                RS_dao.MoveLast()
                n = RS_dao.RecordCount
                RS_dao.MoveFirst()

                i = 0
                Do
                    i = i + 1
                    ' IID is reused as the loop variable. Because it is passed ByVal, the caller's
                    ' value is not changed.
                    IID = RS_dao.Fields("IID").Value

                    SQLstring = "SELECT * from [Settings] where [Setting] = 'IIDS-" & IID & "'"
                    RS_dao_FMDB = DB_dao_FMDB.OpenRecordset(SQLstring)

                    ' This works as an upsert. AddNew runs when no settings row exists for this
                    ' key, and Edit runs when one does, so each IID keeps at most one row written
                    ' here.
                    If RS_dao_FMDB.EOF Then
                        RS_dao_FMDB.AddNew()
                    Else
                        RS_dao_FMDB.Edit()
                    End If

                    RS_dao_FMDB.Fields("Setting").Value = "IIDS-" & IID
                    ' select_value is stored as given in the settings file. The efadb branch below
                    ' stores only "" or "X".
                    RS_dao_FMDB.Fields("Value").Value = select_value
                    RS_dao_FMDB.Update()

                    RS_dao_FMDB.Close()

                    If i = n Then Exit Do
                    RS_dao.MoveNext()

                Loop

                RS_dao.Close()

            Else

                DB_dao_FMDB.Close()
                DB_dao_FMDB = DAO_DBEngine.OpenDatabase(current_fmdb, False, False)

                ' This handles the single-IID case. It uses the same upsert on [Settings] as the
                ' group loop.
                SQLstring = "SELECT * from [Settings] where [Setting] = 'IIDS-" & IID & "'"
                RS_dao_FMDB = DB_dao_FMDB.OpenRecordset(SQLstring)

                If RS_dao_FMDB.EOF Then
                    RS_dao_FMDB.AddNew()
                Else
                    RS_dao_FMDB.Edit()
                End If

                RS_dao_FMDB.Fields("Setting").Value = "IIDS-" & IID
                RS_dao_FMDB.Fields("Value").Value = select_value
                RS_dao_FMDB.Update()

                RS_dao_FMDB.Close()

            End If

            DB_dao_FMDB.Close()
            DB_dao.Close()

        Else

            DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

            SQLstring = "SELECT * from [A04 Indicator Groups IGID-IID Links] where [IID] = " & IID
            RS_dao = DB_dao.OpenRecordset(SQLstring)

            IGID = 0
            If Not RS_dao.EOF Then
                IGID = RS_dao.Fields("IGID").Value
            Else
                IGID = 0
            End If
            RS_dao.Close()

            If IGID <> 0 Then

                SQLstring = "SELECT * from [A04 Indicator Groups IGID-IID Links] where [IGID] = " & IGID
                RS_dao = DB_dao.OpenRecordset(SQLstring)
                RS_dao.MoveLast()
                n = RS_dao.RecordCount
                RS_dao.MoveFirst()

                i = 0
                Do
                    i = i + 1
                    IID = RS_dao.Fields("IID").Value
                    ' Without a settings file, the Selected flag is written directly into efadb's
                    ' indicator list for each group member.
                    SQLstring = "SELECT * from [A01 Indicator List] where [IID] = " & IID
                    RS_dao_FMDB = DB_dao.OpenRecordset(SQLstring)
                    RS_dao_FMDB.Edit()
                    ' A select_value of 0 clears the flag to "". Any other value sets it to "X".
                    If select_value = 0 Then
                        RS_dao_FMDB.Fields("Selected").Value = ""
                    Else
                        RS_dao_FMDB.Fields("Selected").Value = "X"
                    End If
                    RS_dao_FMDB.Update()
                    RS_dao_FMDB.Close()

                    If i = n Then Exit Do
                    RS_dao.MoveNext()

                Loop

                RS_dao.Close()

            Else

                ' This is the single-IID version of the flag update above. It is used when the IID
                ' belongs to no group.
                SQLstring = "SELECT * from [A01 Indicator List] where [IID] = " & IID
                RS_dao_FMDB = DB_dao.OpenRecordset(SQLstring)
                RS_dao_FMDB.Edit()
                If select_value = 0 Then
                    RS_dao_FMDB.Fields("Selected").Value = ""
                Else
                    RS_dao_FMDB.Fields("Selected").Value = "X"
                End If
                RS_dao_FMDB.Update()
                RS_dao_FMDB.Close()

            End If

            DB_dao.Close()

        End If

        RS_dao_FMDB = Nothing
        RS_dao = Nothing

        DB_dao_FMDB = Nothing
        DB_dao = Nothing

        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns one column from the first [S02 Spatial Metrics Settings] row for the IID, with tp
    ''' choosing the column as listed below. A tp outside 1 to 9 matches no branch, so the function
    ''' returns Nothing.
    ''' </summary>
    Public Function get_spatial_metric_setting(ByVal IID, ByVal tp)

        'tp = 1 path direct distance, tp = 2 indirect distance, tp= 3 HSI value below which indicator can be excluded as a barrier
        '     tp = 4 actively linked features, tp = 5 actively calculating indirect distances to barriers,
        '     tp = 6 actively calculating HSI transects, tp = 7 using a proportion coefficient as a barrier
        '     tp = 8 accounts for indirect connections, tp = 9 indirect connections coefficient

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_daoS As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine

        Dim R As Object

        get_spatial_metric_setting = Nothing
        R = Nothing

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [S02 Spatial Metrics Settings] where [IID] = " & IID
        RS_daoS = DB_dao.OpenRecordset(SQLstring)

        If tp = 1 Then R = RS_daoS.Fields("Direct distance").Value
        If tp = 2 Then R = RS_daoS.Fields("Indirect distance").Value
        If tp = 3 Then R = RS_daoS.Fields("HSI exclusion threshold").Value
        If tp = 4 Then R = RS_daoS.Fields("Features Directly Connected").Value
        If tp = 5 Then R = RS_daoS.Fields("Calculate Indirect Distances").Value
        If tp = 6 Then R = RS_daoS.Fields("Calculate HSI transects").Value
        If tp = 7 Then R = RS_daoS.Fields("Use proportion coeff").Value
        If tp = 8 Then R = RS_daoS.Fields("Account for indirect connections").Value
        If tp = 9 Then R = RS_daoS.Fields("Indirect connections coefficient").Value

        ' A DBNull column value is turned into Nothing, so callers test for Nothing rather than
        ' DBNull.
        If IsDBNull(R) Then R = Nothing

        RS_daoS.Close()

        RS_daoS = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        get_spatial_metric_setting = R

        Exit Function

    End Function

    ''' <summary>
    ''' Returns the Linked IID from the [S03 Spatial Metrics IID Links] row whose IID matches and
    ''' whose Setting is 'B'. It returns 0 when there is no such row.
    ''' </summary>
    Public Function get_barrier_IID(ByVal IID)

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_daoS As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine

        Dim R As Object

        get_barrier_IID = 0
        R = 0

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & IID & " and [Setting] = 'B'"
        RS_daoS = DB_dao.OpenRecordset(SQLstring)

        If Not RS_daoS.EOF Then
            R = RS_daoS.Fields("Linked IID").Value
        End If

        RS_daoS.Close()

        RS_daoS = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        get_barrier_IID = R

        Exit Function

    End Function

    ''' <summary>
    ''' Looks up an IID by its exact indicator name. It returns Nothing when Iname is Nothing or
    ''' when no row matches. If several rows share the name, the first one returned is used.
    ''' </summary>
    Public Function get_indicator_IID_from_name(ByVal Iname) As Object

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_daoS As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine

        get_indicator_IID_from_name = Nothing

        If IsNothing(Iname) Then Exit Function

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Doubling each single quote keeps the name as one SQL string literal. For example, Bee's
        ' forage becomes 'Bee''s forage' in the query.
        Iname = Replace(Iname, "'", "''")

        SQLstring = "SELECT * from [A01 Indicator List] where [Indicator name] = '" & Iname & "'"
        RS_daoS = DB_dao.OpenRecordset(SQLstring)

        If Not RS_daoS.EOF Then
            get_indicator_IID_from_name = RS_daoS.Fields("IID").Value
        End If

        RS_daoS.Close()

        RS_daoS = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        Exit Function

    End Function

    ''' <summary>
    ''' Reads one column of the first [S03 Spatial Metrics IID Links] row whose Linked IID matches
    ''' the given IID. This is the reverse direction of get_barrier_IID, which matches on IID
    ''' instead. A tp outside 1 to 6 returns Nothing. Unlike get_spatial_metric_setting, a DBNull
    ''' value is returned unchanged.
    ''' </summary>
    Public Function get_spatial_indicator_submetric_details(ByVal IID, ByVal tp)

        'tp = 1 indicator number, tp = 2 setting, tp = 3 min area, tp = 4 target proportion total, tp = 5 direct distance, tp = 6 indirect distance

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_daoS As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine

        Dim R As Object

        get_spatial_indicator_submetric_details = Nothing
        R = Nothing

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [S03 Spatial Metrics IID Links] where [Linked IID] = " & IID
        RS_daoS = DB_dao.OpenRecordset(SQLstring)

        ' With tp = 1, the function returns the IID that owns this link, which is the parent
        ' indicator of the given sub-metric.
        If tp = 1 Then R = RS_daoS.Fields("IID").Value
        If tp = 2 Then R = RS_daoS.Fields("Setting").Value
        If tp = 3 Then R = RS_daoS.Fields("Min Area").Value
        If tp = 4 Then R = RS_daoS.Fields("Target proportion").Value
        If tp = 5 Then R = RS_daoS.Fields("Direct distance").Value
        If tp = 6 Then R = RS_daoS.Fields("Indirect distance").Value

        RS_daoS.Close()

        RS_daoS = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        get_spatial_indicator_submetric_details = R

        Exit Function

    End Function

    Public Function get_spatial_indicator_number_submetrics(ByVal IID)

        'returns number of sub-metrics for a given IID

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_daoS As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine
        Dim R As Object

        get_spatial_indicator_number_submetrics = 0
        R = Nothing

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Every row for the IID is counted, whatever its Setting value, so 'B' rows of the kind
        ' read by get_barrier_IID are included.
        SQLstring = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & IID
        RS_daoS = DB_dao.OpenRecordset(SQLstring)
        ' MoveLast fills RecordCount. An IID with no sub-metric rows skips MoveLast and returns
        ' 0.
        If Not RS_daoS.EOF Then RS_daoS.MoveLast()
        R = RS_daoS.RecordCount

        RS_daoS.Close()

        get_spatial_indicator_number_submetrics = R

        RS_daoS = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        Exit Function

    End Function

    ''' <summary>
    ''' Counts the rows in [A01 Indicator List] whose Active column is 'Y'.
    ''' </summary>
    Public Function get_number_active_indicators()

        'returns number of active indicators

        Dim DB_dao As DAO.Database
        Dim SQLstring As String
        Dim RS_daoS As DAO.Recordset
        Dim DAO_DBEngine As DAO.DBEngine
        Dim n As Object

        get_number_active_indicators = Nothing

        DAO_DBEngine = New DAO.DBEngine

        DB_dao = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        SQLstring = "SELECT * from [A01 Indicator List] where [Active] = 'Y'"
        RS_daoS = DB_dao.OpenRecordset(SQLstring)
        ' The MoveLast is what makes RecordCount report the full number of matching rows, not just
        ' the rows visited so far.
        RS_daoS.MoveLast()
        n = RS_daoS.RecordCount
        RS_daoS.Close()

        get_number_active_indicators = n

        RS_daoS = Nothing

        DB_dao.Close()
        DB_dao = Nothing

        Exit Function

    End Function

End Module
