Imports ObneNex

''' <summary>
''' MainForm made as the program makes it, under the X display and the printer stand-in.
''' </summary>
Public Class MainFormTests

    <Fact>
    Public Sub StartShowsNonZeroCapacitiesForTheDefaultInput()
        Using Frm As New MainForm
            Assert.Equal("88.9x6.3", Frm.Cb_PipeDim.Text)
            Assert.Equal("S460MH", Frm.Cb_Steel.Text)
            For Each Name As String In {"(ULS)", "(SLS)", "Max geoteknisk"}
                Dim Line As String = Frm.Tb_Res0.Lines.First(Function(L) L.Contains(Name))
                Assert.True(Val(Line.Split("="c)(1)) > 0, Line)
            Next
        End Using
    End Sub

End Class
