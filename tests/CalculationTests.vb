Imports ObneNex

''' <summary>
''' The rules the program's jobs rest on: section class, capacity at the curve crossing, reading
''' numbers from a file, the rock shoe in the result text, concrete modulus.
''' </summary>
Public Class CalculationTests

    <Fact>
    Public Sub SectionClassFollowsTheDtLimitsAndSetsEtaWpl()
        ' Fy 235 MPa gives e = 1: an empty tube is class 1 to D/t 50, 2 to 70, 3 to 90; a filled
        ' one is class 1 to 90, else 3.
        For Each Item In {Tuple.Create(0.002, False, 1, 1.25), Tuple.Create(0.0016, False, 2, 1.25),
                          Tuple.Create(0.0013, False, 3, 1.0), Tuple.Create(0.0013, True, 1, 1.25),
                          Tuple.Create(0.001, True, 3, 1.0)}
            Dim Calc As New Calculator With {.Dy0 = 0.1, .T0 = Item.Item1, .Fy = 235000000.0, .ConcFilled = Item.Item2}
            Calc.Calculate()
            Assert.Equal(Item.Item3, Calc.SectionClass)
            Assert.Equal(Item.Item4, Calc.ULS.EtaWpl)
            Assert.Equal(1.0, Calc.SLS.EtaWpl)
        Next
    End Sub

    <Fact>
    Public Sub CapacityIsTheFirstCurveCrossingOrElseTheMaximumPoint()
        Using Frm As New MainForm
            With Frm.Calc.ULS
                Dim Max As BucklingPoint = .BucklingResult.MaxPAndCorrespondingM
                Assert.Equal(.BucklingResult.Max(Function(P) P.Pk), Max.Pk)
                Assert.True(.MRes < Max.M AndAlso .NRes < Max.Pk)
                Assert.Equal(1.0, .MRes / .SectionResult.MR + .NRes / .SectionResult.NR, 3)
                ' A section far outside the buckling curve is never crossed.
                .Fy *= 1000
                .Calculate()
                Max = .BucklingResult.MaxPAndCorrespondingM
                Assert.Equal(Max.Pk, .NRes)
                Assert.Equal(Max.M, .MRes)
            End With
        End Using
    End Sub

    <Fact>
    Public Sub NumbersAreReadWithEitherDecimalMark()
        Using Frm As New MainForm
            Assert.Equal(2.5, CallPrivate(Frm, "GetValueOfString", "2.5"))
            Assert.Equal(2.5, CallPrivate(Frm, "GetValueOfString", "2,5"))
            Assert.Equal(8.0, CallPrivate(Frm, "GetValueOfString", "8,0"))
            Assert.Equal(168.3, CallPrivate(Frm, "GetValueOfString", "168.3"))
        End Using
    End Sub

    <Fact>
    Public Sub RockShoeGovernsWhenItsCapacityIsTheSmallest()
        Using Frm As New MainForm
            Frm.Cb_PipeDim.SelectedItem = "114.3x6.3"
            Frm.Nud_Cum.Value = 80
            Assert.Equal("Bergsko(GEO)", Frm.Results.Last.Name)
            Assert.EndsWith("Bergskon är dimensionerande! " & vbCrLf & "Bergsko(GEO)=274kN", Frm.Tb_Res0.Text)
            Frm.Nud_Cum.Value = 8
            Assert.Equal("Pålrör(ULS)", Frm.Results.Last.Name)
            Assert.EndsWith("(Bergsko(GEO)=274kN)", Frm.Tb_Res0.Text)
            Frm.Cb_PipeDim.SelectedItem = "88.9x6.3"
            Assert.EndsWith(" kN " & vbCrLf, Frm.Tb_Res0.Text)
            ' A larger load eccentricity on the dowel lowers its capacity.
            Dim DovelULS As Double = Frm.RockShoeCalc.RdDovelULS
            Frm.RockShoeCalc.SetLoadExcentricity(0.2)
            Frm.RockShoeCalc.CalcRd()
            Assert.True(Frm.RockShoeCalc.RdDovelULS < DovelULS)
            Frm.Cb_PipeDim.SelectedItem = "273.0x10.0"
            Assert.EndsWith("Standardbergsko saknas för denna dimension.", Frm.Tb_Res0.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConcreteModulusFollowsTheClassName()
        Assert.Equal(32.84, New ConcreteClassObject("C30/37").Ecm.Val_SI / 10 ^ 9, 2)
        Assert.Equal(43.63, New ConcreteClassObject("C90/105").Ecm.Val_SI / 10 ^ 9, 2)
    End Sub

End Class
