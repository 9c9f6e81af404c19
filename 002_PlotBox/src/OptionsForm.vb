''' <summary>
''' Builds a tabbed dialog that edits the display settings of one Figure, which it holds by
''' reference for the form's whole life. The constructor sets sizes and copies the figure's colors.
''' It then builds five tab pages, finds each one again by name, and fills them with check boxes,
''' keyed text boxes and color swatches whose starting values come from the figure. Check boxes
''' write into the figure as soon as they change. Text box values and picked colors reach the figure
''' only when OK or Implement runs SetNewFigureForeAndBackColor and ImplementAxesChanges; the figure
''' is then redrawn and the boxes are refilled from it. Every method catches its own exceptions and
''' reports them through ErrorHandler, so a failing step does not stop the steps its caller runs
''' after it.
''' </summary>
Public Class OptionsForm

#Region "Member variables"

    ''' <summary>
    ''' The pages below are added to this control in AddTabControl and later looked up through
    ''' TabPages.Item by their Name, which SetTabs makes equal to their Text.
    ''' </summary>
    Private TabControl As New TabControl
    Private TraceTab As New TabPage
    Private PolyTab As New TabPage
    Private xAxisTab As New TabPage
    Private yAxisTab As New TabPage
    Private MiscTab As New TabPage


    ' Settings
    Private GrpBxCoord As New GroupBox
    ''' <summary>
    ''' Both coordinate check boxes sit inside GrpBxCoord on the misc page, and each change writes
    ''' their state straight into the figure's PaintFactory.
    ''' </summary>
    Private ChbxAxisCoord As New CheckBox
    Private ChbxFigureCoord As New CheckBox
    Private ChbxPlotBackColor As New CheckBox
    ''' <summary>
    ''' One ColorDialog serves both swatches, so each time it opens it starts from whatever color
    ''' was last picked, for either swatch.
    ''' </summary>
    Private ColDia As New ColorDialog
    ''' <summary>
    ''' Set once in the constructor; every value this form shows or writes goes through this
    ''' reference.
    ''' </summary>
    Private RefToFigure As Figure
    Private GrpBxXTickValues As New GroupBox
    Private GrpBxYTickValues As New GroupBox
    ''' <summary>
    ''' Per-axis holders for the tick labels, tick text boxes and reset button. Only the text boxes
    ''' are stored under keys such as "XNumMajorTicks", and ImplementAxesChanges, UpdateTextBoxes
    ''' and the tick mode handlers find them again by those keys.
    ''' </summary>
    Private GrpBoxXTicksValuesControls As New Collection
    Private GrpBoxYTicksValuesControls As New Collection
    ''' <summary>
    ''' Hold each axis's caption label and text box; the text box key "TbXAxisLabel" or
    ''' "TbYAxisLabel" is how ImplementAxesChanges reads the new caption back.
    ''' </summary>
    Private XAxisTextBoxControls As New Collection
    Private YAxisTextBoxControls As New Collection
    Private ChbXGridMajor, ChbXGridMinor As CheckBox
    Private ChbYGridMajor, ChbYGridMinor As CheckBox
    Private ChbXSecondTickAxis As CheckBox
    Private ChbYSecondTickAxis As CheckBox

    ' Trace and polygon options
    Private CbShowTracePointNames, CbShowTracePointMarkers, CbShowTraceLines As CheckBox
    Private CbShowPolyPointNames, CbShowPolyPointMarkers As CheckBox

    ' Buttons
    Private BtnOK, BtnImplement, BtnCancel As Button

    'Textbox
    Private LblX, LblWidth, LblHeight As Integer
    ''' <summary>
    ''' Layout values filled in SetMySettings. The label values and TbX are read only by the TabPage
    ''' overload of SetLabelAndTextbox, while TbWidth and TbHeight size the text boxes in all three
    ''' overloads.
    ''' </summary>
    Private TbX, TbWidth, TbHeight As Integer

    ' For selected colors
    Private NewFigureBackColor, NewFigureForeColor As Color
    ''' <summary>
    ''' The colors above hold the user's picks until OK or Implement copies them into the figure;
    ''' these two labels show them as swatches, and clicking one opens ColDia.
    ''' </summary>
    Private LblColorFore, LblColorBack As New Label

    ' Xaxis and Yaxis labels
    Private LblXAxisLabel As New Label
    Private TbXAxisLabel As New TextBox
    Private LblYAxisLabel As New Label
    Private TbYAxisLabel As New TextBox

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Order matters: SetMySettings sets the form size and the layout fields that AddControls reads
    ''' through Me.Height, Me.Width, TbWidth and TbHeight. Calling AddControls first would lay the
    ''' controls out against the default form size and give the text boxes a zero size.
    ''' </summary>
    Public Sub New(ByRef Figure As Figure)
        Try
            RefToFigure = Figure
            SetMySettings()
            AddControls()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes copies of the figure's current fore and back colors, so picking a color changes only
    ''' the swatch until OK or Implement writes the copy back.
    ''' </summary>
    Private Sub SetMySettings()
        Try
            ' Set this form settings
            Me.Text = "Figure Options"
            Me.Location = New Point(5, 5)
            ' The height of 500 drives later layout: the tab control gets 500 - 80 = 420 pixels,
            ' and the three buttons sit at y = 500 - 65 = 435, just below it.
            Me.Size = New System.Drawing.Size(320, 500)

            ' Actual settings
            LblX = 5
            LblWidth = 200
            LblHeight = 20
            TbX = 210
            TbWidth = 70
            TbHeight = 20
            NewFigureBackColor = RefToFigure.FigureBackColor
            NewFigureForeColor = RefToFigure.FigureForeColor
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each page's Name is set equal to its Text because AddControls finds pages with
    ''' TabPages.Item(name). Changing a caption here without changing the lookup strings there would
    ''' make that lookup return no page.
    ''' </summary>
    Private Sub SetTabs()
        Try
            PolyTab.Text = "Polygons"
            PolyTab.Name = PolyTab.Text
            TraceTab.Text = "Traces"
            TraceTab.Name = TraceTab.Text
            xAxisTab.Text = "X-Axis"
            xAxisTab.Name = xAxisTab.Text
            yAxisTab.Text = "Y-Axis"
            yAxisTab.Name = yAxisTab.Text
            MiscTab.Text = "Miscellanus"
            MiscTab.Name = MiscTab.Text
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

#End Region

#Region "Add buttons, labels and textboxes"

    ' ********************************************************************************
    ' **************          Add buttons, textboxes etc.            *****************
    ' ********************************************************************************

    Private Sub AddControls()
        Try
            ' Add buttons
            SetTabs()
            ' SetTabs has to run first so the pages carry their names, and this call has to come
            ' before the page fillers below, which look each page up by name in
            ' TabControl.TabPages.
            AddTabControl()
            AddOKButton()
            AddImplementButton()
            AddCancelButton()

            ' Traces
            AddPolyTabControls(TabControl.TabPages.Item("Polygons"))
            ' The polygon and trace pages stay blank when the figure has no polygons or no traces,
            ' because their fillers return early in that case.
            AddTraceTabControls(TabControl.TabPages.Item("Traces"))
            AddXAxisTabControls(TabControl.TabPages.Item("X-Axis"))
            AddYAxisTabControls(TabControl.TabPages.Item("Y-Axis"))
            AddMiscTabControls(TabControl.TabPages.Item("Miscellanus"))
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The pages are added in the order X-Axis, Y-Axis, Traces, Polygons, Miscellanus, which is the
    ''' order their tabs appear. The height leaves the bottom 80 pixels of the form for the buttons.
    ''' </summary>
    Private Sub AddTabControl()
        Try
            ' Set location and size
            TabControl.Location = New Point(5, 5)
            TabControl.Size = New Size(300, Me.Height - 80)

            ' Add the tabs
            TabControl.TabPages.Add(xAxisTab)
            TabControl.TabPages.Add(yAxisTab)
            TabControl.TabPages.Add(TraceTab)
            TabControl.TabPages.Add(PolyTab)
            TabControl.TabPages.Add(MiscTab)

            Me.Controls.Add(TabControl)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub AddOKButton()
        Try
            BtnOK = New Button
            BtnOK.Location = New Point(10, Me.Height - 65)
            BtnOK.Size = New Size(50, 20)
            BtnOK.Text = "OK"
            Controls.Add(BtnOK)
            ' OK runs the same apply steps as Implement and then closes and disposes the form; see
            ' BtnOKWasClicked.
            AddHandler BtnOK.Click, AddressOf BtnOKWasClicked
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub AddImplementButton()
        Try
            BtnImplement = New Button
            BtnImplement.Location = New Point(70, Me.Height - 65)
            BtnImplement.Size = New Size(100, 20)
            BtnImplement.Text = "Implement"
            Controls.Add(BtnImplement)
            AddHandler BtnImplement.Click, AddressOf BtnImplementWasClicked
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub AddCancelButton()
        Try
            BtnCancel = New Button
            BtnCancel.Location = New Point(180, Me.Height - 65)
            BtnCancel.Size = New Size(80, 20)
            BtnCancel.Text = "Cancel"
            Controls.Add(BtnCancel)
            AddHandler BtnCancel.Click, AddressOf BtnCancelWasClicked
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns before building anything when the figure has no traces, which leaves the three trace
    ''' check box fields as Nothing. Their change handlers are attached only to boxes that get
    ''' built, so those handlers never run in that case.
    ''' </summary>
    Private Sub AddTraceTabControls(ByRef Tab As TabPage)
        Try
            If RefToFigure.TraceList.List.Count = 0 Then
                Exit Sub
            End If

            ' Boxes are stacked 20 pixels apart at y = 10, 30 and 50, and each is as wide as the
            ' form less 20, so 300 pixels for the 320-pixel form.
            Dim y As Integer = 10
            Dim dy As Integer = 20

            CbShowTracePointNames = New CheckBox
            With CbShowTracePointNames
                .Location = New Point(10, y)
                .Width = Width - 20
                .Text = "Show trace point names"
                ' Starting states are read from the figure's TraceList. Each change handler writes
                ' the box's new state straight back through ChangeChbState, without waiting for
                ' OK.
                .Checked = RefToFigure.TraceList.PointNamesAreDrawn
                AddHandler .CheckedChanged, AddressOf CbShowTracePointNamesChange
            End With
            Tab.Controls.Add(CbShowTracePointNames)
            y = y + dy

            CbShowTracePointMarkers = New CheckBox
            With CbShowTracePointMarkers
                .Location = New Point(10, y)
                .Width = Width - 20
                .Text = "Show trace point markers"
                .Checked = RefToFigure.TraceList.PointMarkerIsDrawn
                AddHandler .CheckedChanged, AddressOf CbShowTracePointMarkerChange
            End With
            Tab.Controls.Add(CbShowTracePointMarkers)
            y = y + dy

            CbShowTraceLines = New CheckBox
            With CbShowTraceLines
                .Location = New Point(10, y)
                .Width = Width - 20
                .Text = "Show trace lines"
                .Checked = RefToFigure.TraceList.LinesAreDrawn
                AddHandler .CheckedChanged, AddressOf CbShowTraceLinesChange
            End With
            Tab.Controls.Add(CbShowTraceLines)

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same early return as the trace page: with an empty polygon list the page stays blank and
    ''' both polygon check box fields stay Nothing.
    ''' </summary>
    Private Sub AddPolyTabControls(ByRef Tab As TabPage)
        Try
            If RefToFigure.PolygonList.List.Count = 0 Then
                Exit Sub
            End If

            Dim y As Integer = 10
            Dim dy As Integer = 20

            CbShowPolyPointNames = New CheckBox
            With CbShowPolyPointNames
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Show polygon point names"
                .Checked = RefToFigure.PolygonList.PointNamesAreDrawn
                AddHandler .CheckedChanged, AddressOf CbShowPolyPointNamesChange
            End With
            Tab.Controls.Add(CbShowPolyPointNames)
            y += dy

            CbShowPolyPointMarkers = New CheckBox
            With CbShowPolyPointMarkers
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Show polygon point markers"
                .Checked = RefToFigure.PolygonList.PointMarkersAreDrawn
                AddHandler .CheckedChanged, AddressOf CbShowPolyPointMarkersChange
            End With
            Tab.Controls.Add(CbShowPolyPointMarkers)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lays the page out from top to bottom with a running y: the tick mode box at 10, the tick
    ''' group box at 35 with a height of 170, the two grid boxes at 225 and 245, the secondary axis
    ''' box at 265 and the caption row at 305.
    ''' </summary>
    Private Sub AddXAxisTabControls(ByRef Tab As TabPage)
        Try
            Dim y As Integer = 10
            Dim dy As Integer = 20

            ' Give user the choice to choose wheter modification of tick steps should be
            ' made by either changing the number of axis value to the ticks or by changing
            ' the step size between each tick.
            Dim CbXChangeTickStepByNumOfTicks As New CheckBox
            With CbXChangeTickStepByNumOfTicks
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Change ticks by number of ticks"
                .Checked = RefToFigure.xAxis.Ticks.ChangeTicksByNumberOfTicks
                ' Checked is set before the handler is attached, so building the box does not fire
                ' CbXChangeTickStepByNumOfTicksChange. That matters because the tick text boxes
                ' that handler looks up by key are only created afterwards.
                AddHandler .CheckedChanged, AddressOf CbXChangeTickStepByNumOfTicksChange
            End With
            Tab.Controls.Add(CbXChangeTickStepByNumOfTicks)
            ' Moves 25 pixels down, to 35, for the tick group box. That box goes on the page found
            ' by the name "X-Axis", which is the same page AddControls passed in as Tab.
            y = y + dy + 5

            ' Add tick number settings group box with text boxes
            AddGrpBxTickValues(TabControl.TabPages.Item("X-Axis"), _
            GrpBoxXTicksValuesControls, GrpBxXTickValues, _
            RefToFigure.xAxis, "X", y)
            ' The group box starts at 35 and is 170 tall, so its bottom edge is at 205; adding 20
            ' + 170 puts the next row at 225, 20 pixels below that edge.
            y = y + dy + 170

            ChbXGridMajor = New CheckBox
            With ChbXGridMajor
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Rita stödlinjer för x-axelns huvudskala"
                ' The grid and secondary axis boxes start from the figure's xAxis and write back
                ' on every change. In this form, ReDraw is called only from OK and Implement.
                .Checked = RefToFigure.xAxis.Grid.MajorGridWillDraw
                AddHandler .CheckedChanged, AddressOf ChbXGridMajorChange
            End With
            Tab.Controls.Add(ChbXGridMajor)
            y = y + dy

            ChbXGridMinor = New CheckBox
            With ChbXGridMinor
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Rita stödlinjer för x-axelns delskala"
                .Checked = RefToFigure.xAxis.Grid.MinorGridWillDraw
                AddHandler .CheckedChanged, AddressOf ChbXGridMinorChange
            End With
            Tab.Controls.Add(ChbXGridMinor)
            y = y + dy

            ChbXSecondTickAxis = New CheckBox
            With ChbXSecondTickAxis
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Rita ticks och värden på sekundäraxlar"
                .Checked = RefToFigure.xAxis.DrawSecondaryAxisLine
                AddHandler .CheckedChanged, AddressOf ChbXSecondTickAxisChange
            End With
            Tab.Controls.Add(ChbXSecondTickAxis)
            ' Leaves an extra 20-pixel gap before the caption row.
            y = y + 2 * dy

            ' **************************      Labels       **************************

            LblXAxisLabel = New Label
            With LblXAxisLabel
                .Location = New Point(10, y)
                .AutoSize = True
                .Text = "Axelrubrik:"
                ' The label and the text box go into XAxisTextBoxControls first, and the loop
                ' below adds them to the page together.
                XAxisTextBoxControls.Add(LblXAxisLabel, "LblXAxisLabel")
            End With

            TbXAxisLabel = New TextBox
            With TbXAxisLabel
                ' The text box sits 3 pixels above its label's y so the two lines of text line up.
                .Location = New Point(80, y - 3)
                .Height = 20
                .Width = 200
                .Text = RefToFigure.xAxis.Label.Text
                XAxisTextBoxControls.Add(TbXAxisLabel, "TbXAxisLabel")
            End With

            ' The CType to Control holds because this collection only ever receives the caption
            ' label and text box.
            For Each ControlItem As Object In XAxisTextBoxControls
                Tab.Controls.Add(CType(ControlItem, Control))
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors AddXAxisTabControls for the Y axis, using the "Y" key prefix and the same row
    ''' positions: tick mode box at 10, tick group at 35, grid boxes at 225 and 245, secondary axis
    ''' box at 265 and caption at 305.
    ''' </summary>
    Private Sub AddYAxisTabControls(ByRef Tab As TabPage)
        Try
            Dim y As Integer = 10
            Dim dy As Integer = 20

            ' Give user the choice to choose wheter modification of tick steps should be
            ' made by either changing the number of axis value to the ticks or by changing
            ' the step size between each tick.
            Dim CbYChangeTickStepByNumOfTicks As New CheckBox
            With CbYChangeTickStepByNumOfTicks
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Change ticks by number of ticks"
                .Checked = RefToFigure.yAxis.Ticks.ChangeTicksByNumberOfTicks
                ' As on the X page, the starting state is set before the handler is attached,
                ' because the Y tick text boxes the handler needs do not exist yet.
                AddHandler .CheckedChanged, AddressOf CbYChangeTickStepByNumOfTicksChange
            End With
            Tab.Controls.Add(CbYChangeTickStepByNumOfTicks)
            y = y + dy + 5

            ' Add tick number settings group box with text boxes
            AddGrpBxTickValues(TabControl.TabPages.Item("Y-Axis"), _
                        GrpBoxYTicksValuesControls, GrpBxYTickValues, _
                        RefToFigure.yAxis, "Y", y)
            ' Same jump as on the X page, from 35 to 225, clearing the 170-pixel group box.
            y = y + dy + 170

            ChbYGridMajor = New CheckBox
            With ChbYGridMajor
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Rita stödlinjer för y-axelns huvudskala"
                .Checked = RefToFigure.yAxis.Grid.MajorGridWillDraw
                AddHandler .CheckedChanged, AddressOf ChbYGridMajorChange
            End With
            Tab.Controls.Add(ChbYGridMajor)
            y = y + dy

            ChbYGridMinor = New CheckBox
            With ChbYGridMinor
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Rita stödlinjer för y-axelns delskala"
                .Checked = RefToFigure.yAxis.Grid.MinorGridWillDraw
                AddHandler .CheckedChanged, AddressOf ChbYGridMinorChange
            End With
            Tab.Controls.Add(ChbYGridMinor)
            y = y + dy

            ChbYSecondTickAxis = New CheckBox
            With ChbYSecondTickAxis
                .Location = New Point(10, y)
                .Width = Me.Width - 20
                .Text = "Rita ticks och värden på sekundäraxlar"
                .Checked = RefToFigure.yAxis.DrawSecondaryAxisLine
                AddHandler .CheckedChanged, AddressOf ChbYSecondTickAxisChange
            End With
            Tab.Controls.Add(ChbYSecondTickAxis)

            y = y + 2 * dy

            ' **************************      Labels       **************************

            LblYAxisLabel = New Label
            With LblYAxisLabel
                .Location = New Point(10, y)
                .AutoSize = True
                .Text = "Axelrubrik:"
                YAxisTextBoxControls.Add(LblYAxisLabel, "LblYAxisLabel")
            End With

            TbYAxisLabel = New TextBox
            With TbYAxisLabel
                .Location = New Point(80, y - 3)
                .Height = 20
                .Width = 200
                .Text = RefToFigure.yAxis.Label.Text
                ' ImplementAxesChanges reads the new Y caption back under this key.
                YAxisTextBoxControls.Add(TbYAxisLabel, "TbYAxisLabel")
            End With

            For Each ControlItem As Object In YAxisTextBoxControls
                Tab.Controls.Add(CType(ControlItem, Control))
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Places GP at the given y, 170 tall and 15 pixels narrower than the tab control (285 wide),
    ''' adds it to the page, then fills it through GrpBoxTick with controls that are also kept in
    ''' ValuesControls.
    ''' </summary>
    Private Sub AddGrpBxTickValues(ByRef Tab As TabPage, ByRef ValuesControls As Collection, _
                                     ByRef GP As GroupBox, ByRef A As Axis, ByVal AxisID As String, _
                                     ByVal y As Integer)
        Try
            GP.Text = "Skalstrecksvärden"
            GP.Location = New Point(5, y)
            GP.Height = 170
            GP.Width = TabControl.Width - 15

            Tab.Controls.Add(GP)
            ' ValuesControls receives keyed text boxes. Filling the same collection a second time
            ' would repeat its keys, and Collection.Add raises an error on a repeated key.
            GrpBoxTick(ValuesControls, A, GP, AxisID)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds six label and text box rows plus a reset button, stores them all in C and then places
    ''' each one in GP. Keys are AxisID joined to a suffix, so for "X" they are XNumMajorTicks,
    ''' XNumMinorTicks, XValMajorTicks, XValMinorTicks, XLineMin and XLineMax. These must match the
    ''' literal keys used in ImplementAxesChanges, UpdateTextBoxes and the tick mode handlers.
    ''' </summary>
    Private Sub GrpBoxTick(ByRef C As Collection, ByRef A As Axis, _
                             ByRef GP As GroupBox, ByVal AxisID As String)

        Try
            ' Control variables
            Dim LblMajor, LblMinor, LblMajorStep, LblMinorStep As New Label
            Dim LblLineMin, LblLineMax As New Label

            Dim TbMajor, TbMinor, TbMajorStep, TbMinorStep As New TextBox
            Dim TbLineMin, TbLineMax As New TextBox

            Dim BtnResetMinMax As New Button

            ' X holds the vertical position of each row and y is the 20-pixel step between rows,
            ' so the rows sit at 10, 30, 50, 70, 90 and 110 inside the group box.
            Dim X, y As Integer

            Dim AxisFromFigure As Axis

            X = 10
            y = 20

            ' Any AxisID other than "X" selects the Y axis. The chosen axis supplies the tick mode
            ' flag that decides which rows start enabled.
            If AxisID = "X" Then
                AxisFromFigure = RefToFigure.xAxis
            Else
                AxisFromFigure = RefToFigure.yAxis
            End If

            ' Set labels and textboxes and add to collection
            SetLabelAndTextbox(C, (A.Ticks.NumberOfMajor.Val), LblMajor, TbMajor, _
                                AxisID & "NumMajorTicks", X, "Number of major ticks", _
                                AxisFromFigure.Ticks.ChangeTicksByNumberOfTicks)
            ' The value argument above is wrapped in parentheses, which in Visual Basic passes a
            ' copy to the ByRef Variable parameter, so building a row can never change the axis.
            X = X + y

            SetLabelAndTextbox(C, (A.Ticks.NumberOfMinorDividingMajor), LblMinor, TbMinor, _
                                AxisID & "NumMinorTicks", X, "Number of minor between major ticks", _
                                AxisFromFigure.Ticks.ChangeTicksByNumberOfTicks)
            X = X + y

            SetLabelAndTextbox(C, (A.Ticks.StepMajor), LblMajorStep, TbMajorStep, _
                                AxisID & "ValMajorTicks", X, "Major tick step", Not AxisFromFigure.Ticks.ChangeTicksByNumberOfTicks)
            ' The step rows take the opposite of the count rows' flag. With
            ' ChangeTicksByNumberOfTicks True, the two count boxes start enabled and the two step
            ' boxes disabled; with it False, the reverse.
            X = X + y

            SetLabelAndTextbox(C, (A.Ticks.StepMinor), LblMinorStep, TbMinorStep, _
                                AxisID & "ValMinorTicks", X, "Minor tick step", Not AxisFromFigure.Ticks.ChangeTicksByNumberOfTicks)
            X = X + y

            SetLabelAndTextbox(C, (A.Min), LblLineMin, TbLineMin, _
                                AxisID & "LineMin", X, "Axis minimum value")
            ' The min and max rows leave Enabled at its default of True, so they are always
            ' editable.
            X = X + y

            SetLabelAndTextbox(C, (A.Max), LblLineMax, TbLineMax, _
                                AxisID & "LineMax", X, "Axis maximum value")
            ' Adds 10 extra pixels, so the reset button sits at 110 + 20 + 10 = 140, inside the
            ' 170-pixel group box.
            X = X + y + 10

            ' Button for resting min and max points
            BtnResetMinMax = New Button()
            BtnResetMinMax.Location = New Point(10, X)
            BtnResetMinMax.Text = "Reset " & AxisID & "-axis Min, Max"
            BtnResetMinMax.AutoSize = True
            ' Added without a key; later code looks up only the text boxes.
            C.Add(BtnResetMinMax)
            If AxisID = "X" Then
                ' The handler is picked by the same AxisID test used above, so the button resets
                ' the axis this group was built for.
                AddHandler BtnResetMinMax.Click, AddressOf BtnResetXAxisWasClicked
            Else
                AddHandler BtnResetMinMax.Click, AddressOf BtnResetYAxisWasClicked
            End If

            ' Add the textboxes and labels to tab
            For Each ControlItem As Object In C
                GP.Controls.Add(CType(ControlItem, Control))
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the misc page: a 75-pixel group box at the top holding the two crosshair check
    ''' boxes, then captions at y = 90 and 120 beside color swatches at y = 85 and 115. The check
    ''' boxes write to PaintFactory straight away, while the swatches change only the pending colors
    ''' held in this form.
    ''' </summary>
    Private Sub AddMiscTabControls(ByRef Tab As TabPage)
        Try
            GrpBxCoord.Location = New Point(5, 5)
            GrpBxCoord.Height = 75
            GrpBxCoord.Width = TabControl.Width - 20
            GrpBxCoord.Text = "Hårkors vid vänsterklick i plot"

            ChbxAxisCoord.Location = New Point(10, 15)
            ChbxAxisCoord.Width = GrpBxCoord.Width - 15
            ChbxAxisCoord.Text = "Visa axel-koordinater"
            ' Checked is set before each handler is attached, so building the boxes does not write
            ' back to PaintFactory.
            ChbxAxisCoord.Checked = RefToFigure.PaintFactory.ShowAxisCoordOnLeftClick
            AddHandler ChbxAxisCoord.CheckedChanged, AddressOf ChbxAxisCoordChange

            ChbxFigureCoord.Location = New Point(10, 40)
            ChbxFigureCoord.Width = GrpBxCoord.Width - 15
            ChbxFigureCoord.Text = "Visa figur-koordinater"
            ChbxFigureCoord.Checked = RefToFigure.PaintFactory.ShowFigureCoordOnLeftClick
            AddHandler ChbxFigureCoord.CheckedChanged, AddressOf ChbxFigureCoordChange

            GrpBxCoord.Controls.Add(ChbxAxisCoord)
            GrpBxCoord.Controls.Add(ChbxFigureCoord)

            ' Add labels and textboxes
            Dim LblColorBackText = New Label
            LblColorBackText.Location = New Point(10, 90)
            LblColorBackText.Text = "Bakgrundsfärg i plot"
            LblColorBackText.AutoSize = True

            ' The swatch shows the pending color copied in SetMySettings rather than reading the
            ' figure again, so it always matches what OK or Implement would write.
            DrawSelectedColorOnTab(LblColorBack, NewFigureBackColor, 85)
            AddHandler LblColorBack.Click, AddressOf LblFigureBackColDiaClick

            Dim LblColorForeText As New Label
            LblColorForeText.Location = New Point(10, 120)
            LblColorForeText.Text = "Förgrundsfärg i plot"
            LblColorForeText.AutoSize = True

            DrawSelectedColorOnTab(LblColorFore, NewFigureForeColor, 115)
            AddHandler LblColorFore.Click, AddressOf LblFigureForeColDiaClick

            Tab.Controls.Add(GrpBxCoord)
            Tab.Controls.Add(LblColorBackText)
            Tab.Controls.Add(LblColorForeText)
            Tab.Controls.Add(LblColorBack)
            Tab.Controls.Add(LblColorFore)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collection overload, used by GrpBoxTick. It creates a fresh label at (5, y + 7) and a text
    ''' box at (205, y) and hands both back through the ByRef parameters. The label goes into C
    ''' without a key and the text box under TbKey. The text box shows Variable.ToString, which
    ''' follows the current culture's number format.
    ''' </summary>
    Private Sub SetLabelAndTextbox(ByRef C As Collection, ByRef Variable As Single, _
                                    ByRef Label As Label, ByRef TextBox As TextBox, _
                                    ByVal TbKey As String, ByVal y As Integer, _
                                    ByVal Text As String, Optional ByVal Enabled As Boolean = True)

        Try
            Label = New Label
            Label.Location = New Point(5, y + 7)
            Label.Size = New Size(200, 20)
            Label.Text = Text
            C.Add(Label)
            TextBox = New TextBox
            TextBox.Location = New Point(205, y)
            TextBox.Size = New Size(TbWidth, TbHeight)
            TextBox.Text = Variable.ToString
            TextBox.Enabled = Enabled
            ' Visual Basic Collection keys are compared without regard to case and must be unique
            ' in C. On a repeated key the catch below reports the error, and the text box stays
            ' out of C and therefore out of the group box.
            C.Add(TextBox, TbKey)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' GroupBox overload: same layout as the collection overload, but it adds both controls
    ''' straight to GP with no key and always enabled, so later code cannot find such a text box by
    ''' key.
    ''' </summary>
    Private Sub SetLabelAndTextbox(ByRef GP As GroupBox, ByRef Variable As Single, _
                                    ByRef Label As Label, ByRef TextBox As TextBox, _
                                    ByVal y As Integer, ByVal Text As String)

        Try
            Label = New Label
            Label.Location = New Point(5, y + 7)
            Label.Size = New Size(200, 20)
            Label.Text = Text
            GP.Controls.Add(Label)
            TextBox = New TextBox
            TextBox.Location = New Point(205, y)
            TextBox.Size = New Size(TbWidth, TbHeight)
            TextBox.Text = Variable.ToString
            GP.Controls.Add(TextBox)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' TabPage overload: uses the layout fields from SetMySettings, which puts the label at (5, y +
    ''' 7) at 200 by 20 and the text box at (210, y) at 70 by 20.
    ''' </summary>
    Private Sub SetLabelAndTextbox(ByRef Tab As TabPage, ByRef Variable As Single, _
                                    ByRef Label As Label, ByRef TextBox As TextBox, _
                                    ByVal y As Integer, ByVal Text As String)

        Try
            Label = New Label
            Label.Location = New Point(LblX, y + 7)
            Label.Size = New Size(LblWidth, LblHeight)
            Label.Text = Text
            Tab.Controls.Add(Label)
            TextBox = New TextBox
            TextBox.Location = New Point(TbX, y)
            TextBox.Size = New Size(TbWidth, TbHeight)
            TextBox.Text = Variable.ToString
            Tab.Controls.Add(TextBox)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the label into a color swatch: no text, a 150 by 25 box at x = 120 with a single
    ''' border, filled with C. The caller attaches the Click handler that opens ColDia.
    ''' </summary>
    Private Sub DrawSelectedColorOnTab(ByRef Lbl As Label, ByVal C As Color, ByVal y As Integer)
        Try
            Lbl.Location = New Point(120, y)
            Lbl.Size = New Size(150, 25)
            Lbl.Text = Nothing
            Lbl.BackColor = C
            Lbl.BorderStyle = BorderStyle.FixedSingle
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

#End Region

#Region "Button click functions"

    ' ********************************************************************************
    ' ************************          Button Click          ************************
    ' ********************************************************************************

    Private Sub BtnCancelWasClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Closes without writing pending text box values or colors. Changes already made
            ' through the check boxes stay in the figure, because those handlers wrote them
            ' straight in.
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies pending changes but keeps the form open: colors first, then axis values from the
    ''' text boxes, then ReDraw. UpdateTextBoxes runs last so the boxes show the values the figure
    ''' holds after redrawing.
    ''' </summary>
    Private Sub BtnImplementWasClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            SetNewFigureForeAndBackColor()
            ImplementAxesChanges()
            RefToFigure.ReDraw()
            UpdateTextBoxes()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SetNewFigureForeAndBackColor, ImplementAxesChanges and UpdateTextBoxes report their own
    ''' errors, so a failure inside any of them does not stop the form from closing.
    ''' </summary>
    Private Sub BtnOKWasClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            SetNewFigureForeAndBackColor()
            ImplementAxesChanges()
            RefToFigure.ReDraw()
            UpdateTextBoxes()
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the axis reset flag and asks AxesFactory to prepare the axes, then copies the results
    ''' into the text boxes; ReDraw is not called here. ImplementAxesChanges clears the flag again
    ''' before it writes the boxes back.
    ''' </summary>
    Private Sub BtnResetXAxisWasClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            RefToFigure.xAxis.ResetAxisLineMinMaxFlag = True
            RefToFigure.AxesFactory.PrepareAxes()
            UpdateTextBoxes()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Y twin of the X reset. UpdateTextBoxes refreshes all twelve tick boxes of both axes, so any
    ''' unapplied edits in the other axis's boxes are also replaced by the figure's values.
    ''' </summary>
    Private Sub BtnResetYAxisWasClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            RefToFigure.yAxis.ResetAxisLineMinMaxFlag = True
            RefToFigure.AxesFactory.PrepareAxes()
            UpdateTextBoxes()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only an OK result changes anything; cancelling the dialog keeps the current pending color
    ''' and swatch. The figure itself is untouched until SetNewFigureForeAndBackColor runs.
    ''' </summary>
    Private Sub LblFigureBackColDiaClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If ColDia.ShowDialog = Windows.Forms.DialogResult.OK Then
                NewFigureBackColor = ColDia.Color
                LblColorBack.BackColor = ColDia.Color
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fore color twin of the back color handler; it shares ColDia, so the dialog opens on the last
    ''' color picked for either swatch.
    ''' </summary>
    Private Sub LblFigureForeColDiaClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If ColDia.ShowDialog = Windows.Forms.DialogResult.OK Then
                NewFigureForeColor = ColDia.Color
                LblColorFore.BackColor = ColDia.Color
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The pending colors start as the figure's own, so if nothing was picked this writes the same
    ''' values back.
    ''' </summary>
    Private Sub SetNewFigureForeAndBackColor()
        Try
            RefToFigure.FigureForeColor = NewFigureForeColor
            RefToFigure.FigureBackColor = NewFigureBackColor
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each axis, clears the reset flag, then reads every keyed text box back into the axis
    ''' member it was filled from. The ChangeVariable overload is chosen by the member's declared
    ''' type. Because each member is passed ByRef, the new value lands in it even when it is a
    ''' property. Disabled boxes are read too: a step of 0.12345 that UpdateTextBoxes shows as 0.123
    ''' is written back as 0.123.
    ''' </summary>
    Private Sub ImplementAxesChanges()
        Try
            With RefToFigure.xAxis
                RefToFigure.xAxis.ResetAxisLineMinMaxFlag = False

                ' Restore values
                ChangeVariable(GrpBoxXTicksValuesControls, .Ticks.NumberOfMajor.Val, "XNumMajorTicks")
                ChangeVariable(GrpBoxXTicksValuesControls, .Ticks.NumberOfMinorDividingMajor, "XNumMinorTicks")
                ChangeVariable(GrpBoxXTicksValuesControls, .Ticks.StepMajor, "XValMajorTicks")
                ChangeVariable(GrpBoxXTicksValuesControls, .Ticks.StepMinor, "XValMinorTicks")
                ChangeVariable(GrpBoxXTicksValuesControls, .Min, "XLineMin")
                ChangeVariable(GrpBoxXTicksValuesControls, .Max, "XLineMax")
                ' The caption is copied exactly as typed, including an empty string.
                ChangeVariable(XAxisTextBoxControls, .Label.Text, "TbXAxisLabel")
            End With

            With RefToFigure.yAxis
                RefToFigure.yAxis.ResetAxisLineMinMaxFlag = False

                ' Restore values
                ChangeVariable(GrpBoxYTicksValuesControls, .Ticks.NumberOfMajor.Val, "YNumMajorTicks")
                ChangeVariable(GrpBoxYTicksValuesControls, .Ticks.NumberOfMinorDividingMajor, "YNumMinorTicks")
                ChangeVariable(GrpBoxYTicksValuesControls, .Ticks.StepMajor, "YValMajorTicks")
                ChangeVariable(GrpBoxYTicksValuesControls, .Ticks.StepMinor, "YValMinorTicks")
                ChangeVariable(GrpBoxYTicksValuesControls, .Min, "YLineMin")
                ChangeVariable(GrpBoxYTicksValuesControls, .Max, "YLineMax")
                ChangeVariable(YAxisTextBoxControls, .Label.Text, "TbYAxisLabel")
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts are shown as they are, while steps, min and max are rounded to three decimals, so a
    ''' minimum of 0.12345 shows as 0.123. The caption boxes are not refreshed here.
    ''' </summary>
    Private Sub UpdateTextBoxes()
        Try
            With RefToFigure.xAxis
                CType(GrpBoxXTicksValuesControls.Item("XNumMajorTicks"), TextBox).Text = .Ticks.NumberOfMajor.Val.ToString
                CType(GrpBoxXTicksValuesControls.Item("XNumMinorTicks"), TextBox).Text = .Ticks.NumberOfMinorDividingMajor.ToString
                CType(GrpBoxXTicksValuesControls.Item("XValMajorTicks"), TextBox).Text = Math.Round(.Ticks.StepMajor, 3).ToString
                CType(GrpBoxXTicksValuesControls.Item("XValMinorTicks"), TextBox).Text = Math.Round(.Ticks.StepMinor, 3).ToString
                CType(GrpBoxXTicksValuesControls.Item("XLineMin"), TextBox).Text = Math.Round(.Min, 3).ToString
                CType(GrpBoxXTicksValuesControls.Item("XLineMax"), TextBox).Text = Math.Round(.Max, 3).ToString
            End With

            With RefToFigure.yAxis
                CType(GrpBoxYTicksValuesControls.Item("YNumMajorTicks"), TextBox).Text = .Ticks.NumberOfMajor.Val.ToString
                CType(GrpBoxYTicksValuesControls.Item("YNumMinorTicks"), TextBox).Text = .Ticks.NumberOfMinorDividingMajor.ToString
                CType(GrpBoxYTicksValuesControls.Item("YValMajorTicks"), TextBox).Text = Math.Round(.Ticks.StepMajor, 3).ToString
                CType(GrpBoxYTicksValuesControls.Item("YValMinorTicks"), TextBox).Text = Math.Round(.Ticks.StepMinor, 3).ToString
                CType(GrpBoxYTicksValuesControls.Item("YLineMin"), TextBox).Text = Math.Round(.Min, 3).ToString
                CType(GrpBoxYTicksValuesControls.Item("YLineMax"), TextBox).Text = Math.Round(.Max, 3).ToString
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Val takes the leading number and ignores the rest: "12abc" gives 12, while "abc" or an empty
    ''' box gives 0. The Double result is rounded to Integer, to the even neighbour on a tie, so
    ''' "2.5" gives 2 and "3.5" gives 4. A missing key, or a number too large for Integer, raises an
    ''' error that is reported, and the member keeps its old value.
    ''' </summary>
    Private Sub ChangeVariable(ByRef ControlCollection As Collection, ByRef Var As Integer, ByVal Key As String)
        Try
            Dim TempControl As Object = ControlCollection.Item(Key)

            If TypeOf TempControl Is TextBox Then
                Var = Val(CType(TempControl, TextBox).Text)
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Because the comma is replaced first, text holding both separators, such as "1,234.5",
    ''' becomes "1.234.5", which Val reads as 1.234.
    ''' </summary>
    Private Sub ChangeVariable(ByRef ControlCollection As Collection, ByRef Var As Single, ByVal Key As String)
        Try
            Dim TempControl As Object = ControlCollection.Item(Key)

            If TypeOf TempControl Is TextBox Then
                ' Uses the same Val parsing as above, narrowed to Single. A comma is read as the
                ' decimal point, so "0,5", as the boxes show it where a comma is the decimal mark,
                ' gives 0.5.
                Var = Val(CType(TempControl, TextBox).Text.Replace(",", "."))
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' If the item under Key is not a TextBox, Var is left unchanged.
    ''' </summary>
    Private Sub ChangeVariable(ByRef ControlCollection As Collection, ByRef Var As String, ByVal Key As String)
        Try
            Dim TempControl As Object = ControlCollection.Item(Key)

            If TypeOf TempControl Is TextBox Then
                Var = CType(TempControl, TextBox).Text
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ' ********************************************************************************
    ' ************************          Check Change          ************************
    ' ********************************************************************************

    Private Sub ChbxAxisCoordChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Takes effect in PaintFactory at once; neither Cancel nor Implement touches it.
            If ChbxAxisCoord.Checked = True Then
                RefToFigure.PaintFactory.ShowAxisCoordOnLeftClick = True
            Else
                RefToFigure.PaintFactory.ShowAxisCoordOnLeftClick = False
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ChbxFigureCoordChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If ChbxFigureCoord.Checked = True Then
                RefToFigure.PaintFactory.ShowFigureCoordOnLeftClick = True
            Else
                RefToFigure.PaintFactory.ShowFigureCoordOnLeftClick = False
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The grid member is passed ByRef through the With block, so ChangeChbState's assignment
    ''' reaches xAxis.Grid directly.
    ''' </summary>
    Private Sub ChbXGridMajorChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.xAxis.Grid
                ChangeChbState(ChbXGridMajor, .MajorGridWillDraw)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ChbXGridMinorChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.xAxis.Grid
                ChangeChbState(ChbXGridMinor, .MinorGridWillDraw)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ChbYGridMajorChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.yAxis.Grid
                ChangeChbState(ChbYGridMajor, .MajorGridWillDraw)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ChbYGridMinorChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.yAxis.Grid
                ChangeChbState(ChbYGridMinor, .MinorGridWillDraw)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the box state into the X axis's DrawSecondaryAxisLine at once.
    ''' </summary>
    Private Sub ChbXSecondTickAxisChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.xAxis
                ChangeChbState(ChbXSecondTickAxis, .DrawSecondaryAxisLine)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ChbYSecondTickAxisChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.yAxis
                ChangeChbState(ChbYSecondTickAxis, .DrawSecondaryAxisLine)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only runs when the polygon page was built, that is, when the figure had at least one
    ''' polygon.
    ''' </summary>
    Private Sub CbShowPolyPointNamesChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.PolygonList
                ChangeChbState(CbShowPolyPointNames, .PointNamesAreDrawn)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub CbShowPolyPointMarkersChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.PolygonList
                ChangeChbState(CbShowPolyPointMarkers, .PointMarkersAreDrawn)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only runs when the trace page was built, that is, when the figure had at least one trace.
    ''' </summary>
    Private Sub CbShowTracePointNamesChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.TraceList
                ChangeChbState(CbShowTracePointNames, .PointNamesAreDrawn)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub CbShowTracePointMarkerChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.TraceList
                ChangeChbState(CbShowTracePointMarkers, .PointMarkerIsDrawn)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub CbShowTraceLinesChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.TraceList
                ChangeChbState(CbShowTraceLines, .LinesAreDrawn)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the state from sender because the tick mode check box is a local in
    ''' AddXAxisTabControls with no field. It sets the axis flag and swaps which pair of boxes can
    ''' be edited: counts on and steps off when checked, the reverse when not. The keys must match
    ''' those GrpBoxTick built with the "X" prefix.
    ''' </summary>
    Private Sub CbXChangeTickStepByNumOfTicksChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.xAxis
                If CType(sender, CheckBox).Checked = True Then
                    .Ticks.ChangeTicksByNumberOfTicks = True
                    CType(GrpBoxXTicksValuesControls.Item("XNumMajorTicks"), TextBox).Enabled = True
                    CType(GrpBoxXTicksValuesControls.Item("XNumMinorTicks"), TextBox).Enabled = True
                    CType(GrpBoxXTicksValuesControls.Item("XValMajorTicks"), TextBox).Enabled = False
                    CType(GrpBoxXTicksValuesControls.Item("XValMinorTicks"), TextBox).Enabled = False
                Else
                    .Ticks.ChangeTicksByNumberOfTicks = False
                    CType(GrpBoxXTicksValuesControls.Item("XNumMajorTicks"), TextBox).Enabled = False
                    CType(GrpBoxXTicksValuesControls.Item("XNumMinorTicks"), TextBox).Enabled = False
                    CType(GrpBoxXTicksValuesControls.Item("XValMajorTicks"), TextBox).Enabled = True
                    CType(GrpBoxXTicksValuesControls.Item("XValMinorTicks"), TextBox).Enabled = True
                End If
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Y twin of the X tick mode handler; it relies on GrpBoxTick having built the "Y"-prefixed
    ''' keys.
    ''' </summary>
    Private Sub CbYChangeTickStepByNumOfTicksChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With RefToFigure.yAxis
                If CType(sender, CheckBox).Checked = True Then
                    .Ticks.ChangeTicksByNumberOfTicks = True
                    CType(GrpBoxYTicksValuesControls.Item("YNumMajorTicks"), TextBox).Enabled = True
                    CType(GrpBoxYTicksValuesControls.Item("YNumMinorTicks"), TextBox).Enabled = True
                    CType(GrpBoxYTicksValuesControls.Item("YValMajorTicks"), TextBox).Enabled = False
                    CType(GrpBoxYTicksValuesControls.Item("YValMinorTicks"), TextBox).Enabled = False
                Else
                    .Ticks.ChangeTicksByNumberOfTicks = False
                    CType(GrpBoxYTicksValuesControls.Item("YNumMajorTicks"), TextBox).Enabled = False
                    CType(GrpBoxYTicksValuesControls.Item("YNumMinorTicks"), TextBox).Enabled = False
                    CType(GrpBoxYTicksValuesControls.Item("YValMajorTicks"), TextBox).Enabled = True
                    CType(GrpBoxYTicksValuesControls.Item("YValMinorTicks"), TextBox).Enabled = True
                End If
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies Chb.Checked into the ByRef target. When the caller passes a property, Visual Basic
    ''' writes the value back to that property after this call returns.
    ''' </summary>
    Private Sub ChangeChbState(ByRef Chb As CheckBox, ByRef VarToChange As Boolean)
        Try
            If Chb.Checked = True Then
                VarToChange = True
            Else
                VarToChange = False
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

#End Region

End Class
