' Stands in for the Extents class of the MapWinGIS ActiveX GIS library: a bounding box.
Namespace MapWinGIS

    Public Class Extents
        Private x_min, y_min, z_min, x_max, y_max, z_max As Double

        Public Sub SetBounds(xMin As Double, yMin As Double, zMin As Double, xMax As Double, yMax As Double, zMax As Double)
            x_min = xMin : y_min = yMin : z_min = zMin
            x_max = xMax : y_max = yMax : z_max = zMax
        End Sub

        Public ReadOnly Property xMin As Double
            Get
                Return x_min
            End Get
        End Property

        Public ReadOnly Property yMin As Double
            Get
                Return y_min
            End Get
        End Property

        Public ReadOnly Property xMax As Double
            Get
                Return x_max
            End Get
        End Property

        Public ReadOnly Property yMax As Double
            Get
                Return y_max
            End Get
        End Property
    End Class

End Namespace
