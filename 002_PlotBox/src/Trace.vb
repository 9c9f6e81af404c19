' Clips a plotted trace against a polygon of axis bounds and builds a GraphicsPath around what is
' left. CutTransformedTraceWithAxisBounds inserts a crossing point wherever a segment between
' neighbouring TransformedPoints meets a bound edge. It also inserts the same point, mapped back
' through the stored Transformation, into Points at the same index. It then drops outside points
' that are not crossings and records whether any point is left inside. CreateGraphicsPath adds to
' GP either a closed figure from TraceLineOffset or, for a lone point, a small circle. Style
' properties keep a private copy and push each change into every item of Points or
' TransformedLines, and errors are passed to ErrorMessageBox rather than thrown.
Imports System.Drawing.Drawing2D

Public Class Trace
    Implements IDisposable
    ''' <summary>
    ''' Supplies the line intersection, the range test and the out-of-bounds marking that the
    ''' clipping steps rely on.
    ''' </summary>
    Public Geometric As New Geometric
    Public Name As String
    ''' <summary>
    ''' Points holds axis coordinates: inserted crossings are converted back through RefTrans before
    ''' they go in here.
    ''' </summary>
    Public Points As New List(Of TracePoint)
    ''' <summary>
    ''' The list that clipping works on; crossings are inserted here and outside points removed from
    ''' here.
    ''' </summary>
    Public TransformedPoints As New List(Of TracePoint)
    Public TransformedLines As New List(Of TraceLine)
    ''' <summary>
    ''' Set by SetTraceOutOfBounds; while True, CreateGraphicsPath skips the offset figure.
    ''' </summary>
    Public TraceOutOfBounds As Boolean
    Public WillMakePath As Boolean
    ''' <summary>
    ''' CreateGraphicsPath only appends figures to GP, so each call adds to what earlier calls left.
    ''' </summary>
    Public GP As New GraphicsPath
    Public GPLinePen As Pen
    Public GPTextBrush As SolidBrush
    Public ClipTraceWithAxesBounds As Boolean
    ''' <summary>
    ''' Replaced by the Transformation passed to the constructor; used to map inserted crossings
    ''' back to axis coordinates.
    ''' </summary>
    Private RefTrans As New Transformation
    Private LocalTraceWidth As Decimal
    Private LocalTraceLineColor As Color
    Private LocalTracePointMarkerColor As Color
    Private LocalTracePointNameColor As Color
    Private LocalTraceNormalColor As Color
    Private LocalTraceDashStyle As DashStyle
    Private LocalTraceShowPointName As Boolean
    Private LocalTraceShowPointMarker As Boolean
    Private LocalTraceShowLines As Boolean
    Private TraceGPOffset As Integer
    Private LocalGPPenColor As Color
    Private LocalGPPenWidth As Integer
    Private LocalGPDashStyle As DashStyle
    ''' <summary>
    ''' The number of decimal places R rounds to when a new crossing is compared with existing
    ''' points.
    ''' </summary>
    Private TOL As Integer = 3
    ''' <summary>
    ''' ClearLists runs SetMySettings, so every default is in place before the constructor returns.
    ''' </summary>
    Sub New(ByVal Trans As Transformation)
        Try
            RefTrans = Trans
            TransformedLines.Clear()
            ClearLists()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The Show and Lines setters called here loop over Points and TransformedLines, which are
    ''' still empty during construction, so only the private fields change.
    ''' </summary>
    Private Sub SetMySettings()
        Try
            Name = "Trace"
            TraceGPOffset = 2
            WillMakePath = True
            ' The path pen starts opaque white, width 2, solid, matching the LocalGP fields, so
            ' the GP properties read back what the pen holds.
            GPLinePen = New Pen(Color.FromArgb(255, 255, 255, 255))
            GPTextBrush = New SolidBrush(Color.FromArgb(255, 0, 0, 0))
            LocalGPPenColor = Color.FromArgb(255, 255, 255, 255)
            LocalGPPenWidth = 2
            LocalGPDashStyle = Drawing2D.DashStyle.Solid
            GPLinePen.Width = LocalGPPenWidth
            GPLinePen.DashStyle = LocalGPDashStyle
            ClipTraceWithAxesBounds = True
            TraceOutOfBounds = False
            ShowPointNames = False
            ShowPointMarkers = False
            TraceShowLines = True
            LocalTraceDashStyle = Drawing2D.DashStyle.Solid
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub ClearLists()
        Try
            SetMySettings()
            Points.Clear()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The order matters: crossings are inserted first, so the points where the trace meets the
    ''' bounds exist before outside points are removed. Removal reads the PointOutSideBounds flags
    ''' as they stand after the Geometric call, and SetTraceOutOfBounds reads whatever survives.
    ''' </summary>
    Public Sub CutTransformedTraceWithAxisBounds(ByVal B As AxesBounds)
        Try
            FindAndAddBoundTraceSegmentIntersectToTrace(B)
            Geometric.MarkTracePointsOutOfBounds(Me, B)
            RemoveOutsideTracePoints()
            SetTraceOutOfBounds()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Public Sub CreateGraphicsPath()
        Try
            ' And does not short-circuit, so all three tests are evaluated every time.
            If Not TraceOutOfBounds And TransformedLines.Count > 0 And WillMakePath Then
                Dim LO As New TraceLineOffset
                ' Offset fills LO.Lout from this trace and TraceGPOffset (2 by default); only X
                ' and Y of each Pxyz are used below, and Z is dropped.
                LO.Offset(Me, TraceGPOffset)
                ' A VB array bound is the last index, so Count - 1 gives exactly Count elements.
                Dim OffsetPntsPtF(LO.Lout.Count - 1) As PointF
                Dim Indx As Integer = 0
                For Each P As Pxyz In LO.Lout
                    OffsetPntsPtF(Indx).X = P.X
                    OffsetPntsPtF(Indx).Y = P.Y
                    Indx += 1
                Next
                GP.AddLines(OffsetPntsPtF)
                ' Closing joins the last offset point back to the first, so the figure encloses
                ' the trace.
                GP.CloseFigure()
            ElseIf TransformedLines.Count = 0 And TransformedPoints.Count = 1 Then ' there is only 1 point
                Dim E As New Rectangle
                ' Rectangle fields are Integer, so the Single coordinates are rounded on
                ' assignment. A point at (100, 50) with offset 2 gives the square (98, 48, 4, 4),
                ' a circle of diameter 4 centred on the point.
                E.X = TransformedPoints(0).X - TraceGPOffset
                E.Y = TransformedPoints(0).Y - TraceGPOffset
                E.Width = TraceGPOffset * 2
                E.Height = TraceGPOffset * 2
                GP.AddArc(E, 0, 360)
                GP.CloseFigure()
            End If

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Walking from the end means RemoveAt never shifts an item still to be visited. Crossing
    ''' points stay even when flagged outside, and only TransformedPoints is changed; Points keeps
    ''' its entries.
    ''' </summary>
    Private Sub RemoveOutsideTracePoints()
        Try
            With TransformedPoints
                For Ic As Integer = .Count - 1 To 0 Step -1
                    If .Item(Ic).PointOutSideBounds And Not .Item(Ic).IsBoundCrossPoint Then
                        .RemoveAt(Ic)

                    End If
                Next
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' For each segment the two working lists are reused and cleared, so crossings from one segment
    ''' never reach another.
    ''' </summary>
    Public Sub FindAndAddBoundTraceSegmentIntersectToTrace(ByVal Bounds As AxesBounds)
        Try
            Dim CrossingPoints As New List(Of TraceClipPoint)
            Dim LiBjCrossPoints As New List(Of Pxyz)
            ' Each pair of neighbouring points is one segment. With fewer than two points there
            ' are no segments. The last segment goes first, so crossings inserted after point i
            ' leave the segments still to be searched where they were.
            For i As Integer = TransformedPoints.Count - 2 To 0 Step -1
                LiBjCrossPoints.Clear()
                CrossingPoints.Clear()
                FindAllBoundLineCrossingsForLiStoreInLiBjCrossPoints(i, Bounds, LiBjCrossPoints)
                AddLiBjCrossPointsPlusDataToCrossingPoints(i, LiBjCrossPoints, CrossingPoints)
                SortCrossingPointsByDistance(CrossingPoints)
                InsertCrossingPointsInTrace(i, CrossingPoints)
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Bound edges run from Bounds.Points(j) to Bounds.Points(j + 1) only. The edge from the last
    ''' point back to the first is tested only if the list repeats its first point at the end; for
    ''' example, five points closing a rectangle give four edges.
    ''' </summary>
    Private Sub FindAllBoundLineCrossingsForLiStoreInLiBjCrossPoints(ByVal i As Integer, ByVal Bounds As AxesBounds, ByRef LiBjCrossPoints As List(Of Pxyz))
        Try
            Dim Li As New Lxyz
            Li = Li.GetLxyzFrom2Pxyz(TransformedPoints(i), TransformedPoints(i + 1)) ' first line is between points i and i+1
            For j As Integer = 0 To Bounds.Points.Count - 2
                Dim Lj As New Lxyz
                Dim Fij As New Pxyz
                Lj = Lj.GetLxyzFrom2Pxyz(Bounds.Points(j), Bounds.Points(j + 1)) ' the second line for which we need to find crossings and see if they lie between the 2 points of line Lj
                ' Fij is kept only when CheckIfPointIsInsideLimPoints accepts it against the end
                ' points of both Lj and Li.
                Fij = Geometric.GetLineLineIntersectionPoint(Li, Lj)
                If Geometric.CheckIfPointIsInsideLimPoints(Fij, Lj.P1, Lj.P2, Li.P1, Li.P2) Then
                    LiBjCrossPoints.Add(Fij)
                End If
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each crossing is wrapped with the segment index and its distance from the segment's start
    ''' point, which is the sort key.
    ''' </summary>
    Private Sub AddLiBjCrossPointsPlusDataToCrossingPoints(ByVal i As Integer, ByVal LiBjCrossPoints As List(Of Pxyz), ByRef CrossingPoints As List(Of TraceClipPoint))
        Try
            For Each rPxyz As Pxyz In LiBjCrossPoints
                Dim S As New TraceClipPoint
                S.Point = rPxyz.ClonePxyz
                S.RefPointIndex = i
                ' Plain X-Y distance, with Z ignored: a start at (0, 0) and a crossing at (3, 4)
                ' give 5.
                S.RefPointDistance = (((TransformedPoints(i).X - rPxyz.X) ^ 2) + ((TransformedPoints(i).Y - rPxyz.Y) ^ 2)) ^ 0.5
                CrossingPoints.Add(S)
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub SortCrossingPointsByDistance(ByRef CrossingPoints As List(Of TraceClipPoint))
        Try
            ' Sorting farthest-first is what lets InsertCrossingPointsInTrace lay the crossings
            ' out in order along the segment.
            CrossingPoints.Sort(AddressOf CompareCrossingPointsByRefDistance)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each crossing goes in at i + 1, in front of the one inserted before it. After the
    ''' farthest-first sort, distances 12 then 5 end up as point i, the 5 crossing, the 12 crossing,
    ''' point i + 1. Points receives the same insert, so it must hold at least i + 1 items.
    ''' </summary>
    Private Sub InsertCrossingPointsInTrace(ByVal i As Integer, ByVal CrossingPoints As List(Of TraceClipPoint))
        Try
            Dim Ic As Integer = 0
            For Each J As TraceClipPoint In CrossingPoints
                Dim M As New TracePoint
                ' The clone carries point i's Z, styles and visibility flags into the crossing; X,
                ' Y and the flags are overwritten next.
                M = TransformedPoints.Item(i).CloneTracePoint
                M.X = J.Point.X
                M.Y = J.Point.Y
                M.IsBoundCrossPoint = True
                'Tracepoint geometrical values istances are equal to the segmnt IC is positioned between 
                M.Name = "CP" & J.RefPointIndex.ToString & "," & Ic.ToString

                ' Together with IsBoundCrossPoint, this keeps the crossing through
                ' RemoveOutsideTracePoints.
                M.PointOutSideBounds = False
                ' A crossing that matches an existing point to TOL decimal places, the tolerance
                ' the crossings are found with, is skipped, which avoids duplicates where a trace
                ' point lies on a bound.
                If Not (TransformedPoints.Exists(Function(x) R(x.X) = R(M.X) And R(x.Y) = R(M.Y))) Then
                    TransformedPoints.Insert(i + 1, M)
                    ' Inserting at the same index keeps Points in step with TransformedPoints for
                    ' every crossing added.
                    Points.Insert(i + 1, RefTrans.TracePointToAxis(M))
                    Ic += 1
                End If
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returning D2 minus D1 sorts larger distances first: for 5 and 12 the result is 7, so the 5
    ''' crossing comes after. Distances within about half a unit round to 0 and compare equal, and
    ''' List.Sort does not keep the order of equal items.
    ''' </summary>
    Private Shared Function CompareCrossingPointsByRefDistance(ByVal D1 As TraceClipPoint, ByVal D2 As TraceClipPoint) As Integer
        Return Math.Round((D2.RefPointDistance - D1.RefPointDistance), 0)
    End Function
    ''' <summary>
    ''' The trace counts as out of bounds when no remaining point is flagged inside; an empty list
    ''' also gives True.
    ''' </summary>
    Private Sub SetTraceOutOfBounds()
        Try
            Dim Count As Integer = 0
            For Each Point As TracePoint In TransformedPoints
                If Not Point.PointOutSideBounds Then
                    Count += 1
                End If
            Next
            If Count = 0 Or TransformedPoints.Count = 0 Then
                TraceOutOfBounds = True
            Else
                TraceOutOfBounds = False
            End If
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Function R(ByVal V As Single) As Single
        ' Rounds through Double and back to Single; with TOL 3, 12.34567 becomes 12.346.
        Return Math.Round(V, TOL)
    End Function

    ''' <summary>
    ''' Each style setter stores the value and then pushes it into every item already in the list.
    ''' Items added later do not get it unless the setter runs again; names and markers go to
    ''' Points, and line settings go to TransformedLines.
    ''' </summary>
    Public Property ShowPointNames() As Boolean
        Get
            Return LocalTraceShowPointName
        End Get
        Set(value As Boolean)
            LocalTraceShowPointName = value
            UpdateListTraceShowPointName()
        End Set
    End Property
    Public Property ShowPointMarkers() As Boolean
        Get
            Return LocalTraceShowPointMarker
        End Get
        Set(value As Boolean)
            LocalTraceShowPointMarker = value
            UpdateListTraceShowPointMarker()
        End Set
    End Property
    Public Property TraceShowLines() As Boolean
        Get
            Return LocalTraceShowLines
        End Get
        Set(value As Boolean)
            LocalTraceShowLines = value
            UpdateListTraceShowLines()
        End Set
    End Property
    Public Property TraceLineWidth() As Decimal
        Get
            Return LocalTraceWidth
        End Get
        Set(value As Decimal)
            LocalTraceWidth = value
            UpdateListLineWidths()
        End Set
    End Property
    Public Property TraceDashStyle() As DashStyle
        Get
            Return LocalTraceDashStyle
        End Get
        Set(value As DashStyle)
            LocalTraceDashStyle = value
            UpdateListDashStyle()
        End Set
    End Property
    Private Sub UpdateListLineColors()
        Try
            With TransformedLines
                For Each L As TraceLine In TransformedLines
                    L.PenColor = LocalTraceLineColor
                Next
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub UpdateListDashStyle()
        Try
            With TransformedLines
                For Each L As TraceLine In TransformedLines
                    L.PenDashStyle = LocalTraceDashStyle
                Next
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub UpdateListPointNameColors()
        Try
            With Points
                For Each P As TracePoint In Points
                    P.NameColor = LocalTracePointNameColor
                Next
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub UpdateListPointMarkerColors()
        Try
            With Points
                For Each P As tracePoint In Points
                    P.MarkerColor = LocalTracePointMarkerColor
                Next
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub UpdateListLineWidths()
        Try
            With TransformedLines
                For Each L As TraceLine In TransformedLines
                    L.PenWidth = LocalTraceWidth
                Next
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub UpdateListTraceShowPointName()
        Try
            With Points
                For Each P As TracePoint In Points
                    P.NameWillBeDrawn = LocalTraceShowPointName
                Next
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub UpdateListTraceShowPointMarker()
        Try
            With Points
                For Each P As TracePoint In Points
                    P.MarkerWillBeDrawn = LocalTraceShowPointMarker
                Next
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub UpdateListTraceShowLines()
        Try
            With TransformedLines
                For Each L As TraceLine In TransformedLines
                    L.LineWillBeDrawn = LocalTraceShowLines
                Next
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Public Property TraceLineColor() As Color
        Get
            Return LocalTraceLineColor
        End Get
        Set(value As Color)
            LocalTraceLineColor = value
            UpdateListLineColors()
        End Set
    End Property
    Public Property TracePointNameColor() As Color
        Get
            Return LocalTracePointNameColor
        End Get
        Set(value As Color)
            LocalTracePointNameColor = value
            UpdateListPointNameColors()
        End Set
    End Property
    ''' <summary>
    ''' The GP pen properties write straight into GPLinePen, so the pen used for the path always
    ''' matches what the getters return.
    ''' </summary>
    Public Property GPPenColor() As Color
        Get
            Return LocalGPPenColor
        End Get
        Set(value As Color)
            LocalGPPenColor = value
            GPLinePen.Color = LocalGPPenColor
        End Set
    End Property
    Public Property GPPenWidth() As Integer
        Get
            Return LocalGPPenWidth
        End Get
        Set(value As Integer)
            LocalGPPenWidth = value
            GPLinePen.Width = LocalGPPenWidth
        End Set
    End Property
    Public Property GPPenDashStyle() As DashStyle
        Get
            Return LocalGPDashStyle
        End Get
        Set(value As DashStyle)
            LocalGPDashStyle = value
            GPLinePen.DashStyle = LocalGPDashStyle
        End Set
    End Property
    ''' <summary>
    ''' Guards Dispose so that a second call does not dispose the path, pen and brush again.
    ''' </summary>
    Private disposedValue As Boolean
    ''' <summary>
    ''' The path, pen and brush are disposed whether disposing is True or False.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Me.GP.Dispose()
            Me.GPLinePen.Dispose()
            Me.GPTextBrush.Dispose()
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
End Class
