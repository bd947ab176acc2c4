''' <summary>
''' The maps of the open project ([M01 Maps]). Open makes the chosen map current_user_map for
''' the caller to open; without a choice current_user_map is left as it was. ToolStripButton6
''' and ToolStripButton18 open the chosen map in the Map Editor or the Map Viewer themselves, and
''' are hidden when the Map Editor is the caller.
''' </summary>
Public Class frmMapsDialog

    Private Sub frmMapsDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Location = Point.Empty Then Me.CenterToScreen()
        load_map_list()
    End Sub

    Private Sub load_map_list()
        Dim DBE As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim i As Object

        ListBox1.Items.Clear()
        If current_project = "" Then
            Label1.Text = "Please open a FEAST project to see its maps."
            Exit Sub
        End If
        DBE = New DAO.DBEngine
        db = DBE.OpenDatabase(current_project, False, False)
        rs = db.OpenRecordset("SELECT * from [M01 Maps]")
        Do While Not rs.EOF
            ListBox1.Items.Add(New clsItemData(rs.Fields("Map name").Value & "", rs.Fields("MapID").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        db = Nothing

        Label1.Text = ListBox1.Items.Count & " maps in " & System.IO.Path.GetFileName(current_project)
        ' The map open now is the one selected to start with.
        For i = 0 To ListBox1.Items.Count - 1
            If CType(ListBox1.Items(i), clsItemData).ItemData = current_user_map Then
                ListBox1.SelectedIndex = i
                Exit For
            End If
        Next
        If ListBox1.SelectedIndex = -1 And ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
    End Sub

    Private Function selected_map() As Integer
        If ListBox1.SelectedIndex = -1 Then
            MsgBox("Please select a map.", MsgBoxStyle.Critical, Me.Text)
            Return 0
        End If
        Return CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim MapID As Integer = selected_map()
        If MapID = 0 Then Exit Sub
        current_user_map = MapID
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex <> -1 Then Button1_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        ' The Map Editor opens the project's current map, so the chosen map is made current first.
        Dim MapID As Integer = selected_map()
        If MapID = 0 Then Exit Sub
        current_user_map = MapID
        set_current_map(MapID)
        Dim gis_form As New frmGIS
        gis_form.Location = Me.Location
        Me.Hide()
        gis_form.ShowDialog()
        Me.Close()
    End Sub

    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        ' The Map Viewer shows a user map in mode 5, as the "map" links of the home page do.
        Dim MapID As Integer = selected_map()
        If MapID = 0 Then Exit Sub
        current_user_map = MapID
        MapViewer_Mode = 5
        MapViewer_Source = 1
        Dim gisgen_form As New frmGISGen
        gisgen_form.Location = Me.Location
        Me.Hide()
        gisgen_form.ShowDialog()
        Me.Close()
    End Sub

    Private Sub set_current_map(ByVal MapID As Integer)
        Dim DBE As DAO.DBEngine
        Dim db As DAO.Database
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        DBE = New DAO.DBEngine
        db = DBE.OpenDatabase(current_project, False, False)
        rs = db.OpenRecordset("SELECT * from [M01 Maps] where [Current] = 'Y'")
        Do While Not rs.EOF
            rs.Edit()
            rs.Fields("Current").Value = "N"
            rs.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        qdf = db.CreateQueryDef("", "PARAMETERS [which_MapID] Long; SELECT * from [M01 Maps] where [MapID] = [which_MapID]")
        qdf.Parameters("which_MapID").Value = MapID
        rs = qdf.OpenRecordset()
        If Not rs.EOF Then
            rs.Edit()
            rs.Fields("Current").Value = "Y"
            rs.Update()
        End If
        rs.Close()
        db.Close()
        db = Nothing
    End Sub

End Class
