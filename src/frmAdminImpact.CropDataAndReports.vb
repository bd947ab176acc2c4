' Fills and refreshes the impact-editing grids of the admin form from the Access database at efadb
' through DAO, and writes the displayed impact grid out as an HTML report. Each grid routine takes
' its keys from the toolbar combo boxes, ListBox1 and the current grid cells, then runs one query
' per grid row. Any value it finds goes into that row's "Value" or "Score" cell before the
' database is closed. get_crop_data serves the two copy buttons by turning a PID/CID pair into a
' CropID and handing it to get_crop_details. The last two toolbar handlers forward to the matching
' menu handlers.
Imports DAO

Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a class code from each ImpactGrid row's parameter cells and looks up the stored
    ''' factor value for that code; both combo boxes and ListBox1 need a selection or the casts
    ''' fail.
    ''' </summary>
    Private Sub reload_lookup_data()

        Dim fid As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        Dim iid As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        Dim factor_id As Object = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData) 'the factor-id (fid) from the element-based things (FID, IID, fid combo) listed on left
        Dim sql As String
        Dim rs As DAO.Recordset
        Dim i, j, k, n, ncols, class_code As Object

        Dim myworkspace As DAO.DBEngine
        Dim mydatabase As DAO.Database
        myworkspace = New DBEngine
        ' One connection serves every row's query and is closed after the loop.
        mydatabase = myworkspace.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")

        Cursor.Current = Cursors.WaitCursor


        ' j starts at -1 and is incremented first, so the first pass handles row 0, and the loop
        ' ends after the last row index; the body always runs once, so it expects at least one
        ' row.
        j = -1
        Do
            j = j + 1
            'idenitfy the column to find the class code (-1 because last column is empty)
            ncols = ImpactGrid.Columns.Count - 2
            ' A VB array declared with upper bound ncols has ncols+1 slots, one fewer than the
            ' column count, which leaves room for every column except one skipped value column.
            Dim nparam_val(ncols) As Integer
            Dim desc As Object
            i = -1
            n = -1
            Do
                i = i + 1
                desc = ImpactGrid.Columns.Item(i).Name
                ' Only columns not named "Value" or "Single value" count, and n packs them into
                ' nparam_val from index 0.
                If (desc <> "Single value") And (desc <> "Value") Then
                    n = n + 1
                    Dim temp As Object
                    temp = ImpactGrid.Rows(j).Cells.Item(i).value   'reversed col and row indices. only way that works.
                    ' The cell value converts to Integer on assignment, so an empty cell (Nothing)
                    ' stores 0.
                    nparam_val(n) = temp
                End If
                If (i = ImpactGrid.Columns.Count - 1) Then
                    Exit Do
                End If
            Loop
            ' Sorting makes the code independent of column order: cells 3, 1, 2 give "1-2-3", and
            ' any unfilled slots stay 0 and sort first, as in "0-1-2".
            Array.Sort(nparam_val)
            class_code = ""
            For k = 0 To ncols
                If class_code <> "" Then
                    class_code = class_code & "-"
                End If
                class_code = class_code & nparam_val(k)
            Next

            ' Matches on feature, impact, factor and class code; only the first row is used, and
            ' with no match the Value cell keeps what it had.
            sql = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] " &
                  "where [FID] = " & fid & " and [IID] = " & iid & " and [Factor ID] = " & factor_id & " and [ClassCode] = '" & class_code & "'"
            rs = mydatabase.OpenRecordset(sql)
            If Not rs.EOF Then
                ImpactGrid.Rows(j).Cells("Value").Value = rs.Fields("Value").Value
            End If
            rs.Close()

            If j = ImpactGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        ImpactGrid.Visible = True
        mydatabase.Close()
        mydatabase = Nothing
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' For the current ImpactGrid column, the column name is read as the PID and each row's cell as
    ''' the CID; the crop data of type tp goes into "Value". A filled cell is kept when the lookup
    ''' returns Nothing, but an empty cell takes the result even then. A non-numeric column name
    ''' makes CInt throw.
    ''' </summary>
    Private Sub ToolStripButton38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton38.Click
        'sets the value of all cells in a column to the value stored in the first cell.
        Dim crop_data, i, c As Object
        Dim PID, CID, tp As Object
        tp = CInt(CType(ToolStripComboBox3.SelectedItem, clsItemData).ItemData)    'the tp
        c = ImpactGrid.CurrentCell.ColumnIndex
        i = -1
        Do
            i = i + 1
            CID = ImpactGrid.Rows(i).Cells.Item(c).value
            PID = CInt(ImpactGrid.Columns.Item(c).Name)
            crop_data = get_crop_data(PID, CID, tp)
            If Not IsNothing(ImpactGrid.Rows(i).Cells("Value").Value) Then
                If Not IsNothing(crop_data) Then
                    ImpactGrid.Rows(i).Cells("Value").Value = crop_data
                End If
            Else
                ImpactGrid.Rows(i).Cells("Value").Value = crop_data
            End If

            If i = ImpactGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Two steps: the P05 link table turns PID/CID into a CropID, and a nonzero CropID is passed
    ''' with tp to get_crop_details. The result is Nothing when no link row exists or CropID is 0.
    ''' Each call opens and closes its own connection, so the copy buttons do this once per grid
    ''' row.
    ''' </summary>
    Private Function get_crop_data(ByVal PID As Object, ByVal CID As Object, ByVal tp As Object)
        'gets titles (TID), and scores for PID (tp = 2), and weights for PID of CID
        'for any given PID for a CID
        'PID screens for tp. tp = 1 (titles), 2 (scores), 3 (weights)

        Dim crop_data As Object = Nothing
        Dim CropID As Object
        Dim myWS As Object
        Dim myDB As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset

        myWS = New DAO.DBEngine

        myDB = myWS.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")

        CropID = 0
        ' CLng converts both keys before they are joined into the SQL, so a non-numeric value
        ' throws here; only the first matching link row is read.
        sql = "SELECT * from [P05 CropID-PID-CID links] where [PID] = " & CLng(PID) & " and [CID] =" & CLng(CID)
        rs = myDB.OpenRecordset(sql)
        If Not rs.EOF Then
            CropID = rs.Fields("CropID").Value
        End If
        rs.Close()

        If CropID <> 0 Then
            crop_data = get_crop_details(CropID, tp) 'in modGetDataCore
        End If

        myDB.Close()
        myDB = Nothing

        Return crop_data
    End Function

    ''' <summary>
    ''' Works like ToolStripButton38 but on ClassScoreGrid: the PID comes from the selected
    ''' ParameterWeightGrid row, the CID from column 0 of each row, and results go into "Score"
    ''' under the same keep-if-filled rule.
    ''' </summary>
    Private Sub ToolStripButton39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton39.Click
        'sets the value of all cells in a column to the value stored in the first cell - classes, but parameter value-dependent.
        Dim CID, i, c, PID, currow, tp, crop_data As Object
        tp = CInt(CType(ToolStripComboBox4.SelectedItem, clsItemData).ItemData)    'the tp - whether it's a title, score, or weight
        currow = ParameterWeightGrid.CurrentCell.RowIndex
        PID = ParameterWeightGrid.Rows(currow).Cells("PID").Value
        c = ClassScoreGrid.CurrentCell.ColumnIndex
        i = -1
        Do
            i = i + 1
            CID = ClassScoreGrid.Rows(i).Cells.Item(0).value
            crop_data = get_crop_data(PID, CID, tp)
            If Not IsNothing(ClassScoreGrid.Rows(i).Cells("Score").Value) Then
                If Not IsNothing(crop_data) Then
                    ClassScoreGrid.Rows(i).Cells("Score").Value = crop_data
                End If
            Else
                ClassScoreGrid.Rows(i).Cells("Score").Value = crop_data
            End If

            If i = ClassScoreGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub

    Private Sub ShowInactiveImpactsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowInactiveImpactsToolStripMenuItem.Click
        ' Only flips the check mark; ToolStripButton16 reuses this handler.
        ShowInactiveImpactsToolStripMenuItem.Checked = Not ShowInactiveImpactsToolStripMenuItem.Checked
    End Sub

    Private Sub HTMLFactorUseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HTMLFactorUseToolStripMenuItem.Click
        'writes the impacts that use the selected factor
        html_factor_use(ListBox1) 'in modReports
    End Sub

    ''' <summary>
    ''' For each class row, the chain runs selected PID plus row CID to CropID, then that CropID to
    ''' its CID under PID 58, then that CID with FID and IID to a Score in the I08 table. The result
    ''' is written with the same keep-if-filled rule.
    ''' </summary>
    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        'refresh impacts table, score screen

        Dim sql As String
        Dim rs As DAO.Recordset
        Dim i, FID, IID, PID, currow, CID, curcol, cv, CropID, CID1 As Object
        Dim myworkspace As Object
        Dim mydatabase As DAO.Database

        FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        IID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)

        Dim tp As Object = CInt(CType(ToolStripComboBox4.SelectedItem, clsItemData).ItemData)
        currow = ParameterWeightGrid.CurrentCell.RowIndex
        PID = ParameterWeightGrid.Rows(currow).Cells("PID").Value

        curcol = ClassScoreGrid.CurrentCell.ColumnIndex

        myworkspace = New DBEngine

        mydatabase = myworkspace.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        i = -1
        Do
            i = i + 1
            CID = ClassScoreGrid.Rows(i).Cells.Item(0).value
            ' Reset for each row so that a score found for one row never carries into the next.
            cv = Nothing
            CropID = 0
            sql = "SELECT * from [P05 CropID-PID-CID links] where [PID] = " & CLng(PID) & " and [CID] =" & CLng(CID)
            rs = mydatabase.OpenRecordset(sql)
            If Not rs.EOF Then
                CropID = rs.Fields("CropID").Value
            End If
            rs.Close()
            If CropID <> 0 Then
                'redo this for the crop id associated with the crop name above.
                sql = "SELECT * from [P05 CropID-PID-CID links] where [PID] = 58 and [CropID] =" & CropID
                rs = mydatabase.OpenRecordset(sql)
                CID1 = 0
                If Not rs.EOF Then
                    CID1 = rs.Fields("CID").Value
                End If
                rs.Close()
                ' 0 marks "not found" for both CropID and CID1, and either one stops the chain and
                ' leaves cv Nothing.
                If CID1 <> 0 Then
                    sql = "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [PID] = 58 and [CID] = " & CID1 & " and [FID] = " & FID & " and [IID] = " & IID
                    rs = mydatabase.OpenRecordset(sql)
                    If Not rs.EOF Then
                        cv = rs.Fields("Score").Value
                    End If
                    rs.Close()
                End If
            End If
            ' A filled Score cell is kept when no score was found; an empty one is set to cv even
            ' when cv is Nothing.
            If Not IsNothing(ClassScoreGrid.Rows(i).Cells("Score").Value) Then
                If Not IsNothing(cv) Then
                    ClassScoreGrid.Rows(i).Cells("Score").Value = cv
                End If
            Else
                ClassScoreGrid.Rows(i).Cells("Score").Value = cv
            End If
            If i = ClassScoreGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        mydatabase.Close()
        mydatabase = Nothing

        Exit Sub

    End Sub

    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        'saves the currently displayed metamodel grid
        Cursor.Current = Cursors.WaitCursor
        Dim FID As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        Dim IID As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        Dim FctrID As Object = CType(ListBox1.SelectedItem, clsItemData).ItemData
        Dim feature_name As Object = ToolStripComboBox1.SelectedItem.ToString
        Dim impact_name As Object = ToolStripComboBox2.SelectedItem.ToString
        Dim factor_name As Object = ListBox1.SelectedItem.ToString


        ' The report always has this one name under LAD_path, so each save overwrites the previous
        ' report.
        Dim outfile_name As String = LAD_path & "\impact_factor_values.htm"
        ' Using closes and flushes the writer before the browser is launched below, so the file is
        ' complete when it is opened.
        Using finalfile As New System.IO.StreamWriter(outfile_name)
            General_header(finalfile, "report")
            finalfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            finalfile.WriteLine("<h1>Parameters and factor scores</h1>")
            finalfile.WriteLine("<h2>Feature: " & feature_name & "<br>")
            finalfile.WriteLine("<h2>Impact: " & impact_name & "<br>")
            finalfile.WriteLine("<h2>Factor: " & factor_name & "</h2>")

            metamodel_grid_add_names()

            ' The table is written from ImpactGrid's current contents, after the feature, impact
            ' and factor headings.
            html_grid(finalfile, ImpactGrid)
            finalfile.WriteLine("</div>")

            Endrep(finalfile)

        End Using
        Cursor.Current = Cursors.Default
        Dim myProcess As New Process()
        Dim myProcessStartInfo As New ProcessStartInfo(outfile_name)
        ' Shell execution is what lets a document path open in its associated program; without it,
        ' Start would try to run the .htm file as an executable.
        myProcessStartInfo.UseShellExecute = True
        myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
        myProcess.StartInfo = myProcessStartInfo
        myProcess.Start()

        Exit Sub


    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        ' The toolbar copy of Options > Show inactive impacts.
        ShowInactiveImpactsToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        ' The toolbar copy of Tools > HTML factor use.
        HTMLFactorUseToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

End Class
