Imports ObneNex

''' <summary>
''' One test a job of the program, each through MainForm as the program makes it (under the X
''' display and the printer stand-in), started from the job's own control, menu or key.
''' </summary>
Public Class MainFormTests

    ''' <summary>
    ''' Returns a path in a shared ObneNexTests folder under the temp folder, creating the folder
    ''' when needed. It deletes any file already at that path, so a test never reads a file that an
    ''' earlier run left behind. File.Delete does nothing when no file is there.
    ''' </summary>
    Private Shared Function NewFile(ByVal Name As String) As String
        Dim Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "ObneNexTests")
        IO.Directory.CreateDirectory(Dir)
        Dim Path As String = IO.Path.Combine(Dir, Name)
        IO.File.Delete(Path)
        Return Path
    End Function

    ''' <summary>
    ''' Sets eight inputs to values that differ from the form's defaults, which are 88.9x6.3 and
    ''' unfilled. The save, open and new tests can then tell restored inputs from defaults, and a
    ''' changed result from an unchanged one.
    ''' </summary>
    Private Shared Sub SetCalculationInputs(ByVal Frm As MainForm)
        Frm.Cb_PipeDim.SelectedItem = "168.3x10.0"
        ' Fill must be "Ja" before the class is chosen, because the class box is only enabled
        ' while the tube is filled (the concrete fill test checks both states).
        Frm.Cb_ConcFill.SelectedItem = "Ja"
        Frm.Cb_ConcClass.SelectedItem = "C30/37"
        Frm.Nud_CorrOut.Value = 2D
        Frm.Nud_Splices.Value = 2
        Frm.Nud_Cum.Value = 12
        Frm.Cb_VerifyingLevel.SelectedItem = "2"
        Frm.Tb_ProjName.Text = "Hamnen etapp 2"
    End Sub

    ''' <summary>
    ''' Reads all seventeen input controls in one fixed order, the same count as the "=" lines of a
    ''' saved file. Comparing two of these arrays checks every input at once.
    ''' </summary>
    Private Shared Function InputValues(ByVal Frm As MainForm) As String()
        Return {Frm.Cb_PipeDim.Text, Frm.Cb_Steel.Text, Frm.Cb_ConcFill.Text, Frm.Cb_ConcClass.Text,
                Frm.Cb_StaightnessCheck.Text, Frm.Cb_VerifyingLevel.Text, Frm.Nud_CorrIn.Value.ToString,
                Frm.Nud_CorrOut.Value.ToString, Frm.Nud_Splices.Value.ToString, Frm.Nud_Cum.Value.ToString,
                Frm.Nud_e18.Value.ToString, Frm.Nud_PartSLS.Value.ToString, Frm.Nud_RedEI.Value.ToString,
                Frm.Nud_RedFy.Value.ToString, Frm.Tb_ProjName.Text, Frm.Tb_Engineer.Text, Frm.Tb_Date.Text}
    End Function

    ''' <summary>
    ''' Gives the trace names in list order, which the plot tests compare against exact arrays.
    ''' </summary>
    Private Shared Function TraceNames(ByVal Frm As MainForm) As String()
        Return Frm.FigureResult.TraceList.List.Select(Function(T) T.Name).ToArray
    End Function

    ''' <summary>
    ''' Takes the last open form of type T, which is the window the preceding click or key just
    ''' opened. Last throws when no such form is open, so a window that fails to appear fails the
    ''' test.
    ''' </summary>
    Private Shared Function OpenedForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).Last
    End Function

    <Fact>
    Public Sub StartShowsNonZeroCapacitiesForTheDefaultInput()
        Using Frm As New MainForm
            Assert.Equal("88.9x6.3", Frm.Cb_PipeDim.Text)
            Assert.Equal("S460MH", Frm.Cb_Steel.Text)
            For Each Name As String In {"(ULS)", "(SLS)", "Max geoteknisk"}
                ' First throws if no result line holds the name. Val reads the leading number
                ' after the first "=", so "=274kN" gives 274.
                Dim Line As String = Frm.Tb_Res0.Lines.First(Function(L) L.Contains(Name))
                Assert.True(Val(Line.Split("="c)(1)) > 0, Line)
            Next
        End Using
        ' The logo's outlines read the same each time, and the slanted mark starts at its x.
        Dim Logo As New SS_Logo
        ' Building the logo twice must give identical bounds, so the outline geometry depends only
        ' on its arguments.
        Assert.Equal(Logo.Symbol(0, 0, 0.6).GetBounds, Logo.Symbol(0, 0, 0.6).GetBounds)
        Dim Mark As RectangleF = Logo.SSProdTM(10, 70, 1.0, 0.05).GetBounds
        Assert.Equal(Mark, Logo.SSProdTM(10, 70, 1.0, 0.05).GetBounds)
        Assert.InRange(Mark.Left, 10.0F, 10.5F)
    End Sub

    <Fact>
    Public Sub AnInputChangeRecalculatesTextLabelsAndPlot()
        Using Frm As New MainForm
            Dim Text As String = Frm.Tb_Res0.Text
            Dim Lk As String = Frm.Lbl_Lk.Text
            Frm.Nud_Cum.Value = 20
            Assert.NotEqual(Text, Frm.Tb_Res0.Text)
            Assert.NotEqual(Lk, Frm.Lbl_Lk.Text)
            Assert.StartsWith("Krokighet = Lk / ", Frm.Lbl_LkDeflection.Text)
            Assert.Equal({"Lasteffekt,ULS", "Tvärsnittskapacitet,ULS", "Resultat,ULS",
                          "Lasteffekt,SLS", "Tvärsnittskapacitet,SLS", "Resultat,SLS", "Max Geo"}, TraceNames(Frm))
            ' The third trace is "Resultat,ULS". It is drawn dashed, and its second point's y is
            ' the ULS NRes divided by 1000, compared after both are rounded to whole numbers.
            With Frm.FigureResult.TraceList.List(2)
                Assert.Equal(Drawing2D.DashStyle.Dash, .TraceDashStyle)
                Assert.Equal(CSng(Math.Round(Frm.Calc.ULS.NRes / 1000)), CSng(Math.Round(.Points(1).Y)))
            End With
            ' The figure holds exactly three labels; only the first (STR) and the last (GEO) are
            ' checked by prefix.
            Dim Labels As String() = Frm.FigureResult.TextList.Select(Function(T) T.Text).ToArray
            Assert.Equal(3, Labels.Length)
            Assert.StartsWith("STR(ULS)=", Labels(0))
            Assert.StartsWith("GEO(max)=", Labels(2))
        End Using
    End Sub

    <Fact>
    Public Sub ConcreteFillLocksInnerCorrosionAndBringsItBack()
        Using Frm As New MainForm
            Dim Before As String = Frm.Tb_Res0.Lines(0)
            Frm.Cb_ConcFill.SelectedItem = "Ja"
            Assert.True(Frm.Cb_ConcClass.Enabled)
            Assert.False(Frm.Nud_CorrIn.Enabled)
            Assert.Equal(0D, Frm.Nud_CorrIn.Value)
            Dim Filled As String = Frm.Tb_Res0.Lines(0)
            Assert.NotEqual(Before, Filled)
            Frm.Cb_ConcClass.SelectedItem = "C50/60"
            Assert.NotEqual(Filled, Frm.Tb_Res0.Lines(0))
            Frm.Cb_ConcFill.SelectedItem = "Nej"
            Assert.False(Frm.Cb_ConcClass.Enabled)
            ' Turning fill off gives inner corrosion back its earlier 1.2 and the first result
            ' line returns exactly, so nothing of the filled calculation remains.
            Assert.Equal(1.2D, Frm.Nud_CorrIn.Value)
            Assert.Equal(Before, Frm.Tb_Res0.Lines(0))
        End Using
    End Sub

    <Fact>
    Public Sub PlotTogglesRemoveAndReturnTheirCurves()
        Using Frm As New MainForm
            ' OnClick is protected, so it is reached by reflection; on a checkbox it flips Checked
            ' as a user click would. Switching ULS and GEO off leaves only the three SLS curves
            ' and a single label.
            CallPrivate(Frm.Chb_ShowULS, "OnClick", EventArgs.Empty)
            CallPrivate(Frm.Chb_ShowGEO, "OnClick", EventArgs.Empty)
            Assert.Equal({"Lasteffekt,SLS", "Tvärsnittskapacitet,SLS", "Resultat,SLS"}, TraceNames(Frm))
            Assert.Single(Frm.FigureResult.TextList)
            ' Next, SLS off and ULS on leaves only the ULS curves. Turning GEO back on appends
            ' "Max Geo" last, together with its label.
            CallPrivate(Frm.Chb_ShowSLS, "OnClick", EventArgs.Empty)
            CallPrivate(Frm.Chb_ShowULS, "OnClick", EventArgs.Empty)
            Assert.Equal({"Lasteffekt,ULS", "Tvärsnittskapacitet,ULS", "Resultat,ULS"}, TraceNames(Frm))
            CallPrivate(Frm.Chb_ShowGEO, "OnClick", EventArgs.Empty)
            Assert.Equal("Max Geo", TraceNames(Frm).Last)
            Assert.StartsWith("GEO(max)=", Frm.FigureResult.TextList.Last.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAsAndSaveWriteOneLinePerInputAndTitleTheFile()
        Dim Path As String = NewFile("save.scp")
        Using Frm As New MainForm
            SetCalculationInputs(Frm)
            Assert.EndsWith(", EJ SPARAD!", Frm.Text)
            ' The answer is armed before the click because PerformClick does not return while the
            ' save dialog's modal loop runs. The timer types the path and presses Save inside that
            ' loop.
            AnswerNextModal(Sub(F) AnswerFileDialog(F, Path))
            Frm.SparaSomToolStripMenuItem.PerformClick()
            Dim Lines As String() = IO.File.ReadAllLines(Path)
            ' A UTF-8 byte order mark may open the file, so it is trimmed before the first header
            ' line is compared.
            Assert.Equal("Dorratec Steel - DorrizoPile Calculation file", Lines(0).TrimStart(ChrW(&HFEFF)))
            Assert.Equal("Version 1.3", Lines(1))
            ' One key=value line per input: seventeen lines, matching InputValues.
            Assert.Equal(17, Lines.Count(Function(L) L.Contains("=")))
            Assert.Contains("Cb_PipeDim=168.3x10.0", Lines)
            Assert.Contains("Tb_ProjName=Hamnen etapp 2", Lines)
            ' After saving, the title ends with the quoted path instead of the unsaved marker.
            Assert.EndsWith("'" & Path & "'", Frm.Text)
            Frm.Nud_Splices.Value = 3
            ' No dialog answer is armed here, so the plain save must write straight to the known
            ' path without opening a dialog.
            Frm.SparaToolStripMenuItem.PerformClick()
            Assert.Contains("Nud_Splices=3", IO.File.ReadAllLines(Path))
            Assert.EndsWith("'" & Path & "'", Frm.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenRestoresEveryInputAndTheResult()
        Dim Path As String = NewFile("open.scp")
        Using Frm As New MainForm
            SetCalculationInputs(Frm)
            Dim Saved As String() = InputValues(Frm)
            Dim Result As String = Frm.Tb_Res0.Text
            AnswerNextModal(Sub(F) AnswerFileDialog(F, Path))
            Frm.SparaSomToolStripMenuItem.PerformClick()
            ' The form is unaltered since Save As, so this New opens no question and resets to
            ' defaults. The changed result proves that the Open below really restores it.
            Frm.NyttToolStripMenuItem.PerformClick()
            Assert.NotEqual(Result, Frm.Tb_Res0.Text)
            AnswerNextModal(Sub(F) AnswerFileDialog(F, Path))
            Frm.ÖppnaToolStripMenuItem.PerformClick()
            Assert.Equal(Saved, InputValues(Frm))
            Assert.Equal(Result, Frm.Tb_Res0.Text)
            Assert.EndsWith("'" & Path & "'", Frm.Text)

            ' A file whose concrete class line comes before its fill line keeps its class too.
            Dim Lines As List(Of String) = IO.File.ReadAllLines(Path).ToList
            ' The class line is moved to index 2, just after the two header lines, so it is read
            ' before the fill line. At that point the class box is still disabled, yet the class
            ' must come back.
            Dim ClassLine As String = Lines.Single(Function(L) L.StartsWith("Cb_ConcClass="))
            Lines.Remove(ClassLine)
            Lines.Insert(2, ClassLine)
            IO.File.WriteAllLines(Path, Lines)
            Frm.NyttToolStripMenuItem.PerformClick()
            AnswerNextModal(Sub(F) AnswerFileDialog(F, Path))
            Frm.ÖppnaToolStripMenuItem.PerformClick()
            Assert.Equal(Saved, InputValues(Frm))
        End Using
    End Sub

    <Fact>
    Public Sub NewCalculationAsksToSaveAndBringsBackTheDefaults()
        Using Frm As New MainForm
            Dim Defaults As String() = InputValues(Frm)
            SetCalculationInputs(Frm)
            ' "No" discards the changes: every input returns to its default and the title to 'New
            ' File'.
            AnswerNextMessageBox(DialogResult.No)
            Frm.NyttToolStripMenuItem.PerformClick()
            Assert.Equal("Vill du spara indata för den här beräkningen först?", LastMessage)
            Assert.Equal(Defaults, InputValues(Frm))
            Assert.EndsWith("'New File'", Frm.Text)

            ' Yes, then a cancelled Save As: the calculation stays.
            SetCalculationInputs(Frm)
            Dim Altered As String() = InputValues(Frm)
            ' The message box is answered Yes, and from inside that answer the timer is armed
            ' again; Ticker was stopped before the answer ran, so Start restarts it. The Save As
            ' dialog that Yes opens is then cancelled, and the inputs must stay altered.
            AnswerNextModal(Sub(F)
                                F.DialogResult = DialogResult.Yes
                                AnswerNextModal(Sub(D) D.DialogResult = DialogResult.Cancel)
                            End Sub)
            Frm.NyttToolStripMenuItem.PerformClick()
            Assert.Equal(Altered, InputValues(Frm))
            ' Saved and not altered since: that earlier Yes saves nothing more.
            Dim Path As String = NewFile("new.scp")
            AnswerNextModal(Sub(F) AnswerFileDialog(F, Path))
            Frm.SparaSomToolStripMenuItem.PerformClick()
            ' The saved file is deleted so that any second save by New would show up as the file
            ' reappearing.
            IO.File.Delete(Path)
            Frm.NyttToolStripMenuItem.PerformClick()
            Assert.False(IO.File.Exists(Path))
            Assert.Equal(Defaults, InputValues(Frm))
        End Using
    End Sub

    <Fact>
    Public Sub PrintShowsThePreviewAndPrintsAPdf()
        ' Printed files are expected in HOME/PDF. Counting the files first lets the end of the
        ' test look for one new file rather than a fixed name.
        Dim PdfDir As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim Before As Integer = If(IO.Directory.Exists(PdfDir), IO.Directory.GetFiles(PdfDir).Length, 0)
        Using Frm As New MainForm
            Dim Pages As Integer = 0
            ' Counts the pages the preview draws; each page must be the last, so the report fits
            ' on one page.
            AddHandler Frm.PrintShop.DocumentToPrint.PrintPage, Sub(s, e)
                                                                     Pages += 1
                                                                     Assert.False(e.HasMorePages)
                                                                 End Sub
            ' Cancels the print preview that the print menu opens.
            AnswerNextModal(Sub(F) F.DialogResult = DialogResult.Cancel)
            Frm.SkrivUtToolStripMenuItem.PerformClick()
            Assert.True(Pages > 0, "the preview draws the page")
            ' The document takes its name from the unsaved calculation, 'New File'.
            Assert.Equal("New File", Frm.PrintShop.DocumentToPrint.DocumentName)
            ' Mono's preview leaves its own controller on the document and its print button does not
            ' print, so the print that the preview's OK starts is made here with the standard one.
            Frm.PrintShop.DocumentToPrint.PrintController = New Printing.StandardPrintController
            Frm.PrintShop.DocumentToPrint.Print()
        End Using
        ' Polls up to 120 times at 0.5 s, 60 s in all, because the file may appear only after
        ' Print has returned.
        For i As Integer = 1 To 120
            If IO.Directory.Exists(PdfDir) AndAlso IO.Directory.GetFiles(PdfDir).Length > Before Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.True(IO.Directory.GetFiles(PdfDir).Length > Before, "no PDF in " & PdfDir)
    End Sub

    <Fact>
    Public Sub ChoosePrinterListsTheInstalledPrintersAndSetsTheChosenOne()
        Using Frm As New MainForm
            Frm.VäljSkrivareToolStripMenuItem.PerformClick()
            ' The chooser does not block the click; it is the first entry in SelPrintLst, and
            ' pressing OK removes it from that list.
            Dim Dlg As SelectPrinterDialoge = Frm.PrintShop.SelPrintLst(0)
            Assert.Equal(Printing.PrinterSettings.InstalledPrinters.Cast(Of String), Dlg.CbPrinters.Items.Cast(Of String))
            Assert.Equal("PDF", Dlg.CbPrinters.Text)
            Dlg.BtnOK.PerformClick()
            Assert.Equal("PDF", Frm.PrintShop.DocumentToPrint.PrinterSettings.PrinterName)
            Assert.Empty(Frm.PrintShop.SelPrintLst)
        End Using
    End Sub

    <Fact>
    Public Sub ManualNamesAnExistingManualWhereItCannotBeOpened()
        Using Frm As New MainForm
            AnswerNextMessageBox(DialogResult.OK)
            Frm.HjälpToolStripMenuItem.PerformClick()
            Dim Lines As String() = LastMessage.Split({vbCrLf}, StringSplitOptions.None)
            Assert.Equal("Fel uppkom när hjälpfil skulle öppnas", Lines(0))
            ' The message joins StartupPath and "\Manual.pdf" with a backslash. The next lines
            ' show the manual does exist beside the assembly, so the error comes from opening it,
            ' not from a missing file.
            Assert.Equal(Application.StartupPath & "\Manual.pdf", Lines(1))
            Dim ExeDir As String = IO.Path.GetDirectoryName(New Uri(GetType(MainForm).Assembly.CodeBase).LocalPath)
            Assert.True(IO.File.Exists(IO.Path.Combine(ExeDir, "Manual.pdf")), ExeDir)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsNameVersionTextAndContact()
        Using Frm As New MainForm
            Frm.OmToolStripMenuItem.PerformClick()
            Using About As AboutForm = OpenedForm(Of AboutForm)()
                Dim Lines As String() = About.RichTextBox1.Lines
                Assert.Equal("DorrizoPile 1.3", Lines(0))
                ' Only the first line of the About resource, split at LF, is looked for among the
                ' window's lines.
                Assert.Contains(Global.ObneNex.My.Resources.About.Split(vbLf(0))(0), Lines)
                Assert.Contains("Kontaktuppgifter", Lines)
                Assert.Equal("pilecalc.example", Lines.Last)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub EachQuestionMarkShowsItsExplanation()
        Using Frm As New MainForm
            For Each Item In {Tuple.Create(CType(Frm.LbEx_ConFill, Control), GetType(ExpFrm_ConcFill), Global.ObneNex.My.Resources.ConcFill),
                              Tuple.Create(CType(Frm.LbEx_Corr, Control), GetType(ExpFrm_Corr), Global.ObneNex.My.Resources.Corr),
                              Tuple.Create(CType(Frm.LbEx_VerifyingLevel, Control), GetType(ExpFrm_VeriGeo), Global.ObneNex.My.Resources.VeriGeo),
                              Tuple.Create(CType(Frm.LbEx_StraightnessCheck, Control), GetType(ExpFrm_StraightCheck), Global.ObneNex.My.Resources.StraightCheck),
                              Tuple.Create(CType(Frm.LbEx_e18, Control), GetType(ExpFrm_Eta18), Global.ObneNex.My.Resources.Eta18),
                              Tuple.Create(CType(Frm.LbEx_PartSLS, Control), GetType(ExpFrm_PartSLS), Global.ObneNex.My.Resources.PartSLS),
                              Tuple.Create(CType(Frm.LbEx_Reductions, Control), GetType(ExpFrm_Reductions), Global.ObneNex.My.Resources.Reductions),
                              Tuple.Create(CType(Frm.LbEx_Results, Control), GetType(ExpFrm_Results), Global.ObneNex.My.Resources.Results)}
                ' Each "?" label is clicked through its protected OnClick. The newest ExpFrm must
                ' be the matching subclass and show that label's resource text.
                CallPrivate(Item.Item1, "OnClick", EventArgs.Empty)
                Using Exp As ExpFrm = OpenedForm(Of ExpFrm)()
                    Assert.IsType(Item.Item2, Exp)
                    Assert.False(String.IsNullOrWhiteSpace(Item.Item3))
                    ' Carriage returns are removed on both sides, because the rich text box holds
                    ' line breaks as LF while the resource may hold CRLF.
                    Assert.Equal(Item.Item3.Replace(vbCr, ""), Exp.RichTextBox1.Text.Replace(vbCr, ""))
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CtrlShiftQShowsTheRockShoeDetail()
        Using Frm As New MainForm
            ' OnKeyDown is called on the form itself with the combined key data, as a key press on
            ' the form would arrive.
            CallPrivate(Frm, "OnKeyDown", New KeyEventArgs(Keys.Q Or Keys.Control Or Keys.Shift))
            Using Detail As RockShoeForm = OpenedForm(Of RockShoeForm)()
                Assert.Equal(Frm.RockShoeCalc.DetailedResultToString, Detail.Rtbx_RockShoeResult.Text)
                ' For the default input, the detail text holds the rock shoe ULS figure 418.226
                ' kN.
                Assert.Contains("GetRdRockShoeULS = 418.226 kN", Detail.Rtbx_RockShoeResult.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CtrlPShowsP()
        Using Frm As New MainForm
            AnswerNextMessageBox(DialogResult.OK)
            CallPrivate(Frm, "OnKeyDown", New KeyEventArgs(Keys.P Or Keys.Control))
            ' Ctrl+P shows a message box whose prompt is just "P".
            Assert.Equal("P", LastMessage)
        End Using
    End Sub

End Class
