' Searches the open biodiversity monitoring Access file using DAO, driven by the first row of an
' input grid whose column names act as filters, and copies each matching record into an output
' grid. The SQL is built in fixed order: a name LIKE clause, exact-match clauses for generic
' columns, then year range, species group, IUCN status and source clauses, each ANDed on. The
' species group clause is produced by get_species_group_SQL_recursive against a second database,
' and the multi-value clauses by create_multifilter_sql. The status label and progress bar report
' progress and are reset at the end.
Partial Module modGetDataUser
#Region "Search data"
    Public Sub biomon_data_search_using_grid(ByVal dgv_in As DataGridView, ByVal dgv_out As DataGridView, ByVal TSLabel As ToolStripStatusLabel, ByVal pgr As ToolStripProgressBar, ByVal alldata As Boolean)
        ' With no current file path the search stops before any database is opened or any grid is
        ' touched.
        If current_BMDB = "" Then
            MsgBox("No biodiversity monitoring data file is open. Please open a file to be able to search for biodiversity monitoring records.", MsgBoxStyle.Critical, "Cannot search for data")
            Exit Sub
        End If

        TSLabel.Text = "Searching database..."
        pgr.Value = 0
        ' DoEvents lets the status label and progress bar repaint before the query blocks the UI
        ' thread.
        System.Windows.Forms.Application.DoEvents()

        Dim i
        Dim sql, condition, sp_name
        Dim year_start, year_end

        Dim ru As DAO.Recordset

        year_start = Nothing : year_end = Nothing

        Dim dbe As New DAO.DBEngine
        Dim rdb As DAO.Database

        Dim index, total&
        Dim rut As Long

        rdb = dbe.OpenDatabase(current_BMDB, False, False)

        sp_name = ""

        ' Only row 0 of dgv_in is read; each column name is the filter key and that row's cell is
        ' its value.
        If dgv_in.Columns.Count > 0 Then
            i = -1
            Do
                i = i + 1
                If dgv_in.Columns.Item(i).name = "Scientific or common name" Then
                    sp_name = dgv_in.Rows(0).Cells.Item(i).value
                End If
                If i = dgv_in.Columns.Count - 1 Then Exit Do
            Loop
        End If

        ' Jet LIKE uses * as wildcard, so the name matches anywhere in either field. If no name
        ' column exists, sp_name stays "" and the pattern becomes '**', which matches any record
        ' with a non-null Species or Common name. Single quotes are doubled so names such as
        ' O'Brien stay inside the literal.
        sql = "SELECT * from [BioMonData] where ([Species] like '*" & Replace(sp_name & "", "'", "''") & "*' or [Common name] like '*" & Replace(sp_name & "", "'", "''") & "*')"

        If dgv_in.Columns.Count > 0 Then
            condition = ""
            i = -1
            Do
                i = i + 1
                ' Any column not in this list is taken as a field of the same name and matched
                ' exactly, e.g. a column Latitude holding 12 adds " and [Latitude] = '12'".
                If dgv_in.Columns.Item(i).name <> "Year (start)" And dgv_in.Columns.Item(i).name <> "Year (end)" And dgv_in.Columns.Item(i).name <> "Scientific or common name" And dgv_in.Columns.Item(i).name <> "Species group" And dgv_in.Columns.Item(i).name <> "Source" And dgv_in.Columns.Item(i).name <> "IUCN status" Then
                    condition = condition & " and " & "[" & dgv_in.Columns.Item(i).name & "] = '" & Replace(dgv_in.Rows(0).Cells.Item(i).value & "", "'", "''") & "'"
                End If

                If i = dgv_in.Columns.Count - 1 Then Exit Do
            Loop
            sql = sql & condition

            'add search by time, taxonomy, IUCN status, data source ----------------------------------------
            i = -1
            Do
                i = i + 1
                Select Case dgv_in.Columns.Item(i).name
                    Case "Year (start)" : year_start = dgv_in.Rows(0).Cells.Item(i).value
                    Case "Year (end)" : year_end = dgv_in.Rows(0).Cells.Item(i).value
                End Select
                If i = dgv_in.Columns.Count - 1 Then Exit Do
            Loop

            ' The year clause is added only when both bounds are numeric; with start 2001 and end
            ' 2001 it becomes [Year] = 2001, with 2001 and 2005 it becomes an inclusive range.
            If IsNumeric(year_start) = True And IsNumeric(year_end) = True Then
                If year_start = year_end Then
                    sql = sql & " and ([Year] = " & year_start & ")"
                Else
                    sql = sql & " and ([Year] >= " & year_start & " and [Year] <= " & year_end & ")"
                End If
            End If

            i = -1
            Do
                i = i + 1
                If dgv_in.Columns.Item(i).name = "Species group" Then
                    ' The cell value is converted to Integer here, so a non-numeric species group
                    ' value makes this line throw.
                    Dim sp_id As Integer = dgv_in.Rows(0).Cells.Item(i).value
                    Dim dbe1 As New DAO.DBEngine
                    ' The species group SQL comes from a separate database, which is opened and
                    ' closed around the single call.
                    Dim rdb1 As DAO.Database = dbe1.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
                    Dim sp_sql = get_species_group_SQL_recursive(rdb1, sp_id, "")
                    rdb1.Close()
                    rdb1 = Nothing
                    sql = sql & " AND (" & sp_sql & ")"
                End If
                If i = dgv_in.Columns.Count - 1 Then Exit Do
            Loop

            ' After this loop i is reused as the column index: Exit Do leaves it on the IUCN
            ' status column, and when no such column exists iucn stays False so the leftover i is
            ' never read.
            Dim iucn As Boolean = False
            i = -1
            Do
                i = i + 1
                If dgv_in.Columns.Item(i).name = "IUCN status" Then
                    iucn = True
                    Exit Do
                End If
                If i = dgv_in.Columns.Count - 1 Then Exit Do
            Loop
            If iucn = True Then
                ' The cell value is passed as is to create_multifilter_sql, which returns the
                ' clause text for the IUCN status field.
                Dim iucn_sql = create_multifilter_sql(dgv_in.Rows(0).Cells.Item(i).value, "IUCN status")
                sql = sql & " AND (" & iucn_sql & ")"
            End If

            Dim inst As Boolean = False
            i = -1
            Do
                i = i + 1
                If dgv_in.Columns.Item(i).name = "Source" Then
                    inst = True
                    Exit Do
                End If
                If i = dgv_in.Columns.Count - 1 Then Exit Do
            Loop
            If inst = True Then
                ' The Source column filters on the Institution field, not on a field named Source.
                Dim inst_sql = create_multifilter_sql(dgv_in.Rows(0).Cells.Item(i).value, "Institution")
                sql = sql & " AND (" & inst_sql & ")"
            End If
        End If
        'add search by time, taxonomy, IUCN status, data source ----------------------------------------

        ru = rdb.OpenRecordset(sql) 'Execute an sql query and it will be assigned to our recordset (below)

        If ru.EOF = True Then
            'do nothing
        Else
            ' DAO reports an accurate RecordCount only after moving to the last record, so the
            ' cursor goes to the end and back before the count sets the progress bar maximum.
            ru.MoveLast(0)
            total = ru.RecordCount
            ru.MoveFirst()
            pgr.Maximum = total
            rut = 0

            Do
                rut = rut + 1
                ' Rows are appended to whatever dgv_out already holds; the output grid must
                ' already define every column named below.
                dgv_out.Rows.Add()
                index = dgv_out.Rows.Count - 1

                dgv_out.Rows(index).Cells("BID").Value = ru.Fields("BID").Value
                ' Null fields are skipped so their cells keep the new row's default value instead
                ' of DBNull; BID is copied unconditionally.
                If IsDBNull(ru.Fields("Species").Value) = False Then dgv_out.Rows(index).Cells("Species").Value = ru.Fields("Species").Value
                If IsDBNull(ru.Fields("Common name").Value) = False Then dgv_out.Rows(index).Cells("Common name").Value = ru.Fields("Common name").Value
                If IsDBNull(ru.Fields("Species group").Value) = False Then dgv_out.Rows(index).Cells("Species group").Value = ru.Fields("Species group").Value
                If IsDBNull(ru.Fields("IUCN Status").Value) = False Then dgv_out.Rows(index).Cells("IUCN Status").Value = ru.Fields("IUCN Status").Value
                If IsDBNull(ru.Fields("Latitude").Value) = False Then dgv_out.Rows(index).Cells("Latitude").Value = ru.Fields("Latitude").Value
                If IsDBNull(ru.Fields("Longitude").Value) = False Then dgv_out.Rows(index).Cells("Longitude").Value = ru.Fields("Longitude").Value
                If IsDBNull(ru.Fields("Year").Value) = False Then dgv_out.Rows(index).Cells("Year").Value = ru.Fields("Year").Value
                If IsDBNull(ru.Fields("nubkey").Value) = False Then dgv_out.Rows(index).Cells("nubkey").Value = ru.Fields("nubkey").Value
                If IsDBNull(ru.Fields("Institution").Value) = False Then dgv_out.Rows(index).Cells("Institution").Value = ru.Fields("Institution").Value
                If IsDBNull(ru.Fields("Kingdom").Value) = False Then dgv_out.Rows(index).Cells("Kingdom").Value = ru.Fields("Kingdom").Value
                If IsDBNull(ru.Fields("Phylum").Value) = False Then dgv_out.Rows(index).Cells("Phylum").Value = ru.Fields("Phylum").Value
                If IsDBNull(ru.Fields("Class").Value) = False Then dgv_out.Rows(index).Cells("Class").Value = ru.Fields("Class").Value
                If IsDBNull(ru.Fields("Order").Value) = False Then dgv_out.Rows(index).Cells("Order").Value = ru.Fields("Order").Value
                If IsDBNull(ru.Fields("Family").Value) = False Then dgv_out.Rows(index).Cells("Family").Value = ru.Fields("Family").Value
                If IsDBNull(ru.Fields("Genus").Value) = False Then dgv_out.Rows(index).Cells("Genus").Value = ru.Fields("Genus").Value
                If IsDBNull(ru.Fields("SGID").Value) = False Then dgv_out.Rows(index).Cells("SGID").Value = ru.Fields("SGID").Value

                pgr.Value = rut
                ' The loop ends on the counted total before MoveNext, so the cursor never moves
                ' past the last record.
                If rut = total Then Exit Do
                ru.MoveNext()
            Loop
            dgv_out.Columns("Species").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End If
        ' Both the recordset and the database are closed whether or not any rows matched.
        ru.Close()
        rdb.Close()

        TSLabel.Text = "Status"
        pgr.Value = 0

        ru = Nothing
        rdb = Nothing
    End Sub
#End Region

End Module
