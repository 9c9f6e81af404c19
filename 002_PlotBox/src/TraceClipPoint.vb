''' <summary>
''' Holds a point with a reference-point distance, index and order; Clone copies the three numbers
''' and takes Point from Point.ClonePxyz.
''' </summary>
Public Class TraceClipPoint
    Public Point As Pxyz
    Public RefPointDistance As Single
    Public RefPointIndex As Integer
    Public PointOrder As Integer
    Public Function Clone() As TraceClipPoint
        Return New TraceClipPoint With {.Point = Point.ClonePxyz, _
                                        .RefPointDistance = RefPointDistance, _
                                        .RefPointIndex = RefPointIndex, _
                                        .PointOrder = PointOrder}
    End Function
End Class
