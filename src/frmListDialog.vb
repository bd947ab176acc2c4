''' <summary>
''' Picks one item from ListBox1, filled by the caller, with the prompt in Label1. Label2 holds
''' the mode, which decides what the choice sets:
''' "2" = the member state of the open data file (current_MSID, stored in the file);
''' "3" = a species group, handed back in species_group_selected (-1 when none is chosen).
''' </summary>
Public Class frmListDialog

    Private Sub frmListDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Closing without OK leaves no species group chosen.
        If Label2.Text = "3" Then species_group_selected = -1
        If Me.Location = Point.Empty Then Me.CenterToScreen()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ListBox1.SelectedIndex = -1 Then
            MsgBox("Please select an item from the list.", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        Dim ID As Object = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)
        Select Case Label2.Text
            Case "2"
                ' The member state is kept with the file's other settings, so it holds when the
                ' file is opened again.
                current_MSID = ID
                If current_fmdb <> "" Then store_file_settings(current_fmdb)
            Case "3"
                species_group_selected = ID
        End Select
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex <> -1 Then Button1_Click(sender, New System.EventArgs)
    End Sub

End Class
