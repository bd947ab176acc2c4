' Stands in for the Point class of the MapWinGIS ActiveX GIS library: one vertex of a shape.
Namespace MapWinGIS

    Public Class Point
        Public Property x As Double
        Public Property y As Double
    End Class

End Namespace
