Imports System.Reflection
Imports PlotBox

''' <summary>
''' The plot library's jobs through its public calls, on a Figure made in the test, and the rules
''' they rest on.
''' </summary>
Public Class PlotBoxTests

    ''' <summary>
    ''' The figure gets no page Graphics and no parent, so it draws into its own ObjectBitmap (the
    ''' page test shows that bitmap is Nothing when a Graphics is given). The square-axis flag is
    ''' off so x and y scale independently.
    ''' </summary>
    Private Shared Function NewFigure() As Figure
        Dim Fig As New Figure(New Size(400, 300), Nothing, Nothing)
        Fig.AXISSQUAREFLAG = False
        Return Fig
    End Function

    ''' <summary>
    ''' Maps axis coordinates to figure pixels through the figure's current transform. CInt rounds
    ''' halves to even, so a result may be one pixel off, which Drawn tolerates.
    ''' </summary>
    Private Shared Function FigPoint(ByVal Fig As Figure, ByVal X As Single, ByVal Y As Single) As Point
        Return New Point(CInt(Fig.Trans.AxisXToFigX(X)), CInt(Fig.Trans.AxisYToFigY(Y)))
    End Function

    ''' <summary>
    ''' Looks at the 3x3 pixels around P and reports any that differs from the background, so a
    ''' one-pixel rounding in FigPoint or a thin line still counts. P must lie at least one pixel
    ''' inside the bitmap, or GetPixel throws.
    ''' </summary>
    Private Shared Function Drawn(ByVal Bmp As Bitmap, ByVal P As Point, ByVal Background As Color) As Boolean
        For dx As Integer = -1 To 1
            For dy As Integer = -1 To 1
                If Bmp.GetPixel(P.X + dx, P.Y + dy).ToArgb <> Background.ToArgb Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Copies A into a bitmap and compares it with B pixel by pixel. Right and Bottom are included,
    ''' so a 40 by 18 area checks 41 by 19 pixels. The tests use it to find overlays that Image has
    ''' and ObjectBitmap lacks.
    ''' </summary>
    Private Shared Function Differs(ByVal A As Image, ByVal B As Bitmap, ByVal Area As Rectangle) As Boolean
        Dim ABmp As New Bitmap(A)
        For x As Integer = Area.Left To Area.Right
            For y As Integer = Area.Top To Area.Bottom
                If ABmp.GetPixel(x, y) <> B.GetPixel(x, y) Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' A single click at P with no wheel movement, left button unless another is given.
    ''' </summary>
    Private Shared Function MouseAt(ByVal P As Point, Optional ByVal Button As MouseButtons = MouseButtons.Left) As MouseEventArgs
        Return New MouseEventArgs(Button, 1, P.X, P.Y, 0)
    End Function

    ''' <summary>
    ''' Reads a non-public instance field by name from the object's runtime type.
    ''' </summary>
    Private Shared Function PrivateField(ByVal O As Object, ByVal Name As String) As Object
        Return O.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(O)
    End Function

    <Fact>
    Public Sub TracesAxesAndTextAreDrawn()
        Dim Fig As Figure = NewFigure()
        Fig.TraceFactory.LoadTrace({0.0, 2, 4}, {1.0, 3, 2}, "T")
        Fig.TextObjectFactory.LoadTextObject("Etikett")
        Fig.TextList.LastItem.P.X = 1
        Fig.TextList.LastItem.P.Y = 2.5
        Fig.xAxis.Grid.MajorGridWillDraw = True
        Fig.xAxis.Label.Text = "x / m"
        Fig.yAxis.Ticks.NumberOfMajor.Val = 4
        Fig.ReDraw()
        ' Automatic bounds must enclose the data, x 0 to 4 and y 1 to 3.
        Assert.True(Fig.xAxis.Min <= 0 AndAlso Fig.xAxis.Max >= 4 AndAlso Fig.yAxis.Min <= 1 AndAlso Fig.yAxis.Max >= 3)
        ' With four major y ticks requested, the step lies between range/4 and range/2. The x axis
        ' with its default setting gets a step between range/10 and range/5.
        Assert.InRange(Fig.yAxis.Ticks.StepMajor, Fig.yAxis.ValueRange / 4, Fig.yAxis.ValueRange / 2)
        Assert.InRange(Fig.xAxis.Ticks.StepMajor, Fig.xAxis.ValueRange / 10, Fig.xAxis.ValueRange / 5)
        Assert.Equal(StringFormatFlags.DirectionRightToLeft, New AxisLabel().FontFormat.FormatFlags)
        Assert.NotEmpty(Fig.xAxis.Ticks.TickMajorList)
        Assert.NotEmpty(Fig.yAxis.Ticks.TickTextList)
        Assert.NotEmpty(Fig.xAxis.Grid.MajorGridLines)
        ' Three points give two line segments.
        Assert.Equal(2, Fig.TraceList.List(0).TransformedLines.Count)
        ' With nothing overlaid, the shown Image is the ObjectBitmap itself.
        Assert.Same(Fig.ObjectBitmap, Fig.Image)
        ' Axis point (1, 2) lies on the first segment from (0, 1) to (2, 3), where y = x + 1, so a
        ' trace pixel must be found there.
        Assert.True(Drawn(Fig.ObjectBitmap, FigPoint(Fig, 1, 2), Fig.FigureBackColor), "trace")
        With Fig.TextList.TransformedList.Single
            Assert.Equal(Fig.Trans.AxisXToFigX(1), .P.X)
            Assert.Equal(Fig.Trans.AxisYToFigY(2.5), .P.Y)
            ' The transformed text holds its own brush object, not the source text's.
            Assert.NotSame(Fig.TextList.LastItem.FontBrush, .FontBrush)
        End With
    End Sub

    <Fact>
    Public Sub PointCloudMarkersAreDrawn()
        Dim Fig As Figure = NewFigure()
        Fig.PointCloudFactory.LoadPointCloud({1.0, 3, 5}, {1.0, 4, 2}, "P")
        Fig.ReDraw()
        ' Point (3, 4) is a data point with no line through it, so before ShowPoints nothing is
        ' drawn there.
        Assert.False(Drawn(Fig.ObjectBitmap, FigPoint(Fig, 3, 4), Fig.FigureBackColor))
        Fig.PointCloudList.List(0).ShowPoints = True
        Fig.ReDraw()
        Assert.Equal(3, Fig.PointCloudList.List(0).TransformedPoints.Count)
        Assert.True(Drawn(Fig.ObjectBitmap, FigPoint(Fig, 3, 4), Fig.FigureBackColor))
        ' The clone copies the marker diameter. After the copy is disposed, the original's marker
        ' pen is still read and matches the marker color.
        Dim Copy As PropertyPoint = Fig.PointCloudList.List(0).Points(1).ClonePropertyPoint
        Assert.Equal(Fig.PointCloudList.List(0).Points(1).MarkerDiameter, Copy.MarkerDiameter)
        Copy.Dispose()
        Assert.Equal(Fig.PointCloudList.List(0).Points(1).MarkerColor, Fig.PointCloudList.List(0).Points(1).MarkerPen.Color)
    End Sub

    <Fact>
    Public Sub PolygonIsFilled()
        Dim Fig As Figure = NewFigure()
        Fig.PolygonFactory.LoadAPolygonToMPO(New Single() {0, 4, 4, 0, 0}, New Single() {0, 0, 2, 2, 0})
        Dim Polygon As PbPolygon = Fig.PolygonList.List.Single
        Polygon.FaceColor = Color.Green
        Fig.ReDraw()
        ' The closed rectangle of 4 by 2 gives an area of 8.
        Assert.Equal(8, Polygon.Area)
        ' The pixel at the centre, axis point (2, 1), has exactly the face color.
        Assert.Equal(Color.Green.ToArgb, Fig.ObjectBitmap.GetPixel(FigPoint(Fig, 2, 1).X, FigPoint(Fig, 2, 1).Y).ToArgb)
        ' A vertex on a straight edge keeps the selection outline beside the polygon.
        Fig.PolygonFactory.LoadAPolygonToMPO(New Single() {0, 2, 4, 4, 0, 0}, New Single() {0, 0, 0, 2, 2, 0})
        Fig.ReDraw()
        ' In figure pixels y grows downward, so the outline's Top belongs to axis y 2. Both edges
        ' may lie outside the polygon by less than 5 pixels.
        Dim Outline As RectangleF = Fig.PolygonList.List(1).GP.GetBounds
        Assert.True(Outline.Left > FigPoint(Fig, 0, 0).X - 5 AndAlso Outline.Top > FigPoint(Fig, 0, 2).Y - 5, Outline.ToString)
    End Sub

    <Fact>
    Public Sub HorizontalBarIsDrawn()
        Dim Fig As Figure = NewFigure()
        Fig.BarFactory.LoadHorisontalBarObject(1, 5, 7, 5, 2, "Stapel")
        Fig.ReDraw()
        ' Going by the checks, the bar lies on y 5 with height 2, so its first corner is at y 4 =
        ' 5 − 2/2 and its third at x 7. Point (4, 5) is inside the bar, and (4, 3) lies below it.
        With Fig.BarList.TransformedList.Single
            Assert.Equal(Fig.Trans.AxisYToFigY(4), .Bar(0).Y)
            Assert.Equal(Fig.Trans.AxisXToFigX(7), .Bar(2).X)
        End With
        Assert.True(Drawn(Fig.ObjectBitmap, FigPoint(Fig, 4, 5), Fig.FigureBackColor))
        Assert.False(Drawn(Fig.ObjectBitmap, FigPoint(Fig, 4, 3), Fig.FigureBackColor))
    End Sub

    <Fact>
    Public Sub FigureDrawsOnAGivenPageGraphics()
        Using Page As New Bitmap(500, 500), G As Graphics = Graphics.FromImage(Page)
            G.Clear(Color.White)
            Dim Fig As New Figure(New Size(300, 300), G, Nothing)
            ' Origo moves the 300 by 300 figure to (150, 100) on the 500 by 500 page.
            Fig.Origo.X = 150
            Fig.Origo.Y = 100
            Fig.TraceFactory.LoadTrace({0.0, 10}, {0.0, 10}, "T")
            Fig.ReDraw()
            Assert.True(Fig.DRAWONPRINTPAGE)
            Assert.Null(Fig.ObjectBitmap)
            Assert.True(Fig.XYBounds.xMin >= 150 AndAlso Fig.XYBounds.yMin >= 100)
            Assert.True(Drawn(Page, FigPoint(Fig, 5, 5), Color.White))
            ' (100, 50) lies above and left of the origin, and (460, 450) lies beyond 150 + 300 =
            ' 450 in x, so both must stay white.
            For Each P As Point In {New Point(100, 50), New Point(460, 450)}
                Assert.False(Drawn(Page, P, Color.White))
            Next
            ' With the y axis inverted, the axis minimum maps to the top edge yMin.
            Fig.INVERSE_Y_AXIS = True
            Fig.ReDraw()
            Assert.Equal(Fig.XYBounds.yMin, Fig.Trans.AxisYToFigY(Fig.yAxis.Min), 3)
        End Using
    End Sub

    <Fact>
    Public Sub MouseShowsCoordinatesOutlinesAndDataForms()
        Dim Fig As Figure = NewFigure()
        Fig.TraceFactory.LoadTrace({0.0, 4, 8}, {0.0, 4, 0}, "Spår")
        Fig.PolygonFactory.LoadAPolygonToMPO(New Single() {6, 8, 8, 6, 6}, New Single() {6, 6, 8, 8, 6})
        Fig.ReDraw()

        Dim OnTrace As Point = FigPoint(Fig, 2, 2)
        ' The mouse down selects the trace and the click draws the coordinates. The Image shown
        ' before the click has been disposed by then, so reading its Width throws
        ' ArgumentException.
        CallPrivate(Fig, "OnMouseDown", MouseAt(OnTrace))
        Dim Shown As Image = Fig.Image
        CallPrivate(Fig, "OnMouseClick", MouseAt(OnTrace))
        Assert.Throws(Of ArgumentException)(Function() Shown.Width)
        ' The coordinate text is expected in a 40 by 18 area just right of and above the click
        ' point.
        Assert.True(Differs(Fig.Image, Fig.ObjectBitmap, New Rectangle(OnTrace.X + 3, OnTrace.Y - 20, 40, 18)), "coordinates")
        ' Axis point (1, 1) lies on the first segment, y = x, so an 8 by 8 area around it must
        ' show the selection outline.
        Dim Beside As Point = FigPoint(Fig, 1, 1)
        Assert.True(Differs(Fig.Image, Fig.ObjectBitmap, New Rectangle(Beside.X - 4, Beside.Y - 4, 8, 8)), "trace outline")
        CallPrivate(Fig, "OnMouseDoubleClick", MouseAt(OnTrace))
        Using Form As TraceDataForm = Fig.TraceList.TraceDataForm
            Dim Table As DataTable = AllControls(Form).OfType(Of DataGridView).Single.DataSource
            ' Column 1 of the trace table holds the header "X" and then the x values 0, 4 and 8.
            Assert.Equal({"X", "0", "4", "8"}, Table.Rows.Cast(Of DataRow).Select(Function(R) R(1).ToString))
        End Using

        Dim InPolygon As Point = FigPoint(Fig, 7, 7)
        CallPrivate(Fig, "OnMouseDown", MouseAt(InPolygon))
        ' Axis point (6, 7) lies on the polygon's left edge, where the outline must appear.
        Dim Edge As Point = FigPoint(Fig, 6, 7)
        Assert.True(Differs(Fig.Image, Fig.ObjectBitmap, New Rectangle(Edge.X - 4, Edge.Y - 2, 8, 4)), "polygon outline")
        CallPrivate(Fig, "OnMouseDoubleClick", MouseAt(InPolygon))
        Using Form As PolygonDataForm = Fig.PolygonList.PolygonDataForm
            Dim Table As DataTable = AllControls(Form).OfType(Of DataGridView).First.DataSource
            ' Past the first two rows, column 1 lists the five vertex x values, including the
            ' closing vertex.
            Assert.Equal({"6", "8", "8", "6", "6"}, Table.Rows.Cast(Of DataRow).Skip(2).Select(Function(R) R(1).ToString))
        End Using
    End Sub

    <Fact>
    Public Sub RightClickMenuOptionsAndTogglesChangeTheFigure()
        Dim Fig As Figure = NewFigure()
        Fig.RIGHTCLICKOPTIONSAREACTIVE = True
        Fig.TraceFactory.LoadTrace({0.0, 4, 8}, {0.0, 4, 0}, "Spår")
        Fig.ReDraw()
        Dim OnTrace As Point = FigPoint(Fig, 2, 2)
        CallPrivate(Fig, "OnMouseDown", MouseAt(OnTrace, MouseButtons.Right))
        CallPrivate(Fig, "OnMouseClick", MouseAt(OnTrace, MouseButtons.Right))
        ' The menu is a private field, so it is read by reflection; it must be visible after the
        ' right click.
        Dim Menu As ContextMenuStrip = PrivateField(Fig, "RightClickMenu")
        Assert.True(Menu.Visible)
        ' Takes the first item with that text that is Available, so hidden entries with the same
        ' text are skipped.
        Dim Item = Function(Text As String) Menu.Items.OfType(Of ToolStripMenuItem).First(Function(I) I.Text = Text AndAlso I.Available)
        Item("Show markers").PerformClick()
        Item("Show names").PerformClick()
        Assert.True(Fig.TraceList.List(0).ShowPointMarkers)
        Assert.True(Fig.TraceList.List(0).ShowPointNames)
        Item("Trace and Axes options").PerformClick()

        Using Options As OptionsForm = Fig.OptionsForm
            Dim XValues As Collection = PrivateField(Options, "GrpBoxXTicksValuesControls")
            CType(XValues("XLineMin"), TextBox).Text = "2"
            ' "6,5" must be read as 6.5, so the form accepts a comma as the decimal mark.
            CType(XValues("XLineMax"), TextBox).Text = "6,5"
            CType(PrivateField(Options, "XAxisTextBoxControls")("TbXAxisLabel"), TextBox).Text = "Tid / s"
            CType(PrivateField(Options, "ChbXGridMajor"), CheckBox).Checked = True
            CType(PrivateField(Options, "ColDia"), ColorDialog).Color = Color.Yellow
            ' The color dialog's color is preset to yellow and its OK is armed before the click
            ' handler opens it. The figure background then turns yellow, which pixel (2, 2) near
            ' the corner shows.
            AnswerNextModal(Sub(F) F.DialogResult = DialogResult.OK)
            CallPrivate(Options, "LblFigureBackColDiaClick", Nothing, EventArgs.Empty)
            CType(PrivateField(Options, "BtnOK"), Button).PerformClick()
        End Using
        Assert.Equal(2.0F, Fig.xAxis.Min)
        Assert.Equal(6.5F, Fig.xAxis.Max)
        Assert.Equal("Tid / s", Fig.xAxis.Label.Text)
        Assert.NotEmpty(Fig.xAxis.Grid.MajorGridLines)
        Assert.Equal(Color.Yellow.ToArgb, Fig.FigureBackColor.ToArgb)
        Assert.Equal(Color.Yellow.ToArgb, Fig.ObjectBitmap.GetPixel(2, 2).ToArgb)
    End Sub

    <Fact>
    Public Sub AutoBoundsEncloseTheDataAndCanStartAtZero()
        Dim Fig As Figure = NewFigure()
        Fig.TraceFactory.LoadTrace({2.0, 8}, {3.0, 9}, "T")
        Fig.ReDraw()
        ' Automatic bounds leave a margin: x from just below 2 to above 8, with a minimum still
        ' above zero.
        Assert.True(Fig.xAxis.Min > 0 AndAlso Fig.xAxis.Min < 2 AndAlso Fig.xAxis.Max > 8)
        Assert.True(Fig.yAxis.Min > 0 AndAlso Fig.yAxis.Min < 3 AndAlso Fig.yAxis.Max > 9)
        Fig.XMINFORCEDZEROFLAG = True
        Fig.YMINFORCEDZEROFLAG = True
        Fig.ReDraw()
        Assert.Equal(0.0F, Fig.xAxis.Min)
        Assert.Equal(0.0F, Fig.yAxis.Min)
        ' With square axes, both axes share one maximum.
        Fig.AXISSQUAREFLAG = True
        Fig.ReDraw()
        Assert.Equal(Fig.xAxis.Max, Fig.yAxis.Max)
        ' Data of one negative or zero value still get bounds on both sides of it.
        For Each Y As Single In {-3.0F, 0.0F}
            Dim Flat As Figure = NewFigure()
            Flat.TraceFactory.LoadTrace({1.0F, 2.0F}, {Y, Y}, "T")
            Flat.ReDraw()
            Assert.True(Flat.yAxis.Min < Y AndAlso Flat.yAxis.Max > Y, Flat.yAxis.Min & " " & Flat.yAxis.Max)
        Next
    End Sub

    <Fact>
    Public Sub TraceIsClippedAtTheAxisBounds()
        Dim Fig As Figure = NewFigure()
        Fig.TraceFactory.LoadTrace({0.0, 4, 8}, {0.0, 4, 0}, "T")
        ' Automatic bounds are switched off so the fixed limits 2 to 6 cut through the trace,
        ' which runs from 0 to 8.
        Fig.AXISAUTOBOUNDSFLAG = False
        Fig.xAxis.Min = 2 : Fig.xAxis.Max = 6
        Fig.yAxis.Min = 0 : Fig.yAxis.Max = 10
        Fig.ReDraw()
        ' The clipped points must begin and end on the figure's x bounds and keep the vertex at x
        ' 4.
        Dim Xs As Single() = Fig.TraceList.List(0).TransformedPoints.Select(Function(P) P.X).ToArray
        Assert.Equal(Fig.XYBounds.xMin, Xs.Min, 3)
        Assert.Equal(Fig.XYBounds.xMax, Xs.Max, 3)
        Assert.Contains(Fig.Trans.AxisXToFigX(4), Xs)
    End Sub

    <Fact>
    Public Sub OffsetOutlineSurroundsThePolyline()
        Dim Fig As Figure = NewFigure()
        Fig.TraceFactory.LoadTrace({0.0, 4, 8}, {0.0, 4, 0}, "T")
        ' A trace of one point given twice, at (3, 3).
        Fig.TraceFactory.LoadTrace({3.0, 3}, {3.0, 3}, "Punkt")
        Fig.ReDraw()
        Dim Line As Trace = Fig.TraceList.List(0)
        Dim Outline As New TraceLineOffset
        Outline.Offset(Line, 5)
        ' Every outline point keeps at least the offset from the line; corners and caps lie farther.
        Dim Distance = Function(P As Pxyz) Line.TransformedLines.Min(Function(L) DistanceToSegment(P, L))
        Assert.All(Outline.Lout, Sub(P) Assert.InRange(Distance(P), 4.99, 15))
        Using Path As New Drawing2D.GraphicsPath
            Path.AddPolygon(Outline.Lout.Select(Function(P) P.GetPointF).ToArray)
            For Each L As TraceLine In Line.TransformedLines
                ' The outline polygon must contain each segment's midpoint.
                Assert.True(Path.IsVisible((L.P1.X + L.P2.X) / 2, (L.P1.Y + L.P2.Y) / 2))
            Next
        End Using

        Dim Single_ As New TraceLineOffset
        Single_.Offset(Fig.TraceList.List(1), 5)
        ' The single point gets four outline points, each 5 pixels left or right of the point's x.
        Assert.Equal(4, Single_.Lout.Count)
        Assert.All(Single_.Lout, Sub(P) Assert.Equal(5.0, Math.Abs(P.X - Fig.Trans.AxisXToFigX(3)), 3))

        ' A loop that ends at its start is outlined along its closing segment as well.
        Fig.TraceFactory.LoadTrace({0.0, 4, 2, 0}, {0.0, 0, 3, 0}, "Slinga")
        Fig.ReDraw()
        Dim Loop_ As New TraceLineOffset
        Loop_.Offset(Fig.TraceList.List(2), 5)
        Using Path As New Drawing2D.GraphicsPath
            Path.AddPolygon(Loop_.Lout.Select(Function(P) P.GetPointF).ToArray)
            ' The closing segment runs from (2, 3) back to (0, 0), where x = 2y/3, so it passes
            ' through (1, 1.5). That point is inside the outline only if this segment was
            ' outlined.
            Assert.True(Path.IsVisible(FigPoint(Fig, 1, 1.5)))
        End Using
    End Sub

    ''' <summary>
    ''' Projects P onto the segment's line, clamps the parameter t to 0..1 so the nearest point
    ''' stays between the ends, and returns the straight distance to it.
    ''' </summary>
    Private Shared Function DistanceToSegment(ByVal P As Pxyz, ByVal L As TraceLine) As Double
        Dim dx As Double = L.P2.X - L.P1.X, dy As Double = L.P2.Y - L.P1.Y
        Dim t As Double = Math.Max(0, Math.Min(1, ((P.X - L.P1.X) * dx + (P.Y - L.P1.Y) * dy) / (dx * dx + dy * dy)))
        Return Math.Sqrt((P.X - L.P1.X - t * dx) ^ 2 + (P.Y - L.P1.Y - t * dy) ^ 2)
    End Function

End Class
