' Part of a Windows Forms form holding a new DataGridView field; its constructor only calls
' InitializeComponent.
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    Private MemCatSettingsGrid As New System.Windows.Forms.DataGridView

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
