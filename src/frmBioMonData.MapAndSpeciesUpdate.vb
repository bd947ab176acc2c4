' Opens the GIS viewer in biomonitoring-editor mode while this form stays hidden, and forwards the
' species-database menu item to the update routine.
Partial Public Class frmBioMonData
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs) Handles ToolStripButton11.Click
        Try
            MapViewer_Mode = MapViewerMode.BioMonEditor
            MapViewer_Source = MapViewerDataLocationOf.Biomonitoring
            Dim g As New frmGISGen
            ' Places the viewer where this form was, since this form is hidden while the viewer is
            ' open.
            g.Location = Location
            Me.Hide()
            g.ShowDialog()
            Me.Show()
        Catch ex As Exception
            ' Shows the hidden form again if anything fails, so an error does not leave it
            ' invisible.
            Me.Show()
            System.Windows.Forms.MessageBox.Show(Me, ex.Message, Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub UpdateSpeciesDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateSpeciesDatabaseToolStripMenuItem.Click
        Admin_Update_species_database()
    End Sub
End Class
