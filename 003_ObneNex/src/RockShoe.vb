''' <summary>
''' Describes one rock shoe: the pile tube it fits, its socket, flange, groove, hole and dowel
''' dimensions, and its socket and dowel steel strengths. Dimensions are stored as passed, and every
''' dimension property multiplies by 0.001, so values given in millimetres read back in metres. The
''' four strength properties return their stored values unchanged.
''' </summary>
Public Class RockShoe
    Private _DP As Double
    Private _TP As Double
    Private _DDovel As Double
    Private _DSocket As Double
    Private _HSocket As Double
    Private _TFlange As Double
    Private _DGroove As Double
    Private _HHole As Double

    Private _FySocket As Double
    Private _FuSocket As Double
    Private _FyDovel As Double
    Private _FuDovel As Double


    ''' <summary>
    ''' Argument order differs from field order: socket strengths follow TP, and dowel strengths
    ''' come last after DDovel, matching how RockShoes calls it.
    ''' </summary>
    Public Sub New(ByVal DP As Double,
                   ByVal TP As Double,
                   ByVal FySocket As Double,
                   ByVal FuSocket As Double,
                   ByVal DSocket As Double,
                   ByVal HSocket As Double,
                   ByVal TFlange As Double,
                   ByVal DGroove As Double,
                   ByVal HHole As Double,
                   ByVal DDovel As Double,
                   ByVal FyDovel As Double,
                   ByVal FuDovel As Double)
        _DP = DP
        _TP = TP
        _FySocket = FySocket
        _FuSocket = FuSocket
        _DDovel = DDovel
        _DSocket = DSocket
        _HSocket = HSocket
        _TFlange = TFlange
        _DGroove = DGroove
        _HHole = HHole
        _FyDovel = FyDovel
        _FuDovel = FuDovel
    End Sub
    Friend ReadOnly Property DP() As Double
        Get
            Return _DP * 0.001
        End Get
    End Property
    Friend ReadOnly Property DDovel() As Double
        Get
            Return _DDovel * 0.001
        End Get
    End Property
    Friend ReadOnly Property DSocket() As Double
        Get
            Return _DSocket * 0.001
        End Get
    End Property
    Friend ReadOnly Property DGroove() As Double
        Get
            Return _DGroove * 0.001
        End Get
    End Property
    ''' <summary>
    ''' Flange thickness.
    ''' </summary>
    Friend ReadOnly Property T1() As Double
        Get
            Return _TFlange * 0.001
        End Get
    End Property
    ''' <summary>
    ''' Socket height less hole depth, e.g. 50 − 27 = 23 mm gives 0.023 m.
    ''' </summary>
    Friend ReadOnly Property T2() As Double
        Get
            Return (_HSocket - _HHole) * 0.001
        End Get
    End Property
    ''' <summary>
    ''' No unit factor is applied; RockShoes passes dowel strengths from DovelSteels, which already
    ''' returns pascals.
    ''' </summary>
    Friend ReadOnly Property FySocket() As Double
        Get
            Return _FySocket 
        End Get
    End Property
    Friend ReadOnly Property FuSocket() As Double
        Get
            Return _FuSocket 
        End Get
    End Property
    Friend ReadOnly Property FyDovel() As Double
        Get
            Return _FyDovel 
        End Get
    End Property
    Friend ReadOnly Property FuDovel() As Double
        Get
            Return _FuDovel 
        End Get
    End Property
    Friend ReadOnly Property TP As Double

        Get
            Return _TP * 0.001
        End Get
    End Property
End Class
