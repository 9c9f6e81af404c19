''' <summary>
''' Computes design resistances of a rock shoe on a pile pipe. CalcRd reads the pipe diameter, wall
''' thickness and corrosion allowances from the main form's Calc object. It then looks up the shoe
''' whose DP and TP equal them and, when one is found, stores socket, Dovel and combined capacities,
''' each the minimum of several failure checks. SetSafetyCoefficients must run before CalcRd, since
''' every check divides by gM0 and the GEO checks multiply by gTot. ULS checks use yield strengths
''' with factor 1; GEO checks use ultimate strengths times gTot. DetailedResultToString recomputes
''' and formats every intermediate value from the current fields.
''' </summary>
Public Class RockShoeCalculator

    Private RefForm As MainForm

    Private RockShoeDimensions As New RockShoes

    Private gM0 As Double
    Private gTot As Double
    Private gMax As Double

    ''' <summary>
    ''' Load eccentricity on the Dovel, used as a multiple of a length: GetCircleSectionMaxN
    ''' multiplies it by the diameter, and AlfaOfExc compares it with a centroid offset given in
    ''' radii. It stays 0 until SetLoadExcentricity is called.
    ''' </summary>
    Private Exc As Double
    Private D0Pipe As Double
    Private T0Pipe As Double

    ''' <summary>
    ''' Corrosion allowances, subtracted from socket thicknesses and diameters in the Eurocode
    ''' checks.
    ''' </summary>
    Private CorrOut As Double
    Private CorrIn As Double

    'Rock Shoe Dimensions
    Private DDovel As Double
    Private DSocket As Double
    Private DGroove As Double
    Private T1 As Double
    Private T2 As Double

    ''' <summary>
    ''' Strengths in Pa, since DetailedResultToString divides them by 1000^2 to show MPa. Yield
    ''' values feed the ULS checks and ultimate values feed the GEO checks.
    ''' </summary>
    Private FySocket As Double
    Private FuSocket As Double
    Private FyDovel As Double
    Private FuDovel As Double

    'Results
    Friend RdSocket As Double

    Friend RdDovelGEO As Double
    Friend RdDovelULS As Double

    Friend RdRockShoeULS As Double
    Friend RdRockShoeGEO As Double
    ''' <summary>
    ''' Set on each CalcRd. When False, the Rd fields keep whatever values an earlier successful run
    ''' left in them.
    ''' </summary>
    Friend RockShoeWasFound As Boolean

    Friend Sub New(ByVal RfFrm As MainForm)
        RefForm = RfFrm
    End Sub


    ''' <summary>
    ''' Pipe geometry must be read before the lookup, because the shoe is matched on D0Pipe and
    ''' T0Pipe. SetSafetyCoefficients must run first as well: with gM0 still 0, every capacity
    ''' divides by zero.
    ''' </summary>
    Friend Sub CalcRd()
        'Get pile geometry
        SetPipeGeometry()

        'get rock shoe dimensions
        SetRockShoeDimensions()

        'Beräkningar
        If RockShoeWasFound Then
            ' Only the ULS socket resistance is stored; the GEO socket value is computed inside
            ' GetRdRockShoeGEO.
            RdSocket = GetSocketRdULS()

            RdDovelULS = GetDovelRdULS()
            RdDovelGEO = GetDovelRdGEO()

            ' The combined values call the socket and Dovel checks again rather than reusing the
            ' fields assigned above.
            RdRockShoeULS = GetRdRockShoeULS()
            RdRockShoeGEO = GetRdRockShoeGEO()

        End If

    End Sub

    ''' <summary>
    ''' Method for setting what values to use
    ''' Enables a user friendly way of setting safetyfactors, without considering what settings are used in what formula
    ''' </summary>
    ''' <param name="GM0"></param>
    ''' <remarks></remarks>
    Friend Sub SetSafetyCoefficients(Optional ByVal GM0 As Double = 1.0)
        'read safety coeffcients
        Me.gM0 = GM0
        ' Read once per call, so SetSafetyCoefficients must be called again whenever the level
        ' factor on the main form changes.
        gTot = RefForm.Calc.VerLevelFactor

    End Sub

    Friend ReadOnly Property GammaTot As Double
        Get
            Return gTot
        End Get

    End Property
    Friend ReadOnly Property GammaM0 As Double
        Get
            Return gM0
        End Get
    End Property

    ''' <summary>
    ''' With no argument Exc becomes 0.1; both Dovel checks read it.
    ''' </summary>
    Friend Sub SetLoadExcentricity(Optional ByVal e As Double = 0.1)
        'Set load excentricity on dovel
        Exc = e
    End Sub

    ''' <summary>
    ''' Values are copied once per CalcRd, so later changes on the Calc object are seen only at the
    ''' next CalcRd.
    ''' </summary>
    Private Sub SetPipeGeometry()
        'Read pile geometry
        D0Pipe = RefForm.Calc.Dy0
        T0Pipe = RefForm.Calc.T0
        CorrOut = RefForm.Calc.CorrOut
        CorrIn = RefForm.Calc.CorrIn
    End Sub

    Private Sub SetRockShoeDimensions()
        'let program find correct dimension
        Dim RockDim As RockShoe
        RockDim = GetRockShoeDimByPipe(D0Pipe, T0Pipe, RockShoeDimensions)

        If RockDim IsNot Nothing Then
            RockShoeWasFound = True

            DDovel = RockDim.DDovel
            DSocket = RockDim.DSocket
            DGroove = RockDim.DGroove
            T1 = RockDim.T1
            T2 = RockDim.T2

            FySocket = RockDim.FySocket
            FuSocket = RockDim.FuSocket
            FyDovel = RockDim.FyDovel
            FuDovel = RockDim.FuDovel

        Else
            RockShoeWasFound = False
        End If

    End Sub

    ''' <summary>
    ''' Compares each entry's DP and TP with the stored D0Pipe and T0Pipe by exact floating-point
    ''' equality, so a pipe size that differs from the catalogue value by any rounding finds no
    ''' shoe. The caller treats Nothing as no match.
    ''' </summary>
    Private Function GetRockShoeDimByPipe(ByVal Dy0Pipe As Double, ByVal T0Pipe As Double, ByVal RockShoesList As RockShoes) As RockShoe

        Return RockShoesList.Find(Function(DObj) DObj.DP = Me.D0Pipe And DObj.TP = Me.T0Pipe)

    End Function

    ''' <summary>
    ''' The shoe is limited by its weaker part, the socket or the Dovel.
    ''' </summary>
    Private Function GetRdRockShoeULS() As Double
        Return Math.Min(GetSocketRdULS(), GetDovelRdULS())
    End Function

    Private Function GetRdRockShoeGEO() As Double
        Return Math.Min(GetSocketRdGEO(), GetDovelRdGEO())
    End Function


#Region "GetRd"
    Private Function GetDovelRdULS() As Double

        ' Both Dovel checks with yield strength and factor 1; the smaller governs.
        Return Math.Min(DovelRdS1(FyDovel, 1), DovelRdS2(FyDovel, 1))
    End Function

    Private Function GetDovelRdGEO() As Double

        ' The same two Dovel checks, with ultimate strength scaled by gTot.
        Return Math.Min(DovelRdS1(FuDovel, gTot), DovelRdS2(FuDovel, gTot))
    End Function

    Private Function GetSocketRdULS() As Double

        ' Starting at Double.MaxValue lets the first check replace it. Each check is evaluated
        ' twice, once to compare and once to assign.
        Dim RdMin As Double = Double.MaxValue 'Enough for now, just need max values

        If SocketRdS3(FySocket, 1) < RdMin Then RdMin = SocketRdS3(FySocket, 1)
        If SocketRdS2(FySocket, 1) < RdMin Then RdMin = SocketRdS2(FySocket, 1)
        If SocketRdS1(FySocket, 1) < RdMin Then RdMin = SocketRdS1(FySocket, 1)

        Return RdMin

    End Function


    ''' <summary>
    ''' The GEO socket result takes S2 and S1 only; S3 enters the ULS socket result alone.
    ''' </summary>
    Private Function GetSocketRdGEO() As Double

        Dim RdMin As Double = Double.MaxValue 'Enough for now, just need max values

        If SocketRdS2(FuSocket, gTot) < RdMin Then RdMin = SocketRdS2(FuSocket, gTot)
        If SocketRdS1(FuSocket, gTot) < RdMin Then RdMin = SocketRdS1(FuSocket, gTot)

        Return RdMin

    End Function
#End Region

#Region "Formula Eurocode"
    ''' <summary>
    ''' Shear around the socket perimeter: π·DSocket times T1 less twice CorrOut, times shear
    ''' strength. The gTot parameter shadows the field, so callers passing 1 drop the factor.
    ''' </summary>
    Private Function SocketRdS1(ByVal f As Double, ByVal gTot As Double) As Double

        Return Math.PI * Me.DSocket * (Me.T1 - 2 * Me.CorrOut) * Me.FyShear(f) / Me.gM0 * gTot
    End Function

    ''' <summary>
    ''' Axial capacity of the annulus between DSocket less CorrOut and DGroove plus CorrOut, at full
    ''' strength f without shear reduction. Example: k1 = 0.2 and k2 = 0.1 give π/4·(0.04 − 0.01) ≈
    ''' 0.02356 m².
    ''' </summary>
    Private Function SocketRdS2(ByVal f As Double, ByVal gTot As Double) As Double

        Dim k1 As Double = DSocket - CorrOut
        Dim k2 As Double = DGroove + CorrOut

        Return Math.PI / 4 * (k1 ^ 2 - k2 ^ 2) * f / gM0 * gTot
    End Function

    ''' <summary>
    ''' Shear around the Dovel perimeter π·DDovel, through thickness T2 less both corrosion
    ''' allowances.
    ''' </summary>
    Private Function SocketRdS3(ByVal f As Double, ByVal gTot As Double) As Double

        Dim k3 As Double = T2 - CorrIn - CorrOut
        Return Math.PI * DDovel * k3 * Me.FyShear(f) / gM0 * gTot
    End Function

    ''' <summary>
    ''' Force carried at stress f by the segment of the Dovel section whose centroid lies at offset
    ''' Exc; AlfaOfExc supplies the segment half-angle.
    ''' </summary>
    Private Function DovelRdS1(ByVal f As Double, ByVal gTot As Double) As Double

        Return SectorArea(DDovel / 2.0, AlfaOfExc(Exc)) * f / gM0 * gTot

    End Function

    Private Function DovelRdS2(ByVal f As Double, ByVal gTot As Double) As Double

        Return GetCircleSectionMaxN(DDovel, f, Exc) / gM0 * gTot

    End Function

    ''' <summary>
    ''' Largest N meeting N/A + N·Exc·D/Wpl = f. Example: D = 0.1 and Exc = 0.1 give 1/A ≈ 127.3 and
    ''' 0.01/0.0001666 ≈ 60.0, so N ≈ f/187.3; with f = 355e6 that is about 1.90e6 N.
    ''' </summary>
    Private Function GetCircleSectionMaxN(ByVal D As Double, ByVal f As Double, ByVal Exc As Double) As Double
        Return f * (1 / CircleArea(D) + Exc * D / CircleWpl(D)) ^ -1
    End Function

    Private Function CircleArea(ByVal D As Double) As Double
        Return Math.PI / 4 * D ^ 2
    End Function
    Private Function CircleWel(ByVal D As Double) As Double
        Return Math.PI / 32 * D ^ 3
    End Function
    ''' <summary>
    ''' 1.333·r³ approximates (4/3)·r³ = D³/6, the plastic section modulus of a solid circle.
    ''' </summary>
    Private Function CircleWpl(ByVal D As Double) As Double
        Return 1.333 * (D / 2) ^ 3
    End Function

    ''' <summary>
    ''' Steps Alfa up from 0 by 0.001 until ExcOfAlfa falls to Exc or below. ExcOfAlfa falls from
    ''' about 1 near 0 to 0 at π. At Alfa = 0 it is 0/0 = NaN, which fails the test, so the earliest
    ''' result is 0.001. If Exc is 0, nothing passes before π, and the result lands just above π,
    ''' where SectorArea gives the whole circle.
    ''' </summary>
    Private Function AlfaOfExc(ByVal Exc As Double) As Double
        Dim Alfa As Double = 0
        Do While Alfa <= Math.PI
            If ExcOfAlfa(Alfa) <= Exc Then Exit Do

            Alfa += 0.001
        Loop
        Return Alfa
    End Function

    ''' <summary>
    ''' Distance from the circle centre to the centroid of a segment with half-angle Alfa, in
    ''' multiples of the radius: 4·sin³α / (3·(2α − sin 2α)).
    ''' </summary>
    Private Function ExcOfAlfa(ByVal Alfa As Double) As Double
        Return 4 * Math.Sin(Alfa) ^ 3 / (6 * Alfa - 3 * Math.Sin(2 * Alfa))
    End Function

    ''' <summary>
    ''' Area of a circular segment with half-angle Alfa. At Alfa = π/2 it is half the circle,
    ''' π·r²/2.
    ''' </summary>
    Private Function SectorArea(ByVal r As Double, ByVal Alfa As Double) As Double
        Return r ^ 2 * (Alfa - Math.Sin(2 * Alfa) / 2)
    End Function

    ''' <summary>
    ''' Shear strength by the von Mises relation f/√3; 355e6 gives about 205e6.
    ''' </summary>
    Private ReadOnly Property FyShear(ByVal Fy As Double) As Double
        Get
            Return Fy / System.Math.Sqrt(3)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Every value is recomputed from the current fields, so the text is meaningful only after
    ''' CalcRd found a shoe. Lengths are divided by 1/1000 to show mm, stresses by 1000² to show
    ''' MPa, and forces by 1000 to show kN.
    ''' </summary>
    Friend Function DetailedResultToString() As String
        Dim Rslt As String

        Rslt += RefForm.Results.ToString() & vbCrLf

        'Socket
        Rslt += "Pålrör" & vbCrLf
        Rslt += ValueRow("D0Pipe", D0Pipe, 1 / 1000, "mm")
        Rslt += ValueRow("T0Pipe", T0Pipe, 1 / 1000, "mm")
        Rslt += ValueRow("CorrOut", CorrOut, 1 / 1000, "mm")
        Rslt += ValueRow("CorrIn", CorrIn, 1 / 1000, "mm")
        Rslt += vbCrLf
        'Dovel
        Rslt += "Bergsko mått" & vbCrLf
        Rslt += ValueRow("DDovel", DDovel, 1 / 1000, "mm")
        Rslt += ValueRow("DSocket", DSocket, 1 / 1000, "mm")
        Rslt += ValueRow("DGroove", DGroove, 1 / 1000, "mm")
        Rslt += ValueRow("T1", T1, 1 / 1000, "mm")
        Rslt += ValueRow("T2", T2, 1 / 1000, "mm")

        Rslt += ValueRow("FySocket", FySocket, 1000 ^ 2 / 1, "MPa")
        Rslt += ValueRow("FuSocket", FuSocket, 1000 ^ 2 / 1, "MPa")

        Rslt += ValueRow("FyDovel", FyDovel, 1000 ^ 2 / 1, "MPa")
        Rslt += ValueRow("FuDovel", FuDovel, 1000 ^ 2 / 1, "MPa")
        Rslt += vbCrLf

        'ResultSummary
        Rslt += "Bergsko Bärförmåga" & vbCrLf
        Rslt += ValueRow("GetRdRockShoeULS", GetRdRockShoeULS(), 1000 / 1, "kN")
        Rslt += ValueRow("GetRdRockShoeGEO", GetRdRockShoeGEO(), 1000 / 1, "kN")
        Rslt += vbCrLf
        'ULS beräkningar
        Rslt += "Hylsa Bärförmåga ULS" & vbCrLf
        '   Total
        Rslt += ValueRow("GetSocketRdULS", GetSocketRdULS(), 1000 / 1, "kN")

        '  fshear beräkning
        Rslt += ValueRow("FyShear(FySocket)", FyShear(FySocket), 1000 ^ 2 / 1, "MPa")

        '   SocketRdS1
        Rslt += ValueRow("SocketRdS1(.FySocket, 1)", SocketRdS1(FySocket, 1), 1000 / 1, "kN")
        '   SocketRdS2
        Rslt += ValueRow("SocketRdS2(.FySocket, 1)", SocketRdS2(FySocket, 1), 1000 / 1, "kN")
        '   SocketRdS3
        Rslt += ValueRow("SocketRdS3(.FySocket, 1)", SocketRdS3(FySocket, 1), 1000 / 1, "kN")

        Rslt += "Dubb Bärförmåga ULS" & vbCrLf
        '    Total
        Rslt += ValueRow("GetDovelRdULS", GetDovelRdULS(), 1000 / 1, "kN")

        '   Dovel1
        Rslt += ValueRow("DovelRdS1(FyDovel, 1)", DovelRdS1(FyDovel, 1), 1000 / 1, "kN")
        '   Dovel2
        Rslt += ValueRow("DovelRdS2(FyDovel, 1)", DovelRdS2(FyDovel, 1), 1000 / 1, "kN")
        Rslt += vbCrLf

        'GEO beräkningar
        Rslt += "Hylsa Bärförmåga GEO" & vbCrLf
        ' Yield force is read from the main form's Calc object rather than computed here.
        Rslt += ValueRow("YieldForce", RefForm.Calc.GetYieldForce(), 1000 / 1, "kN")

        '   Total
        Rslt += ValueRow("GetSocketRdGEO", GetSocketRdGEO(), 1000 / 1, "kN")

        '  fshear beräkning
        Rslt += ValueRow("FyShear(FuSocket)", FyShear(FuSocket), 1000 ^ 2 / 1, "MPa")

        '   SocketRdS1
        Rslt += ValueRow("SocketRdS1(.FuSocket, .gTot)", SocketRdS1(FuSocket, gTot), 1000 / 1, "kN")
        '   SocketRdS2
        Rslt += ValueRow("SocketRdS2(.FuSocket, .gTot)", SocketRdS2(FuSocket, gTot), 1000 / 1, "kN")
        '   SocketRdS3
        Rslt += ValueRow("SocketRdS3(.FuSocket, .gTot)", SocketRdS3(FuSocket, gTot), 1000 / 1, "kN")

        '    Total
        Rslt += "Dubb Bärförmåga GEO" & vbCrLf
        Rslt += ValueRow("GetDovelRdGEO", GetDovelRdGEO(), 1000 / 1, "kN")

        '   Dovel1
        Rslt += ValueRow("DovelRdS1(.FuDovel,.gTot)", DovelRdS1(FuDovel, gTot), 1000 / 1, "kN")
        '   Dovel2
        Rslt += ValueRow("DovelRdS2(.FuDovel, .gTot)", DovelRdS2(FuDovel, gTot), 1000 / 1, "kN")

        Return Rslt
    End Function

    ''' <summary>
    ''' Divides V by UnitFactor and rounds to three decimals; for example, 0.0125 with factor 1/1000
    ''' prints "12.5 mm".
    ''' </summary>
    Private Function ValueRow(ByVal Name As String, ByVal V As Double, ByVal UnitFactor As Double, ByVal Unit As String) As String
        Return Name & " = " & Math.Round(V / UnitFactor, 3).ToString() & " " & Unit & vbCrLf

    End Function

End Class
