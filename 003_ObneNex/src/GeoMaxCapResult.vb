''' <summary>
''' Plain list of points, each pairing a maximum geotechnical axial capacity with a TC value.
''' </summary>
Public Class GeoMaxCapResult
    Inherits List(Of GeoMaxCapPoint)

End Class
Public Class GeoMaxCapPoint
    Public NGeoMax As Double
    Public TCGeoValue As Double
    Sub New()
    End Sub
End Class
