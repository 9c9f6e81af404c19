''' <summary>
''' Renders the parts of a Figure onto its Graphics: axis lines, ticks, tick texts, grid, axis
''' labels, traces, point clouds, polygons, bars and free text objects. Each list method walks a
''' collection held by the figure and hands each element to a DrawLine or DrawText overload, which
''' checks the element's own will-be-drawn flag before calling GDI+. Click and hover overlays
''' (coordinates, crosshair, highlighted paths) work differently: each opens a fresh Graphics on the
''' figure's Image and disposes it afterwards. The font, brush and string format created in the
''' constructor are shared by the overlay text and released by Dispose. Most methods catch
''' exceptions and pass them to ErrorHandler.ErrorMessageBox instead of rethrowing. The caller picks
''' the drawing order, and anything drawn later paints over what came before.
''' </summary>
Public Class PaintFactory
Implements IDisposable
    ''' <summary>
    ''' Assigned here only in the constructor, from Fig.ObjectGraphics. All non-overlay drawing goes
    ''' to this object.
    ''' </summary>
    Public RefGraphics As Graphics
    Public RefFig As Figure
    Public ShowAxisCoordOnLeftClick As Boolean
    Public ShowFigureCoordOnLeftClick As Boolean
    ''' <summary>
    ''' F, B and SF are used only for overlay text (click coordinates and hover labels). Dispose
    ''' releases them.
    ''' </summary>
    Dim F As Font
    Dim B As SolidBrush
    Dim SF As StringFormat
    ''' <summary>
    ''' Number of digits Math.Round keeps in click coordinates, e.g. 3.14159 with 1 becomes 3.1.
    ''' </summary>
    Public CoordValueDecimals As Integer = 1

    ''' <summary>
    ''' Pixels added to Y when overlay text would otherwise extend above the top edge of the image
    ''' (see the masked DrawTextAboveImage).
    ''' </summary>
    Public CoordTextYMoveIfCloseToY0 As Integer = 40

    ''' <summary>
    ''' Figure and Graphics are stored before SetMySettings runs. If Fig is Nothing, the exception
    ''' is caught, so F, B and SF are never created.
    ''' </summary>
    Public Sub New(ByRef Fig As Figure)
        Try
            RefGraphics = Fig.ObjectGraphics
            RefFig = Fig
            SetMySettings()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Releases only the objects this class created. RefGraphics and RefFig are not disposed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        F.Dispose()
        B.Dispose()
        SF.Dispose()
    End Sub
    Private Sub SetMySettings()
        Try
            ShowAxisCoordOnLeftClick = True
            ShowFigureCoordOnLeftClick = False
            ' 7 pt Arial for coordinate and hover labels.
            F = New Font("Arial", 7.0F, FontStyle.Regular, GraphicsUnit.Point)
            B = New SolidBrush(Color.White)
            SF = New StringFormat
            ' Near horizontal plus Far vertical alignment puts the text's bottom-left corner at
            ' the given point, so text appears above and to the right of it. The mask rectangle in
            ' DrawTextAboveImage depends on this.
            SF.Alignment = StringAlignment.Near ' Horizontal alignment
            SF.LineAlignment = StringAlignment.Far ' Vertical alignment
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try

    End Sub
#Region "Draw methods"
    ''' <summary>
    ''' Main axis lines come first, then second lines, then zero lines, so zero lines paint over the
    ''' others where they overlap.
    ''' </summary>
    Public Sub DrawAxisLines()
        Try
            DrawLine(RefFig.xAxis)
            DrawLine(RefFig.yAxis)
            DrawLine(RefFig.xAxis.SecondLine)
            DrawLine(RefFig.yAxis.SecondLine)
            DrawLine(RefFig.xAxis.ZeroLine)
            DrawLine(RefFig.yAxis.ZeroLine)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub DrawAxisLabels()
        Try
            With Me.RefFig
                DrawText(.xAxis.Label)
                DrawText(.yAxis.Label)
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Major ticks are drawn before minor ticks for each set: the primary and second tick sets of
    ''' the x axis, then the same for the y axis.
    ''' </summary>
    Public Sub DrawTicks()
        Try
            DrawTickLineList(RefFig.xAxis.Ticks.TickMajorList)
            DrawTickLineList(RefFig.xAxis.Ticks.TickMinorList)

            DrawTickLineList(RefFig.xAxis.SecondTicks.TickMajorList)
            DrawTickLineList(RefFig.xAxis.SecondTicks.TickMinorList)

            DrawTickLineList(RefFig.yAxis.Ticks.TickMajorList)
            DrawTickLineList(RefFig.yAxis.Ticks.TickMinorList)

            DrawTickLineList(RefFig.yAxis.SecondTicks.TickMajorList)
            DrawTickLineList(RefFig.yAxis.SecondTicks.TickMinorList)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub DrawTickTexts()
        Try
            DrawTickTextList(RefFig.xAxis.Ticks.TickTextList)
            DrawTickTextList(RefFig.xAxis.SecondTicks.TickTextList)
            DrawTickTextList(RefFig.yAxis.Ticks.TickTextList)
            DrawTickTextList(RefFig.yAxis.SecondTicks.TickTextList)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' All major grid lines are drawn before any minor ones, so minor lines lie on top where they
    ''' cross majors.
    ''' </summary>
    Public Sub DrawGrid()
        Try
            DrawGridLineList(RefFig.yAxis.Grid.MajorGridLines)
            DrawGridLineList(RefFig.xAxis.Grid.MajorGridLines)
            DrawGridLineList(RefFig.yAxis.Grid.MinorGridLines)
            DrawGridLineList(RefFig.xAxis.Grid.MinorGridLines)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' DrawText has its own Try, so an error on one item is handled there and the loop continues.
    ''' This method's catch only sees errors from the list itself, such as a Nothing list.
    ''' </summary>
    Public Sub DrawTickTextList(ByVal TList As List(Of TickText))
        Try
            For Each t As TickText In TList
                DrawText(t)
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as DrawTickTextList: per-line errors are handled inside DrawLine.
    ''' </summary>
    Public Sub DrawTickLineList(ByVal LineList As List(Of TickLine))
        Try
            For Each Line As TickLine In LineList
                DrawLine(Line)
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawGridLineList(ByVal LineList As List(Of GridLine))
        Try
            For Each Line As GridLine In LineList
                DrawLine(Line)
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The marker keeps its own pen colour, unlike DrawTracePoint and DrawPolyPoint, while the name
    ''' brush is recoloured to the figure's fore colour.
    ''' </summary>
    Public Sub DrawPointCloudPoint(ByVal PC As PointCloudPoint)
        Try
            With PC
                If .MarkerWillBeDrawn Then
                    ' The ellipse's bounding box is offset by half the diameter so the circle is
                    ' centred on the point, e.g. diameter 6 at (100,50) gives the box (97,47,6,6).
                    RefGraphics.DrawEllipse(.Pen, .X - (.MarkerDiameter / 2), .Y - (.MarkerDiameter / 2), .MarkerDiameter, .MarkerDiameter)
                End If

                If .NameWillBeDrawn Then
                    ' This changes the point's own brush, so the colour stays on the object after
                    ' the call.
                    .NameFontBrush.Color = RefFig.FigureForeColor
                    RefGraphics.DrawString(.Name, .Font, .NameFontBrush, .X, .Y, .FontFormat)
                End If

            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Both the marker pen and the name brush are overwritten with FigureForeColor before drawing,
    ''' so the point follows the figure's current fore colour.
    ''' </summary>
    Public Sub DrawTracePoint(ByVal Point As TracePoint)
        Try
            With Point
                If .MarkerWillBeDrawn Then
                    .MarkerPen.Color = RefFig.FigureForeColor
                    RefGraphics.DrawEllipse(.MarkerPen, .X - (.MarkerDiameter / 2), .Y - (.MarkerDiameter / 2), .MarkerDiameter, .MarkerDiameter)
                End If
                If .NameWillBeDrawn Then
                    .NameFontBrush.Color = RefFig.FigureForeColor
                    RefGraphics.DrawString(.Name, .Font, .NameFontBrush, .X, .Y, .FontFormat)
                End If
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' IsLastPoint moves only the name label 10 px down. The marker position is unchanged.
    ''' </summary>
    Public Sub DrawPolyPoint(ByVal Point As PbPolyPoint, ByVal IsLastPoint As Boolean)
        Try
            With Point
                If .MarkerWillBeDrawn Then
                    .MarkerPen.Color = RefFig.FigureForeColor
                    RefGraphics.DrawEllipse(.MarkerPen, .X - (.MarkerDiameter / 2), .Y - (.MarkerDiameter / 2), .MarkerDiameter, .MarkerDiameter)
                End If
                If .NameWillBeDrawn Then
                    .NameFontBrush.Color = RefFig.FigureForeColor
                    If IsLastPoint Then
                        RefGraphics.DrawString(.Name, .Font, .NameFontBrush, .X, .Y + 10, .FontFormat)
                    Else
                        RefGraphics.DrawString(.Name, .Font, .NameFontBrush, .X, .Y, .FontFormat)
                    End If

                End If
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The explicit-coordinate overloads ignore any endpoints stored on the line and use only its
    ''' Pen and LineWillBeDrawn flag.
    ''' </summary>
    Public Sub DrawLine(ByVal Line As TraceLine, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        Try
            If Line.LineWillBeDrawn Then RefGraphics.DrawLine(Line.Pen, X1, Y1, X2, Y2)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawLine(ByVal Line As PropertyLine, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        Try
            If Line.LineWillBeDrawn Then RefGraphics.DrawLine(Line.Pen, X1, Y1, X2, Y2)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawLine(ByVal Line As PropertyLine, ByVal P1 As Pxyz, ByVal P2 As Pxyz)
        Try
            If Line.LineWillBeDrawn Then RefGraphics.DrawLine(Line.Pen, P1.X, P1.Y, P2.X, P2.Y)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawLine(ByVal Line As TraceLine)
        Try
            If Line.LineWillBeDrawn Then RefGraphics.DrawLine(Line.Pen, Line.P1.X, Line.P1.Y, Line.P2.X, Line.P2.Y)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawLine(ByVal Line As PbPolyLine)
        Try
            If Line.LineWillBeDrawn Then RefGraphics.DrawLine(Line.Pen, Line.P1.X, Line.P1.Y, Line.P2.X, Line.P2.Y)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub DrawLine(ByVal Line As AxisLine)
        Try
            If Line.LineWillBeDrawn Then RefGraphics.DrawLine(Line.Pen, Line.P1.X, Line.P1.Y, Line.P2.X, Line.P2.Y)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawLine(ByVal Line As TickLine)
        Try
            If Line.LineWillBeDrawn Then RefGraphics.DrawLine(Line.Pen, Line.P1.X, Line.P1.Y, Line.P2.X, Line.P2.Y)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawLine(ByVal Line As GridLine)
        Try
            If Line.LineWillBeDrawn Then RefGraphics.DrawLine(Line.Pen, Line.P1.X, Line.P1.Y, Line.P2.X, Line.P2.Y)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the already transformed point array with the face brush. Outlines and points are drawn
    ''' separately by DrawTransformedPolygon.
    ''' </summary>
    Public Sub DrawFillPointFs(ByVal P As PbPolygon)
        Try
            If P.WillDrawFace Then
                RefGraphics.FillPolygon(P.FaceBrush, P.FillTransformedPolygon)
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub


    ''' <summary>
    ''' SmoothingMode is set on the caller's Graphics and stays changed after return.
    ''' </summary>
    Public Sub DrawTextAboveImage(ByVal G As Graphics, ByVal T As String, ByVal X As Single, ByVal Y As Single, ByVal Font As Font, ByVal FontBrush As Brush, ByVal FontFormat As StringFormat)
        Try
            G.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            G.DrawString(T, Font, FontBrush, X, Y, FontFormat)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws text on a filled rectangle in MaskColor and shifts it to stay inside the visible area.
    ''' The temporary brush is created here and disposed after drawing.
    ''' </summary>
    Public Sub DrawTextAboveImage(ByVal G As Graphics, ByVal T As String, ByVal X As Single, ByVal Y As Single, ByVal Font As Font, ByVal FontBrush As Brush, ByVal FontFormat As StringFormat, ByVal MaskColor As Color)
        Try
            Dim WriteMaskBrush As New SolidBrush(MaskColor)
            ' Measured with a 1000 px maximum width. Multi-line text gives the height of all
            ' lines, so the mask covers them all.
            Dim tp As SizeF = G.MeasureString(T, Font, 1000)
            G.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed

            ' Near the right edge, text flips to the left of X. Example: clip width 800, text
            ' width 60, X=760: 760 > 740, so X becomes 760-60-20 = 680.
            If X > G.VisibleClipBounds.Width - tp.Width Then X = X - tp.Width - 20
            ' With Far line alignment the text occupies Y-height to Y. If Y is less than the
            ' height, it would be cut at the top. Example: height 12, Y=10 with the default offset
            ' moves Y to 50.
            If Y < 0 + tp.Height Then Y = Y + CoordTextYMoveIfCloseToY0

            ' The rectangle spans from Y-height to Y, matching where the Near/Far StringFormat
            ' places the text.
            G.FillRectangle(WriteMaskBrush, X, Y - tp.Height, tp.Width, tp.Height)
            G.DrawString(T, Font, FontBrush, X, Y, FontFormat)
            WriteMaskBrush.Dispose()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub DrawText(ByVal T As String, ByVal X As Single, ByVal Y As Single, ByVal Font As Font, ByVal FontBrush As Brush, ByVal FontFormat As StringFormat)
        Try
            RefGraphics.DrawString(T, Font, FontBrush, X, Y, FontFormat)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawText(ByVal T As TickText)
        Try
            If T.WillBeDrawn Then RefGraphics.DrawString(T.Text, T.Font, T.FontBrush, T.P.X, T.P.Y, T.FontFormat)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rotates the text by Angle about its anchor point P, draws it, then applies the opposite
    ''' rotation to the same matrix. Assigning the result leaves RefGraphics with a net-zero
    ''' rotation, so later drawing is not rotated. Any transform RefGraphics had before the call is
    ''' replaced.
    ''' </summary>
    Public Sub DrawText(ByVal T As TextObject)
        Try
            If T.WillBeDrawn Then
                Dim m As New Drawing2D.Matrix
                m.RotateAt(T.Angle, T.P.GetPointF, Drawing2D.MatrixOrder.Append)
                RefGraphics.Transform = m
                RefGraphics.DrawString(T.Text, T.Font, T.FontBrush, T.P.X, T.P.Y, T.FontFormat)
                m.RotateAt(-T.Angle, T.P.GetPointF, Drawing2D.MatrixOrder.Append)
                RefGraphics.Transform = m
                m.Dispose()
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawText(ByVal AxLbl As AxisLabel)
        Try
            If AxLbl.WillBeDrawn Then
                Dim T As String = AxLbl.Text
                RefGraphics.DrawString(T, AxLbl.Font, AxLbl.FontBrush, AxLbl.P.X, AxLbl.P.Y, AxLbl.FontFormat)
            End If

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Axis coordinates appear only for clicks inside AB and when enabled. The crosshair is drawn
    ''' on every call. TextOffset accumulates so two labels stack: with both enabled, axis text sits
    ''' 5 px above the click and figure text 20 px above.
    ''' </summary>
    Public Sub DrawClickCoordinates(ByVal AB As AxesBounds, ByVal Trans As Transformation, ByVal e As MouseEventArgs)
        Try
            Dim P As New Point(e.X, e.Y)
            Dim TextOffset As Integer = 0
            If ShowAxisCoordOnLeftClick And IsWithinBounds(P, AB) Then
                TextOffset += 5
                DrawAxisCoordinates(P, Trans, TextOffset)
            End If
            If ShowFigureCoordOnLeftClick Then
                TextOffset += 15
                DrawFigureCoordinates(P, TextOffset)
            End If
            DrawCrossHair(P)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Bounds are inclusive on all four sides. AB's values are compared directly with the mouse
    ''' pixel position, so they must be in the same pixel space.
    ''' </summary>
    Private Function IsWithinBounds(ByVal P As Point, ByVal B As AxesBounds) As Boolean
        Try
            If P.X >= B.xMin And P.X <= B.xMax And P.Y >= B.yMin And P.Y <= B.yMax Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
            Return False
        End Try
    End Function

    Private Sub DrawAxisCoordinates(ByVal P As Point, ByVal Trans As Transformation, ByVal TextOffset As Integer)
        Try
            ' Draws on the figure's Image rather than RefGraphics. The Graphics is created per
            ' call and disposed at the end.
            Dim G As Graphics = Graphics.FromImage(RefFig.Image)
            Dim XY As New PointF(Trans.FigXToAxisX(P.X), Trans.FigYToAxisY(P.Y))
            ' Formatted as "x;y". Example: axis point (3.14159, -2.71828) with CoordValueDecimals
            ' = 1 becomes "3.1;-2.7", shown as white text on a black box.
            Dim S As String = CStr(Math.Round(XY.X, CoordValueDecimals)) & ";" & Math.Round(XY.Y, CoordValueDecimals).ToString
            DrawTextAboveImage(G, S, P.X + 5, P.Y - TextOffset, F, B, SF, Color.Black)
            G.Dispose()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub DrawFigureCoordinates(ByVal P As Point, ByVal TextOffset As Integer)
        Try
            Dim G As Graphics = Graphics.FromImage(RefFig.Image)
            ' P.X and P.Y are integers, so rounding leaves them unchanged, e.g. a click at
            ' (120,45) shows "120;45".
            Dim S As String = CStr(Math.Round(P.X, CoordValueDecimals)) & ";" & Math.Round(P.Y, CoordValueDecimals).ToString
            DrawTextAboveImage(G, S, P.X + 5, P.Y - TextOffset, F, B, SF, Color.Black)
            G.Dispose()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A 20 px cross, 10 px to each side of the click, in black, drawn on the figure's Image.
    ''' </summary>
    Private Sub DrawCrossHair(ByVal P As Point)
        Try
            Dim G As Graphics = Graphics.FromImage(RefFig.Image)
            Dim CrossPen As New Pen(Color.Black)
            G.DrawLine(CrossPen, P.X - 10, P.Y, P.X + 10, P.Y)
            G.DrawLine(CrossPen, P.X, P.Y - 10, P.X, P.Y + 10)
            CrossPen.Dispose()
            G.Dispose()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overlay for a hovered point cloud: outlines its GraphicsPath with antialiasing and puts its
    ''' name on a white box. Because of the Far alignment, the text's bottom edge sits 15 px below
    ''' the cursor.
    ''' </summary>
    Public Sub DrawGraphicsPathAndObjectProp(ByVal Pc As PointCloud, ByVal e As MouseEventArgs)
        Try
            Dim G As Graphics = Graphics.FromImage(RefFig.Image)
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            'Draw the Path...
            G.DrawPath(Pc.GPLinePen, Pc.GP)
            DrawTextAboveImage(G, Pc.Name, e.X + 5, e.Y + 15, F, Pc.GPTextBrush, SF, Color.White)
            G.Dispose()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same overlay as the point cloud version, using the trace's path, pen and text brush.
    ''' </summary>
    Public Sub DrawGraphicsPathAndObjectProp(ByVal T As Trace, ByVal e As MouseEventArgs)
        Try
            Dim G As Graphics = Graphics.FromImage(RefFig.Image)
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            'Draw the Path...
            G.DrawPath(T.GPLinePen, T.GP)
            DrawTextAboveImage(G, T.Name, e.X + 5, e.Y + 15, F, T.GPTextBrush, SF, Color.White)
            G.Dispose()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawGraphicsPathAndObjectProp(ByVal P As PbPolygon, ByVal e As MouseEventArgs)
        Try
            Dim G As Graphics = Graphics.FromImage(RefFig.Image)
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            'Draw the Path...
            G.DrawPath(P.GPLinePen, P.GP)
            ' Two-line label with the name and MaterialID. The mask is measured over both lines,
            ' and the label sits further from the cursor than the other overlays.
            DrawTextAboveImage(G, "Polygon: " & P.Name & vbNewLine & "    ID: " & P.MaterialID, e.X + 15, e.Y + 20, F, P.GPTextBrush, SF, Color.White)
            G.Dispose()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub



#End Region

#Region "Draw lists"
    Public Sub DrawPointCloud()
        Try
            ' Each cloud goes through DrawTransformedPointCloud, which skips clouds flagged as out
            ' of bounds.
            For Each Pc As PointCloud In RefFig.PointCloudList.List
                DrawTransformedPointCloud(Pc)
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub DrawTraces()
        Try
            For Each T As Trace In RefFig.TraceList.List
                DrawTransformedTrace(T)
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A cloud with PointsOutOfBounds set is skipped entirely. No partial drawing happens.
    ''' </summary>
    Private Sub DrawTransformedPointCloud(ByVal PC As PointCloud)
        Try
            If PC.PointsOutOfBounds = False Then
                For Each P As PointCloudPoint In PC.TransformedPoints
                    DrawPointCloudPoint(P)
                Next
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub


    Private Sub DrawTransformedTrace(ByVal Trace As Trace)
        Try
            ' Lines are drawn before points so markers and names appear on top of the line
            ' segments.
            If Trace.TraceOutOfBounds = False Then
                For Each Line As TraceLine In Trace.TransformedLines
                    DrawLine(Line)
                Next
                For Each P As TracePoint In Trace.TransformedPoints
                    DrawTracePoint(P)
                Next
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub DrawPolygons()
        Try
            For Each P As PbPolygon In RefFig.PolygonList.List
                DrawTransformedPolygon(P)
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Order is fill, then edges, then points, so the fill never covers the outline or markers.
    ''' </summary>
    Private Sub DrawTransformedPolygon(ByVal Polygon As PbPolygon)
        Try

            DrawFillPointFs(Polygon)
            For Each Line As PbPolyLine In Polygon.TransformedLines
                DrawLine(Line)
            Next
            Dim i As Integer
            Dim IsLast As Boolean = False
            For Each P As PbPolyPoint In Polygon.TransformedPoints
                ' i starts at the Integer default of 0, so IsLast becomes True only at index
                ' Count-1, e.g. index 3 of 4 points. That last point's name is drawn 10 px lower.
                If i = Polygon.TransformedPoints.Count - 1 Then IsLast = True
                DrawPolyPoint(P, IsLast)
                i += 1
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike most methods here there is no Try block, so a FillPolygon exception reaches the
    ''' caller.
    ''' </summary>
    Public Sub DrawTransformedBar(ByVal B As BarObject)
        RefGraphics.FillPolygon(B.FaceBrush, B.Bar)
    End Sub

    ''' <summary>
    ''' Iterates TransformedList, not the source list. DrawText handles per-item errors, but errors
    ''' while enumerating propagate because there is no Try here.
    ''' </summary>
    Public Sub DrawTextObjects()
        For Each Txt As TextObject In RefFig.TextList.TransformedList
            DrawText(Txt)
        Next

    End Sub
    ''' <summary>
    ''' No Try block. An exception from any bar stops the loop and goes to the caller.
    ''' </summary>
    Public Sub DrawBars()
        For Each Bar As BarObject In RefFig.BarList.TransformedList
            DrawTransformedBar(Bar)
        Next

    End Sub

#End Region

End Class
