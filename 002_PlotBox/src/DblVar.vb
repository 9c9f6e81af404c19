''' <summary>
''' Wraps a single Single value in a class, so it passes by reference.
''' </summary>
Public Class DblVar
    Public Val As Single
    Public Sub New()
    End Sub
End Class
