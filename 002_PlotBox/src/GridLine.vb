''' <summary>
''' PropertyLine styled as a dark gray dashed line of width 1. The base constructor runs first, so
''' these values replace its solid black default.
''' </summary>
Public Class GridLine
    Inherits PropertyLine
    Public Sub New()
        Try
            Me.PenDashStyle = Drawing2D.DashStyle.Dash
            Me.PenColor = Color.DarkGray
            Me.PenWidth = 1
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
End Class
