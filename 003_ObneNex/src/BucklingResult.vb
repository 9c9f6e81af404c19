Public Class BucklingPoint
    Public y0 As Double
    Public QuoteYbdY0 As Double
    Public Alfa As Double
    Public FiOfAlfa As Double
    Public Pk As Double
    Public M As Double
    Sub New()
    End Sub
End Class
Public Class BucklingResult
    Inherits List(Of BucklingPoint)
    Public MaxPAndCorrespondingM As New BucklingPoint
    ''' <summary>
    ''' The first point after Clear starts the maximum anew, so a new calculation keeps no maximum
    ''' of the one before it.
    ''' </summary>
    Sub AddAndUpdateMax(ByVal Pnt As BucklingPoint)
        Me.Add(Pnt)
        If Count = 1 OrElse Pnt.Pk > MaxPAndCorrespondingM.Pk Then
            MaxPAndCorrespondingM = Pnt
        End If
    End Sub
End Class
