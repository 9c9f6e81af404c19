''' <summary>
''' Holds the pile's geometry, material and soil inputs. It derives corroded section properties and
''' partial-coefficient-adjusted material values and feeds them into two CalcLimState instances,
''' named SLS and ULS. Calculate runs the geotechnical maximum capacity first, then the section
''' class, then copies parameters into both limit states, then has each one compute its capacity.
''' The section class must be set before the copy because GetEtaWpl reads it for ULS. SLS receives
''' values without the division by EsGm, EcGm and CuGm, along with EtaWpl 1 and PartSLS 1.
''' </summary>
Public Class Calculator
    Friend ULS As New CalcLimState("ULS")
    Friend SLS As New CalcLimState("SLS")
    Friend Dy0 As Double            'Diameter pile initial
    Friend T0 As Double             'Thickness pile initial
    Friend CorrOut As Double        'Corr. to outside
    Friend CorrIn As Double         'Corr. to inside
    Friend StraightnessCheck As Boolean '0=don't guar straightness, 1=Straightness is guaranteed
    Friend Def0LkElementDenom As Double
    Friend Def0LkSpliceDenom As Double
    Friend NumSplices As Integer
    Friend Def0LkEquStressFactor As Double
    Friend Cum As Double            'Yield sevirity pile
    Friend EtaCu As Double
    Friend CuGm As Double
    Friend Fy As Double             'Steel Yield stress pile
    Friend MyS As Double            'yield stress multiplier
    Friend Es As Double             'Youngs modulus pile
    Friend EsGm As Double
    Friend Ec As Double
    Friend EcGm As Double           'Partial coeff. concrete module
    Friend FiEff As Double          'Creep coefficient concrete
    Friend MyEI As Double
    Friend PartSLS As Double
    Friend SectionClass As Integer
    Friend ConcFilled As Boolean
    Friend VerLevelFactor As Double
    ''' <summary>
    ''' Divisors of the yield force in GetNGeoMax; zero in either gives an infinite result.
    ''' </summary>
    Friend A, B As Double
    Friend GeoMaxCapResult As New GeoMaxCapResult
    Friend RdRockShoe As New RockShoeResult

    Sub Calculate()
        '**************************************
        'Calculation of horizontal earth
        'Capacities 
        '*******************************************

        GeoMaxCapResult.Clear()
        CalculateGeoMaxCapacity()   'Both for Ults and SLS

        'Section classification
        SetSectionClass()

        'Limit state class settings for ULS and SLS
        SetParametersForULSAndSLS()

        'Limit state classes structure capacity calculations
        ULS.Calculate()
        SLS.Calculate()

    End Sub
    ''' <summary>
    ''' e² = 235e6/Fy with Fy in pascals, so Fy = 355e6 gives limits 50e² ≈ 33.1, 70e² ≈ 46.3 and
    ''' 90e² ≈ 59.6; a corroded 166.3/11.5 mm tube has Dy/T ≈ 14.5 and is class 1. The nominal Fy is
    ''' used, not MyS·Fy, and filled tubes test only the 90e² limit, giving class 1 or 3.
    ''' </summary>
    Private Sub SetSectionClass()
        Dim e As Double = (235000000 / Fy) ^ 0.5
        If ConcFilled Then
            If GetDy() / GetT() <= 90 * e ^ 2 Then
                SectionClass = 1
            Else
                SectionClass = 3
            End If
        Else
            If GetDy() / GetT() <= 50 * e ^ 2 Then
                SectionClass = 1
            ElseIf GetDy() / GetT() <= 70 * e ^ 2 Then
                SectionClass = 2
            ElseIf GetDy() / GetT() <= 90 * e ^ 2 Then
                SectionClass = 3
            Else
                SectionClass = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Values are copied once per Calculate, so an input changed later takes effect only on the
    ''' next Calculate.
    ''' </summary>
    Private Sub SetParametersForULSAndSLS()
        With SLS
            .A_s = GetAs()
            .Dy = GetDy()
            .Di = GetDi()
            .ConcFill = ConcFilled
            .Cu = GetCuSLS()
            .Def0LkElementDenom = Def0LkElementDenom
            .Def0LkEquStressFactor = Def0LkEquStressFactor
            .Def0LkSpliceDenom = Def0LkSpliceDenom
            .EcEff = GetEcSLSEff()
            .Es = GetEsSLS()
            .EtaWpl = 1.0
            .Fy = GetFySLS()
            .gDeflection = GetGammaDeflection()
            .Ic = GetIc()
            .I_s = GetIs()
            .MyEI = MyEI
            .NumSplices = NumSplices
            .PartSLS = 1
            .Wel = GetWel()

        End With

        With ULS
            .A_s = GetAs()
            .Dy = GetDy()
            .Di = GetDi()
            .ConcFill = ConcFilled
            .Cu = GetCuULS()
            .Def0LkElementDenom = Def0LkElementDenom
            .Def0LkEquStressFactor = Def0LkEquStressFactor
            .Def0LkSpliceDenom = Def0LkSpliceDenom
            .EcEff = GetEcULSEff()
            .Es = GetEsULS()
            .EtaWpl = GetEtaWpl()
            .Fy = GetFyULS()
            .gDeflection = GetGammaDeflection()
            .Ic = GetIc()
            .I_s = GetIs()
            .MyEI = MyEI
            .NumSplices = NumSplices
            .PartSLS = PartSLS
            .Wel = GetWel()
        End With
    End Sub
    ''' <summary>
    ''' Corrosion removes CorrOut from the outer face and CorrIn from the inner face: Dy0 = 168.3
    ''' mm, T0 = 12.5 mm, CorrOut = 1 mm and CorrIn = 0 give Dy = 166.3, Di = 143.3 and T = 11.5 mm.
    ''' </summary>
    Friend Function GetDy() As Double
        Return Dy0 - 2 * CorrOut    'For Ulstimate and Serviceability limit state
    End Function
    Friend Function GetDi0() As Double
        Return Dy0 - 2 * T0
    End Function
    Friend Function GetDi() As Double
        Return GetDi0() + 2 * CorrIn    'For Ulstimate and Serviceability limit state
    End Function
    Friend Function GetT() As Double
        Return (GetDy() - GetDi()) / 2  'positive value
    End Function
    ''' <summary>
    ''' Class 4 shows a message and returns 0.00001, which makes the ULS bending resistance MR
    ''' almost zero; any class outside 1 to 3 takes this branch.
    ''' </summary>
    Friend Function GetEtaWpl() As Double
        Dim Ret As Double
        If (SectionClass = 1) Or (SectionClass = 2) Then
            Ret = 1.25
        ElseIf (SectionClass = 3) Then
            Ret = 1
        Else
            'SectionClass = 4
            MsgBox("Tvärsnittsklass 4! " & "Förslagsvis fyller du röret med betong om du inte redan gjort det")
            Ret = 0.00001
        End If
        Return Ret
    End Function
    Sub CalculateGeoMaxCapacity()
        GeoMaxCapResult.Clear()
        Dim aPnt As New GeoMaxCapPoint
        aPnt.NGeoMax = GetNGeoMax()
        aPnt.TCGeoValue = 0
        GeoMaxCapResult.Add(aPnt)
    End Sub
    Friend Function GetAs() As Double
        Return Math.PI / 4 * (GetDy() ^ 2 - GetDi() ^ 2)
    End Function
    ''' <summary>
    ''' Uses the uncorroded wall, unlike GetAs; it feeds only the geotechnical yield force.
    ''' </summary>
    Friend Function GetAs0() As Double
        Return Math.PI / 4 * (Dy0 ^ 2 - (Dy0 - 2 * T0) ^ 2)
    End Function
    ''' <summary>
    ''' Equals Is divided by Dy/2, the elastic section modulus of the corroded ring.
    ''' </summary>
    Friend Function GetWel() As Double
        Return Math.PI / (32 * GetDy()) * (GetDy() ^ 4 - GetDi() ^ 4)
    End Function

    Friend Function GetIs() As Double
        Return Math.PI / 64 * (GetDy() ^ 4 - GetDi() ^ 4)
    End Function
    ''' <summary>
    ''' Full inner circle, the concrete core counted when the tube is filled.
    ''' </summary>
    Friend Function GetIc() As Double
        Return Math.PI / 64 * GetDi() ^ 4
    End Function

    ''' <summary>
    ''' Scales the uncorroded yield force As0·Fy by VerLevelFactor, then divides by A and by B.
    ''' </summary>
    Friend Function GetNGeoMax() As Double
        Return GetYieldForce() * VerLevelFactor / A / B
    End Function
    Friend Function GetYieldForce()
        Return GetAs0() * Fy
    End Function
    Friend Function GetFySLS() As Double
        Return MyS * Fy
    End Function
    ''' <summary>
    ''' Divides by EsGm, the same coefficient that reduces the ULS steel modulus.
    ''' </summary>
    Friend Function GetFyULS() As Double
        Return (GetFySLS() / EsGm)
    End Function
    Friend Function GetEsSLS() As Double
        Return Es
    End Function
    Friend Function GetEsULS() As Double
        Return GetEsSLS() / EsGm
    End Function
    Friend Function GetEcSLS() As Double
        Return Ec
    End Function
    Friend Function GetEcULS() As Double
        Return GetEcSLS() / EcGm
    End Function
    Friend Function GetEcSLSEff() As Double
        Return GetEcSLS() * ConcModuleCreepReduction()
    End Function
    Friend Function GetEcULSEff() As Double
        Return GetEcULS() * ConcModuleCreepReduction()
    End Function

    ''' <summary>
    ''' Reduces the concrete modulus for creep; FiEff = 1 halves it and FiEff = 0 leaves it
    ''' unchanged.
    ''' </summary>
    Friend Function ConcModuleCreepReduction()
        Return 1.0 / (1.0 + FiEff)
    End Function
    Friend Function GetCuSLS() As Double
        Return Cum * EtaCu
    End Function
    ''' <summary>
    ''' ULS divides the SLS shear strength by CuGm, which lowers both the soil stiffness kD and Yb's
    ''' numerator in CalcLimState.
    ''' </summary>
    Friend Function GetCuULS() As Double
        Return GetCuSLS() / CuGm
    End Function
    ''' <summary>
    ''' Without guaranteed straightness, the geometric imperfection part of Delta0 is doubled.
    ''' </summary>
    Friend Function GetGammaDeflection() As Integer
        Dim Ret As Integer
        If StraightnessCheck Then 'i.e. 1
            Ret = 1
        Else
            Ret = 2
        End If
        Return Ret
    End Function
End Class

''' <summary>
''' Plain holder for rock shoe capacities at ULS, SLS and the geotechnical maximum; Calculator
''' creates one as RdRockShoe.
''' </summary>
Public Class RockShoeResult
    Friend ULS As Double
    Friend SLS As Double
    Friend GeoMax As Double
    Sub New()

    End Sub
End Class
