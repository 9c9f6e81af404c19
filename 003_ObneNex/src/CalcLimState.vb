''' <summary>
''' Computes the structural capacity of a pile for one limit state. It builds two curves of axial
''' force against moment. One is a straight section line from axial resistance to bending
''' resistance. The other is a buckling curve traced by stepping the lateral displacement y0. The
''' point where the curves meet is stored as NRes and MRes. Calculator fills the Friend input fields
''' before calling Calculate, which clears old results and then runs section capacity, buckling
''' iteration, intersection search and table loading in that order. NameString decides where the
''' buckling curve ends: at Yb for SLS or an unrecognised name, otherwise at ten times Yb. The two
''' DataTables repeat the results in kN, kNm and mm for display.
''' </summary>
Public Class CalcLimState
    Friend NameString As String
    Friend Fy As Double         'Yield stress pile ULS 
    Friend Es As Double
    Friend EcEff As Double
    Friend Cu As Double         'Yield sevirity pile     
    Friend PartSLS As Double
    Friend Dy As Double            'Diameter pile
    Friend Di As Double            'Inner Diameter pile        
    Friend Ic As Double         'seccond momnent of area          
    Friend I_s As Double           '4th Moment of area pile (with or w/o concrete fill)
    Friend A_s As Double        'Area
    Friend Wel As Double
    Friend MyEI As Double       'Stiffness * cracked
    Friend EtaWpl As Double
    ''' <summary>
    ''' When True, GetEI adds the concrete term EcEff·Ic to the steel stiffness.
    ''' </summary>
    Friend ConcFill As Boolean
    ''' <summary>
    ''' Multiplies only the geometric imperfection part of Delta0; Calculator sets it to 1 or 2.
    ''' </summary>
    Friend gDeflection As Double
    ''' <summary>
    ''' Together with the next three fields, sets the initial deflection Delta0 as fractions of Lk.
    ''' </summary>
    Friend Def0LkElementDenom As Double
    Friend Def0LkSpliceDenom As Double
    Friend NumSplices As Integer
    Friend Def0LkEquStressFactor As Double

    ''' <summary>
    ''' Reused across runs; ClearObjects empties them at the start of each Calculate.
    ''' </summary>
    Friend BucklingResult As New BucklingResult
    Friend SectionResult As New SectionResult
    Friend TableBuckling As New DataTable
    Friend TableSection As New DataTable

    ''' <summary>
    ''' Capacity pair chosen by FindBucklingSectionIntersection; when it comes from an intersection
    ''' it has passed through Single precision in a PointF.
    ''' </summary>
    Friend NRes, MRes As Double

    Sub New(ByVal LimStateString As String)
        NameString = LimStateString
    End Sub

    ''' <summary>
    ''' Inputs must already be set by the caller; each run starts from empty result lists and
    ''' tables, so repeated calls do not accumulate points.
    ''' </summary>
    Sub Calculate()
        ClearObjects()
        CalculateStructuralCapacity()
    End Sub
    ''' <summary>
    ''' DataTable.Clear removes rows only; the load methods also clear and rebuild the columns.
    ''' </summary>
    Private Sub ClearObjects()
        BucklingResult.Clear()
        SectionResult.Clear()
        TableBuckling.Clear()
        TableSection.Clear()
    End Sub

    ''' <summary>
    ''' Order matters: the intersection needs both curves complete, and the tables read the finished
    ''' result lists.
    ''' </summary>
    Private Sub CalculateStructuralCapacity()
        SetSectionCapacity()
        BucklingCurveIteration()
        FindCapacityAtCurveInterSection()
        LoadBucklingTable()
        LoadSectionTable()
    End Sub

    ''' <summary>
    ''' The two points form a straight line from pure axial resistance NR at zero moment to pure
    ''' bending resistance MR at zero force.
    ''' </summary>
    Private Sub SetSectionCapacity()
        With SectionResult
            .Clear()
            .NR = GetNr()
            .MR = GetMr()
            .SetResultLine()
        End With
    End Sub
    ''' <summary>
    ''' Steps y0 from 0 by Yb/50 up to Yb, then by Yb/20, storing Pk and M at each step; for example
    ''' Yb = 0.06 m gives 1.2 mm steps up to 60 mm, then 3 mm steps up to 600 mm for ULS, about 230
    ''' points in all.
    ''' </summary>
    Private Sub BucklingCurveIteration()
        BucklingResult.Clear()
        Dim y0 As Double = 0.0   'Initial value
        Dim Counter As Integer
        ' The counter caps the loop at 10000 steps, which matters when Yb is zero and the steps
        ' add nothing; a NaN Yb fails the test at once and leaves the curve empty.
        While y0 <= (GetYb() * 10) And Counter < 10000
            Dim aPnt As New BucklingPoint
            aPnt.y0 = y0
            aPnt.QuoteYbdY0 = GetQuoteYbdY0(y0)
            aPnt.Alfa = GetAlfa(y0)
            aPnt.FiOfAlfa = GetFiOfAlfa(y0)
            aPnt.Pk = GetPk(y0)
            aPnt.M = GetM(y0)

            BucklingResult.AddAndUpdateMax(aPnt)
            'Adding 1/50 of Deflection At bending point
            'Then 1/20 of deflection at the bending point
            'up to ten times the deflection at the bending point
            IncreaseY0(y0)


            ' For SLS the curve stops exactly at Yb, so its last point has Alfa = π/2 and FiOfAlfa
            ' = 1.
            If (y0 > GetYb()) And CalcIsForSLS() Then
                'Take one more step where y0 = yb
                'Then break down of buckling calculation is complete
                y0 = GetYb()
                Dim aPntLast As New BucklingPoint
                aPntLast.y0 = y0
                aPntLast.QuoteYbdY0 = GetQuoteYbdY0(y0)
                aPntLast.Alfa = GetAlfa(y0)
                aPntLast.FiOfAlfa = GetFiOfAlfa(y0)
                aPntLast.Pk = GetPk(y0)
                aPntLast.M = GetM(y0)
                BucklingResult.AddAndUpdateMax(aPntLast)
                Exit Sub
            End If
            CountUp(Counter, 1)
        End While

    End Sub

    ''' <summary>
    ''' Any name other than SLS or ULS shows a message box and is then treated as SLS.
    ''' </summary>
    Private Function CalcIsForSLS()
        If NameString = "SLS" Then
            Return True
        ElseIf NameString = "ULS" Then
            Return False
        Else
            MsgBox("Okänd limitstatestring")
            Return True
        End If

    End Function

    ''' <summary>
    ''' Uses the steel area A_s only; the concrete fill adds nothing to the axial resistance here.
    ''' </summary>
    Friend Function GetNr() As Double
        Return A_s * Fy
    End Function
    Friend Function GetMr() As Double
        Return GetWpl() * Fy
    End Function
    ''' <summary>
    ''' EtaWpl scales Wel: 1.25 for ULS section classes 1 and 2 gives Wpl = 1.25·Wel, while SLS is
    ''' given 1.
    ''' </summary>
    Friend Function GetWpl()
        Return EtaWpl * Wel

    End Function
    ''' <summary>
    ''' MyEI scales the steel term only; the concrete term EcEff·Ic is added unscaled.
    ''' </summary>
    Friend Function GetEI() As Double
        If ConcFill Then
            Return MyEI * Es * I_s + EcEff * Ic
        Else
            Return MyEI * Es * I_s
        End If
    End Function
    ''' <summary>
    ''' Getk divides by Dy and this multiplies it back, so kD equals Cu·GetkDCuCoeff and does not
    ''' depend on the diameter.
    ''' </summary>
    Friend Function GetkD() As Double
        Return Getk() * Dy  'D=Diameter (D). G_obvious_M261. k*D is applicable to any dorrizo soil class
    End Function
    Friend Function Getk()
        Return (Cu * GetkDCuCoeff()) / Dy
    End Function
    ''' <summary>
    ''' With PartSLS = 1, as set for SLS, the coefficient is 1/0.02 = 50, so kD = 50·Cu.
    ''' </summary>
    Friend Function GetkDCuCoeff() As Double
        Return 1 / (0.005 + 0.015 * PartSLS)
    End Function
    ''' <summary>
    ''' Lk = π·(EI/kD)^(1/4); a stiffer pile or softer soil gives a longer Lk, and every deflection
    ''' term below scales with it.
    ''' </summary>
    Friend Function GetLk() As Double
        Return Math.PI * (GetEI() / GetkD()) ^ 0.25
    End Function
    Friend Function GetDelta0() As Double
        Return GetGeometricDeflectionDim() + GetEquStressDeflection()      ' This value is slightly high but is in accordance with M 261. It's an aprox. value on the contrary
    End Function
    Friend Function GetEquStressDeflection() As Double
        Return Def0LkEquStressFactor * GetLk()
    End Function
    Friend Function GetGeometricDeflectionDim() As Double
        Return gDeflection * GetGeometricDeflection()
    End Function
    ''' <summary>
    ''' In VB, / is floating-point division, so NumSplices/4 keeps fractions: one splice adds
    ''' 0.25/Def0LkSpliceDenom of Lk rather than nothing.
    ''' </summary>
    Friend Function GetGeometricDeflection() As Double
        Return GetLk() * (1 / Def0LkElementDenom + NumSplices / 4 * 1 / Def0LkSpliceDenom)
    End Function
    ''' <summary>
    ''' Radius of an arc with chord Lk and rise equal to the factored geometric deflection, from R =
    ''' L²/(8f).
    ''' </summary>
    Friend Function GetRadD() As Double
        Return (GetLk() ^ 2) / (8 * GetGeometricDeflectionDim())
    End Function
    Friend Function GetQbD() As Double
        Return GetQb() * Dy
    End Function
    Friend Function GetQb() As Double
        Return GetQbDyCuCoeff() * Cu
    End Function
    ''' <summary>
    ''' PartSLS = 1 gives 6, so Qb = 6·Cu for SLS.
    ''' </summary>
    Friend Function GetQbDyCuCoeff() As Double
        Return 9 - 3 * PartSLS
    End Function
    ''' <summary>
    ''' Cu cancels, leaving Yb = Dy·(9 − 3p)·(0.005 + 0.015p) with p = PartSLS; for SLS p = 1 gives
    ''' Yb = 0.12·Dy, e.g. 60 mm for a 0.5 m pile.
    ''' </summary>
    Friend Function GetYb() As Double
        Return (GetQbD() / GetkD())

    End Function
    Friend Function GetQuoteYbdY0(ByVal y0 As Double) As Double
        ' Guards y0 = 0, the first buckling point, against division by zero.
        If y0 <= 0 Then
            Return 0
        Else
            Return GetYb() / y0
        End If
    End Function
    ''' <summary>
    ''' Below Yb the ratio exceeds 1 and Alfa is 0; at y0 = 0 the Double division gives +Infinity,
    ''' which takes the same branch when Yb is positive.
    ''' </summary>
    Friend Function GetAlfa(ByVal y0 As Double) As Double
        Dim SinAlfa As Double = GetYb() / y0
        If SinAlfa > 1 Then
            Return 0
        Else
            Return Math.Asin(SinAlfa)
        End If
    End Function
    ''' <summary>
    ''' At y0 = 2·Yb, Alfa = π/6 and the formula gives (2/π)·(0.524 + 1.299 − 0.524) ≈ 0.827; at y0
    ''' = Yb it would give exactly 1, so the two branches meet.
    ''' </summary>
    Friend Function GetFiOfAlfa(ByVal y0 As Double) As Double
        Dim TmpAlfaAtPnt As Double = GetAlfa(y0)
        If y0 <= GetYb() Then
            Return 1
        Else
            Return (2 / Math.PI) * (TmpAlfaAtPnt + 1.5 * Math.Sin(2 * TmpAlfaAtPnt) - (Math.PI - 2 * TmpAlfaAtPnt) * Math.Sin(TmpAlfaAtPnt) ^ 2)
        End If
    End Function
    ''' <summary>
    ''' Pk = 2·√(kD·EI·Fi) multiplied by 1/(1 + Delta0/y0): that factor is 0 at y0 = 0, 0.5 at y0 =
    ''' Delta0, and tends to 1 as y0 grows while Fi falls.
    ''' </summary>
    Friend Function GetPk(ByVal y0 As Double) As Double
        Dim TempkDEIfiAlfa As Double = GetkD() * GetEI() * GetFiOfAlfa(y0)
        Dim Temp1pByk0 As Double
        If y0 = 0 Then
            Temp1pByk0 = 0      ' This is extreme case when p is dependent on w0, has to be checked
        Else
            Temp1pByk0 = 1 / (1 + GetDelta0() / y0)
        End If
        Return 2 * (TempkDEIfiAlfa) ^ 0.5 * Temp1pByk0

    End Function
    ''' <summary>
    ''' Pk times half the total lateral offset Delta0 + y0; Pk is recomputed with the same y0, so it
    ''' matches the Pk stored for that point.
    ''' </summary>
    Friend Function GetM(ByVal y0 As Double) As Double
        Return GetPk(y0) * (GetDelta0() + y0) / 2
    End Function
    ''' <summary>
    ''' The step size depends on y0 before the increment, so the first step past Yb still uses
    ''' Yb/50.
    ''' </summary>
    Private Sub IncreaseY0(ByRef y0 As Double)
        Dim Yb As Double = GetYb()
        If y0 <= Yb Then
            y0 = y0 + Yb / 50
        Else
            y0 = y0 + Yb / 20
        End If
    End Sub
    Private Sub CountUp(ByRef Counter As Integer, ByVal CounterStep As Integer)
        Counter = Counter + CounterStep
    End Sub
    ''' <summary>
    ''' Picks the decimal count from the magnitude to keep four significant digits between 0.001 and
    ''' 10000: 12.3456 first passes the d1 &lt; 100 test, giving 2 decimals and 12.35; below 0.001
    ''' seven decimals are kept, and 10000 or more gets none.
    ''' </summary>
    Private Function RoundToFourDigits(ByVal Val As Double) As Double
        Dim d1 As Double = Math.Abs(Val)
        Dim Dig As Integer = 0
        For i2 As Integer = 6 To 0 Step -1
            If d1 < 10 ^ -(i2 - 3) Then
                Dig = i2 + 1
                Exit For
            End If
        Next
        Return Math.Round(Val, Dig)
    End Function
    ''' <summary>
    ''' Columns hold strings and the first row repeats the headers; data rows are numbered from 0,
    ''' with forces and moments divided by 1000 and y0 multiplied by 1000 to match the header units.
    ''' </summary>
    Private Sub LoadBucklingTable()
        Dim hstringlist As String() =
            New String(6) {"No",
            "Pk / kN",
            "M / kNm",
            "y0 / mm", "Ybd/y0", "Alfa", "FiOfAlfa"}

        With TableBuckling
            .Clear()
            .Columns.Clear()
            .Rows.Clear()
            For Each TmpStr As String In hstringlist
                .Columns.Add(TmpStr)
            Next
            .Rows.Add(hstringlist)
            Dim TmpCounter As Integer = 0
            For Each aPnt As BucklingPoint In BucklingResult
                .Rows.Add(
                    TmpCounter,
                    RoundToFourDigits((aPnt.Pk / 1000)),
                    RoundToFourDigits((aPnt.M / 1000)),
                    RoundToFourDigits((aPnt.y0 * 1000)),
                    RoundToFourDigits((aPnt.QuoteYbdY0)),
                    RoundToFourDigits((aPnt.Alfa)),
                    RoundToFourDigits((aPnt.FiOfAlfa)))

                TmpCounter += 1
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same layout as the buckling table: a header row followed by the two section points in header
    ''' units.
    ''' </summary>
    Private Sub LoadSectionTable()
        Dim hstringlist As String() = New String(1) {"M / kNm", "N / kN"}
        With TableSection
            .Clear()
            .Columns.Clear()
            .Rows.Clear()
            For Each Tmp As String In hstringlist
                .Columns.Add(Tmp)
            Next

            .Rows.Add(hstringlist)
            For Each aPnt As SectionPoint In SectionResult
                .Rows.Add(
                    RoundToFourDigits((aPnt.M) / 1000),
                    RoundToFourDigits((aPnt.N) / 1000))
            Next

        End With
    End Sub
    Private Sub FindCapacityAtCurveInterSection()
        FindBucklingSectionIntersection()
    End Sub
    ''' <summary>
    ''' Scans buckling segments in order of increasing y0, each against every section segment, and
    ''' stops at the first crossing.
    ''' </summary>
    Private Sub FindBucklingSectionIntersection()
        With BucklingResult
            'Compare segments one by one
            For i1 As Integer = 0 To BucklingResult.Count - 2
                For i2 As Integer = 0 To SectionResult.Count - 2
                    Dim X1 As Double = BucklingResult(i1).M
                    Dim Y1 As Double = BucklingResult(i1).Pk
                    Dim X2 As Double = BucklingResult(i1 + 1).M
                    Dim Y2 As Double = BucklingResult(i1 + 1).Pk

                    Dim A1 As Double = SectionResult(i2).M
                    Dim B1 As Double = SectionResult(i2).N
                    Dim A2 As Double = SectionResult(i2 + 1).M
                    Dim B2 As Double = SectionResult(i2 + 1).N

                    If SegmentsIntersect(X1, Y1, X2,
                        Y2, A1, B1, A2, B2) Then
                        Dim C As PointF = GetIntersection(X1, Y1, X2, Y2, A1, B1, A2, B2)
                        ' A crossing at a moment below the moment at the largest Pk is taken as
                        ' is; otherwise the largest-Pk point on the buckling curve is used.
                        If C.X < BucklingResult.MaxPAndCorrespondingM.M Then
                            'Before yielding moment
                            'Two following for the SLS check
                            MRes = C.X
                            NRes = C.Y
                            Exit Sub
                        Else 'C.X >= BucklingResult.MaxYieldMoment The strength zone is met
                            MRes = BucklingResult.MaxPAndCorrespondingM.M
                            NRes = BucklingResult.MaxPAndCorrespondingM.Pk
                            Exit Sub
                        End If
                    End If
                Next
            Next
        End With

        'If now crossing the curves have taken place then strength zon has probably been met
        MRes = BucklingResult.MaxPAndCorrespondingM.M
        NRes = BucklingResult.MaxPAndCorrespondingM.Pk
    End Sub

    ''' <summary>
    ''' Parametric test: ua and ub locate the crossing along each segment, and both must lie in [0,
    ''' 1]; parallel or collinear segments give a zero denominator and count as no crossing.
    ''' </summary>
    Private Function SegmentsIntersect(
                                            ByVal X1 As Double,
                                            ByVal Y1 As Double,
                                            ByVal X2 As Double,
                                            ByVal Y2 As Double,
                                            ByVal A1 As Double,
                                            ByVal B1 As Double,
                                            ByVal A2 As Double,
                                            ByVal B2 As Double) As Boolean

        Dim dx1 As Double = X2 - X1
        Dim dy1 As Double = Y2 - Y1
        Dim dx2 As Double = A2 - A1
        Dim dy2 As Double = B2 - B1

        ' See if the denominator is zero.
        ' In this case the angle between the lines can't be measured
        If dx2 * dy1 - dy2 * dx1 = 0.0 Then
            Return False
        End If

        Dim ua As Double =
        (dx1 * (B1 - Y1) + dy1 * (X1 - A1)) /
        (dx2 * dy1 - dy2 * dx1)
        Dim ub As Double =
        (dx2 * (Y1 - B1) + dy2 * (A1 - X1)) /
        (dy2 * dx1 - dx2 * dy1)

        Return (ua >= 0.0) And (ua <= 1.0) And
        (ub >= 0.0) And (ub <= 1.0)
    End Function

    ''' <summary>
    ''' Recomputes the same parameters and converts the point to Single; when they fall outside [0,
    ''' 1] it returns a default PointF at (0, 0).
    ''' </summary>
    Private Function GetIntersection(
    ByVal X1 As Double,
    ByVal Y1 As Double,
    ByVal X2 As Double,
    ByVal Y2 As Double,
    ByVal A1 As Double,
    ByVal B1 As Double,
    ByVal A2 As Double,
    ByVal B2 As Double) As PointF

        Dim dx1 As Double = X2 - X1
        Dim dy1 As Double = Y2 - Y1
        Dim dx2 As Double = A2 - A1
        Dim dy2 As Double = B2 - B1

        Dim ua As Double =
        (dx1 * (B1 - Y1) + dy1 * (X1 - A1)) /
        (dx2 * dy1 - dy2 * dx1)
        Dim ub As Double =
        (dx2 * (Y1 - B1) + dy2 * (A1 - X1)) /
        (dy2 * dx1 - dx2 * dy1)

        If (ua >= 0.0) And (ua <= 1.0) And
        (ub >= 0.0) And (ub <= 1.0) Then
            Return New PointF(
                CSng(X1 + ub * dx1), CSng(Y1 + ub * dy1))
        Else
            Return New PointF
        End If
    End Function
End Class
