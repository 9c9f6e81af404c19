''' <summary>
''' A PropertyPoint with two clipping flags, PointOutSideBounds and IsBoundCrossPoint, both False
''' once the standard settings have run. CloneTracePoint builds a new point carrying the
''' coordinates, marker and pen style, visibility flags, name and both flags. If that copy throws,
''' the error is shown and the original instance itself is returned.
''' </summary>
Public Class TracePoint
    Inherits PropertyPoint
    Public PointOutSideBounds As Boolean
    Public IsBoundCrossPoint As Boolean
    Public Sub New()
        Try
            SetStandardSettings()
            Settings()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub Settings()
        PointOutSideBounds = False
        IsBoundCrossPoint = False
    End Sub
    Public Function CloneTracePoint() As TracePoint
        Dim D As TracePoint
        Try
            D = New TracePoint With {.X = Me.X, .Y = Me.Y, .Z = Me.Z, .MarkerPen = Me.MarkerPen, .PenDashStyle = Me.PenDashStyle, .MarkerColor = Me.MarkerColor, .PenWidth = Me.PenWidth, .MarkerWillBeDrawn = Me.MarkerWillBeDrawn, .NameWillBeDrawn = Me.NameWillBeDrawn, .Name = Me.Name, .PointOutSideBounds = Me.PointOutSideBounds, .IsBoundCrossPoint = Me.IsBoundCrossPoint}
        Catch ex As Exception
            ErrorMessageBox(ex)
            D = Me
        End Try
        Return D
    End Function
End Class
