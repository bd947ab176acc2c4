''' <summary>
''' A point in decimal degrees (WGS84), as the geocoders return it and the maps are centred on.
''' </summary>
Public Class clsLatLon

    Public Latitude As Double
    Public Longitude As Double

    Public Sub New()
    End Sub

    Public Sub New(ByVal lat As Double, ByVal lon As Double)
        Latitude = lat
        Longitude = lon
    End Sub

End Class
