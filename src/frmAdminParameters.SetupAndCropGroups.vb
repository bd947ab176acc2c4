' Sets up the parameters admin form when it loads. It sizes the form to the screen and fills the
' parameter grid, the map combo box, the crop group list, two class filter combo boxes and the
' factor list, and it builds two name/value grids. crop_groups and crops_in_group each open the
' database in efadb through a new DAO engine, read one table and close the database again. Each
' fills a ListBox with clsItemData entries that pair a display name with a CID. skipflag is set to
' 1 for the whole load and cleared only at its end.
Partial Public Class frmAdminParameters
    Inherits System.Windows.Forms.Form

    Private Sub frmAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' skipflag stays 1 while every list, grid and combo box below is filled, including the
        ' SelectedIndex assignments, and goes back to 0 only after Factor_list returns.
        skipflag = 1

        ' The form takes the primary screen less 120 pixels each way and sits at (60, 60), leaving
        ' a 60-pixel margin on every side; on a 1920x1080 screen it is 1800x960 and its right edge
        ' falls at 1860.
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 120
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 120
        Me.Location = New System.Drawing.Point(60, 60)


        parameter_list_grid(ParamGrid)
        map_list_ToolStripComboBox(ToolStripComboBox3)
        crop_groups()
        setup_CropDetailsGrid()

        'crops list sorted by class 
        ToolStripComboBox1.Items.Add(New clsItemData("All", 0))
        ToolStripComboBox1.Items.Add(New clsItemData("Production", 1))
        ToolStripComboBox1.Items.Add(New clsItemData("Cover", 2))
        ToolStripComboBox1.SelectedIndex = 0

        ' The second combo box gets the same three classes with the same values 0, 1 and 2, and
        ' both boxes start on All at index 0.
        ToolStripComboBox2.Items.Add(New clsItemData("All", 0))
        ToolStripComboBox2.Items.Add(New clsItemData("Production", 1))
        ToolStripComboBox2.Items.Add(New clsItemData("Cover", 2))
        ToolStripComboBox2.SelectedIndex = 0

        setup_EqFactorsDetailsGrid()

        Factor_list(ListBox1, "", "", False, 0, 0)


        skipflag = 0

    End Sub

    ''' <summary>
    ''' Builds the crop details grid: one row per editable field of [P04 Crops]. The Parameter cell
    ''' is the field name that crop_info_display reads and save_crop_data writes, so a label here
    ''' must match a field exactly.
    ''' </summary>
    Private Sub setup_CropDetailsGrid()
        Dim rowindex
        CropDetailsGrid.Rows.Clear()
        CropDetailsGrid.Columns.Clear()
        CropDetailsGrid.Columns.Add("Parameter", "Parameter")
        CropDetailsGrid.Columns.Add("Value", "Value")
        ' Only the Value column accepts edits, so the field names in the Parameter column stay
        ' exactly as written.
        CropDetailsGrid.Columns("Parameter").ReadOnly = True

        For Each fldname In New String() {"Scientific name", "Common name", "Production", "Cover", "N Fix", "N uptake", "C factor"}
            CropDetailsGrid.Rows.Add()
            rowindex = CropDetailsGrid.Rows.Count - 1
            CropDetailsGrid.Rows(rowindex).Cells("Parameter").Value = fldname
        Next

        CropDetailsGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        CropDetailsGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>
    ''' Builds the equation factor details grid, one row per field of [I02 Impact Equation Factors
    ''' List] that can be edited. load_EqFactorsDetailsGrid and save_EqFactor_details use the
    ''' Parameter cell as the field name.
    ''' </summary>
    Private Sub setup_EqFactorsDetailsGrid()
        Dim rowindex
        EqFactorsDetailsGrid.Rows.Clear()
        EqFactorsDetailsGrid.Columns.Clear()
        EqFactorsDetailsGrid.Columns.Add("Parameter", "Parameter")
        EqFactorsDetailsGrid.Columns.Add("Value", "Value")
        EqFactorsDetailsGrid.Columns("Parameter").ReadOnly = True

        For Each fldname In New String() {"Factor name", "Best case direction", "Best or worst only"}
            EqFactorsDetailsGrid.Rows.Add()
            rowindex = EqFactorsDetailsGrid.Rows.Count - 1
            EqFactorsDetailsGrid.Rows(rowindex).Cells("Parameter").Value = fldname
        Next

        EqFactorsDetailsGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        EqFactorsDetailsGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub crop_groups()
        Dim sql As String
        Dim db As DAO.Database
        ' A new DBEngine and connection are opened on every call and closed after the list is
        ' filled.
        Dim wrks As DAO.DBEngine = New DAO.DBEngine

        Dim rs As DAO.Recordset
        Dim records As Object
        Dim i As Object

        db = wrks.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [P01 Parameters]"
        rs = db.OpenRecordset(sql)
        If Not rs.EOF Then rs.MoveLast()
        records = rs.RecordCount
        rs.Close()

        ' Only classes whose PID is 106 are listed; ListBox3 is cleared first so a repeat call
        ' does not duplicate entries.
        sql = "SELECT * from [P02 Parameter classes] where [PID] = 106"
        rs = db.OpenRecordset(sql)

        ListBox3.Items.Clear()

        ' DAO counts only the records it has visited, so the recordset moves to its last row
        ' before RecordCount is read and back to the first for the loop; an empty result skips
        ' both moves and leaves records at 0, so no items are added.
        If Not rs.EOF Then rs.MoveLast()
        records = rs.RecordCount
        If records > 0 Then rs.MoveFirst()
        For i = 1 To records
            ' Each entry shows the Class name and carries the CID as its value.
            ListBox3.Items.Add(New clsItemData(rs.Fields("Class name").Value, rs.Fields("CID").Value))
            rs.MoveNext()
        Next

        'clean up
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Fills lst with the rows of [P06 Crop groups] that match all three of PID, GCID and PID
    ''' grouped; the integers are joined straight into the SQL text.
    ''' </summary>
    Private Sub crops_in_group(ByVal PID As Integer, ByVal GCID As Integer, ByVal PID_grouped As Integer, ByVal lst As ListBox)
        Dim sql As String
        Dim db As DAO.Database
        Dim wrks As DAO.DBEngine = New DAO.DBEngine

        Dim rs As DAO.Recordset
        Dim records As Object
        Dim i As Object

        db = wrks.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [P06 Crop groups] where [PID] = " & PID & " and [GCID] = " & GCID & _
              " and [PID grouped] = " & PID_grouped

        rs = db.OpenRecordset(sql)

        ' The list is cleared before reading, so with no matching rows it stays empty and the loop
        ' never runs.
        lst.Items.Clear()


        If rs.EOF = False Then
            rs.MoveLast()
            records = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To records
                ' The label comes from parameter_class_from_ID called with 106, the row's CID and
                ' 1, while the CID itself is kept as the item value, in the same form as the
                ' entries crop_groups builds.
                lst.Items.Add(New clsItemData(parameter_class_from_ID(106, rs.Fields("CID").Value, 1), rs.Fields("CID").Value))
                rs.MoveNext()
            Next
        End If

        'clean up
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

End Class
