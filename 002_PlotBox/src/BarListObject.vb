' Collects bars and keeps the bounding box of their corner points current as each bar is added
' through AddBar. Call ResetMinMax first, since the bounds otherwise start at zero.
Option Explicit On

Public Class BarListObject : Inherits List(Of BarObject)
    Public xMin As Single
    Public xMax As Single
    Public yMin As Single
    Public yMax As Single
    Public TransformedList As List(Of BarObject) = New List(Of BarObject)
    Public Sub AddBar(ByVal NewBar As BarObject)
        Add(NewBar)
        Me.UpdateMinMax(NewBar)
    End Sub
    Public Function LastItem() As BarObject
        ' On an empty list Count - 1 is -1, so Item throws.
        Return Item(Count - 1)
    End Function

    Public Sub ResetMinMax()
        ' Inverted extremes let the first point checked set both bounds of each axis.
        xMin = Single.MaxValue
        xMax = Single.MinValue
        yMin = Single.MaxValue
        yMax = Single.MinValue
    End Sub
    Private Sub UpdateMinMax(ByVal NewBar As BarObject)
        Try

            For Each p As PointF In NewBar.Bar
                If p.X < xMin Then xMin = p.X
                If p.X > xMax Then xMax = p.X
                If p.Y < yMin Then yMin = p.Y
                If p.Y > yMax Then yMax = p.Y
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
End Class
