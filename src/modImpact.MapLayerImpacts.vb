' Writes impact values from an impact grid into the attribute tables of map-layer shapefiles, one
' land unit (LID) at a time. update_impact_data_in_map_layers goes through each Layer file listed
' in the project database. For each map entry tied to the current scenario, it clears and then
' rewrites one attribute field per grid row. The Map data code of the entry decides whether the
' value written is raw, scaled, a percentage change, or relative to a max/min. The clear and add
' routines open the shapefile with MapWinGIS, find the shape for the LID and edit a single cell;
' the _OLD routines do the same through DAO on the dBASE table. The module-level current_fmdb is
' switched to another scenario and then restored during percentage calculations.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module modImpact

    '============================================================================================================
    Public Sub update_impact_data_in_map_layers(ByVal LID As Integer, ByVal dgv_impact As DataGridView, ByVal tp As Integer, ByVal Recalc_only As Boolean)

        ' Most locals are Object, so arithmetic and comparisons on them are late-bound and depend
        ' on Option Strict Off.
        Dim sSQLa, sSQL As String
        Dim sAddress, fname, new_val_add As Object
        Dim IID As Object

        Dim base_value As Object
        Dim Aggregation_type As Object

        ' Aggregation_type is 1 only when US_UseMgCoeff equals 1, otherwise 0. It is used only by
        ' the max/min lookups in the Add_unit 2 path.
        If US_UseMgCoeff = 1 Then
            Aggregation_type = 1
        Else
            Aggregation_type = 0
        End If
        Dim db As DAO.Database

        ' A private DAO engine opens current_project for this call alone; both recordsets and the
        ' database are closed at the end.
        Dim dbEngine As New DAO.DBEngine
        db = dbEngine.OpenDatabase(current_project)


        sSQLa = "SELECT * from [A01 Project files] where [Type] = 'Layer'"

        Dim rs_Layers As DAO.Recordset
        rs_Layers = db.OpenRecordset(sSQLa)

        If rs_Layers.EOF = False Then
            ' In DAO, RecordCount is only complete after MoveLast. The loops below stop by
            ' comparing their counters with this count rather than by testing EOF.
            rs_Layers.MoveLast()
            Dim recs As Object
            recs = rs_Layers.RecordCount
            rs_Layers.MoveFirst()

            ' row_layer starts at -1, so the first pass uses 0 and the loop exits after pass recs
            ' - 1.
            Dim row_layer As Object = -1
            Do
                row_layer = row_layer + 1
                sAddress = rs_Layers.Fields("File name").Value
                ' Layer files missing from disk are skipped without notice. Of the files that
                ' exist, only those whose shapefile type comes back as 1 are processed.
                If File.Exists(sAddress) = True Then
                    Dim filetype As Object
                    filetype = get_shapefile_type_without_opening_file(sAddress)
                    If filetype = 1 Then
                        Dim FileID As Object
                        FileID = rs_Layers.Fields("FileID").Value
                        sSQL = "SELECT * from [M02 Map details] where [FileID] = " & FileID
                        Dim rs_map As DAO.Recordset
                        rs_map = db.OpenRecordset(sSQL)
                        If rs_map.EOF = False Then
                            rs_map.MoveLast()
                            Dim recs_map As Object
                            recs_map = rs_map.RecordCount
                            rs_map.MoveFirst()
                            ' row_map counts from 1, so it is compared directly with recs_map.
                            Dim row_map As Object = 0
                            Do
                                row_map = row_map + 1

                                Dim Map_data As Object
                                Map_data = rs_map.Fields("Map data").Value

                                Dim Source_FileID, Source_fmdb As Object
                                Source_FileID = rs_map.Fields("Source FileID").Value
                                If IsDBNull(Source_FileID) = False Then
                                    If Source_FileID <> 0 Then
                                        Source_fmdb = get_project_file_details_using_FileID(Source_FileID, 1)
                                    Else
                                        Source_fmdb = ""
                                    End If
                                Else
                                    Source_fmdb = vbNullString
                                End If

                                Dim Baseline_FileID As Object
                                Dim Baseline_fmdb As Object
                                ' The baseline is looked up by the layer's FileID, not taken from
                                ' the map row, so it is the same for every map row of this layer.
                                Baseline_FileID = get_map_layer_details(FileID, 14)
                                If IsDBNull(Baseline_FileID) = False Then
                                    If Baseline_FileID <> 0 Then
                                        Baseline_fmdb = get_project_file_details_using_FileID(Baseline_FileID, 1)
                                    Else
                                        Baseline_fmdb = ""
                                    End If
                                Else
                                    Baseline_fmdb = vbNullString
                                End If

                                ' Only map entries whose source or baseline is the current
                                ' scenario are rewritten. A null or zero source leaves no project
                                ' file to match.
                                If Source_fmdb = current_fmdb Or Baseline_fmdb = current_fmdb Then

                                    Dim Add_adopt As Object = 1 ' add data to either scenario impact or adoption
                                    Dim Add_unit As Object
                                    Dim Add_the_data As Object
                                    Add_unit = 1

                                    Add_the_data = False

                                    ' Map_data values outside 1 to 4 keep the defaults set above,
                                    ' which act the same as code 1: the raw Value column written
                                    ' unchanged.
                                    If Map_data = 1 Then
                                        Add_adopt = 1 ' data is in Scenario impact table
                                        Add_unit = 1
                                        Add_the_data = False
                                    ElseIf Map_data = 2 Then
                                        Add_adopt = 1  ' scenario impact table store value in value and scaled
                                        Add_unit = 2
                                        Add_the_data = False

                                    ElseIf Map_data = 3 Then
                                        Add_adopt = 2  ' data is in Adoption Rates
                                        Add_unit = 1
                                        Add_the_data = False

                                    ElseIf Map_data = 4 Then
                                        Add_adopt = 2  ' data is in Adoption Rates
                                        Add_unit = 1
                                        Add_the_data = True
                                    End If

                                    Dim row_cell_v, IID_type As Object
                                    ' Grid rows are visited in order from 0. Row 0 is read before
                                    ' the exit test, so the grid is expected to hold at least one
                                    ' row.
                                    row_cell_v = -1

                                    Do
                                        row_cell_v = row_cell_v + 1

                                        Dim spatial_HSI_keep As Object
                                        IID = dgv_impact.Rows(row_cell_v).Cells("IID").Value
                                        ' The type from IID_Type_data_dictionary picks the keep
                                        ' rule: "S" rows are checked by their IGID, all others by
                                        ' their IID.
                                        IID_type = IID_Type_data_dictionary(IID)

                                        If IID_type = "S" Then
                                            Dim IGID As Object
                                            IGID = IID_IGID_data_dictionary(IID)
                                            spatial_HSI_keep = vbNullString
                                            If Recalc_only = True Then
                                                spatial_HSI_keep = keep_spatial_HSI_for_LID_IID(LID, IGID)
                                            End If
                                            ' When Recalc_only is False, spatial_HSI_keep stays
                                            ' Nothing (vbNullString), so spatial rows are always
                                            ' skipped. They are rewritten only during a
                                            ' recalculation where keep_spatial_HSI_for_LID_IID
                                            ' returns something other than Nothing or "Keep".
                                            If IsNothing(spatial_HSI_keep) = True Then
                                                GoTo next_v
                                            Else
                                                If spatial_HSI_keep = "Keep" Then
                                                    GoTo next_v
                                                End If
                                            End If
                                        Else

                                            ' Non-spatial rows are all rewritten on a full run. On
                                            ' a recalculation, rows that keep_data_for_LID_IID
                                            ' marks "Keep" are left as they are.
                                            Dim keep_data As Object = vbNullString
                                            If Recalc_only = True Then
                                                keep_data = keep_data_for_LID_IID(LID, IID)
                                            End If
                                            If keep_data = "Keep" Then
                                                GoTo next_v
                                            End If
                                        End If

                                        ' The field is zeroed before the new value is computed. If
                                        ' the later write fails, add_impact_data_to_map_layer
                                        ' swallows the error and the cell stays 0 instead of
                                        ' keeping a stale value.
                                        clear_impact_data_from_map_layer_for_IID(LID, sAddress, IID)

                                        ' Impact-table codes (Add_adopt 1) read the Value column;
                                        ' adoption codes read Scaled. A database null becomes 0.
                                        If Add_adopt = 1 Then
                                            new_val_add = dgv_impact.Rows(row_cell_v).Cells("Value").Value
                                        Else
                                            new_val_add = dgv_impact.Rows(row_cell_v).Cells("Scaled").Value
                                        End If
                                        If IsDBNull(new_val_add) = True Then
                                            new_val_add = 0
                                        End If

                                        Dim change_value As Object
                                        If Add_unit = 1 Then

                                            new_val_add = new_val_add
                                            If Add_the_data = True Then
                                                Dim saved_fmdb As Object
                                                ' get_impact_data_for_map is called with
                                                ' current_fmdb pointed at the other scenario. The
                                                ' original is restored before anything else runs,
                                                ' because later rows and map entries compare against
                                                ' current_fmdb.
                                                saved_fmdb = current_fmdb
                                                ' When the current scenario is the layer's
                                                ' baseline, the grid value is the base and the new
                                                ' value comes from Source_fmdb. Otherwise the grid
                                                ' value is the new value and the base comes from
                                                ' Baseline_fmdb.
                                                If current_fmdb = Baseline_fmdb Then
                                                    base_value = new_val_add
                                                    current_fmdb = Source_fmdb
                                                    new_val_add = get_impact_data_for_map(LID, IID, Add_adopt)

                                                Else
                                                    current_fmdb = Baseline_fmdb
                                                    base_value = get_impact_data_for_map(LID, IID, Add_adopt)
                                                End If
                                                current_fmdb = saved_fmdb

                                                change_value = new_val_add - base_value
                                                ' A zero base gives 0 instead of dividing by zero.
                                                If base_value = 0 Then
                                                    new_val_add = 0
                                                ElseIf base_value < 0 Then
                                                    ' Percentage change from base_value. With
                                                    ' base 20 and new 30 the change is 10, giving 50. A
                                                    ' negative base (time to adopt) flips the sign: base
                                                    ' -20 and new -30 gives -1 * -10 / -20 * 100 = -50.
                                                    new_val_add = -1 * change_value / base_value * 100 ' change in maturity time (time to adopt is negative)
                                                Else
                                                    new_val_add = change_value / base_value * 100
                                                End If

                                            Else
                                                new_val_add = new_val_add
                                            End If
                                        Else
                                            ' Values are made relative to a max/min lookup: 1 is
                                            ' passed for negatives and 2 for positives, and the
                                            ' sign is kept. For example, -5 with a base of -20
                                            ' gives 5 / 20 * 100 = 25, then -25. A value of
                                            ' exactly 0 is written as 0.
                                            If new_val_add < 0 Then
                                                base_value = get_impact_maxmin_for_feature_impact(0, IID, 1, US_WorstBestCase, QuESSA_SE_Baseline, Aggregation_type)
                                                new_val_add = Math.Abs(new_val_add) / Math.Abs(base_value) * 100
                                                new_val_add = -1 * new_val_add
                                            ElseIf new_val_add > 0 Then
                                                base_value = get_impact_maxmin_for_feature_impact(0, IID, 2, US_WorstBestCase, QuESSA_SE_Baseline, Aggregation_type)
                                                ' For IID 135 the value is first divided by the
                                                ' total land from get_land_details(-10) plus
                                                ' get_land_details(-12), and the base is divided by
                                                ' 20000. For example, a value of 50 over 100 land
                                                ' gives 0.5, a base of 40000 gives 2, and the result
                                                ' is 0.5 / 2 * 100 = 25. Zero land gives 0.
                                                If IID = 135 Then
                                                    Dim tot_pas, tot_crops As Double
                                                    Dim total_land As Double
                                                    tot_pas = get_land_details(LID, -10)
                                                    tot_crops = get_land_details(LID, -12)
                                                    total_land = tot_pas + tot_crops
                                                    base_value = base_value / 20000

                                                    If total_land <> 0 Then
                                                        new_val_add = new_val_add / total_land
                                                    Else
                                                        new_val_add = 0
                                                    End If
                                                End If
                                                new_val_add = Math.Abs(new_val_add) / Math.Abs(base_value) * 100
                                            End If
                                        End If

                                        ' The target column name comes from get_DBF_name. The
                                        ' value is written only if the shapefile's table already
                                        ' has that column; no column is ever added.
                                        fname = get_DBF_name(IID)

                                        Dim fname_exists As Object
                                        fname_exists = is_field_in_DBF_file(sAddress, fname)
                                        If IsDBNull(new_val_add) = True Then
                                            new_val_add = 0
                                        End If
                                        If fname_exists = True Then
                                            add_impact_data_to_map_layer(LID, fname, new_val_add, sAddress)
                                        End If
next_v:

                                        ' Exits after the last grid row, including when the last
                                        ' row was skipped through next_v.
                                        If row_cell_v = dgv_impact.Rows.Count - 1 Then Exit Do
                                    Loop

                                End If

                                ' Stops after recs_map map rows have been handled for this layer.
                                If row_map = recs_map Then Exit Do
                                rs_map.MoveNext()
                            Loop
                        End If
                        ' rs_map is closed once per type-1 layer, after all its map rows.
                        rs_map.Close()
                    End If
                End If


                ' Stops after the last layer row; the recordset and database are then closed and
                ' released.
                If row_layer = recs - 1 Then Exit Do
                rs_Layers.MoveNext()
            Loop


        End If


        rs_Layers.Close()
        rs_Layers = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Sets to 0 the cell in column IID_DBFName_data_dictionary(IID) for the shape found by
    ''' get_shape_index_by_LID. It works through the MapWinGIS attribute table and does not use DAO.
    ''' </summary>
    Public Sub clear_impact_data_from_map_layer_for_IID(ByVal LID As Integer, ByVal sfile As String, ByVal IID As Integer) 'This is for thh new shape file version
        Dim fname As Object = IID_DBFName_data_dictionary(IID)

        Dim shp As New MapWinGIS.Shapefile


        shp.Open(sfile)
        ' A table with no fields means there is nothing to clear, and the routine returns at once.
        If shp.NumFields = 0 Then Exit Sub
        Dim SI As Object
        ' SI is the shape (row) index that gets edited; it is looked up by LID in this same file.
        SI = get_shape_index_by_LID(LID, sfile)
        Dim row_field As Object = -1
        Do
            row_field = row_field + 1
            ' The LID and Land name columns are never zeroed, even if the dictionary name matches
            ' one of them.
            If shp.Table.Field(row_field).Name = "LID" Or shp.Table.Field(row_field).Name = "Land name" Then GoTo nxt
            If shp.Table.Field(row_field).Name <> fname Then GoTo nxt
            ' Each matching column gets its own edit session. The column index is looked up again
            ' by name rather than taken from row_field.
            shp.StartEditingTable()
            Dim fld As Object
            fld = get_field_index_from_name(shp, fname)

            shp.EditCellValue(fld, SI, 0)


            shp.StopEditingTable()

nxt:

            ' Exits after the last field. Every field is checked, so each column that matches the
            ' name is zeroed.
            If row_field = shp.NumFields - 1 Then Exit Do

        Loop

        shp.Close()


    End Sub
    ''' <summary>
    ''' Does the same clearing through DAO's dBASE IV driver. One result of get_DBF_short_name is
    ''' opened as the database and the other is used as the table name.
    ''' </summary>
    Public Sub clear_impact_data_from_map_layer_for_IID_OLD(ByVal LID As Integer, ByVal sfile As String, ByVal IID As Integer)
        Dim fname As Object = IID_DBFName_data_dictionary(IID)
        Dim sDBF


        sDBF = get_DBF_short_name(sfile, 2)
        Dim sdbfname As Object

        sdbfname = get_DBF_short_name(sfile, 4)
        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database

        db = dbEngine.OpenDatabase(sDBF, False, False, "dBASE IV;")

        Dim rs_dbf As DAO.Recordset
        ' Only the first record whose LID matches is edited; with no match nothing changes.
        rs_dbf = db.OpenRecordset("Select * From [" & sdbfname & "] where [LID] = " & LID)
        If rs_dbf.EOF = False Then
            Dim no_fields As Object

            no_fields = rs_dbf.Fields.Count
            Dim row_field As Object = -1
            Do
                row_field = row_field + 1
                If rs_dbf.Fields(row_field).Name = "LID" Or rs_dbf.Fields(row_field).Name = "Land name" Then GoTo nxt
                If rs_dbf.Fields(row_field).Name <> fname Then GoTo nxt
                rs_dbf.Edit()
                rs_dbf.Fields(rs_dbf.Fields(row_field).Name).Value = 0
                rs_dbf.Update()
nxt:
                If row_field = no_fields - 1 Then Exit Do

            Loop

        End If
        rs_dbf.Close()
        db.Close()
        db = Nothing

    End Sub
    ''' <summary>
    ''' Writes imp_val into column fname for the shape matched by LID. Any exception is swallowed,
    ''' so the caller cannot tell whether the write happened.
    ''' </summary>
    Public Sub add_impact_data_to_map_layer(ByVal LID As Integer, ByVal fname As String, ByVal imp_val As Double, ByVal sfile As String)  'version that works with newer veron of shapefiles
        Try

            Dim shp As New MapWinGIS.Shapefile
            shp.Open(sfile)
            If shp.NumFields = 0 Then Exit Sub
            Dim SI As Object
            SI = get_shape_index_by_LID(LID, sfile)

            shp.StartEditingTable()
            Dim fld As Object

            fld = get_field_index_from_name(shp, fname)
            ' imp_val arrives as a Double, so the late-bound values from the update routine are
            ' converted at the call.
            shp.EditCellValue(fld, SI, imp_val)
            shp.StopEditingTable()

            shp.Close()


        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Does the same write through DAO's dBASE IV driver, setting the field on the first record
    ''' whose LID matches. Errors are swallowed here as well.
    ''' </summary>
    Public Sub add_impact_data_to_map_layer_OLD(ByVal LID As Integer, ByVal fname As String, ByVal imp_val As Double, ByVal sfile As String)
        Try
            Dim sDBF, sdbfname As Object


            sDBF = get_DBF_short_name(sfile, 2)

            sdbfname = get_DBF_short_name(sfile, 4)
            Dim dbEngine As New DAO.DBEngine
            Dim db As DAO.Database
            db = dbEngine.OpenDatabase(sDBF, False, False, "dBASE IV;")


            Dim rs_dbf As DAO.Recordset
            rs_dbf = db.OpenRecordset("Select * From [" & sdbfname & "] where [LID] = " & LID)
            ' When no record has this LID, nothing is written and the table is closed without
            ' changes.
            If rs_dbf.EOF = False Then
                rs_dbf.Edit()
                rs_dbf.Fields(fname).Value = imp_val
                rs_dbf.Update()
            End If

            rs_dbf.Close()
            db.Close()
            db = Nothing
        Catch ex As Exception

        End Try

    End Sub
End Module
