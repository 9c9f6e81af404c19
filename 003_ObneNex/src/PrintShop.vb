''' <summary>
''' Lays out and prints one A4 portrait page that summarises a pile calculation held by the parent
''' MainForm: a header, a footer, a text block of input data and results, a block of paired
''' limit-state values, a plot of the result figure, and a frame. ShowPrintDialoge hands
''' DocumentToPrint to a preview dialog. Each time the document renders, the PrintPage handler
''' stores the event args in PrintPEArgs and then runs every drawing step through them in a fixed
''' order. Text is placed with a moving cursor: CursorY advances 15 units per row, TabStops3 or
''' TabStops5 supply the column x positions, and CurrentFont applies to each row until it is
''' changed. The margin fields L, R, T and B, the tab stops and the saved area heights are shared
''' state that later steps read, so the call order in the handler matters.
''' </summary>
Public Class PrintShop

#Region "Variables"
    Public PrinterSet As Printing.PrinterSettings
    ''' <summary>
    ''' Created with the class, so SetPaperSize in the constructor reads the paper sizes of whatever
    ''' printer this document starts with.
    ''' </summary>
    Public DocumentToPrint As New Printing.PrintDocument
    ''' <summary>
    ''' Copied into DocumentToPrint.DefaultPageSettings on each ShowPrintDialoge call, so the A4
    ''' portrait choice made by SetPaperSize is reapplied every time.
    ''' </summary>
    Public PageSettings As Printing.PageSettings = New Printing.PageSettings

    Public SelectPrinterDialoge As SelectPrinterDialoge
    ''' <summary>
    ''' Holds at most one dialog, because ShowPrinterSetUpDialoge adds to it only while it is empty
    ''' and nothing here removes entries.
    ''' </summary>
    Public SelPrintLst As New List(Of SelectPrinterDialoge)

    ''' <summary>
    ''' Set at the start of every PrintPage event. All drawing helpers reach Graphics and
    ''' PageSettings through it, so they only work while a page is being rendered.
    ''' </summary>
    Private PrintPEArgs As Printing.PrintPageEventArgs
    Private Figure As PlotBox.Figure
    Public PrintText As String
    Private ParentRef As MainForm

    ''' <summary>
    ''' Filled from the page margins by UpdateMyMarginVariables and then used as absolute drawing
    ''' coordinates: R is the frame's right x and B its bottom y.
    ''' </summary>
    Private L, R, T, B As Single 'Margins
    Private wC2 As Integer 'Start for result column

    ''' <summary>
    ''' Y of the next text row; moved by SetCursorY and MoveCursorToNewRow and read by every
    ''' Add...Row helper.
    ''' </summary>
    Private CursorY As Single

    ''' <summary>
    ''' Y just below area 1, saved after its closing line; areas 2.1 and 2.2 both start 10 units
    ''' below it.
    ''' </summary>
    Private Area1LastY As Single
    ''' <summary>
    ''' Y where area 2.1's rows ended, which is the lower end of the divider drawn by
    ''' DrawVerticalLine1.
    ''' </summary>
    Private Area21LastY As Single

    ''' <summary>
    ''' X positions for the label, value and unit of three-column rows; SetTabStops3 replaces the
    ''' whole array.
    ''' </summary>
    Private TabStops3(2) As Integer
    ''' <summary>
    ''' X positions for the label, SLS value, separator, ULS value and unit; SetTabStops5 replaces
    ''' the whole array.
    ''' </summary>
    Private TabStops5(4) As Integer

    ''' <summary>
    ''' Applies to every row written until it is changed, either through SetFontTo or by direct
    ''' assignment inside PrintResults.
    ''' </summary>
    Private CurrentFont As Font
#End Region

#Region "Methods"
    ''' <summary>
    ''' A4 portrait is chosen before the handler is attached, so both the preview and the final
    ''' Print call draw through the same PrintPage routine with those settings.
    ''' </summary>
    Sub New(Parent As MainForm)
        ParentRef = Parent
        SetPaperSize()

        AddHandler DocumentToPrint.PrintPage, AddressOf Me.DocumentToPrint_PrintPage
    End Sub

    Public Sub ShowPrinterSetUpDialoge()
        ' The dialog is created only on first use; later calls bring the existing one to the front
        ' instead of opening a second copy.
        If SelPrintLst.Count = 0 Then
            SelectPrinterDialoge = New SelectPrinterDialoge(ParentRef)
            SelPrintLst.Add(SelectPrinterDialoge)
            SelPrintLst(0).Show()
        Else
            SelPrintLst(0).Focus()
        End If
    End Sub
    Public Sub ShowPrintDialoge()
        Using PrintPreviewDialog As New PrintPreviewDialog
            PrintText = ParentRef.GetStringForSaveFile

            DocumentToPrint.DocumentName = ParentRef.CalculationName
            ' Reapplies the stored A4 portrait settings so that each preview starts from them.
            DocumentToPrint.DefaultPageSettings = PageSettings
            PrintPreviewDialog.Document = DocumentToPrint

            ' The preview renders pages through the PrintPage handler. Only an OK result sends the
            ' document to the printer, which runs the handler again.
            If PrintPreviewDialog.ShowDialog = DialogResult.OK Then
                'PrintOut!
                DocumentToPrint.Print()
            End If
        End Using

    End Sub
    ''' <summary>
    ''' Each call draws one complete page, and HasMorePages is never set, so every run ends after
    ''' one page. PrintPEArgs must be stored first, and the margins must be set and copied into L,
    ''' R, T and B before anything is drawn. PrintFigure must follow PrintIndataAndResultText,
    ''' because it positions the plot from TabStops3(2) as area 2.1 left it.
    ''' </summary>
    Private Sub DocumentToPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'PrintStuff Here

        SetReferenceToPrintObject(e)
        ImplementPageSettings()
        SetMargins()
        UpdateMyMarginVariables()

        SetColumnSettings()

        PrintIndataAndResultText()

        PrintPageHeader()
        PrintPageFooter()

        PrintFigure()

        PrintMarginBounds()

    End Sub
#Region "Independent texting"
    '---Set Reference
    Private Sub SetReferenceToPrintObject(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        PrintPEArgs = e
    End Sub
    '---Page Settings 
    Private Sub ImplementPageSettings()
        ' With OriginAtMargins off, Graphics coordinates start at the printable area's corner
        ' rather than at the margin bounds, which lets L, R, T and B be used directly as
        ' positions.
        DocumentToPrint.OriginAtMargins = False
    End Sub
    Private Sub SetMargins()
        With PrintPEArgs.PageSettings
            ' Margins are in hundredths of an inch. 20 mm gives 78.74, which is stored as 79
            ' because the Margins properties are integers. Right and bottom get 190 and 277 mm
            ' (748 and 1091), and the drawing code treats these as x and y positions from the
            ' origin, not as distances from the far edges.
            .Margins.Top = MillimeterToMarginUnits(20)
            .Margins.Left = MillimeterToMarginUnits(20)
            .Margins.Right = MillimeterToMarginUnits(190)
            .Margins.Bottom = MillimeterToMarginUnits(277)

        End With
    End Sub
    '---Margin Settings
    Private Sub UpdateMyMarginVariables()
        With PrintPEArgs.PageSettings.Margins
            L = .Left
            R = .Right
            T = .Top
            B = .Bottom
        End With
    End Sub

    '---Mark Margin
    Private Sub PrintFigure()
        ' TabStops3(2) still holds area 2.1's unit column, L + 225. With L = 79 the plot therefore
        ' starts at x = 394, and its side is R - 394 = 354 units.
        Dim PlotboxWidth As Single = TabStops3(2) + 90
        ' The figure draws straight onto the page Graphics, and the same R - PlotboxWidth value
        ' for both sides makes the plot square.
        Figure = New PlotBox.Figure(New Size(R - PlotboxWidth, R - PlotboxWidth), PrintPEArgs.Graphics, Nothing)
        With Figure

            .Origo.X = PlotboxWidth
            ' The plot's top sits on the top margin line, beside the text columns to its left.
            .Origo.Y = T

            .AXISSQUAREFLAG = False
            .AXISAUTOBOUNDSFLAG = True
            .XMINFORCEDZEROFLAG = True
            .YMINFORCEDZEROFLAG = True
            With .xAxis
                With .Grid
                    .MajorGridWillDraw = True
                    .MinorGridWillDraw = False
                End With
                With DirectCast(.Label, PlotBox.PropertyString)
                    .FontHeight = 8
                    .Text = "Moment / kNm"
                End With
            End With
            With .yAxis
                With .Grid
                    .MajorGridWillDraw = True
                    .MinorGridWillDraw = False
                End With
                With DirectCast(.Label, PlotBox.PropertyString)
                    .FontHeight = 8
                    .Text = "Normalkraft / kN"
                End With
            End With

            ' Takes the traces and texts from the parent's result figure so that the print shows
            ' the same curves; ReDraw then paints them onto the page.
            .TraceList = ParentRef.FigureResult.TraceList
            .TextList = ParentRef.FigureResult.TextList
            .ReDraw()
        End With
    End Sub
    Private Sub PrintMarginBounds()
        ' Frames the page with the four margin positions. The top and bottom lines coincide with
        ' those already drawn by the header and the footer.
        PrintHorizontalLineOverAllPaper(T)
        PrintHorizontalLineOverAllPaper(B)
        PrintVerticalLineOverAllPaper(L)
        PrintVerticalLineOverAllPaper(R)
    End Sub

    '---Page pre post
    Private Sub PrintPageHeader()
        ' A new SS_Logo is made for every page. Its Symbol and Text paths are anchored at (L,
        ' Row1Y) with the factor 0.7.
        Dim SS_L = New SS_Logo
        Dim Project As String
        Dim Engineer As String
        Dim Date_ As String
        Dim File As String
        Dim Pages As String
        Dim fnt As Font
        With ParentRef
            Project = .InfoProjectNamePresentation & .Tb_ProjName.Text
            Engineer = .InfoEngineerNamePresentation & .Tb_Engineer.Text
            ' An empty date box falls back to today's date converted to text, without the date
            ' presentation prefix.
            If .Tb_Date.Text <> "" Then
                Date_ = .InfoCalculationDatePresentation & .Tb_Date.Text
            Else
                Date_ = Date.Today
            End If
            File = .InfoCalculationFilePresentation & .CalculationName
            Pages = .InfoPages
            fnt = .InfoFont
        End With
        ' Header text sits in three rows 15 units apart above the top line; with T = 79 they are
        ' at y = 29, 44 and 59. The left block starts 220 units in, and the right block starts 100
        ' units before R.
        Dim Lx2 As Single = L + 220
        Dim Rx2 As Single = R - 100

        Dim Row1Y As Single = T - 50
        Dim Row2Y As Single = T - 35
        Dim Row3Y As Single = T - 20

        PrintHorizontalLineOverAllPaper(T)
        With PrintPEArgs.Graphics
            .FillPath(SS_L.FillBrushSymbol, SS_L.Symbol(L, Row1Y, 0.7))
            .FillPath(SS_L.FillBrushText, SS_L.Text(L, Row1Y, 0.7))

            .DrawString(Project, fnt, Brushes.Black, Lx2, Row1Y)
            .DrawString(Engineer, fnt, Brushes.Black, Lx2, Row2Y)
            .DrawString(File, fnt, Brushes.Black, Lx2, Row3Y)

            .DrawString(Date_, fnt, Brushes.Black, Rx2, Row1Y)
            .DrawString(Pages, fnt, Brushes.Black, Rx2, Row2Y)
        End With

    End Sub
    Private Sub PrintPageFooter()
        Dim SS_L = New SS_Logo
        Dim Footer As String
        Dim fnt As Font
        With ParentRef
            ' The parts are joined with " , " even when a part is empty, so an empty field leaves
            ' adjacent separators in the text.
            Footer = .CompanyString & " , " & .HomePage & " , " & .TelephoneNumber & " , " & .Email
            fnt = .InfoFont
        End With

        PrintHorizontalLineOverAllPaper(B)
        ' The footer text is placed 10 units under the bottom line, outside the frame.
        PrintPEArgs.Graphics.DrawString(Footer, fnt, Brushes.Black, L, B + 10)
    End Sub

    '---PaperSize
    Public Sub SetPaperSize()
        With PageSettings
            'http://msdn.microsoft.com/en-us/library/System.Drawing.Printing.PrinterSettings.PaperSizes%28v=vs.80%29.aspx
            For i As Integer = 0 To DocumentToPrint.PrinterSettings.PaperSizes.Count - 1

                If DocumentToPrint.PrinterSettings.PaperSizes(i).Kind = Printing.PaperKind.A4 Then
                    Dim PaperSizeA4 = DocumentToPrint.PrinterSettings.PaperSizes(i)
                    DocumentToPrint.DefaultPageSettings.PaperSize = PaperSizeA4
                    .PaperSize = PaperSizeA4
                End If
            Next
            ' Portrait orientation is set whether or not an A4 size was found.
            .Landscape = False
        End With
    End Sub

    '---Col Settings
    Private Sub SetColumnSettings()
        ' Same offset as area 2.2's label column.
        wC2 = L + 300 'Start of column 1
    End Sub

    '---Calculating
    Private Function MillimeterToMarginUnits(ByVal Mm As Double) As Double 'Method taken from paper size settings dialoge
        ' 3.937007874 is 100 / 25.4, the number of hundredths of an inch in one millimetre, which
        ' is the unit of PageSettings.Margins.
        Return Mm * 3.937007874
    End Function
#End Region
#Region "Specific text"

#Region "Text row handle"
    '===
    Private Sub PrintIndataAndResultText()

        '>>>>>>>> Area 1 <<<<<<<<<<
        PrepareTabsForArea1()

        ' Fonts are set before each block because every row helper draws with CurrentFont.
        ' PrintResults changes the font internally and leaves PageFont active.
        SetFontTo(ParentRef.PageHeadFont)
        PrintHeadLine()
        AddEmptyRow()

        SetFontTo(ParentRef.PageFatFont)
        PrintResults()
        AddEmptyRow()

        SetFontTo(ParentRef.PageFatFont)
        PrintIndataHeadLine()


        SetFontTo(ParentRef.PageFont)
        PrintPipeSectionIndata()
        PrintStraightnessIndata()
        PrintParameterReductions()
        AddEmptyRow()
        PrintSoilIndata()
        AddEmptyRow()
        AddEmptyRow()

        'Save length of row A1
        PrintHorizontalLineOverAllPaper(CursorY)
        ' The closing line is drawn at the cursor before that position is saved, so areas 2.1 and
        ' 2.2 begin 10 units under the line.
        SaveCursorYValueTo(Area1LastY)

        '>>>>>>>> Area 2.1 <<<<<<
        PrepareTabsForArea21()


        SetFontTo(ParentRef.PageFatFont)
        PrintPartResultHeadLine()

        SetFontTo(ParentRef.PageFont)
        PrintPartResultValuesIndependentOf_LS()

        ' Saved before area 2.2 moves CursorY back up, so that DrawVerticalLine1 can still reach
        ' the end of the left column.
        SaveCursorYValueTo(Area21LastY)

        '>>>>> Area 2.2<<<<<
        PrepareTabsForArea22()
        ' Area 2.2 keeps PageFont from area 2.1 and prints beside it, starting at the same height.
        PrintPartResultValuesDependentOf_LS()

        DrawVerticalLine1()
    End Sub
    Private Sub SetFontTo(ByVal F As Font)
        CurrentFont = F
    End Sub
    Private Sub PrepareTabsForArea1()
        ' Area 1 puts the label at L, the value at L + 220 and the unit at L + 270; its first row
        ' is 10 units under the top line.
        SetTabStops3(L, L + 220, L + 270)
        SetCursorY(T + 10)
    End Sub
    Private Sub PrepareTabsForArea21()
        SetTabStops3(L, L + 180, L + 225)
        ' The value column is at L + 180 and the unit at L + 225, narrower than area 1, which
        ' leaves room for area 2.2 to start at L + 300 on the same rows.
        SetCursorY(Area1LastY + 10)
    End Sub
    Private Sub PrepareTabsForArea22()
        SetTabStops5(L + 300, L + 440, L + 480, L + 520, L + 580)
        SetCursorY(Area1LastY + 10)
    End Sub

    ''' <summary>
    ''' Sets the value of V (via ByRef) to CursorY
    ''' </summary>
    ''' <param name="V"></param>
    ''' <remarks></remarks>
    Private Sub SaveCursorYValueTo(ByRef V As Single)
        V = CursorY
    End Sub

    '===
    '_____ Area 1 _______
    Private Sub PrintHeadLine()
        Dim ExpString As String = "Resulat för beräkning av stålrörspåle SS/SSdr"
        AddStringRowA1(ExpString)
    End Sub
    ''' <summary>
    ''' Switches to PageFont for the curvature-radius notes and back to PageFatFont for the next
    ''' value row; only the ULS note is followed by an extra blank row. Forces are divided by 1000
    ''' and rounded, so an NRes of 1234567 prints as 1235 kN.
    ''' </summary>
    Private Sub PrintResults()
        Dim ExpString As String
        ExpString = "Konstruktiv bärförmåga (STR)"
        AddStringRowA1(ExpString)
        ExpString = "Brottgräns (ULS)"
        AddValueStringRow(ExpString, R0(ParentRef.Calc.ULS.NRes / 1000), "kN")
        If ParentRef.Calc.StraightnessCheck Then
            CurrentFont = ParentRef.PageFont
            ExpString = "Gäller för uppmätt krökningsraide > " & R0(ParentRef.Calc.ULS.GetRadD).ToString & " m"
            AddStringRowA1(ExpString)
            ExpString = ""
            AddStringRowA1(ExpString)
            CurrentFont = ParentRef.PageFatFont
        End If
        ExpString = "Bruksgräns (SLS)"
        AddValueStringRow(ExpString, R0(ParentRef.Calc.SLS.NRes / 1000), "kN")
        If ParentRef.Calc.StraightnessCheck Then
            CurrentFont = ParentRef.PageFont
            ExpString = "Gäller för uppmätt krökningsraide > " & R0(ParentRef.Calc.SLS.GetRadD).ToString & " m"
            AddStringRowA1(ExpString)
            CurrentFont = ParentRef.PageFatFont
        End If
        ExpString = ""
        AddStringRowA1(ExpString)
        ExpString = "Bedömd Maximal geoteknisk bärförmåga"
        AddStringRowA1(ExpString)
        ExpString = "Brottgräns (GEO)"
        ' Only the first entry of GeoMaxCapResult is read, so that collection needs at least one
        ' result before printing.
        AddValueStringRow(ExpString, R0(ParentRef.Calc.GeoMaxCapResult(0).NGeoMax / 1000), "kN")
        ExpString = "Gäller för verifieringsnivå"
        AddValueStringRow(ExpString, ParentRef.Cb_VerifyingLevel.Text, "")
        ExpString = "Slagen påle: " & ParentRef.RockShoeInformation
        AddStringRowA1(ExpString)
        CurrentFont = ParentRef.PageFont
        ExpString = ""
        AddStringRowA1(ExpString)

    End Sub
    Private Sub PrintIndataHeadLine()
        Dim ExpString = "Indata"
        AddStringRowA1(ExpString)
    End Sub
    Private Sub PrintPipeSectionIndata()
        Dim ExpString As String
        ExpString = "Rördimension"
        AddValueStringRow(ExpString, ParentRef.Cb_PipeDim.Text, "")

        ExpString = "Fylls med betong"
        AddValueStringRow(ExpString, ParentRef.Cb_ConcFill.Text, "")
        ' The concrete class row appears only for filled pipes, so every later row in area 1 sits
        ' 15 units higher when it is absent.
        If ParentRef.IsConcFilled Then
            ExpString = "Betongkvalité"
            AddValueStringRow(ExpString, ParentRef.Cb_ConcClass.Text, "")
        End If
        ExpString = "Utvändig korossion"
        ' The Decimal values from the numeric boxes widen to Double and take that overload. They
        ' print unrounded, in the current culture's number format.
        AddValueStringRow(ExpString, ParentRef.Nud_CorrOut.Value, "mm")
        ExpString = "Invändig korossion"
        AddValueStringRow(ExpString, ParentRef.Nud_CorrIn.Value, "mm")

    End Sub
    Private Sub PrintStraightnessIndata()
        Dim ExpString As String
        ExpString = "Skarvar per knäcklängd"
        AddValueStringRow(ExpString, ParentRef.Nud_Splices.Value, "st/Lk")
        ExpString = "Rakhetskontrolleras"
        AddValueStringRow(ExpString, ParentRef.Cb_StaightnessCheck.Text, "")
    End Sub
    Private Sub PrintParameterReductions()
        Dim ExpString As String
        ExpString = "Reduktion av styvhet (EI)"
        AddValueStringRow(ExpString, ParentRef.Nud_RedEI.Value, "-")
        ExpString = "Reduktion av flytgräns"
        AddValueStringRow(ExpString, ParentRef.Nud_RedFy.Value, "-")

    End Sub
    Private Sub PrintSoilIndata()
        Dim ExpString As String
        ExpString = "Kohesion, härlett värde"
        AddValueStringRow(ExpString, ParentRef.Nud_Cum.Value, "kPa")
        ExpString = "Eta(1-8), justering av härlett värde"
        AddValueStringRow(ExpString, ParentRef.Nud_e18.Value, "-")

    End Sub

    '---Independent Area21
    Private Sub PrintPartResultHeadLine()
        Dim ExpString = "Delresultat"
        AddStringRowA1(ExpString)
        ExpString = ""
        AddStringRowA1(ExpString)
    End Sub
    ''' <summary>
    ''' Prints pipe properties that are the same for both limit states. Each value is scaled to the
    ''' unit printed in its row; for example, a Dy0 of 0.2 times 1000 gives 200 mm, and R2 keeps two
    ''' decimals.
    ''' </summary>
    Private Sub PrintPartResultValuesIndependentOf_LS()
        Dim ExpString As String
        ExpString = "Förklaring"
        AddValueStringRow(ExpString, "värde", "enhet")

        '---- Numeric
        With ParentRef.Calc

            ExpString = ""
            AddStringRowA1(ExpString)
            ExpString = "För röret utan korrosion:"
            AddStringRowA1(ExpString)
            ExpString = "  Flytgräns, fy"
            AddValueStringRow(ExpString, R1(.Fy / 1000000), "MPa")
            ExpString = "  Modul, E"
            AddValueStringRow(ExpString, R1(.Es / 1000000000), "GPa")
            ExpString = "  Ytterdiameter"
            AddValueStringRow(ExpString, R2(.Dy0 * 1000), "mm")
            ExpString = "  Innerdiameter"
            AddValueStringRow(ExpString, R2(.GetDi0 * 1000), "mm")
            ExpString = "  Gods"
            AddValueStringRow(ExpString, R2(.T0 * 1000), "mm")
            ExpString = "  Stålyta, As0"
            AddValueStringRow(ExpString, R2(.GetAs0 * 10000), "cm²")

            ExpString = "För röret med korrosion:"
            AddStringRowA1(ExpString)
            ExpString = "  Ytterdiameter, D"
            AddValueStringRow(ExpString, R2(.GetDy * 1000), "mm")
            ExpString = "  Innerdiameter"
            AddValueStringRow(ExpString, R2(.GetDi * 1000), "mm")
            ExpString = "  Gods"
            AddValueStringRow(ExpString, R2(.GetT * 1000), "mm")
            ExpString = "  Stålyta, As"
            AddValueStringRow(ExpString, R2(.GetAs * 10000), "cm²")
            ExpString = "  Böjmotstånd, elastiskt"
            AddValueStringRow(ExpString, R2(.GetWel * 1000000), "cm³")
            ExpString = "  Yttröghetsmoment"
            AddValueStringRow(ExpString, R2(.GetIs * 100000000), "cm4")
            ' The filled and empty branches print the section class under different labels and
            ' with different numbers of rows, which changes where area 2.1 ends.
            If ParentRef.IsConcFilled Then
                ExpString = "För igjutningen:"
                AddStringRowA1(ExpString)
                ExpString = "  Modul, E"
                AddValueStringRow(ExpString, R2(.Ec / 1000000000), "GPa")
                ExpString = "  Kryptal, Fi"
                AddValueStringRow(ExpString, .FiEff, "-")
                ExpString = "  Yttröghetsmoment"
                AddValueStringRow(ExpString, R2(.GetIc * 100000000), "cm4")
                ExpString = "  Tvärsnittsklass (igjutet rör)"
                AddValueStringRow(ExpString, R2(.SectionClass), "-")
            Else
                ExpString = ""
                AddStringRowA1(ExpString)
                ExpString = "Tvärsnittsklass (tomt rör)"
                AddValueStringRow(ExpString, R2(.SectionClass), "-")
            End If

            ExpString = ""
            AddStringRowA1(ExpString)
            ExpString = "Intialutböjning (relaterad till längden Lk):"
            AddStringRowA1(ExpString)
            ExpString = "  Säkerhetsfakt. geometriskutböj."
            AddValueStringRow(ExpString, R2(.GetGammaDeflection), "-")
            ExpString = "  Geometrisk - rör, (Lk/a), a"
            AddValueStringRow(ExpString, R2(.Def0LkElementDenom), "")
            ExpString = "  Geometrisk - skarv, (Lk/b), b"
            AddValueStringRow(ExpString, R2(.Def0LkSpliceDenom), "")
            ExpString = "  Fiktiv - egenspänning, (cLk), c"
            AddValueStringRow(ExpString, .Def0LkEquStressFactor, "")

            ExpString = ""
            AddStringRowA1(ExpString)
            ExpString = "För bedömning av max geoteknisk bärförmåga:"
            AddStringRowA1(ExpString)
            ExpString = "  Stuklast (As0 x fy)"
            AddValueStringRow(ExpString, R2(.GetYieldForce / 1000), "kN")
            ExpString = "  Reducering mht verifiering"
            ' Multiplied by 100 to print as a percentage, so 0.85 gives 85.
            AddValueStringRow(ExpString, R2(.VerLevelFactor * 100), "%")
        End With
    End Sub

    '--- Area  2.2
    Private Sub PrintPartResultValuesDependentOf_LS()
        ' Each row pairs the SLS and ULS value of one quantity. The two leading blank rows put
        ' this block's header row on the same line as area 2.1's header row, which follows a
        ' headline and a blank row.
        With ParentRef.Calc
            Dim ExpString As String

            ExpString = ""
            AddStringRowA22(ExpString)
            ExpString = ""
            AddStringRowA22(ExpString)
            ExpString = "Förklaring"
            ' String overload, used here for the column titles.
            AddDouble_LS_ValueStringRow(ExpString, "SLS", "ULS", "enhet")
            ExpString = ""
            AddStringRowA22(ExpString)
            ExpString = "Stål, flytgräns"
            AddDouble_LS_ValueStringRow(ExpString, R1(.SLS.Fy / 1000000), R1(.ULS.Fy / 1000000), "MPa")
            If ParentRef.IsConcFilled Then
                ExpString = "Betong, modul, E"
                AddDouble_LS_ValueStringRow(ExpString, R1(.GetEcSLS / 1000000000), R1(.GetEcULS / 1000000000), "GPa")
                ExpString = "Betong, eff. modul, Eeff"
                AddDouble_LS_ValueStringRow(ExpString, R1(.SLS.EcEff / 1000000000), R1(.ULS.EcEff / 1000000000), "GPa")
            End If
            ExpString = "Lera, kohesion"
            AddDouble_LS_ValueStringRow(ExpString, R2(.GetCuSLS / 1000), R2(.GetCuULS / 1000), "kPa")
            ExpString = "kD koeff."
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetkDCuCoeff), R2(.ULS.GetkDCuCoeff), "-")
            ExpString = "qB koeff."
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetQbDyCuCoeff), R2(.ULS.GetQbDyCuCoeff), "-")
            ExpString = "k"
            AddDouble_LS_ValueStringRow(ExpString, R0(.SLS.Getk / 1000), R0(.ULS.Getk / 1000), "kN/m³")
            ExpString = "kD"
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetkD / 1000), R2(.ULS.GetkD / 1000), "kPa")
            ExpString = "qB"
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetQb / 1000), R2(.ULS.GetQb / 1000), "kPa")
            ExpString = "yB"
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetYb * 1000), R2(.ULS.GetYb * 1000), "mm")
            ExpString = "EI"
            AddDouble_LS_ValueStringRow(ExpString, R1(.SLS.GetEI / 1000), R1(.ULS.GetEI / 1000), "kNm²")
            ExpString = "Lk"
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetLk), R2(.ULS.GetLk), "m")
            ExpString = ""
            AddStringRowA22(ExpString)
            ExpString = "Initialutböjning:"
            AddStringRowA22(ExpString)
            ExpString = "  Geometrisk"
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetGeometricDeflection * 1000), R2(.ULS.GetGeometricDeflection * 1000), "mm")
            ExpString = "  Geometrisk dim."
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetGeometricDeflectionDim * 1000), R2(.ULS.GetGeometricDeflectionDim * 1000), "mm")
            ExpString = "  Mht egenspänning"
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetEquStressDeflection * 1000), R2(.ULS.GetEquStressDeflection * 1000), "mm")
            ExpString = "  Total dim."
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetDelta0 * 1000), R2(.ULS.GetDelta0 * 1000), "mm")
            ExpString = ""
            AddStringRowA22(ExpString)
            ExpString = "  Motsv. krökningsradie"
            AddDouble_LS_ValueStringRow(ExpString, R0(.SLS.GetRadD), R0(.ULS.GetRadD), "m")
            ExpString = ""
            AddStringRowA22(ExpString)
            ExpString = "Tvärsnitt:"
            AddStringRowA22(ExpString)
            ExpString = "  Formfaktor"
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.EtaWpl), R2(.ULS.EtaWpl), "-")
            ExpString = "  Böjmotstånd"
            AddDouble_LS_ValueStringRow(ExpString, R2(.SLS.GetWpl * 1000000), R2(.ULS.GetWpl * 1000000), "cm³")
            ExpString = "  Moment, M(N=0)"
            AddDouble_LS_ValueStringRow(ExpString, R1(.SLS.GetMr / 1000), R1(.ULS.GetMr / 1000), "kNm")
            ExpString = "  Normalkraft, N(M=0)"
            AddDouble_LS_ValueStringRow(ExpString, R1(.SLS.GetNr / 1000), R1(.ULS.GetNr / 1000), "kN")

        End With
    End Sub


    '===== Assist
    Private Sub AddEmptyRow()
        Dim ExpString As String = ""
        AddStringRowA1(ExpString)
    End Sub
    Private Sub PrintHorizontalLineOverAllPaper(ByVal Y As Single)
        ' Spans only from L to R, not the full sheet width.
        PrintPEArgs.Graphics.DrawLine(Pens.Black, L, Y, R, Y)
    End Sub

    Private Sub PrintVerticalLineOverAllPaper(ByVal X As Single)
        ' Runs between the top and bottom margin lines.
        PrintPEArgs.Graphics.DrawLine(Pens.Black, X, T, X, B)
    End Sub

    Private Sub DrawVerticalLine1()
        ' Reads TabStops3 as area 2.1 set it, giving x = L + 275, between area 2.1's unit column
        ' and area 2.2's labels at L + 300. The line runs from 20 units under area 1's closing
        ' line to the end of area 2.1.
        PrintPEArgs.Graphics.DrawLine(Pens.Black, TabStops3(2) + 50, Area1LastY + 20, TabStops3(2) + 50, Area21LastY)
    End Sub

    ''' <summary>
    ''' The parameters are Integer, so Single arguments such as L + 220 are rounded to whole units
    ''' when they are passed.
    ''' </summary>
    Private Sub SetTabStops3(ByVal S1 As Integer, ByVal S2 As Integer, ByVal S3 As Integer)
        TabStops3 = New Integer() {S1, S2, S3}
    End Sub
    Private Sub SetTabStops5(ByVal S1 As Integer, ByVal S2 As Integer, ByVal S3 As Integer, ByVal S4 As Integer, ByVal S5 As Integer)
        TabStops5 = New Integer() {S1, S2, S3, S4, S5}
    End Sub

    Private Sub AddDouble_LS_ValueStringRow(ByRef ExpString As String, ByVal ValueSLS As Double, ByVal ValueULS As Double, ByVal Unit As String)
        ' Both value columns go through ToString, so Double values use the current culture's
        ' decimal separator.
        PrintStringToPage(ExpString, TabStops5(0), CursorY, CurrentFont)
        PrintStringToPage(ValueSLS.ToString, TabStops5(1), CursorY, CurrentFont)
        PrintStringToPage("|", TabStops5(2), CursorY, CurrentFont)
        PrintStringToPage(ValueULS.ToString, TabStops5(3), CursorY, CurrentFont)
        PrintStringToPage(Unit, TabStops5(4), CursorY, CurrentFont)
        MoveCursorToNewRow()
    End Sub
    Private Sub AddDouble_LS_ValueStringRow(ByRef ExpString As String, ByVal ValueSLS As String, ByVal ValueULS As String, ByVal Unit As String)
        PrintStringToPage(ExpString, TabStops5(0), CursorY, CurrentFont)
        PrintStringToPage(ValueSLS.ToString, TabStops5(1), CursorY, CurrentFont)
        PrintStringToPage("|", TabStops5(2), CursorY, CurrentFont)
        PrintStringToPage(ValueULS.ToString, TabStops5(3), CursorY, CurrentFont)
        PrintStringToPage(Unit, TabStops5(4), CursorY, CurrentFont)
        MoveCursorToNewRow()
    End Sub

    Private Sub AddValueStringRow(ByRef ExpString As String, ByVal Value As Double, ByVal Unit As String)
        PrintStringToPage(ExpString, TabStops3(0), CursorY, CurrentFont)
        PrintStringToPage(Value.ToString, TabStops3(1), CursorY, CurrentFont)
        PrintStringToPage(Unit, TabStops3(2), CursorY, CurrentFont)
        MoveCursorToNewRow()
    End Sub
    Private Sub AddValueStringRow(ByRef ExpString As String, ByVal Value As String, ByVal Unit As String)
        PrintStringToPage(ExpString, TabStops3(0), CursorY, CurrentFont)
        PrintStringToPage(Value, TabStops3(1), CursorY, CurrentFont)
        PrintStringToPage(Unit, TabStops3(2), CursorY, CurrentFont)
        MoveCursorToNewRow()
    End Sub
    ''' <summary>
    ''' Writes only the label column, so it works with whichever three-column layout is active;
    ''' areas 1 and 2.1 use it for headings and blank rows.
    ''' </summary>
    Private Sub AddStringRowA1(ByRef ExpString As String)
        PrintStringToPage(ExpString, TabStops3(0), CursorY, CurrentFont)
        MoveCursorToNewRow()
    End Sub
    ''' <summary>
    ''' Same as AddStringRowA1 but aligned to area 2.2's label column.
    ''' </summary>
    Private Sub AddStringRowA22(ByRef ExpString As String)
        PrintStringToPage(ExpString, TabStops5(0), CursorY, CurrentFont)
        MoveCursorToNewRow()
    End Sub
    ''' <summary>
    ''' X and Y are Integer, so a fractional CursorY is rounded before drawing. Because CursorY
    ''' starts at T + 10 and moves in steps of 15, it stays whole.
    ''' </summary>
    Private Sub PrintStringToPage(ByVal Str As String, ByVal X As Integer, ByVal Y As Integer, ByVal Fnt As Font)
        PrintPEArgs.Graphics.DrawString(Str, Fnt, Brushes.Black, X, Y)
    End Sub

    Private Sub MoveCursorToNewRow()
        ' The row pitch is fixed at 15 units whatever the height of CurrentFont.
        CursorY += 15
    End Sub
    Private Sub SetCursorY(ByVal Y As Single)
        CursorY = Y
    End Sub
#End Region

    Private Function R0(ByVal Value As Double) As Double
        ' Math.Round rounds halves to even by default, so R0(2.5) is 2 and R0(3.5) is 4.
        Return Math.Round(Value, 0)
    End Function
    Private Function R1(ByVal Value As Double) As Double
        Return Math.Round(Value, 1)
    End Function
    Private Function R2(ByVal Value As Double) As Double
        ' Also rounds halves to even: R2(0.125) gives 0.12.
        Return Math.Round(Value, 2)
    End Function

#End Region
#End Region


End Class
