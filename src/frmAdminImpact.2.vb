Imports MapWinGIS

Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

End Class
