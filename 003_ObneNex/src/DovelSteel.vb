''' <summary>
''' Defines the dowel steel catalogue. Each DovelSteel stores its diameter, yield strength and
''' ultimate strength as given and scales them on read by 0.001 and 10^6, so millimetre and
''' megapascal inputs read back in metres and pascals. DovelSteels preloads five entries and looks
''' strengths up by a diameter given in millimetres.
''' </summary>
Public Class DovelSteel
    Private _Dy0 As Double
    Private _Fy As Double
    Private _Fu As Double

    Sub New(ByVal Dy0 As Double, ByVal Fy As Double, Fu As Double)
        _Dy0 = Dy0
        _Fy = Fy
        _Fu = Fu
    End Sub
    Friend ReadOnly Property Dy0() As Double
        Get
            Return _Dy0 * 0.001
        End Get
    End Property
    Friend ReadOnly Property Fy() As Double
        Get
            Return _Fy * 10 ^ 6
        End Get
    End Property
    Friend ReadOnly Property Fu() As Double
        Get
            Return _Fu * 10 ^ 6
        End Get
    End Property
End Class
Public Class DovelSteels
    Inherits List(Of DovelSteel)

    Sub New()
        LoadList()
    End Sub
    Private Sub LoadList()
        Me.Add(New DovelSteel(Dy0:=30.0, Fy:=1100.0, Fu:=1570.0))
        Me.Add(New DovelSteel(Dy0:=40.0, Fy:=1020.0, Fu:=1450.0))
        Me.Add(New DovelSteel(Dy0:=45.0, Fy:=1000.0, Fu:=1400.0))
        Me.Add(New DovelSteel(Dy0:=60.0, Fy:=1000.0, Fu:=1470.0))
        Me.Add(New DovelSteel(Dy0:=79.5, Fy:=790.0, Fu:=1150.0))
    End Sub
    ''' <summary>
    ''' Shadows the list's default indexer, so dovels(D) returns Fy; D must match a loaded diameter,
    ''' since Find returns Nothing otherwise and reading Fy then throws.
    ''' </summary>
    Default Friend Shadows ReadOnly Property Fy(ByVal D As Double) As Double
        Get
            Return Find(Function(DS As DovelSteel) DS.Dy0 = D / 1000).Fy
        End Get
    End Property
    Friend Shadows ReadOnly Property Fu(ByVal D As Double) As Double
        Get
            Return Find(Function(DS As DovelSteel) DS.Dy0 = D / 1000).Fu
        End Get
    End Property
End Class
