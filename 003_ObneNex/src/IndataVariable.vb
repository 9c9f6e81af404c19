''' <summary>
''' Pairs an input value with its scale factor to SI units and keeps the inverse factor for
''' converting back to display text.
''' </summary>
Public Class IndataVariableList
    Inherits List(Of IndataVariableObject)

End Class
Public Class IndataVariableObject
    Public Val As Double
    Private LocalMultipTextToSI As Double
    Public Property MultipTextToSI() As Double
        Get
            Return LocalMultipTextToSI
        End Get
        Set(ByVal Value As Double)
            LocalMultipTextToSI = Value
            ' Keeps the inverse in step on every set; a factor of 0 gives an infinite inverse, and
            ' before any set both factors are 0, so Val_SI reads 0.
            LocalMultipSIToText = 1 / LocalMultipTextToSI
        End Set
    End Property
    ''' <summary>
    ''' Val in SI units. Example: Val 33 GPa with MultipTextToSI 10^9 gives 3.3E10 Pa.
    ''' </summary>
    Public ReadOnly Property Val_SI() As Double
        Get
            Return Val * LocalMultipTextToSI
        End Get
    End Property
    Private LocalMultipSIToText As Double
    Public ReadOnly Property MultipSIToText() As Double
        Get
            Return LocalMultipSIToText
        End Get
    End Property
End Class
