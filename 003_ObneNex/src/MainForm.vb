' Holds the main window of a pile capacity tool. It copies the input controls into a Calculator
' and a RockShoeCalculator, then shows the results as a short text and as a moment/normal-force
' plot. A change to any input control marks the calculation as altered, updates the caption and
' recalculates. Saving writes one "Name=Value" line per combo box, numeric up-down and text box,
' in InputControls order. Opening sets those controls again from such lines. The constructor's
' call order matters: change handlers are attached only after the initial values are set, so
' startup does not mark the calculation as altered.
Option Explicit On

Imports System.ComponentModel
Imports FileInterface
Imports PlotBox
Imports System.Drawing.Drawing2D

Public Class MainForm

#Region "Main Class"
	''' <summary>
	''' Plot control placed on TabPage1 by AddFigures; it is rebuilt on every recalculation by
	''' LoadPlotFigure.
	''' </summary>
	Public FigureResult As Figure		'	PAIPE Figure PlotBox
	''' <summary>
	''' Created in Settings before the first CalculateAndShowResult; LoadIndataToCalcObject refills
	''' every input on each recalculation.
	''' </summary>
	Public Calc As Calculator
	''' <summary>
	''' Receives this form in its constructor. It is recalculated after Calc on every pass, because
	''' LoadResultList reads both.
	''' </summary>
	Public RockShoeCalc As RockShoeCalculator
	Private AboutForm As AboutForm
	Public PrintShop As New PrintShop(Me)						'	PAIPE PrintShop
#End Region

#Region "Event Handlers With Class Senders, This To Include"
	Private NewFileName As String = "New File"					'	PAIPE NewFileName

	''' <summary>
	''' Shows "New File" until a save or an open stores a real path. CalculationName and the caption
	''' are built from it, and SaveCurrentCalculation writes to it.
	''' </summary>
	Private CurrentCalcPathAndFile As String = NewFileName					'	PAIPE CurrentCalcPathAndFile
	''' <summary>
	''' Set to True by a save or an open and to False by any input change. NewCalculation and
	''' OpenCalculation test it to see whether a requested save went through.
	''' </summary>
	Private CurrentCalcIsSaved As Boolean = False								'	PAIPE CurrentCalcIsSaved
	''' <summary>
	''' True only after a user edit since the last reset, save or open; a save question is asked
	''' only when this is True.
	''' </summary>
	Private CurrentCalculationIsAltered As Boolean = False						'	PAIPE CurrentCalculationIsAltered
	''' <summary>
	''' Decides whether Save writes straight to CurrentCalcPathAndFile or shows the Save As dialog.
	''' </summary>
	Private CurrentCalcIsConnectedToAFile As Boolean = False					'	PAIPE CurrentCalculationIsConnectedToAFile
	''' <summary>
	''' Holds the answer to the last save question. SaveIfUserWantsToSave clears it first, so an
	''' earlier answer never carries over.
	''' </summary>
	Private UserWantsToSave As Boolean = False									'	PAIPE UserWantsToSave
#End Region

#Region "Event Declarations"
	''' <summary>
	''' Use to tell FormText and such that the current file is saved
	''' </summary>
	Private Event FileWasSaved(ByVal FileName As String)
	''' <summary>
	''' Use to tell FormText and such that the current file is connected and not altered
	''' </summary>
	Private Event FileWasOpened(ByVal FileName As String)
	''' <summary>
	''' Use to tell DoIfIndataIsChanged() that some indata is changed!
	''' </summary>
	Private Event SomeIndataWasChanged()
#End Region

#Region "Collections"
	''' <summary>
	''' The four typed lists are filled in CollectInputControls and then merged into InputControls;
	''' the saved-file line order follows that merge.
	''' </summary>
	Private InputNumericUpDowns As New Collection 							'	NMEU
	Private InputComboBoxes As New Collection 								'	NMEU
	Private InputTextBoxes As New Collection								'	NMEU
	Private InputCheckBoxes As New Collection								'	NMEU
	''' <summary>
	''' Mixed list walked by saving, loading and handler wiring. Check boxes are in it, but saving
	''' and loading have no branch for them.
	''' </summary>
	Private InputControls As New Collection 								'	NMEU
#End Region

#Region "Objects And Variables"
	''' <summary>
	''' Used both by Pipes when it builds the dimension strings and by GetD0_/GetT0_OfPipeDimString
	''' when they split them again, so both sides agree.
	''' </summary>
	Private PipeDimSeparator As String = "x" 								'	NMEU
	Private PipeDimensions As New Pipes(PipeDimSeparator) 					'	NMEU
	Private Steels As New Steels 											'	NMEU
	Private Concretes As New ClassNameStrings 								'	NMEU
	Private VerifyingLevels As New Levels 									'	NMEU

	Friend Results As New ResultList										'	NMEU

	''' <summary>
	''' Inner corrosion value to restore when concrete fill is switched off again; it is set to
	''' match Nud_CorrIn in SetInitialValuesOfInput.
	''' </summary>
	Private MemoryCorrInPrevious As Double									'	NMEU
	''' <summary>
	''' Concrete class index to restore when fill is switched on again;
	''' LogicToggleConcClassComboBoxEnabledTrueFalse stores it when fill is removed.
	''' </summary>
	Private MemoryConcClassSelectedIndexPrevious As Integer					'	NMEU
#End Region

#Region "TO INCLUDE IN CLASS: Constants And Literals To Be Customized"
	Friend CompanyString As String = "Dorratec Steel" 						'	NMEU
	Friend ApplicationName As String = "DorrizoPile" 						'	NMEU
	Friend VersionString As String = "1.3" 								'	NMEU
	Friend TelephoneNumber As String = "" 																'	PAIPE TelephoneNumber 
	Friend Email As String = "" 																		'	PAIPE	Email
	Friend HomePage As String = "pilecalc.example" 																'	PAIPE HomePage

	''' <summary>
	''' Written as the first line of every saved file and reused in the dialog filter text. It
	''' contains no "=", so IsAValueLine skips it on loading.
	''' </summary>
	Private FileHeaderString As String = CompanyString & " - " & ApplicationName & " Calculation file" 'NMEU
	Private SaveOpenFilter As String = FileHeaderString & " (*.scp)|*.scp" 	'	NMEU
	Private SaveOpenFilterIndex As Integer = 2 															'	NMEU
	Private SaveOpenRestoreDirectory As Boolean = True 													'	NMEU
	Private SaveQuestionString As String = "Vill du spara indata för den här beräkningen först?" 		'	PAIPE	SaveQueatuonString
	Private FileSearchPathDirectorySeparator As String = "\"  												'	NMEU
	''' <summary>
	''' IsAValueLine uses only its first character; the split in LoadControlValueFromString uses the
	''' whole string.
	''' </summary>
	Private CtrlNameValueSeparator As String = "=" 															'	NMEU
	Private FileHasBeenAlteredMessage As String = ", EJ SPARAD!" 										'	PAIPE FileHasBeenAlteredMessage
	Private FormTextPartOne As String = CompanyString & " " & ApplicationName & " " & VersionString & " - Bärförmåga för stålrörspålar i lera: "		'	PAIPE FormTextPartOne
#End Region	' To Use In InfoMak
#Region "VARIABLES TO INCLUDE IN CLASS: Information Line To Be Printed"
	Public InfoProjectNamePresentation As String = "Projekt: "												'	PAIPE	InfoProjectNamePresentation
	Public InfoProjectName As String = ""																	'	PAIPE	InfoProjectName
	Public InfoEngineerNamePresentation As String = "Konstruktör: " 										'	NMEU	InfoEngineerNamePresentation
	Public InfoEngineerName As String = "" 																	'	PAIPE	InfoEngineerName
	Public InfoCalculationDatePresentation As String = "Datum: "											'	PAIPE	InfoCalculationDatePresentation
	Public InfoCalculationDate As String = "" 																'	PAIPE	InfoCalculationDate
	Public InfoCalculationFilePresentation As String = "Beräkningsfil: " 									'	PAIPE	InfoCalculationFilePresentation
	Public InfoPages As String = "Sida 1 av 1"											'	PAIPE	InfoPages
#End Region 	' Of Includings

#Region "CUSTOMIZED VARIABLES"
	Private ManualFileName As String = "Manual.pdf" 									'	NMEU
	Private ManualFileOpenErrorMsg As String = "Fel uppkom när hjälpfil skulle öppnas" 	'	NMEU
#End Region

#Region "Manual Fonts To Be Customized"
	''' <summary>
	''' These Public fonts stay Nothing until SetFonts runs in the constructor.
	''' </summary>
	Public InfoFont As Font, InfoFontStyle As FontStyle
	Private InfoFontFamilyName As String = "Garamond"
	Private InfoFontSize As Integer = 9

	Public PageFont As Font, PageFontStyle As FontStyle
	Private PageFontFamilyName As String = "Garamond"
	Private PageFontSize As Integer = 9

	Public PageFatFont As Font, PageFatFontStyle As FontStyle
	Private PageFatFontFamilyName As String = "Garamond"
	Private PageFatFontSize As Integer = 9

	Public PageHeadFont As Font, PageHeadFontStyle As FontStyle
	Private PageHeadFontFamilyName As String = "Garamond"
	Private PageHeadFontSize As Integer = 11

#End Region

#Region "	MAKING PLOT"
	''' <summary>
	''' X position of the right end of the GEO line and its label: 0.999 of the x-axis maximum,
	''' taken after the structural traces set the axis.
	''' </summary>
	Private CloseToXMax As Double
	''' <summary>
	''' NameString of whichever structural state has the larger NRes; LoadSTRTextToPlot uses it to
	''' place the two labels on opposite sides of their points.
	''' </summary>
	Private BiggerOfSTR_SLSAndULS_Result As String

#End Region

#Region "Win 7 Dectection"
	''' <summary>
	''' Ratio of screen DPI to 96, used to scale the plot paddings; it stays 1.0 until
	''' DetectWindowsScaling runs.
	''' </summary>
	Private CtrlSc As Single = 1.0!
#End Region

#Region "To Be Filled Into Main Form"
	''' <summary>
	''' Area for the plot, worked out from designer group boxes in SetFigureLocation before
	''' AddFigures uses it.
	''' </summary>
	Private FigPos As Point
	Private FigSize As Size
#End Region

#Region "Main Form Class Program"

#Region "Boot"
	''' <summary>
	''' Steps run in dependency order. Controls are collected before anything walks them, and combo
	''' boxes are filled before first items are selected. Handlers are attached only after the
	''' initial values, so those assignments do not fire DoIfIndataIsChanged. Fonts are made before
	''' anything prints, and the first calculation comes last.
	''' </summary>
	Public Sub New()

		InitializeComponent()

		Settings()
		DetectWindowsScaling()
		CollectInputControls()
		SetFigureLocation()
		AddFigures()
		PopulateComboBoxes()
		SetInitialValuesOfInput()
		SetIndataControlCustomHandles()
		SetFonts()
		PaintLogo()
		DrawFigures()
		CalculateAndShowResult()
	End Sub

	''' <summary>
	''' Check boxes and the disabled concrete class box are set here, before handlers exist. The
	''' concrete class box starts disabled to match Cb_ConcFill, which SetInitialValuesOfInput sets
	''' to index 0 ("Nej").
	''' </summary>
	Private Sub Settings()
		AutoScaleMode = Windows.Forms.AutoScaleMode.Font
		SetFormText()
		Calc = New Calculator
		RockShoeCalc = New RockShoeCalculator(Me)
		Chb_ShowSLS.Checked = True
		Chb_ShowULS.Checked = True
		Chb_ShowGEO.Checked = True
		Cb_ConcClass.Enabled = False
		KeyPreview = True									'	Used in Key_Down Sub for Keyboard Shortus
	End Sub

	Private Sub DetectWindowsScaling()

		'	This section detects if windows 7 scale settings are applied
		Dim Gr As Graphics = CreateGraphics()
		Dim BasicDpiX As Integer = 96
		' Example: a 120 DPI screen gives 120 / 96 = 1.25, so the plot's 40-pixel low x padding
		' becomes 50.
		CtrlSc = Gr.DpiX / BasicDpiX
		Gr.Dispose()
	End Sub

	''' <summary>
	''' This order sets the line order in a saved file and the order values are applied on
	''' opening. Combo boxes come first, so Cb_ConcFill and its handlers run before the saved
	''' Nud_CorrIn and Cb_ConcClass values are applied.
	''' </summary>
	Private Sub CollectInputControls()
		With InputComboBoxes
			.Add(Cb_PipeDim)
			.Add(Cb_Steel)
			.Add(Cb_ConcFill)
			.Add(Cb_ConcClass)
			.Add(Cb_StaightnessCheck)
			.Add(Cb_VerifyingLevel)
		End With

		With InputNumericUpDowns
			.Add(Nud_CorrIn)
			.Add(Nud_CorrOut)
			.Add(Nud_Splices)
			.Add(Nud_Cum)
			.Add(Nud_e18)
			.Add(Nud_PartSLS)
			.Add(Nud_RedEI)
			.Add(Nud_RedFy)
		End With

		With InputTextBoxes
			.Add(Tb_Date)
			.Add(Tb_Engineer)
			.Add(Tb_ProjName)
		End With

		With InputCheckBoxes
			.Add(Chb_ShowSLS)
			.Add(Chb_ShowULS)
			.Add(Chb_ShowGEO)
		End With

		' The merge order decides the line order in saved files: combo boxes, then numeric
		' up-downs, then text boxes, then check boxes.
		For Each Ctrl As ComboBox In InputComboBoxes
			InputControls.Add(Ctrl)
		Next

		For Each Ctrl As NumericUpDown In InputNumericUpDowns
			InputControls.Add(Ctrl)
		Next

		For Each Ctrl As TextBox In InputTextBoxes
			InputControls.Add(Ctrl)
		Next

		For Each Ctrl As CheckBox In InputCheckBoxes
			InputControls.Add(Ctrl)
		Next
	End Sub

	''' <summary>
	''' The plot fills the gap between the top of Gb_Straightness and the top of Gb_ResultQuick,
	''' left-aligned with and as wide as Gb_ResultQuick.
	''' </summary>
	Private Sub SetFigureLocation()
		FigPos.X = Gb_ResultQuick.Location.X
		FigPos.Y = Gb_Straightness.Location.Y
		FigSize.Width = Gb_ResultQuick.Width
		FigSize.Height = Gb_ResultQuick.Location.Y - Gb_Straightness.Location.Y
	End Sub

	Private Sub AddFigures()

		' The width is reduced by 10 so the plot stays inside the space worked out in
		' SetFigureLocation.
		FigureResult = New Figure(New Size(FigSize.Width - 10, FigSize.Height), Nothing, Nothing)					'	 'NMEUPAIPE

		With FigureResult
			.Location = New Point(FigPos.X, FigPos.Y)					'	 'NMEUPAIPE
			.RIGHTCLICKOPTIONSAREACTIVE = False 							'	 'NMEUPAIPE
			.AXISSQUAREFLAG = False 								'	 'NMEUPAIPE
			.AXISAUTOBOUNDSFLAG = True											'	PAIPE
			.XMINFORCEDZEROFLAG = True								'	 'NMEUPAIPE
			.YMINFORCEDZEROFLAG = True								'	 'NMEUPAIPE
			.FigureBackColor = SystemColors.ButtonFace					'	 'NMEUPAIPE

			' Paddings are multiplied by CtrlSc so axis labels keep room on scaled displays.
			.xPad.HIGH = 10 * CtrlSc
			.xPad.LOW = 40 * CtrlSc
			.yPad.HIGH = 10 * CtrlSc
			.yPad.LOW = 30 * CtrlSc

			With .xAxis
				With .Grid
					.MajorGridWillDraw = True
					.MinorGridWillDraw = False
				End With
				With .Label
					.FontHeight = 8
					.Text = "Moment / kNm"
				End With
			End With

			With .yAxis
				With .Grid
					.MajorGridWillDraw = True
					.MinorGridWillDraw = False
				End With
				With .Label
					.FontHeight = 8
					.Text = "Normalkraft / kN"
				End With
			End With

			TabPage1.Controls.Add(FigureResult)
		End With
	End Sub

	Private Sub DrawFigures()
		FigureResult.ReDraw()
	End Sub

#End Region

#Region "Populate Combo Boxes"
	Private Sub PopulateComboBoxes()

		PipeDimensions.LoadListToComboBox(Cb_PipeDim)
		Steels.LoadListToComboBox(Cb_Steel)
		Concretes.LoadListToComboBox(Cb_ConcClass)
		VerifyingLevels.LoadListToComboBox(Cb_VerifyingLevel)
		' "Nej" is added before "Ja", so index 0 of both yes/no boxes means no. IsConcFilled and
		' InterpretYesNoStringToBoolean compare against exactly these strings.
		Cb_StaightnessCheck.Items.Add("Nej")
		Cb_StaightnessCheck.Items.Add("Ja")
		Cb_ConcFill.Items.Add("Nej")
		Cb_ConcFill.Items.Add("Ja")
	End Sub

	''' <summary>
	''' At startup this runs before handlers are attached. When ResetUserInput calls it, every
	''' assignment fires the change handlers and recalculates.
	''' </summary>
	Private Sub SetInitialValuesOfInput()
		For Each Cbx As ComboBox In InputComboBoxes
			With Cbx
				' Only combo boxes with items get a selection. GetStringForSaveFile calls
				' SelectedItem.ToString and so needs every combo box to have one.
				If .Items.Count > 0 Then
					.SelectedIndex = 0
				End If
			End With
		Next

		MemoryConcClassSelectedIndexPrevious = 0

		' The remembered value is set before Nud_CorrIn so a later "no fill" restore returns to
		' the same default.
		MemoryCorrInPrevious = 1.2
		Nud_CorrIn.Value = MemoryCorrInPrevious
		Nud_CorrOut.Value = 2.4
		Nud_Splices.Value = 1
		Nud_Cum.Value = 8
		Nud_e18.Value = 0.9
		Nud_PartSLS.Value = 95
		Nud_RedEI.Value = 0.9
		Nud_RedFy.Value = 0.9

		Tb_Date.Text = InfoCalculationDate
		Tb_Engineer.Text = InfoEngineerName
		Tb_ProjName.Text = InfoProjectName

	End Sub

	Private Sub SetFonts()
		InfoFontStyle = FontStyle.Regular
		InfoFont = New Font(familyName:=InfoFontFamilyName, emSize:=InfoFontSize, style:=InfoFontStyle)

		PageFontStyle = FontStyle.Regular
		PageFont = New Font(familyName:=PageFontFamilyName, emSize:=PageFontSize, style:=PageFontStyle)

		PageFatFontStyle = FontStyle.Bold
		PageFatFont = New Font(familyName:=PageFatFontFamilyName, emSize:=PageFatFontSize, style:=PageFatFontStyle)

		PageHeadFontStyle = FontStyle.Bold
		PageHeadFont = New Font(familyName:=PageHeadFontFamilyName, emSize:=PageHeadFontSize, style:=PageHeadFontStyle)
	End Sub

#Region "Save And Open Methods"

	''' <summary>
	''' A save is requested only if the user says yes. If the calculation is still unsaved
	''' afterwards, the save dialog was cancelled or failed, and the reset is abandoned. SetFormText
	''' then clears the altered marker from the caption.
	''' </summary>
	Private Sub NewCalculation() Handles NyttToolStripMenuItem.Click
		SaveIfUserWantsToSave()
		If UserWantsToSave And Not CurrentDocumentIsSaved() Then Exit Sub		'	The save was cancelled or failed
		ResetUserInput()
		SetFormText()
	End Sub

	Private Sub OpenCalculation() Handles ÖppnaToolStripMenuItem.Click
		SaveIfUserWantsToSave()
		If UserWantsToSave And Not CurrentDocumentIsSaved() Then Exit Sub		'	The save was cancelled or failed
		LoadASavedCalculation()
	End Sub

	''' <summary>
	''' A calculation that came from or went to a file is overwritten there without a dialog; a new
	''' one goes through Save As.
	''' </summary>
	Private Sub SaveCalculation() Handles SparaToolStripMenuItem.Click
		If CurrentCalcIsConnectedToAFile Then
			SaveCurrentCalculation()
		Else
			SaveAsCurrentCalculation()
		End If
	End Sub

	Private Sub SaveAsCalculation() Handles SparaSomToolStripMenuItem.Click
		SaveAsCurrentCalculation()
	End Sub
#End Region

#Region "Help Methodes"

	'   NMEU
	Private Sub HjälpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HjälpToolStripMenuItem.Click
		Try
			' The manual is expected beside the executable. Any exception from starting it shows
			' the full path that was tried.
			Process.Start(Application.StartupPath & FileSearchPathDirectorySeparator & ManualFileName)
		Catch ex As Exception
			MsgBox(ManualFileOpenErrorMsg & vbCrLf & Application.StartupPath & FileSearchPathDirectorySeparator & ManualFileName)
		End Try
	End Sub

	''' <summary>
	''' Draws the logo once into an off-screen bitmap sized to PbLogo and hands that bitmap to the
	''' picture box, which repaints it itself. Both Graphics objects are disposed, but the bitmap
	''' must stay alive as the image.
	''' </summary>
	Private Sub PaintLogo()
		Dim FormGr As System.Drawing.Graphics = CreateGraphics()
		Dim Bmp As System.Drawing.Bitmap = New Bitmap(PbLogo.Width, PbLogo.Height, FormGr)
		Dim Gr As System.Drawing.Graphics = Graphics.FromImage(Bmp)
		Gr.SmoothingMode = SmoothingMode.HighQuality
		Dim Logo As New SS_Logo
		Gr.FillPath(Logo.FillBrushSymbol, Logo.Symbol(0, 0, Scale:=0.6))
		Gr.FillPath(Logo.FillBrushText, Logo.Text(0, 0, Scale:=0.6))

		Gr.FillPath(Logo.FillBrushText, Logo.SSProdTM(10, 70, 1.0, 0.05))
		Gr.Dispose()
		FormGr.Dispose()

		PbLogo.Image = Bmp
	End Sub
#End Region


#Region "Save and Open Statement"
	Private Sub OmToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OmToolStripMenuItem.Click
		' A new AboutForm is built on each click, and its text is assembled from the version and
		' contact fields.
		AboutForm = New AboutForm
		With AboutForm.RichTextBox1
			.Text &= ApplicationName & " " & VersionString & vbCrLf
			.Text &= My.Resources.About & vbCrLf & vbCrLf
			.Text &= "Kontaktuppgifter" & vbCrLf
			.Text &= Email & vbCrLf
			.Text &= TelephoneNumber & vbCrLf
			.Text &= HomePage
		End With
		AboutForm.Show()
	End Sub

	Private Sub BtnCalc_Click(sender As Object, e As EventArgs)
		CalculateAndShowResult()
	End Sub

#End Region

#Region "Calculation and Print"

	''' <summary>
	''' Each step feeds the next. Inputs go into Calc before Calculate, and both calculators must
	''' finish before the result list is built and sorted. The short result text needs the sorted
	''' list, and the plot comes last.
	''' </summary>
	Private Sub CalculateAndShowResult()
		LoadIndataToCalcObject()
		Calc.Calculate()
		CalculateRockShoe()
		LoadResultList()
		OrderResultList()
		UpdateResultTextBoxShortVersion()
		LoadPlotFigure()
		FigureResult.ReDraw()
	End Sub
	Private Sub CalculateRockShoe()
		With RockShoeCalc
			' The same eccentricity and coefficient are set before every rock shoe calculation.
			.SetLoadExcentricity(0.1)
			.SetSafetyCoefficients(1.0)
			.CalcRd()
		End With
	End Sub
	Private Sub LoadResultList()
		' Cleared first, because this runs on every recalculation and entries would otherwise pile
		' up.
		Results.Clear()
		Results.Add(New ResultObject(Calc.ULS.NRes, "Pu", "Pålrör(ULS)"))
		Results.Add(New ResultObject(Calc.GeoMaxCapResult(0).NGeoMax, "Pg", "Pålrör(GEO)"))

		' Rock shoe entries exist only when a rock shoe was found. InterpreteOrderedResultList is
		' reached only in that case, so it can count on all four IDs.
		If RockShoeCalc.RockShoeWasFound Then
			Results.Add(New ResultObject(RockShoeCalc.RdRockShoeULS, "Ru", "Bergsko(ULS)"))
			Results.Add(New ResultObject(RockShoeCalc.RdRockShoeGEO, "Rg", "Bergsko(GEO)"))
		End If
	End Sub
	Private Sub OrderResultList()
		' The comparer swaps the arguments, so the list is sorted in descending order: the largest
		' capacity comes first and the smallest, the governing one, comes last.
		Results.Sort(Function(R1 As ResultObject, R2 As ResultObject) R2.Value.CompareTo(R1.Value))
	End Sub
	''' <summary>
	''' Copies every input into Calc and converts display units to base units. Example: the pipe
	''' text "168.3x10" becomes Dy0 = 0.1683 and T0 = 0.010; Fy in MPa is multiplied by 10^6.
	''' Nud_PartSLS at 95 becomes 0.95, and Nud_Cum is multiplied by 1000.
	''' </summary>
	Private Sub LoadIndataToCalcObject()

		With Calc

			.Dy0 = GetD0_OfPipeDimString(Cb_PipeDim.Text) * 10 ^ -3
			.T0 = GetT0_OfPipeDimString(Cb_PipeDim.Text) * 10 ^ -3
			.CorrOut = Nud_CorrOut.Value * 10 ^ -3
			.CorrIn = Nud_CorrIn.Value * 10 ^ -3

			.Fy = Steels.GetSteelByString(Cb_Steel.Text).Fy * 10 ^ 6

			.MyS = Nud_RedFy.Value

			' 21 * 10^10 is 2.1e11; UpdateResultTextBoxes divides it by 10^9 and shows 210 GPa.
			.Es = 21 * 10 ^ 10
			.EsGm = 1.0

			.Ec = GetEcByCbString()
			.EcGm = 1.2
			.FiEff = 1.6
			.ConcFilled = InterpretYesNoStringToBoolean(Cb_ConcFill.Text)

			.MyEI = Nud_RedEI.Value

			.Cum = Nud_Cum.Value * 1000
			.EtaCu = Nud_e18.Value
			.CuGm = 1.5
			.Def0LkElementDenom = 600.0
			.Def0LkSpliceDenom = 300.0
			.Def0LkEquStressFactor = 0.0013
			.NumSplices = Nud_Splices.Value
			.StraightnessCheck = InterpretYesNoStringToBoolean(Cb_StaightnessCheck.Text)

			.PartSLS = Nud_PartSLS.Value / 100
			.VerLevelFactor = GetVerificationLevelValue(Cb_VerifyingLevel.Text)

			.A = 1.0
			.B = 1.0

		End With
	End Sub

	''' <summary>
	''' Without concrete fill the class box is ignored and Ec is 0.
	''' </summary>
	Private Function GetEcByCbString() As Double
		If IsConcFilled Then
			Return Concretes.GetConcreteByString(Cb_ConcClass.Text).Ecm.Val_SI
		Else
			Return 0.0
		End If
	End Function
	''' <summary>
	''' Only the exact texts "Ja" and "Nej" are accepted; any other text shows a message and counts
	''' as not filled.
	''' </summary>
	Public ReadOnly Property IsConcFilled As Boolean
		Get
			If Cb_ConcFill.Text = "Ja" Then
				Return True
			ElseIf Cb_ConcFill.Text = "Nej" Then
				Return False
			Else
				MsgBox("Felaktig text i combobox ConcFill")
				Return False
			End If
		End Get
	End Property
	''' <summary>
	''' Maps the level text "1", "2" or "3" to 0.33, 0.4 or 0.5; any other text shows a message and
	''' falls back to level 1's factor.
	''' </summary>
	Private Function GetVerificationLevelValue(ByVal Str As String) As Double
		Select Case Str
			Case "1"
				Return 0.33
			Case "2"
				Return 0.4
			Case "3"
				Return 0.5
			Case Else
				MsgBox("Felaktigt val av verifieringsnivå")
				Return 0.33
		End Select
	End Function
	Private Function InterpretYesNoStringToBoolean(ByVal Str As String) As Boolean
		If Str = "Ja" Then
			Return True
		ElseIf Str = "Nej" Then
			Return False
		Else
			MsgBox("Kunde inte tolka text i rakhetskontrollval")
			Return False
		End If
	End Function
	''' <summary>
	''' The text must contain PipeDimSeparator; the part before it is the diameter and the part
	''' after it is the thickness, both parsed by GetValueOfString.
	''' </summary>
	Private Function GetD0_OfPipeDimString(ByVal PipeDimString As String) As Double
		Dim Str As String = PipeDimString.Split(PipeDimSeparator)(0)
		Return GetValueOfString(Str)
	End Function
	Private Function GetT0_OfPipeDimString(ByVal PipeDimString As String) As Double
		Return GetValueOfString(PipeDimString.Split(PipeDimSeparator)(1))
	End Function
	''' <summary>
	''' The question is asked only when there are unsaved changes, and the answer is kept in
	''' UserWantsToSave; without the question it is No.
	''' </summary>
	Private Sub SaveIfUserWantsToSave()
		UserWantsToSave = False
		If Not CurrentDocumentIsSaved() And CurrentCalculationIsAltered Then
			AskUserToSave()
		End If

		If UserWantsToSave Then
			SaveCalculation()
		End If
	End Sub
	Private Function CurrentDocumentIsSaved() As Boolean
		Return CurrentCalcIsSaved
	End Function
	''' <summary>
	''' Only Yes or No is offered, so there is no way to cancel the action that asked.
	''' </summary>
	Private Sub AskUserToSave()
		If MsgBox(SaveQuestionString, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			UserWantsToSave = True
		Else
			UserWantsToSave = False
		End If
	End Sub
	''' <summary>
	''' Flags are reset after the values, because each value change fires DoIfIndataIsChanged and
	''' would otherwise leave the new calculation marked as altered.
	''' </summary>
	Private Sub ResetUserInput()
		SetInitialValuesOfInput()
		ResetSaveAndOpenFlags()
	End Sub
	Private Sub ResetSaveAndOpenFlags()
		CurrentCalcIsSaved = False
		CurrentCalcIsConnectedToAFile = False
		CurrentCalcPathAndFile = NewFileName
		CurrentCalculationIsAltered = False
	End Sub
	''' <summary>
	''' Each line is applied to its control in file order, and each assignment fires the change
	''' handlers, which recalculate and mark the calculation as altered. FileWasOpened is raised
	''' only after the loop, so the flags end as saved and unaltered.
	''' </summary>
	Private Sub LoadASavedCalculation()
		Dim SF As FileInterface.TextFile.TextFile = New FileInterface.TextFile.TextFile
		SF.SetOpenFileparameters(SaveOpenFilter, SaveOpenFilterIndex, SaveOpenRestoreDirectory)
		SF.SelectAndReadTextFile()

		If SF.FileIsRead Then
			Dim Str As String
			MemoryConcClassSelectedIndexPrevious = 0				'	The file's own concrete class counts, not one remembered before
			For Each Str In SF.ReadFileLinesStringList
				LoadControlValueFromString(Str)
			Next

			RaiseEvent FileWasOpened(SF.FileName)
		End If

		SF = Nothing
	End Sub
	''' <summary>
	''' The name before the separator is checked against every input control; the loop does not stop
	''' at the first match. A combo box value is applied only if it matches an item exactly,
	''' otherwise the current selection stays. Numeric values go through GetValueOfString.
	''' </summary>
	Private Sub LoadControlValueFromString(ByVal Line As String)
		If IsAValueLine(Line) Then
			Dim CtrlName As String = Line.Split(CtrlNameValueSeparator)(0)

			For Each Ctrl As Object In InputControls
				If TypeOf Ctrl Is ComboBox Then
					If CType(Ctrl, ComboBox).Name = CtrlName Then
						Dim Str As String = Line.Split(CtrlNameValueSeparator)(1)
						For Each ComboBoxStr As String In CType(Ctrl, ComboBox).Items
							If ComboBoxStr = Str Then
								CType(Ctrl, ComboBox).SelectedItem = ComboBoxStr
								Exit For
							End If
						Next
					End If
				ElseIf TypeOf Ctrl Is NumericUpDown Then
					If CType(Ctrl, NumericUpDown).Name = CtrlName Then
						Dim value As Double = GetValueOfString(Line.Split(CtrlNameValueSeparator)(1))
						CType(Ctrl, NumericUpDown).Value = value
					End If
				ElseIf TypeOf Ctrl Is TextBox Then
					If CType(Ctrl, TextBox).Name = CtrlName Then
						Dim value As String = Line.Split(CtrlNameValueSeparator)(1)
						CType(Ctrl, TextBox).Text = value
					End If
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' IndexOf greater than 0 requires a separator that is not the first character. Example:
	''' "Nud_Cum=8" passes, while "=8" (index 0) and "Version 1.3" (index -1) are skipped.
	''' </summary>
	Private Function IsAValueLine(ByVal Line As String) As Boolean
		If Line.IndexOf(CtrlNameValueSeparator(0)) > 0 Then
			Return True
		Else
			Return False
		End If
	End Function
	''' <summary>
	''' Writes to the stored path without a dialog. FileWasSaved is raised only when FileIsWritten
	''' reports success, so a failed write leaves the flags unchanged.
	''' </summary>
	Private Sub SaveCurrentCalculation()
		Dim SF As FileInterface.TextFile.TextFile = New FileInterface.TextFile.TextFile
		SF.SetSaveFileparameters(SaveOpenFilter, SaveOpenFilterIndex, SaveOpenRestoreDirectory)
		SF.WriteTextFile(GetStringForSaveFile, CurrentCalcPathAndFile)

		If SF.FileIsWritten Then
			RaiseEvent FileWasSaved(CurrentCalcPathAndFile)
		End If
	End Sub
	Private Sub SaveAsCurrentCalculation()
		Dim SF As FileInterface.TextFile.TextFile = New FileInterface.TextFile.TextFile
		SF.SetSaveFileparameters(SaveOpenFilter, SaveOpenFilterIndex, SaveOpenRestoreDirectory)
		SF.SelectAndWriteTextFile(GetStringForSaveFile)

		If SF.FileIsWritten Then
			RaiseEvent FileWasSaved(SF.FileName)
		End If

		SF = Nothing
	End Sub
	''' <summary>
	''' Output is the header line, a "Version" line, then one "Name=Value" line per combo box,
	''' numeric up-down and text box, in InputControls order. Example: "Nud_Splices=1". Numbers are
	''' written with the current culture's decimal mark, which GetValueOfString accepts in either
	''' form on loading.
	''' </summary>
	Friend Function GetStringForSaveFile() As String

		Dim Str As String = FileHeaderString & vbCrLf

		Str &= "Version " & VersionString & vbCrLf

		For Each Ctrl As Object In InputControls
			If TypeOf Ctrl Is ComboBox Then
				Str &= CType(Ctrl, ComboBox).Name & CtrlNameValueSeparator & CType(Ctrl, ComboBox).SelectedItem.ToString & vbCrLf
			ElseIf TypeOf Ctrl Is NumericUpDown Then
				Str &= CType(Ctrl, NumericUpDown).Name & CtrlNameValueSeparator & CType(Ctrl, NumericUpDown).Value & vbCrLf
			ElseIf TypeOf Ctrl Is TextBox Then
				Str &= CType(Ctrl, TextBox).Name & CtrlNameValueSeparator & CType(Ctrl, TextBox).Text & vbCrLf
			End If
		Next

		Return Str

	End Function
	''' <summary>
	''' Connects the calculation to the file just written, so the next Save skips the dialog.
	''' </summary>
	Private Sub DoAfterFileIsSaved(ByVal Str As String) Handles Me.FileWasSaved
		CurrentCalcIsSaved = True
		CurrentCalcIsConnectedToAFile = True
		CurrentCalcPathAndFile = Str
		CurrentCalculationIsAltered = False
		SetFormText()
	End Sub
	Private Sub DoAfterFileIsOpened(ByVal Str As String) Handles Me.FileWasOpened
		CurrentCalcIsSaved = True
		CurrentCalculationIsAltered = False
		CurrentCalcIsConnectedToAFile = True
		CurrentCalcPathAndFile = Str
		SetFormText()
	End Sub
	Private Sub IndicateFileIsNotSavedInFormText()
		' Same caption as SetFormText, with the not-saved marker added.
		Text = FormTextPartOne & " '" & CurrentCalcPathAndFile & "'" & FileHasBeenAlteredMessage
	End Sub
	Private Sub SetFormText()
		Text = FormTextPartOne & " '" & CurrentCalcPathAndFile & "'"
	End Sub
	''' <summary>
	''' Turns a number in either decimal notation into a Double. A lone "0" fraction is dropped
	''' first: "8.0" would parse to 8, print back as "8" and fail the round-trip check below. A
	''' parse that does not print back identically is retried with the decimal mark switched. If
	''' that also fails, the user sees a message and 0 is returned.
	''' </summary>
	Private Function GetValueOfString(ByVal Str As String) As Double

		Dim ResultStr As String = Nothing
		If Str.Split(".").Length > 1 Then
			If Str.Split(".")(1) = "0" Then
				ResultStr = Str.Split(".")(0)
			Else
				ResultStr = Str
			End If
		ElseIf Str.Split(",").Length > 1 Then
			If Str.Split(",")(1) = "0" Then
				ResultStr = Str.Split(",")(0)
			Else
				ResultStr = Str
			End If
		Else
			ResultStr = Str
		End If

		Dim Value As Double = CType(ResultStr, Double)
		If Value.ToString = ResultStr Then
			Return Value
		Else
			SwitchDecimalSymbol(ResultStr)
			Value = CType(ResultStr, Double)
			If Value.ToString = ResultStr Then
				Return Value
			Else
				MsgBox("Fel vid konvertering av data från text till siffervärde!" & vbCrLf &
						"Text =" & vbTab & vbTab & ResultStr & vbCrLf &
						"Siffervärde =" & vbTab & Value.ToString)
				Return 0
			End If
		End If
	End Function
	''' <summary>
	''' Changes the string in place. Dots take priority: only when there is no dot are commas
	''' swapped, and every instance of the chosen mark is replaced.
	''' </summary>
	Private Sub SwitchDecimalSymbol(ByRef Str As String)
		Dim ResultStr As String = Nothing
		If Str.Contains(".") Then
			ResultStr = Str.Replace(".", ",")
			Str = ResultStr
			Exit Sub
		End If

		If Str.Contains(",") Then
			ResultStr = Str.Replace(",", ".")
			Str = ResultStr
			Exit Sub
		End If
	End Sub

	''' <summary>
	''' Handlers run in the order attached. For Cb_ConcFill, recalculation runs first, then the
	''' corrosion and concrete class adjustments. Those changes fire their own controls' handlers
	''' and recalculate again. Check boxes get the change handler too, so toggling a plot series
	''' also marks the calculation as altered.
	''' </summary>
	Private Sub SetIndataControlCustomHandles()
		For Each Ctrl As Control In InputControls
			If TypeOf Ctrl Is ComboBox Then
				AddHandler CType(Ctrl, ComboBox).SelectedIndexChanged, AddressOf DoIfIndataIsChanged
				If CType(Ctrl, ComboBox).Name = "Cb_ConcFill" Then
					AddHandler CType(Ctrl, ComboBox).SelectedIndexChanged, AddressOf LogicAdjustInsideCorrosionIfFilledWithConcrete
					AddHandler CType(Ctrl, ComboBox).SelectedIndexChanged, AddressOf LogicToggleConcClassComboBoxEnabledTrueFalse
				End If
			ElseIf TypeOf Ctrl Is NumericUpDown Then
				AddHandler CType(Ctrl, NumericUpDown).ValueChanged, AddressOf DoIfIndataIsChanged
			ElseIf TypeOf Ctrl Is TextBox Then
				AddHandler CType(Ctrl, TextBox).TextChanged, AddressOf DoIfIndataIsChanged
			ElseIf TypeOf Ctrl Is CheckBox Then
				AddHandler CType(Ctrl, CheckBox).CheckStateChanged, AddressOf DoIfIndataIsChanged
			End If
		Next
	End Sub
	''' <summary>
	''' Every edit recalculates and replots everything immediately.
	''' </summary>
	Private Sub DoIfIndataIsChanged() Handles Me.SomeIndataWasChanged
		CurrentCalcIsSaved = False
		CurrentCalculationIsAltered = True
		IndicateFileIsNotSavedInFormText()
		CalculateAndShowResult()
	End Sub
#End Region

	Private Sub PrintCalculation() Handles SkrivUtToolStripMenuItem.Click
		PrintShop.ShowPrintDialoge()		'NMEU
	End Sub

	Private Sub PageSetup() Handles VäljSkrivareToolStripMenuItem.Click
		PrintShop.ShowPrinterSetUpDialoge()			'NMEU
	End Sub
	''' <summary>
	''' Returns the text after the last "\". Example: "New File" has no separator, so the index is
	''' -1, the start is 0 and the length is 8, giving the whole string. A path ending in "\" is
	''' returned unchanged.
	''' </summary>
	Public ReadOnly Property CalculationName() As String										'NMEUPAIPE
		Get

			With CurrentCalcPathAndFile

				Dim LastIndex As Integer = .Length - 1
				Dim IndexOfLastSearchPathDirectorySeparator As Integer = 0
				IndexOfLastSearchPathDirectorySeparator = .LastIndexOf(FileSearchPathDirectorySeparator)
				If Not IndexOfLastSearchPathDirectorySeparator = LastIndex Then
					Dim StartIdx As Integer = IndexOfLastSearchPathDirectorySeparator + 1
					Dim Length As Integer = LastIndex - StartIdx + 1
					Return .Substring(StartIdx, Length)
				Else
					Return CurrentCalcPathAndFile
				End If

			End With	' CurrentCalcPathAndFile

		End Get
	End Property

	Private Sub UpdateResultTextBoxShortVersion()
		With Calc
			If Calc IsNot Nothing Then
				Dim ResultString As String = Nothing
				' Forces are divided by 1000 and rounded to whole numbers; Math.Round rounds
				' halves to even, so 2.5 becomes 2.
				ResultString &= "Konstruktiv bärförmåga (ULS) = " & R(.ULS.NRes / 1000).ToString & " kN" & vbCrLf
				ResultString &= "Konstruktiv bärförmåga (SLS) = " & R(.SLS.NRes / 1000).ToString & " kN" & vbCrLf
				ResultString &= "Max geoteknisk bärförmåga = " & R(.GeoMaxCapResult(0).NGeoMax / 1000).ToString & " kN " & vbCrLf
				ResultString &= RockShoeInformation()

				Tb_Res0.Text = ResultString

				Lbl_Lk.Text = "Knäcklängd (ULS/SLS) = " & R2(.ULS.GetLk()) & "/" & R2(.SLS.GetLk()) & " m"

				' Shows the buckling length as a multiple of the geometric deflection, e.g. a
				' length of 6 with a deflection of 0.01 gives "Lk / 600".
				Lbl_LkDeflection.Text = "Krokighet = Lk / " & R(.ULS.GetLk() / .ULS.GetGeometricDeflectionDim)
			End If

		End With
	End Sub

	Friend Function RockShoeInformation() As String

		If RockShoeCalc.RockShoeWasFound Then

			Return InterpreteOrderedResultList()

		Else
			Return "Standardbergsko saknas för denna dimension."
		End If
	End Function
	''' <summary>
	''' Needs the descending order from OrderResultList, so Last is the smallest capacity. Example:
	''' Pu 1200, Pg 900, Ru 1000, Rg 1500 sort to Rg, Pu, Ru, Pg. Last is Pg, and Ru's index 2 is
	''' greater than Pu's index 1, so Ru is shown in parentheses. Returns Nothing, which adds no
	''' text, when the rock shoe is larger on both counts.
	''' </summary>
	Friend Function InterpreteOrderedResultList() As String
		If Results.Last.ID = "Rg" Or Results.Last.ID = "Ru" Then
			Return "Bergskon är dimensionerande! " & vbCrLf & Results.Last.ValueString
		ElseIf ResultsIndexOfID("Ru") > ResultsIndexOfID("Pu") Then
			Return "(" & Results(ResultsIndexOfID("Ru")).ValueString & ")"
		ElseIf ResultsIndexOfID("Rg") > ResultsIndexOfID("Pg") Then
			Return "(" & Results(ResultsIndexOfID("Rg")).ValueString & ")"
		Else
			Return Nothing
		End If
	End Function
	''' <summary>
	''' Returns 0 when the ID is missing, the same as the first position; callers rely on all four
	''' IDs being present.
	''' </summary>
	Private Function ResultsIndexOfID(ByVal _ID As String) As Integer
		For Each Res As ResultObject In Results
			If Res.ID = _ID Then
				Return Results.IndexOf(Res)
			End If
		Next
		Return 0
	End Function
	''' <summary>
	''' Builds a detailed text for one limit state: the rounded capacity, Calc's shared inputs, the
	''' state's own values, then a geotechnical block. Factors convert base units for display: m to
	''' mm by 1000, m² to cm² by 10^4, m⁴ to cm⁴ by 10^8, Pa to MPa by 10^-6.
	''' </summary>
	Private Sub UpdateResultTextBoxes(ByRef TB As TextBox, ByVal CalcStateObj As CalcLimState)
		If Not CalcStateObj Is Nothing Then
			With TB
				.Text = "Konstruktiv bärförmåga = " & Math.Round(CalcStateObj.NRes / 1000, 0).ToString & " kN"
			End With

			Dim ResultStr As String

			With Calc
				ResultStr = "MyS = " & .MyS.ToString & " -" & vbCrLf &
				"FySLS = " & (.GetFySLS / 10 ^ 6).ToString & " MPa" & vbCrLf &
				"EsGm = " & .EsGm.ToString & " -" & vbCrLf &
				"FyULS = " & (.GetFyULS / 10 ^ 6).ToString & " MPa" & vbCrLf &
				"EcGm = " & .EcGm.ToString & " -" & vbCrLf &
				"Dy0 = " & (.Dy0 * 1000).ToString & " mm" & vbCrLf &
				"T0 = " & (.T0 * 1000).ToString & " mm" & vbCrLf &
				"As0 = " & (.GetAs0 * 10 ^ 4).ToString & " cm²" & vbCrLf &
				"Dy = " & (.GetDy * 1000).ToString & " mm" & vbCrLf &
				"Di = " & (.GetDi() * 1000).ToString & " mm" & vbCrLf &
				"t = " & (.GetT * 1000).ToString & " mm" & vbCrLf &
				"As = " & (.GetAs() * 10 ^ 4).ToString & " cm²" & vbCrLf
			End With

			With CalcStateObj
				ResultStr &= "Is = " & (.I_s * 10 ^ 8).ToString & " cm4" & vbCrLf &
				"Fy = " & (.Fy / 10 ^ 6).ToString & " MPa" & vbCrLf &
				"Es = " & (.Es / 10 ^ 9).ToString & " GPa" & vbCrLf &
				"Ec = " & (.EcEff / 10 ^ 9).ToString & " GPa" & vbCrLf &
				"MyEI = " & .MyEI.ToString & " -" & vbCrLf &
				"SLSPart = " & (.PartSLS * 100).ToString & " %" & vbCrLf &
				"EId = " & (.GetEI / 10 ^ 4).ToString & " Ncm²" & vbCrLf &
				"GetQbDyCuCoeff = " & (.GetQbDyCuCoeff / 1).ToString & " -" & vbCrLf &
				"Qbd = " & (.GetQbD / 1000).ToString & " kPa" & vbCrLf &
				"KDCuCoeff = " & (.GetkDCuCoeff / 1).ToString & " -" & vbCrLf &
				"KD = " & (.GetkD / 1000).ToString & " kPa" & vbCrLf &
				"Delta0 = " & (.GetDelta0 * 1000).ToString & " mm" & vbCrLf &
				"Lk = " & (.GetLk() * 1).ToString & " m" & vbCrLf &
				"yb = " & (.GetYb * 1000).ToString & " mm"
			End With

			With TB
				.Text &= vbCrLf & ResultStr
			End With

			ResultStr = "Bedömd geoteknisk bärförmåga"
			ResultStr &= vbCrLf
			With Calc
				ResultStr &= "Fy x As0 =" & Math.Round(.Fy * .GetAs0 / 1000, 1).ToString & " kN" & vbCrLf
				ResultStr &= Math.Round(.GeoMaxCapResult(0).NGeoMax / 1000, 1).ToString & " ; "
				ResultStr &= "VerLevelFactor=" & .VerLevelFactor.ToString & vbCrLf
				ResultStr &= "Verfication level=" & Cb_VerifyingLevel.Text & vbCrLf
			End With

			With TB
				.Text &= vbCrLf & ResultStr
			End With
		Else
			MsgBox("Inget resultat hittades!")
		End If

	End Sub
	''' <summary>
	''' SetBiggestSTRResultVariable must run before the text objects, whose placement depends on it.
	''' </summary>
	Private Sub LoadPlotFigure()
		ResetFigureObjects()
		LoadTracesToPlot()
		SetBiggestSTRResultVariable()
		LoadTextObjectsToPlot()
	End Sub
	Private Sub ResetFigureObjects()
		With FigureResult
			.ResetTracesAndAxis()
			.ResetTextObjects()
		End With
	End Sub
	''' <summary>
	''' The GEO line is added after ReMake, so its end uses an x maximum set by the structural
	''' traces alone, and the line does not widen the axis.
	''' </summary>
	Private Sub LoadTracesToPlot()
		If PrintULS Then
			LoadSTRLimitStateTraceToFigure(Calc.ULS)
		End If
		If PrintSLS Then
			LoadSTRLimitStateTraceToFigure(Calc.SLS)
		End If
		RemakeFigureToSetAxisMinMaxAndSaveXMaxForGEOLine()
		If PrintGEO Then
			LoadGEOLimitStateTraceToFigure()
		End If
	End Sub
	Private Sub RemakeFigureToSetAxisMinMaxAndSaveXMaxForGEOLine()
		FigureResult.ReMake()
		' Example: an axis maximum of 250 gives 249.75, which keeps the GEO line and label just
		' inside the plot.
		CloseToXMax = FigureResult.xAxis.Max * 0.999
	End Sub
	Private Sub LoadTextObjectsToPlot()
		If PrintULS Then
			LoadSTRTextToPlot(Calc.ULS)
		End If
		If PrintSLS Then
			LoadSTRTextToPlot(Calc.SLS)
		End If
		If PrintGEO Then
			LoadGEOTextToPlot()
		End If
	End Sub
	Private Sub SetBiggestSTRResultVariable()
		' On a tie the SLS name is stored.
		If Calc.ULS.NRes > Calc.SLS.NRes Then
			BiggerOfSTR_SLSAndULS_Result = Calc.ULS.NameString
		Else
			BiggerOfSTR_SLSAndULS_Result = Calc.SLS.NameString
		End If
	End Sub
	''' <summary>
	''' Adds three traces for one state: the buckling curve, the section capacity curve, and a
	''' dashed L-shaped result line from (MRes, 0) up to (MRes, NRes) and across to (0, NRes). All
	''' values are divided by 1000 for kN and kNm. Nothing is added unless both result lists have
	''' points.
	''' </summary>
	Private Sub LoadSTRLimitStateTraceToFigure(ByVal LimitStateObj As CalcLimState)
		If Not LimitStateObj Is Nothing And LimitStateObj.SectionResult.Count > 0 And LimitStateObj.BucklingResult.Count > 0 Then
			Dim NumBuckCapPoints As Integer = LimitStateObj.BucklingResult.Count - 1
			Dim NumSecCapPoints As Integer = LimitStateObj.SectionResult.Count - 1
			Dim BuckCapM_List_kNm(NumBuckCapPoints) As Single
			Dim BuckCapNklist_kN(NumBuckCapPoints) As Single
			Dim SecCapM_List_kNm(NumSecCapPoints) As Single
			Dim SecCapN_List_kN(NumSecCapPoints) As Single
			Dim ResultM_kNm(2) As Single
			Dim ResultN_kN(2) As Single
			Dim ColorULS As System.Drawing.Color
			Dim Indx As Integer

			For Indx = 0 To UBound(BuckCapM_List_kNm)
				BuckCapM_List_kNm(Indx) = LimitStateObj.BucklingResult.Item(Indx).M / 1000
				BuckCapNklist_kN(Indx) = LimitStateObj.BucklingResult.Item(Indx).Pk / 1000
			Next
			For Indx = 0 To UBound(SecCapM_List_kNm)
				SecCapM_List_kNm(Indx) = LimitStateObj.SectionResult.Item(Indx).M / 1000
				SecCapN_List_kN(Indx) = LimitStateObj.SectionResult.Item(Indx).N / 1000
			Next

			ResultM_kNm(0) = LimitStateObj.MRes / 1000
			ResultN_kN(0) = 0
			ResultM_kNm(1) = LimitStateObj.MRes / 1000
			ResultN_kN(1) = LimitStateObj.NRes / 1000
			ResultM_kNm(2) = 0
			ResultN_kN(2) = LimitStateObj.NRes / 1000

			With FigureResult

				ColorULS = Nothing
				' ULS curves are drawn in red; any other state name gets blue.
				If LimitStateObj.NameString = "ULS" Then
					ColorULS = Color.FromArgb(255, 198, 81, 74)
				Else
					ColorULS = Color.FromArgb(255, 74, 134, 189)
				End If


				.TraceFactory.LoadTrace(BuckCapM_List_kNm, BuckCapNklist_kN, "Lasteffekt," & LimitStateObj.NameString, True)
				.TraceList.LastItem.TraceLineColor = ColorULS


				.TraceFactory.LoadTrace(SecCapM_List_kNm, SecCapN_List_kN, "Tvärsnittskapacitet," & LimitStateObj.NameString, True)
				.TraceList.LastItem.TraceLineColor = ColorULS


				.TraceFactory.LoadTrace(ResultM_kNm, ResultN_kN, "Resultat," & LimitStateObj.NameString, True)
				With .TraceList.LastItem
					.TraceLineColor = Color.Black
					.TraceLineWidth = 1
					.TraceDashStyle = Drawing2D.DashStyle.Dash
				End With
			End With	' FigureResult
		End If
	End Sub
	''' <summary>
	''' A horizontal dashed red line at the maximum geotechnical capacity in kN, from x = 0 to
	''' CloseToXMax.
	''' </summary>
	Private Sub LoadGEOLimitStateTraceToFigure()
		Dim Data1(1) As Double
		Dim Data2(1) As Double
		With FigureResult
			Data1(0) = 0
			Data2(0) = CSng(Calc.GeoMaxCapResult(0).NGeoMax / 1000)
			Data1(1) = CloseToXMax
			Data2(1) = CSng(Calc.GeoMaxCapResult(0).NGeoMax / 1000)
			.TraceFactory.LoadTrace(Data1, Data2, "Max Geo", True)
			With .TraceList.LastItem
				.TraceLineColor = System.Drawing.Color.Red
				.TraceLineWidth = 1
				.TraceDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
			End With
		End With	' FigureResult
	End Sub
	''' <summary>
	''' Places a label at the result line's end on the y-axis, (0, NRes in kN). The larger state's
	''' label gets Far line alignment and the other Near, so labels at close heights fall on
	''' opposite sides of their points.
	''' </summary>
	Private Sub LoadSTRTextToPlot(ByVal LimitStateObj As CalcLimState)
		If Not LimitStateObj Is Nothing And LimitStateObj.SectionResult.Count > 0 And LimitStateObj.BucklingResult.Count > 0 Then

			Dim NumBuckCapPoints As Integer = LimitStateObj.BucklingResult.Count - 1
			Dim NumSecCapPoints As Integer = LimitStateObj.SectionResult.Count - 1

			Dim ResultM_kNm(2) As Single
			Dim ResultN_kN(2) As Single

			ResultM_kNm(0) = LimitStateObj.MRes / 1000
			ResultN_kN(0) = 0
			ResultM_kNm(1) = LimitStateObj.MRes / 1000
			ResultN_kN(1) = LimitStateObj.NRes / 1000
			ResultM_kNm(2) = 0
			ResultN_kN(2) = LimitStateObj.NRes / 1000

			With FigureResult

				.TextObjectFactory.LoadTextObject("STR(" & LimitStateObj.NameString & ")=" & R(ResultN_kN(2)).ToString & " kN")
				With .TextList.LastItem
					.P.X = ResultM_kNm(2)
					.P.Y = ResultN_kN(2)
					.WillDrawMask = True
					.MaskColor = Color.White
					.MaskAlfa = 150
					.FontHeight = 9
					.FontFormat.Alignment = Drawing.StringAlignment.Near
					If LimitStateObj.NameString = BiggerOfSTR_SLSAndULS_Result Then
						.FontFormat.LineAlignment = Drawing.StringAlignment.Far
					Else
						.FontFormat.LineAlignment = Drawing.StringAlignment.Near
					End If

				End With	' .TextList.LastItem

			End With	' FigureResult
		End If
	End Sub
	''' <summary>
	''' Far alignment on both axes anchors the label's far corner at the GEO line's right end,
	''' keeping the text inside the plot.
	''' </summary>
	Private Sub LoadGEOTextToPlot()
		With FigureResult
			Dim GEO_kN As Double = CSng(Calc.GeoMaxCapResult(0).NGeoMax / 1000)

			.TextObjectFactory.LoadTextObject("GEO(max)=" & R(GEO_kN).ToString & " kN")
			With .TextList.LastItem
				.P.X = CloseToXMax
				.P.Y = GEO_kN
				.WillDrawMask = True
				.MaskColor = Color.White
				.MaskAlfa = 150
				.FontHeight = 9
				.FontFormat.Alignment = Drawing.StringAlignment.Far
				.FontFormat.LineAlignment = Drawing.StringAlignment.Far
			End With	' .TextList.LastItem

		End With	' FigureResult
	End Sub
	Private Function R(ByVal Value As Double) As Double

		Return Math.Round(Value, 0)

	End Function
	Private Function R2(ByVal Value As Double) As Double

		Return Math.Round(Value, 2)

	End Function

	''' <summary>
	''' Setting Nud_CorrIn fires its ValueChanged handler and so another recalculation. With fill
	''' the value is stored, forced to 0 and locked; without fill the stored value comes back.
	''' </summary>
	Private Sub LogicAdjustInsideCorrosionIfFilledWithConcrete()
		If IsConcFilled Then
			MemoryCorrInPrevious = CDbl(Nud_CorrIn.Value)
			Nud_CorrIn.Value = CDec(0.0)
			Nud_CorrIn.Enabled = False
		Else
			Nud_CorrIn.Enabled = True
			Nud_CorrIn.Value = MemoryCorrInPrevious
		End If
	End Sub
	''' <summary>
	''' The chosen class index is remembered when the fill is removed and restored when it is
	''' chosen again. While unfilled, the box is set to index 0 and disabled, and
	''' GetEcByCbString ignores it; another class shown there was applied from an opened file,
	''' whose class line may come before its fill line, and is kept.
	''' </summary>
	Private Sub LogicToggleConcClassComboBoxEnabledTrueFalse()
		If IsConcFilled Then
			Cb_ConcClass.Enabled = True
			If Cb_ConcClass.SelectedIndex = 0 Then Cb_ConcClass.SelectedIndex = MemoryConcClassSelectedIndexPrevious
		Else
			MemoryConcClassSelectedIndexPrevious = Cb_ConcClass.SelectedIndex
			Cb_ConcClass.Enabled = False
			Cb_ConcClass.SelectedIndex = 0
		End If

	End Sub
	''' <summary>
	''' The three Print properties mirror their check boxes and are read on each plot load.
	''' </summary>
	Public ReadOnly Property PrintULS As Boolean
		Get
			If Chb_ShowULS.Checked Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property
	Public ReadOnly Property PrintSLS As Boolean
		Get
			If Chb_ShowSLS.Checked Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property
	Public ReadOnly Property PrintGEO As Boolean
		Get
			If Chb_ShowGEO.Checked Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

#End Region
#End Region

#Region "Explanation Methods"

	''' <summary>
	''' Each explanation label opens a new window showing its text from the resources.
	''' </summary>
	Private Sub LbEx_ConFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbEx_ConFill.Click
		Dim Frm As New ExpFrm_ConcFill
		Frm.RichTextBox1.Text = My.Resources.ConcFill
		Frm.Show()
	End Sub

	Private Sub LbEx_Corr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbEx_Corr.Click
		Dim Frm As New ExpFrm_Corr
		Frm.RichTextBox1.Text = My.Resources.Corr
		Frm.Show()
	End Sub

	Private Sub LbEx_VerifyingLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbEx_VerifyingLevel.Click
		Dim Frm As New ExpFrm_VeriGeo
		Frm.RichTextBox1.Text = My.Resources.VeriGeo
		Frm.Show()
	End Sub

	Private Sub LbEx_StraightnessCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbEx_StraightnessCheck.Click
		Dim Frm As New ExpFrm_StraightCheck
		Frm.RichTextBox1.Text = My.Resources.StraightCheck
		Frm.Show()
	End Sub

	Private Sub LbEx_e18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LbEx_e18.Click
		Dim Frm As New ExpFrm_Eta18
		Frm.RichTextBox1.Text = My.Resources.Eta18
		Frm.Show()
	End Sub
	Private Sub LbEx_PartSLS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LbEx_PartSLS.Click
		Dim Frm As New ExpFrm_PartSLS
		Frm.RichTextBox1.Text = My.Resources.PartSLS
		Frm.Show()
	End Sub
	Private Sub LbEx_Reductions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LbEx_Reductions.Click
		Dim Frm As New ExpFrm_Reductions
		Frm.RichTextBox1.Text = My.Resources.Reductions
		Frm.Show()
	End Sub
	Private Sub LbEx_Results_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LbEx_Results.Click
		Dim Frm As New ExpFrm_Results
		Frm.RichTextBox1.Text = My.Resources.Results
		Frm.Show()

	End Sub

#End Region

#Region "KeyDown Methodes"

	''' <summary>
	''' Works because Settings sets KeyPreview, so the form sees keys before the focused control.
	''' Ctrl+Shift+Q opens the detailed rock shoe result and returns early, so the Ctrl+P test is
	''' skipped.
	''' </summary>
	Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown		'	PAIPE MainForm.KeyDown
		If e.KeyCode = Keys.Q AndAlso e.Control AndAlso e.Shift Then
			With New RockShoeForm(Me)
				.Rtbx_RockShoeResult.Text = RockShoeCalc.DetailedResultToString
				.Show()
			End With
			Exit Sub
		End If
		If e.KeyCode = Keys.P AndAlso e.Control Then
			MsgBox("P")
		End If
	End Sub		'	PAIPE MainForm.KeyDown End Sub


#End Region

End Class
