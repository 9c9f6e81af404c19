''' <summary>
''' A PropertyLine that adds only one Single field, AxisValue.
''' </summary>
Public Class TickLine
    Inherits PropertyLine
    Public AxisValue As Single
    Public Sub New()
    End Sub
End Class
