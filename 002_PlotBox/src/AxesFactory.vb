' Works out the axis limits of a Figure from the plotted data, the linear mapping between axis
' values and figure coordinates, and the major and minor steps. It then builds the axis lines,
' labels, tick marks, tick texts and grid lines as objects stored back in that Figure. All state
' lives in the Figure held by RefFig: the limits go into xAxis and yAxis, the plot rectangle into
' XYBounds and the mapping into Trans, and each later step reads what the earlier ones wrote.
' PrepareAxes has to run first, because the Create methods walk XYBounds in steps converted to
' figure units through Trans. The Create methods only append, so PrepareAxes empties the tick and
' grid lists before each rebuild. Every public method and most private ones catch their own
' exceptions and report them through ErrorHandler.ErrorMessageBox, so within PrepareAxes a failing
' step is reported and the following steps still run.
Option Explicit On
Option Infer Off

Public Class AxesFactory
    '
    ' Klassansvar: Beräkning av axlar som ramen i diagrammet
    ' Klassberoenden: Klassen tar en referens av typen Figure som indata
    '
    Public RefFig As Figure
    ''' <summary>
    ''' Target numbers of major steps per axis, used when a nice step is searched for. They start at
    ''' 10, but SetAxisMinMaxValues overwrites them from each axis's Ticks.NumberOfMajor before any
    ''' limit is computed, and SetTickAndGridSteps reads them afterwards.
    ''' </summary>
    Friend XTargetMajorTickSteps As Integer = 10
    Friend YTargetMajorTickSteps As Integer = 10

    ''' <summary>
    ''' Keeps the figure that every other method reads from and writes into. Nothing is computed
    ''' here, so PrepareAxes must be called before any Create method.
    ''' </summary>
    Public Sub New(ByRef Fig As Figure)
        Try
            RefFig = Fig
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes everything the Create methods depend on. The order matters: the limits must be
    ''' set before Trans divides by the value range, and the tick steps are computed from the new
    ''' Min and Max. Because each called method catches its own errors, a failure in one step is
    ''' shown and the remaining steps still run on whatever values are left.
    ''' </summary>
    Public Sub PrepareAxes()
        Try
            Call SetAxisMinMaxValues()
            Call SetAxesBoundingBox()
            Call SetTransformation()
            Call SetTickAndGridSteps(Me.RefFig.xAxis)
            Call SetTickAndGridSteps(Me.RefFig.yAxis)
            ' The Create methods only append with Add. Without emptying the tick and grid lists
            ' here, a second rebuild would keep the objects of the previous layout next to the new
            ' ones.
            Call ClearTickLists()
            Call ClearGridLists()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the mapping in Trans from the current axis limits, figure size and pads only, so it
    ''' gives a consistent mapping whenever those three are set.
    ''' </summary>
    Public Sub SetTransformation()
        Try
            ' The order is required: the factor uses AxisLength, and the offset uses the factor.
            Call SetAxisLineLength()
            Call SetTransformScale()
            Call SetTranslation()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The axis length is the figure size minus the total padding on that axis. For example, a
    ''' width of 500 with xPad.TOTAL 80 gives an x axis 420 figure units long.
    ''' </summary>
    Private Sub SetAxisLineLength()
        Try
            With Me.RefFig
                .xAxis.AxisLength = .Size.Width - .xPad.TOTAL
                .yAxis.AxisLength = .Size.Height - .yPad.TOTAL
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets xS and yS to figure units per axis unit, that is AxisLength divided by ValueRange. For
    ''' example, AxisLength 420 and a range of 10 give 42.
    ''' </summary>
    Private Sub SetTransformScale()
        Try
            With Me.RefFig.xAxis
                Me.RefFig.Trans.xS = .AxisLength / .ValueRange
            End With
            With Me.RefFig.yAxis
                ' With INVERSE_Y_AXIS the y factor stays positive, so larger values lie further
                ' down in figure coordinates. Otherwise it is negated, so larger values lie higher
                ' up, because figure y grows downward.
                If Me.RefFig.INVERSE_Y_AXIS Then
                    Me.RefFig.Trans.yS = .AxisLength / .ValueRange
                Else
                    Me.RefFig.Trans.yS = -.AxisLength / .ValueRange
                End If
            End With

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the offsets so that the axis minimum lands on an edge of XYBounds: xT + xAxis.Min *
    ''' xS equals Origo.X + xPad.LOW, which is the left edge set by SetAxesBoundingBox.
    ''' </summary>
    Private Sub SetTranslation()
        Try
            With Me.RefFig
                ' Example: Origo.X 0, xPad.LOW 50, xAxis.Min -5 and xS 42 give xT = 0 + 50 + 210 =
                ' 260, and then xT + Min * xS = 260 - 210 = 50, the left edge.
                .Trans.xT = .Origo.X + .xPad.LOW - .xAxis.Min * .Trans.xS
                ' When inverted, the minimum is pinned to the top edge Origo.Y + yPad.HIGH, which
                ' is XYBounds.yMin. Normally it is pinned to the bottom edge Origo.Y + Size.Height
                ' - yPad.LOW, which is XYBounds.yMax, and the negative yS then carries larger
                ' values upward.
                If Me.RefFig.INVERSE_Y_AXIS Then
                    .Trans.yT = .Origo.Y + .yPad.HIGH - .yAxis.Min * .Trans.yS
                Else
                    .Trans.yT = .Origo.Y + .Size.Height - .yPad.LOW - .yAxis.Min * .Trans.yS
                End If
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Sets the Min and Max of xAxis and yAxis from the plotted objects and the figure flags.
    ''' AXISAUTOBOUNDSFLAG chooses between computed limits and the limits already on the axes, and
    ''' AXISSQUAREFLAG makes both axes share one range. In the automatic cases an axis is only
    ''' recomputed when its ResetAxisLineMinMaxFlag is set.
    ''' </summary>
    Public Sub SetAxisMinMaxValues()
        Try
            Dim xMin, xMax, yMin, yMax As Single

            ' Filter the objects with minimum and maximum boundings and retrive these minmax values.
            ' All objects that shall set the axis limits, adds a set of coordinates to this col: xMin, xMax, yMin, yMax
            Dim ObjectsMinMax As ObjectsMinMaxCollection = New ObjectsMinMaxCollection
            With Me.RefFig
                ' Only lists holding at least one item are added to the collection. Bars are
                ' counted on BarList itself rather than on a List member.
                If .PointCloudList.List.Count > 0 Then ObjectsMinMax.Items.Add(.PointCloudList)
                If .TraceList.List.Count > 0 Then ObjectsMinMax.Items.Add(.TraceList)
                If .PolygonList.List.Count > 0 Then ObjectsMinMax.Items.Add(.PolygonList)
                If .BarList.Count > 0 Then ObjectsMinMax.Items.Add(.BarList)
                ' The target step counts are copied from the axes before the early exits below, so
                ' they are current even on an empty figure or when the bounds are held.
                Me.XTargetMajorTickSteps = .xAxis.Ticks.NumberOfMajor.Val
                Me.YTargetMajorTickSteps = .yAxis.Ticks.NumberOfMajor.Val

                ' With nothing to plot, both axes get the range 0 to 1 and the method returns
                ' before AXISBOUNDSHOLD is checked, so even held bounds are replaced here.
                If ObjectsMinMax.NumOfSubObjects = 0 Then
                    .xAxis.Min = 0.0F : .xAxis.Max = 1.0F
                    .yAxis.Min = 0.0F : .yAxis.Max = 1.0F
                    Exit Sub
                End If

                xMin = ObjectsMinMax.xMin
                xMax = ObjectsMinMax.xMax
                yMin = ObjectsMinMax.yMin
                yMax = ObjectsMinMax.yMax

                ' Held bounds keep whatever Min and Max the axes already have, and the data
                ' extremes read above go unused.
                If .AXISBOUNDSHOLD Then Exit Sub

                ' Automatic, non-square limits: each axis independently gets a minimum below and a
                ' maximum above its data. Example for x data 0.3 to 24 with 10 target steps: the
                ' nice step is 3; the minimum walks down from 24 by 3 until it is below 0.3 and
                ' ends at 0; the maximum walks up from 0.3 by 3 until it passes 24 and ends at
                ' 24.3.
                If .AXISAUTOBOUNDSFLAG AndAlso Not .AXISSQUAREFLAG Then
                    ' Min and max of axis limits are chosen automatically
                    If .xAxis.ResetAxisLineMinMaxFlag Then
                        ' A forced zero replaces only the minimum. The maximum is still stepped up
                        ' from the data minimum, not from 0.
                        If .XMINFORCEDZEROFLAG Then
                            .xAxis.Min = 0.0F
                        Else
                            ' xMin is passed as AxisMin only so that SelectsNiceAxisMin takes its
                            ' stepping branch, which it does whenever the data minimum is below
                            ' Single.MaxValue.
                            .xAxis.Min = SelectsNiceAxisMin(xMin, xMax, XTargetMajorTickSteps, xMin)
                        End If
                        ' The current axis maximum is passed only to pick the stepping branch in
                        ' SelectsNiceAxisMax. Its value does not enter the result unless it equals
                        ' Single.MinValue.
                        .xAxis.Max = SelectsNiceAxisMax(xMin, xMax, XTargetMajorTickSteps, .xAxis.Max)
                    End If
                    If .yAxis.ResetAxisLineMinMaxFlag Then
                        If .YMINFORCEDZEROFLAG Then
                            .yAxis.Min = 0.0F
                        Else
                            .yAxis.Min = SelectsNiceAxisMin(yMin, yMax, YTargetMajorTickSteps, yMin)
                        End If
                        .yAxis.Max = SelectsNiceAxisMax(yMin, yMax, YTargetMajorTickSteps, .yAxis.Max)
                    End If

                ' Automatic, square limits: each axis is first computed exactly as in the branch
                ' above, and then both are widened to the union of the two ranges.
                ElseIf .AXISAUTOBOUNDSFLAG AndAlso .AXISSQUAREFLAG Then
                    If .xAxis.ResetAxisLineMinMaxFlag Then
                        If .XMINFORCEDZEROFLAG Then
                            .xAxis.Min = 0.0F
                        Else
                            .xAxis.Min = SelectsNiceAxisMin(xMin, xMax, XTargetMajorTickSteps, xMin)
                        End If
                        .xAxis.Max = SelectsNiceAxisMax(xMin, xMax, XTargetMajorTickSteps, .xAxis.Max)
                    End If
                    If .yAxis.ResetAxisLineMinMaxFlag Then
                        If .YMINFORCEDZEROFLAG Then
                            .yAxis.Min = 0.0F
                        Else
                            .yAxis.Min = SelectsNiceAxisMin(yMin, yMax, YTargetMajorTickSteps, yMin)
                        End If
                        .yAxis.Max = SelectsNiceAxisMax(yMin, yMax, YTargetMajorTickSteps, .yAxis.Max)
                    End If
                    ' Axes shall be of the same size
                    .xAxis.Min = Math.Min(.xAxis.Min, .yAxis.Min)
                    .xAxis.Max = Math.Max(.xAxis.Max, .yAxis.Max)
                    ' Example: x 0 to 10 and y -2 to 5 become -2 to 10 on both axes. The union is
                    ' applied even when an axis kept its old limits because its
                    ' ResetAxisLineMinMaxFlag was off.
                    .yAxis.Min = .xAxis.Min
                    .yAxis.Max = .xAxis.Max

                ElseIf Not .AXISAUTOBOUNDSFLAG AndAlso .AXISSQUAREFLAG Then
                    ' Min and max are set manually; the y-axis gets the same min and max as the x-axis
                    .yAxis.Min = .xAxis.Min
                    .yAxis.Max = .xAxis.Max
                ElseIf Not .AXISAUTOBOUNDSFLAG AndAlso Not .AXISSQUAREFLAG Then
                End If

            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a minimum strictly below ValueMin that lies a whole number of nice steps below
    ''' ValueMax. Example: ValueMin and ValueMax both 5 with 10 target steps give a step of 0.5, and
    ''' the walk 5, 4.5 stops at 4.5. Errors raised in SetNiceTickStep are caught here too, since
    ''' that function has no handler; any error returns 0.
    ''' </summary>
    Private Function SelectsNiceAxisMin(ByVal ValueMin As Single, ByVal ValueMax As Single, ByVal TargetSteps As Integer, Optional ByVal AxisMin As Single = Single.MaxValue) As Single
        ' Searches for a nice min value outside of the given data's min value
        ' ANSVARSFÖRDELNING:
        '   Metoden väljer lämpligt min-värde till axeln
        ' BEROENDEN:
        '   Metoden anropar metoden SetNiceTickStep(ValeuMin, ValueMax)
        Try
            Dim StepSize, AxisMin1 As Single

            StepSize = SetNiceTickStep(ValueMin, ValueMax, TargetSteps)
            ' Any AxisMin below Single.MaxValue takes the stepping branch; only the default value
            ' takes the one-raw-step branch below.
            If AxisMin < Single.MaxValue Then
                AxisMin1 = ValueMax
                ' The walk starts at ValueMax rather than ValueMin, so the minimum falls on the
                ' step grid that passes through the data maximum.
                While AxisMin1 >= ValueMin
                    AxisMin1 = AxisMin1 - StepSize
                End While
                Return AxisMin1
            Else
                ' With the default AxisMin, the result is ValueMin plus one raw step of range /
                ' TargetSteps. For example, data 0 to 10 with 10 target steps gives 1.
                Return ValueMin + SelectNiceAxisStep(ValueMin, ValueMax, TargetSteps)
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex) : Return 0.0F
        End Try
    End Function

    ''' <summary>
    ''' Mirror of SelectsNiceAxisMin: it returns a maximum strictly above ValueMax that is a whole
    ''' number of nice steps above ValueMin. With ValueMin and ValueMax both 5 and 10 target steps,
    ''' it returns 5.5.
    ''' </summary>
    Private Function SelectsNiceAxisMax(ByVal ValueMin As Single, ByVal ValueMax As Single, ByVal TargetSteps As Integer, Optional ByVal AxisMax As Single = Single.MinValue) As Single
        ' Searches for a nice max value outside of the given data's max value
        ' ANSVARSFÖRDELNING:
        '   Metoden väljer lämpligt max-värde till axeln
        ' BEROENDEN:
        '   Metoden anropar metoden SetNiceTickStep(ValeuMin, ValueMax)
        Try
            Dim StepSize, AxisMax1 As Single

            StepSize = SetNiceTickStep(ValueMin, ValueMax, TargetSteps)
            ' Any AxisMax above Single.MinValue, such as the current axis maximum passed by
            ' SetAxisMinMaxValues, takes the stepping branch. Only the default gives ValueMax plus
            ' one raw step.
            If AxisMax > Single.MinValue Then
                AxisMax1 = ValueMin
                While AxisMax1 <= ValueMax
                    AxisMax1 = AxisMax1 + StepSize
                End While
                Return AxisMax1
            Else
                Return ValueMax + SelectNiceAxisStep(ValueMin, ValueMax, TargetSteps)
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex) : Return 0.0F
        End Try
    End Function

    ''' <summary>
    ''' Returns a step with one significant digit that is at least the raw step (range /
    ''' TargetSteps) and less than twice it, so the range is covered in at most TargetSteps steps.
    ''' It has no handler of its own, so an error reaches the caller's Catch.
    ''' </summary>
    Private Function SetNiceTickStep(ByVal Min As Single, ByVal Max As Single, ByVal TargetSteps As Integer) As Single
        ' Searches for a theoretical tick step value which is nice
        ' Set a "nice" step value.
        ' ANSVARSFÖRDELNING:
        '   Metoden söker efter en teoretisk lämplig tickstegs-nivå minst lika stor som den som ger TargetSteps steg per hel axel.
        ' BEROENDEN:
        '   Metoden anropar inget.

        Dim ValueRange As Single        ' The range of how large the data is
        Dim RawValueStep As Single      ' The raw value step before rounding
        Dim Order As Single             ' The order value
        Dim OrderFactor As Single       ' Ten raised to the order
        Dim NiceValueStep As Single     ' The nice step value

        ValueRange = Max - Min          ' How large is the data
        ' With equal min and max the range is zero, so the step is taken from the size of the
        ' value itself, or from 1 for zero as on an empty figure, to avoid a zero or negative step.
        If ValueRange = 0 Then
            RawValueStep = If(Max = 0, 1.0F, Math.Abs(Max)) / TargetSteps
        Else
            RawValueStep = ValueRange / TargetSteps      ' Setting the tick steps that divide the full data axis into TargetSteps parts
        End If
        Order = Math.Floor(Math.Log10(Math.Abs(RawValueStep)))        ' Gets what order the very first digit is in, ie 0.024 will be order -2 since first digit is in the order -2
        OrderFactor = 10 ^ Order
        ' Rounds the leading digit of the raw step upward and scales it back by its power of ten.
        ' Example: data 0 to 24 with 10 target steps gives a raw step of 2.4, order 0 and factor
        ' 1; 2.4 becomes 3, so the step is 3, and a raw step of exactly 3 stays 3. A raw step of
        ' 0.024 gives order -2, and 2.4 becomes 3 again, so the step is 0.03.
        NiceValueStep = CInt(Math.Ceiling(RawValueStep / OrderFactor)) * OrderFactor       ' The leading digit is rounded up and multiplied back by the order
        ' Further examples: a raw step of 9.2 has order 0 and rounds up to 10; a raw step of 11
        ' has order 1, so 1.1 becomes 2 and the step is 20.
        Return NiceValueStep
    End Function

    ''' <summary>
    ''' Returns the plain, unrounded step range / TargetSteps, using the TargetSteps argument rather
    ''' than a fixed 10. Within this class it is called only from the default-argument branches of
    ''' the two axis limit functions.
    ''' </summary>
    Private Function SelectNiceAxisStep(ByVal ValueMin As Single, ByVal ValueMax As Single, ByVal TargetSteps As Integer) As Single
        ' Searches for a rough theoretical tick step value that approximately gives 10 steps
        ' Set a step value that approximately gives 10 steps.
        ' ANSVARSFÖRDELNING:
        '   Metoden söker lämplig teoretisk stegnivå så att man får ca 10 steg i figuren
        ' BEROENDEN:
        '   Metoden anropar inget.

        Try
            Return (ValueMax - ValueMin) / TargetSteps
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex) : Return 0.0F
        End Try
    End Function

    ''' <summary>
    ''' Stores the plot rectangle in figure coordinates, shifted by Origo. The left and right edges
    ''' are inset by xPad.LOW and xPad.HIGH, the top edge yMin by yPad.HIGH, and the bottom edge
    ''' yMax by yPad.LOW. Because figure y grows downward, yMin is the top of the box and yMax the
    ''' bottom, which every later method relies on. Example: Origo 0,0, size 500 by 400, xPad LOW 50
    ''' and HIGH 30, yPad LOW 40 and HIGH 20 give x 50 to 470 and y 20 to 360.
    ''' </summary>
    Private Sub SetAxesBoundingBox()
        Try
            With Me.RefFig.XYBounds
                .xMin = Me.RefFig.xPad.LOW + Me.RefFig.Origo.X
                .yMin = Me.RefFig.yPad.HIGH + Me.RefFig.Origo.Y
                .xMax = Me.RefFig.Size.Width - Me.RefFig.xPad.HIGH + Me.RefFig.Origo.X
                .yMax = Me.RefFig.Size.Height - Me.RefFig.yPad.LOW + Me.RefFig.Origo.Y
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs XYBounds and Trans from PrepareAxes. The four frame lines lie on the edges of
    ''' XYBounds, and the two zero lines cross the box where Trans places the value 0.
    ''' </summary>
    Public Sub CreateAxisLines()
        ' Purpose: Creates a new x and y axis object
        ' Explanation:
        '       1. Creates the lines that represent the axes, the zero line and the "mirorred" second axes 
        '       Coordinates of the end points of these lines are calculated
        ' Input variables:
        '       XYBounds, Trans, FigureForeColor

        Try
            With Me.RefFig.xAxis
                ' Bottom axis
                '-------------------------------------------------------------------------------------------
                .P1.X = Me.RefFig.XYBounds.xMin
                ' The x axis runs along yMax, the bottom edge of the box; its SecondLine repeats
                ' it along yMin at the top.
                .P1.Y = Me.RefFig.XYBounds.yMax
                .P2.X = Me.RefFig.XYBounds.xMax
                .P2.Y = Me.RefFig.XYBounds.yMax
                .PenColor = Me.RefFig.FigureForeColor
            End With

            With Me.RefFig.xAxis.SecondLine
                '-------------------------------------------------------------------------------------------
                .P1.X = Me.RefFig.XYBounds.xMin
                .P1.Y = Me.RefFig.XYBounds.yMin
                .P2.X = Me.RefFig.XYBounds.xMax
                .P2.Y = Me.RefFig.XYBounds.yMin
                .PenColor = Me.RefFig.FigureForeColor
            End With

            With Me.RefFig.xAxis.ZeroLine
                ' Zero line for the x-axis
                .P1.X = Me.RefFig.XYBounds.xMin
                ' The horizontal zero line sits at the figure y of the value 0 and spans the full
                ' width of the box.
                .P1.Y = Me.RefFig.Trans.AxisYToFigY(0.0F)
                .P2.X = Me.RefFig.XYBounds.xMax
                .P2.Y = Me.RefFig.Trans.AxisYToFigY(0.0F)
            End With

            ' The y axis runs along the left edge xMin from bottom to top, and its SecondLine runs
            ' along the right edge xMax.
            With Me.RefFig.yAxis
                ' Left axis
                '-------------------------------------------------------------------------------------------
                .P1.X = Me.RefFig.XYBounds.xMin
                .P1.Y = Me.RefFig.XYBounds.yMax
                .P2.X = Me.RefFig.XYBounds.xMin
                .P2.Y = Me.RefFig.XYBounds.yMin
                .PenColor = Me.RefFig.FigureForeColor
            End With

            With Me.RefFig.yAxis.SecondLine
                ' 2nd y-Axis
                '-------------------------------------------------------------------------------------------
                .P1.X = Me.RefFig.XYBounds.xMax
                .P1.Y = Me.RefFig.XYBounds.yMax
                .P2.X = Me.RefFig.XYBounds.xMax
                .P2.Y = Me.RefFig.XYBounds.yMin
                .PenColor = Me.RefFig.FigureForeColor
            End With


            ' ** Zero line for the y-axis **
            With Me.RefFig.yAxis.ZeroLine
                ' The vertical zero line sits at the figure x of the value 0 and spans the full
                ' height. Unlike the frame lines, neither zero line is given a PenColor here.
                .P1.X = Me.RefFig.Trans.AxisXToFigX(0.0F)
                .P1.Y = Me.RefFig.XYBounds.yMin
                .P2.X = Me.RefFig.Trans.AxisXToFigX(0.0F)
                .P2.Y = Me.RefFig.XYBounds.yMax
            End With

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Places the two axis labels in the padding outside the box. The x label is centred under the
    ''' box at yMax + yPad.LOW, which equals Origo.Y + Size.Height. The y label is centred beside
    ''' the box at xMin - xPad.LOW, which equals Origo.X. With the bounding box example numbers, the
    ''' x label sits at 260, 400 and the y label at 0, 190.
    ''' </summary>
    Public Sub CreateAxisLabels()
        ' Purpose: Creates axis labels
        Try
            With Me.RefFig
                .xAxis.Label.Direction = "x"
                .xAxis.Label.P.X = (.XYBounds.xMin + .XYBounds.xMax) / 2.0F
                .xAxis.Label.P.Y = .XYBounds.yMax + .yPad.LOW
                .xAxis.Label.FontColor = Me.RefFig.FigureForeColor

                .yAxis.Label.Direction = "y"
                .yAxis.Label.P.X = .XYBounds.xMin - .xPad.LOW
                .yAxis.Label.P.Y = (.XYBounds.yMax + .XYBounds.yMin) / 2.0F
                .yAxis.Label.FontColor = Me.RefFig.FigureForeColor
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the major and minor tick lists of all four edges. Each call appends, so the lists must
    ''' have been emptied by PrepareAxes first.
    ''' </summary>
    Public Sub CreateTicks()
        ' Purpose: Creates the tick objects for both axes.

        Try
            Call CreateXTicks()
            Call CreateXSecondTicks()
            Call CreateYTicks()
            Call CreateYSecondTicks()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the tick texts for all four edges and only then sets their number of decimals,
    ''' because SetPrecisionOfTickTextList only changes texts already in the lists.
    ''' </summary>
    Public Sub CreateTickTexts()
        Try
            CreateXTickText()
            CreateYTickText()
            SetPrecisionOfTickTextList()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the major and minor grid lists of both axes and adds one closing line at the far edge
    ''' of each. Like the ticks, this appends to lists that PrepareAxes empties.
    ''' </summary>
    Public Sub CreateGrids()
        Try
            Call CreateXGrid()
            Call CreateYGrid()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the major and minor steps of one axis and copies them to its second ticks and grid, so
    ''' ticks on both sides and the grid lines share one spacing. In number mode the major step
    ''' comes from the target count and the minor step divides it; otherwise the given steps are
    ''' kept and the counts are derived from them.
    ''' </summary>
    Public Sub SetTickAndGridSteps(ByRef AxisRef As Axis)
        Try
            With AxisRef
                If .Ticks.ChangeTicksByNumberOfTicks Then
                    ' The target count is chosen by reference identity: the figure's yAxis gets
                    ' YTargetMajorTickSteps and any other axis gets the x value. Example: Min 0,
                    ' Max 24 and 10 target steps give a major step of 3, and 5 minor divisions
                    ' give a minor step of 0.6.
                    .Ticks.StepMajor = SetNiceTickStep(.Min, .Max, If(AxisRef Is Me.RefFig.yAxis, Me.YTargetMajorTickSteps, Me.XTargetMajorTickSteps))
                    .Ticks.StepMinor = .Ticks.StepMajor / .Ticks.NumberOfMinorDividingMajor
                Else
                    ' Counts are truncated, not rounded. ValueRange 10 with StepMajor 3 gives 3
                    ' major steps, and StepMajor 3 with StepMinor 0.5 gives 6 minor divisions.
                    .Ticks.NumberOfMajor.Val = Math.Truncate(.ValueRange / .Ticks.StepMajor)
                    .Ticks.NumberOfMinorDividingMajor = Math.Truncate(.Ticks.StepMajor / .Ticks.StepMinor)
                End If

                .SecondTicks.StepMajor = .Ticks.StepMajor
                .SecondTicks.StepMinor = .Ticks.StepMinor
                .Grid.StepMajor = .Ticks.StepMajor
                .Grid.StepMinor = .Ticks.StepMinor
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the major, minor and text lists of both the ticks and the second ticks of both axes,
    ''' twelve lists in all.
    ''' </summary>
    Public Sub ClearTickLists()
        Try
            With Me.RefFig
                .xAxis.Ticks.TickMajorList.Clear()
                .xAxis.Ticks.TickMinorList.Clear()
                .xAxis.Ticks.TickTextList.Clear()
                .xAxis.SecondTicks.TickMajorList.Clear()
                .xAxis.SecondTicks.TickMinorList.Clear()
                .xAxis.SecondTicks.TickTextList.Clear()
                .yAxis.Ticks.TickMajorList.Clear()
                .yAxis.Ticks.TickMinorList.Clear()
                .yAxis.Ticks.TickTextList.Clear()
                .yAxis.SecondTicks.TickMajorList.Clear()
                .yAxis.SecondTicks.TickMinorList.Clear()
                .yAxis.SecondTicks.TickTextList.Clear()
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the major and minor grid line lists of both axes.
    ''' </summary>
    Public Sub ClearGridLists()
        Try
            With Me.RefFig
                .xAxis.Grid.MajorGridLines.Clear()
                .xAxis.Grid.MinorGridLines.Clear()
                .yAxis.Grid.MajorGridLines.Clear()
                .yAxis.Grid.MinorGridLines.Clear()
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bottom-edge ticks are walked from the left edge to the right edge along yMax, with the step
    ''' turned into figure units by xS. For example, StepMajor 3 and xS 14 give a tick every 42
    ''' figure units, the first one on the left edge.
    ''' </summary>
    Public Sub CreateXTicks()
        Try
            With Me.RefFig
                CreateTicks("BOTTOM", .xAxis.Ticks.TickMajorList, .xAxis.Ticks.LengthMajor, .xAxis.Ticks.StepMajor, .XYBounds.xMin, .XYBounds.xMax, .XYBounds.yMax, .Trans.xS, .xAxis.Ticks.DrawMajor)
                CreateTicks("BOTTOM", .xAxis.Ticks.TickMinorList, .xAxis.Ticks.LengthMinor, .xAxis.Ticks.StepMinor, .XYBounds.xMin, .XYBounds.xMax, .XYBounds.yMax, .Trans.xS, .xAxis.Ticks.DrawMinor)
            End With

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Top-edge ticks use the SecondTicks settings and lie along yMin. Their steps are the ones
    ''' SetTickAndGridSteps copied from the main ticks.
    ''' </summary>
    Public Sub CreateXSecondTicks()
        Try
            With Me.RefFig
                CreateTicks("TOP", .xAxis.SecondTicks.TickMajorList, .xAxis.SecondTicks.LengthMajor, .xAxis.SecondTicks.StepMajor, .XYBounds.xMin, .XYBounds.xMax, .XYBounds.yMin, .Trans.xS, .xAxis.SecondTicks.DrawMajor)
                CreateTicks("TOP", .xAxis.SecondTicks.TickMinorList, .xAxis.SecondTicks.LengthMinor, .xAxis.SecondTicks.StepMinor, .XYBounds.xMin, .XYBounds.xMax, .XYBounds.yMin, .Trans.xS, .xAxis.SecondTicks.DrawMinor)

            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates vertical grid lines at every major and minor step from the left edge to the right
    ''' edge, each spanning the full height of the box.
    ''' </summary>
    Public Sub CreateXGrid()
        Try
            Dim COUNT As Integer = 0
            Dim S As Single = Me.RefFig.XYBounds.xMin
            ' The grid uses the figure's foreground colour with alpha 50 out of 255, so grid lines
            ' come out fainter than the opaque axes.
            Dim Col As Color = Color.FromArgb(50, Me.RefFig.FigureForeColor.R, Me.RefFig.FigureForeColor.G, Me.RefFig.FigureForeColor.B)
            'Major grid
            '-------------------------------------------------------------------------------------------
            While S <= Me.RefFig.XYBounds.xMax
                ' The counter caps each walk at 1001 lines. This also ends the loop when the step
                ' in figure units is zero or too small to move S.
                If COUNT > 1000 Then Exit While
                Dim GridLine As New GridLine
                With GridLine
                    .PenDashStyle = Drawing2D.DashStyle.Solid
                    .P1.X = S
                    .P1.Y = Me.RefFig.XYBounds.yMin
                    .P2.X = S
                    .P2.Y = Me.RefFig.XYBounds.yMax
                    .LineWillBeDrawn = Me.RefFig.xAxis.Grid.MajorGridWillDraw
                    .PenColor = Col
                End With
                Me.RefFig.xAxis.Grid.MajorGridLines.Add(GridLine)
                ' Advancing by StepMajor * xS from the left edge, which holds xAxis.Min, keeps the
                ' lines on the axis values xAxis.Min + k * StepMajor.
                S = S + Me.RefFig.xAxis.Grid.StepMajor * Me.RefFig.Trans.xS
                COUNT = COUNT + 1
            End While

            'Minor grid 
            COUNT = 0
            S = Me.RefFig.XYBounds.xMin
            '-------------------------------------------------------------------------------------------
            While S <= Me.RefFig.XYBounds.xMax
                If COUNT > 1000 Then Exit While
                Dim GridLine As New GridLine
                With GridLine
                    .P1.X = S
                    .P1.Y = Me.RefFig.XYBounds.yMin
                    .P2.X = S
                    .P2.Y = Me.RefFig.XYBounds.yMax
                    .LineWillBeDrawn = Me.RefFig.xAxis.Grid.MinorGridWillDraw
                    .PenColor = Col
                End With
                Me.RefFig.xAxis.Grid.MinorGridLines.Add(GridLine)
                S = S + Me.RefFig.xAxis.Grid.StepMinor * Me.RefFig.Trans.xS
                COUNT = COUNT + 1
            End While

            ' Added unconditionally, so when the walk did land exactly on xMax, that edge holds
            ' two major lines.
            Call CreateXUpperLimitGridLine(Col)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the major visibility flag, so the edge line shows exactly when the major grid lines do.
    ''' </summary>
    Private Sub CreateXUpperLimitGridLine(ByVal Col As Color)
        ' It is possible that the endpoint of the last gridline will be skipped. 
        ' This function creates one such line.
        Dim GridLine As New GridLine
        With GridLine
            .P1.X = Me.RefFig.XYBounds.xMax
            .P1.Y = Me.RefFig.XYBounds.yMin
            .P2.X = Me.RefFig.XYBounds.xMax
            .P2.Y = Me.RefFig.XYBounds.yMax
            .LineWillBeDrawn = Me.RefFig.xAxis.Grid.MajorGridWillDraw
            .PenColor = Col
        End With
        Me.RefFig.xAxis.Grid.MajorGridLines.Add(GridLine)
    End Sub
    ''' <summary>
    ''' Left-edge ticks walk from the bottom edge yMax up to the top edge yMin along xMin. The
    ''' direction sign inside CreateTicks makes S decrease whether or not the y axis is inverted.
    ''' </summary>
    Public Sub CreateYTicks()
        Try
            With Me.RefFig
                CreateTicks("LEFT", .yAxis.Ticks.TickMajorList, .yAxis.Ticks.LengthMajor, .yAxis.Ticks.StepMajor, .XYBounds.yMax, .XYBounds.yMin, .XYBounds.xMin, .Trans.yS, .yAxis.Ticks.DrawMajor)
                CreateTicks("LEFT", .yAxis.Ticks.TickMinorList, .yAxis.Ticks.LengthMinor, .yAxis.Ticks.StepMinor, .XYBounds.yMax, .XYBounds.yMin, .XYBounds.xMin, .Trans.yS, .yAxis.Ticks.DrawMinor)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Right-edge ticks use the SecondTicks settings and lie along xMax.
    ''' </summary>
    Public Sub CreateYSecondTicks()
        Try
            With Me.RefFig
                CreateTicks("RIGHT", .yAxis.SecondTicks.TickMajorList, .yAxis.SecondTicks.LengthMajor, .yAxis.SecondTicks.StepMajor, .XYBounds.yMax, .XYBounds.yMin, .XYBounds.xMax, .Trans.yS, .yAxis.SecondTicks.DrawMajor)
                CreateTicks("RIGHT", .yAxis.SecondTicks.TickMinorList, .yAxis.SecondTicks.LengthMinor, .yAxis.SecondTicks.StepMinor, .XYBounds.yMax, .XYBounds.yMin, .XYBounds.xMax, .Trans.yS, .yAxis.SecondTicks.DrawMinor)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates horizontal grid lines at every major and minor step, walked from the bottom edge up
    ''' to the top edge and spanning the full width of the box.
    ''' </summary>
    Public Sub CreateYGrid()
        Try
            Dim COUNT As Integer = 0
            Dim S As Single = Me.RefFig.XYBounds.yMax
            Dim YDirectionSign As Integer
            Dim Col As Color = Color.FromArgb(50, Me.RefFig.FigureForeColor.R, Me.RefFig.FigureForeColor.G, Me.RefFig.FigureForeColor.B)
            ' Both loops start at the bottom edge and walk upward. With the normal axis yS is
            ' negative and YDirectionSign = 1; inverted, yS is positive and YDirectionSign = -1. Either way S
            ' decreases.
            If Me.RefFig.INVERSE_Y_AXIS Then
                YDirectionSign = -1
            Else
                YDirectionSign = 1
            End If

            'Major grid
            '-------------------------------------------------------------------------------------------
            While S >= Me.RefFig.XYBounds.yMin
                If COUNT > 1000 Then Exit While
                Dim GridLine As New GridLine
                With GridLine
                    .PenDashStyle = Drawing2D.DashStyle.Solid
                    .P1.X = Me.RefFig.XYBounds.xMin
                    .P1.Y = S
                    .P2.X = Me.RefFig.XYBounds.xMax
                    .P2.Y = S
                    .LineWillBeDrawn = Me.RefFig.yAxis.Grid.MajorGridWillDraw
                    .PenColor = Col
                End With
                Me.RefFig.yAxis.Grid.MajorGridLines.Add(GridLine)
                ' On a normal axis the bottom edge holds yAxis.Min, so the lines fall on Min + k *
                ' StepMajor. On an inverted axis yAxis.Min sits at the top, so the lines are
                ' counted from the other end of the range.
                S = S + YDirectionSign * Me.RefFig.yAxis.Grid.StepMajor * Me.RefFig.Trans.yS
                COUNT = COUNT + 1
            End While

            'Minor grid 
            COUNT = 0
            S = Me.RefFig.XYBounds.yMax
            '-------------------------------------------------------------------------------------------
            While S >= Me.RefFig.XYBounds.yMin
                If COUNT > 1000 Then Exit While
                Dim GridLine As New GridLine
                With GridLine
                    .P1.X = Me.RefFig.XYBounds.xMin
                    .P1.Y = S
                    .P2.X = Me.RefFig.XYBounds.xMax
                    .P2.Y = S
                    .LineWillBeDrawn = Me.RefFig.yAxis.Grid.MinorGridWillDraw
                    .PenColor = Col
                End With
                Me.RefFig.yAxis.Grid.MinorGridLines.Add(GridLine)
                S = S + YDirectionSign * Me.RefFig.yAxis.Grid.StepMinor * Me.RefFig.Trans.yS
                COUNT = COUNT + 1
            End While

            ' Adds the closing major line along yMin, the top edge where the upward walk ends.
            Call CreateYUpperLimitGridLine(Col)

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub CreateYUpperLimitGridLine(ByVal Col As Color)
        ' It is possible that the endpoint of the last gridline will be skipped. 
        ' This function creates one such line.
        Dim GridLine As New GridLine
        With GridLine
            .P1.X = Me.RefFig.XYBounds.xMin
            .P1.Y = Me.RefFig.XYBounds.yMin
            .P2.X = Me.RefFig.XYBounds.xMax
            .P2.Y = Me.RefFig.XYBounds.yMin
            .LineWillBeDrawn = Me.RefFig.yAxis.Grid.MajorGridWillDraw
            .PenColor = Col
        End With
        Me.RefFig.yAxis.Grid.MajorGridLines.Add(GridLine)
    End Sub

    ''' <summary>
    ''' Texts for the bottom and top edges. Each text is placed one major tick length beyond the
    ''' edge so it clears its tick mark.
    ''' </summary>
    Public Sub CreateXTickText()
        Try
            With Me.RefFig
                CreateTickText(.xAxis.Ticks.TickTextList, .xAxis.Ticks.LengthMajor, .xAxis.Ticks.StepMajor, .XYBounds.xMin, .XYBounds.xMax, .XYBounds.yMax, .Trans.xS, "BOTTOM", .xAxis.Ticks.DrawText)
                CreateTickText(.xAxis.SecondTicks.TickTextList, .xAxis.SecondTicks.LengthMajor, .xAxis.SecondTicks.StepMajor, .XYBounds.xMin, .XYBounds.xMax, .XYBounds.yMin, .Trans.xS, "TOP", .xAxis.SecondTicks.DrawText)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Texts for the left and right edges, walked from bottom to top like the y ticks.
    ''' </summary>
    Public Sub CreateYTickText()
        Try
            With Me.RefFig
                CreateTickText(.yAxis.Ticks.TickTextList, .yAxis.Ticks.LengthMajor, .yAxis.Ticks.StepMajor, .XYBounds.yMax, .XYBounds.yMin, .XYBounds.xMin, .Trans.yS, "LEFT", .yAxis.Ticks.DrawText)
                CreateTickText(.yAxis.SecondTicks.TickTextList, .yAxis.SecondTicks.LengthMajor, .yAxis.SecondTicks.StepMajor, .XYBounds.yMax, .XYBounds.yMin, .XYBounds.xMax, .Trans.yS, "RIGHT", .yAxis.SecondTicks.DrawText)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one TickLine per step from StartPos to EndPos on the line at LinePos. AxisPos is
    ''' compared in upper case, so "top" also works: TOP and BOTTOM walk to the right, and any other
    ''' value takes the y branch, walking up from the bottom edge. TickStepScalor must be the
    ''' matching xS or yS so that the step is in figure units. Ticks are added even when
    ''' TickWillDraw is False; only their flag records it.
    ''' </summary>
    Public Sub CreateTicks(ByVal AxisPos As String, ByRef TickList As List(Of TickLine), ByVal TickLineLength As Single, ByVal TickStep As Single, ByVal StartPos As Single, ByVal EndPos As Single, ByVal LinePos As Single, ByVal TickStepScalor As Single, ByVal TickWillDraw As Boolean)
        Try
            Dim COUNT As Integer = 0                ' Used as locks in many loops
            Dim S As Single = StartPos              ' An axis units' start position

            If AxisPos.ToUpper = "TOP" Or AxisPos.ToUpper = "BOTTOM" Then
                While S <= EndPos
                    If COUNT > 1000 Then Exit While

                    Dim TickLine As New TickLine

                    Select Case AxisPos.ToUpper
                        Case "TOP"
                            With TickLine
                                .P1.X = S
                                .P1.Y = LinePos
                                .P2.X = S
                                ' Top ticks extend upward from the top edge and bottom ticks
                                ' downward from the bottom edge, so the marks point out of the
                                ' box.
                                .P2.Y = LinePos - TickLineLength
                                ' AxisValue is read back from the figure position S through Trans,
                                ' not accumulated from the step.
                                .AxisValue = Me.RefFig.Trans.FigXToAxisX(S)
                                .PenColor = Me.RefFig.FigureForeColor
                            End With
                            S = S + TickStep * TickStepScalor

                        Case "BOTTOM"
                            With TickLine
                                .P1.X = S
                                .P1.Y = LinePos
                                .P2.X = S
                                .P2.Y = LinePos + TickLineLength
                                .AxisValue = Me.RefFig.Trans.FigXToAxisX(S)
                                .PenColor = Me.RefFig.FigureForeColor
                            End With
                            S = S + TickStep * TickStepScalor

                        Case Else
                            ' ** For når av fel information ******************************************
                            MsgBox("CreateTicks: Felaktig angivelse av axelposition!")
                            '*************************************************************************

                    End Select

                    With TickLine
                        .LineWillBeDrawn = TickWillDraw
                    End With

                    TickList.Add(TickLine)
                    COUNT = COUNT + 1
                End While

            Else    ' Both y axes 

                Dim YDirectionSign As Integer
                If Me.RefFig.INVERSE_Y_AXIS Then
                    YDirectionSign = -1
                Else
                    YDirectionSign = 1
                End If
                ' The y walk starts at the bottom edge (StartPos is yMax) and moves down in figure
                ' y to the top edge. The sign makes the step negative both for the normal negative
                ' yS and for the inverted positive yS.
                While S >= EndPos
                    If COUNT > 1000 Then Exit While

                    Dim TickLine As New TickLine
                    Select Case AxisPos.ToUpper
                        Case "LEFT"
                            With TickLine
                                .P1.X = LinePos
                                .P1.Y = S
                                ' Left ticks extend left of xMin and right ticks right of xMax, so
                                ' these marks also point out of the box.
                                .P2.X = LinePos - TickLineLength
                                .P2.Y = S
                                .AxisValue = Me.RefFig.Trans.FigYToAxisY(S)
                                .PenColor = Me.RefFig.FigureForeColor
                            End With
                            S = S + TickStep * TickStepScalor * YDirectionSign

                        Case "RIGHT"
                            With TickLine
                                .P1.X = LinePos
                                .P1.Y = S
                                .P2.X = LinePos + TickLineLength
                                .P2.Y = S
                                .AxisValue = Me.RefFig.Trans.FigYToAxisY(S)
                                .PenColor = Me.RefFig.FigureForeColor
                            End With
                            S = S + TickStep * TickStepScalor * YDirectionSign

                        Case Else
                            ' ** For når av fel information ******************************************
                            MsgBox("CreateTicks: Felaktig angivelse av axelposition!")
                            '*************************************************************************

                    End Select

                    With TickLine
                        .LineWillBeDrawn = TickWillDraw
                    End With

                    TickList.Add(TickLine)
                    COUNT = COUNT + 1
                End While
            End If

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one TickText per step with the same walk as CreateTicks, so the texts line up with
    ''' the major ticks when called with the same step and bounds. Each text sits TickLineLength
    ''' beyond the edge, at the outer end of its major tick. Value is read back from the figure
    ''' position through Trans, and its number of decimals is set later by
    ''' SetPrecisionOfTickTextList.
    ''' </summary>
    Public Sub CreateTickText(ByRef TextList As List(Of TickText), ByVal TickLineLength As Single, ByVal TickStep As Single, ByVal StartPos As Single, ByVal EndPos As Single, ByVal TextPos As Single, ByVal TickStepScalor As Single, ByVal AxisPos As String, ByVal TextWillDraw As Boolean)
        Try
            Dim COUNT As Integer = 0
            Dim S As Single = StartPos

            If AxisPos.ToUpper = "TOP" Or AxisPos.ToUpper = "BOTTOM" Then
                While S <= EndPos
                    If COUNT > 1000 Then Exit While
                    Dim TextLine As New TickText
                    Select Case AxisPos.ToUpper
                        Case "TOP"
                            With TextLine
                                .P.X = S
                                .P.Y = TextPos - TickLineLength
                                .Value = Me.RefFig.Trans.FigXToAxisX(S)
                                .FontFormat.Alignment = StringAlignment.Center
                                ' Far line alignment puts the top text above its point and Near
                                ' puts the bottom text below it; both are centred horizontally on
                                ' the tick.
                                .FontFormat.LineAlignment = StringAlignment.Far
                                .FontColor = Me.RefFig.FigureForeColor
                            End With
                            S = S + TickStep * TickStepScalor

                        Case "BOTTOM"
                            With TextLine
                                .P.X = S
                                .P.Y = TextPos + TickLineLength
                                .Value = Me.RefFig.Trans.FigXToAxisX(S)
                                .FontFormat.Alignment = StringAlignment.Center
                                .FontFormat.LineAlignment = StringAlignment.Near
                                .FontColor = Me.RefFig.FigureForeColor
                            End With
                            S = S + TickStep * TickStepScalor

                        Case Else
                            ' ** For når av fel information ******************************************
                            MsgBox("CreateTickText: Felaktig angivelse av axelposition!")
                            '*************************************************************************

                    End Select

                    With TextLine
                        .WillBeDrawn = TextWillDraw
                    End With

                    TextList.Add(TextLine)
                    COUNT = COUNT + 1
                End While
            Else
                Dim YDirectionSign As Integer
                If Me.RefFig.INVERSE_Y_AXIS Then
                    YDirectionSign = -1
                Else
                    YDirectionSign = 1
                End If

                While S >= EndPos
                    If COUNT > 1000 Then Exit While
                    Dim TextLine As New TickText
                    Select Case AxisPos.ToUpper
                        Case "LEFT"
                            With TextLine
                                .P.X = TextPos - TickLineLength
                                .P.Y = S
                                .Value = Me.RefFig.Trans.FigYToAxisY(S)
                                ' Far alignment right-aligns the left text so it ends at its
                                ' point, and Near left-aligns the right text so it starts there;
                                ' both are centred vertically on the tick.
                                .FontFormat.Alignment = StringAlignment.Far
                                .FontFormat.LineAlignment = StringAlignment.Center
                                .FontColor = Me.RefFig.FigureForeColor
                            End With
                            S = S + TickStep * TickStepScalor * YDirectionSign

                        Case "RIGHT"
                            With TextLine
                                .P.X = TextPos + TickLineLength
                                .P.Y = S
                                .Value = Me.RefFig.Trans.FigYToAxisY(S)
                                .FontFormat.Alignment = StringAlignment.Near
                                .FontFormat.LineAlignment = StringAlignment.Center
                                .FontColor = Me.RefFig.FigureForeColor
                            End With
                            S = S + TickStep * TickStepScalor * YDirectionSign

                        Case Else
                            ' ** For när av fel information ******************************************
                            MsgBox("CreateTickText: Felaktig angivelse av axelposition!")
                            '*************************************************************************

                    End Select

                    With TextLine
                        .WillBeDrawn = TextWillDraw
                    End With

                    TextList.Add(TextLine)
                    COUNT = COUNT + 1
                End While

            End If

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the decimals of the tick texts for both axes. It must run after the texts exist,
    ''' because it only changes texts already in the lists.
    ''' </summary>
    Private Sub SetPrecisionOfTickTextList()
        Try
            SetPrecisionOfOneAxisTextTicks(Me.RefFig.xAxis)
            SetPrecisionOfOneAxisTextTicks(Me.RefFig.yAxis)

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks one number of decimals from the absolute value range and applies it to the texts of
    ''' both the main ticks and the second ticks of that axis, so both sides read alike.
    ''' </summary>
    Private Sub SetPrecisionOfOneAxisTextTicks(ByRef Axis As Axis)
        ' Sets the number of decimals of the tick texts from the value range of the axis
        Dim ValueRange As Single
        Dim Precision As Integer
        Try
            ValueRange = Math.Abs(Axis.ValueRange)
            ' Example: a range of 0.5 gives 3 decimals, 7 gives 2, and 50 or 5000 gives 0. A
            ' negative ValueRange is judged by its size.
            If ValueRange <= 1.0F Then
                Precision = 3
            ElseIf ValueRange <= 10 Then
                Precision = 2
            ElseIf ValueRange <= 100 Then
                Precision = 0
            Else
                Precision = 0
            End If
            For Each TextTick As TickText In Axis.Ticks.TickTextList
                TextTick.TextValuePrecision = Precision
            Next
            For Each TextTick As TickText In Axis.SecondTicks.TickTextList
                TextTick.TextValuePrecision = Precision
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

End Class
