''' <summary>
''' Adds nothing to PropertyLine; its constructor runs an empty Settings routine.
''' </summary>
Public Class PbPolyLine
    Inherits PropertyLine
    Sub New()
        Settings()
    End Sub
    Private Sub Settings()

    End Sub

End Class
