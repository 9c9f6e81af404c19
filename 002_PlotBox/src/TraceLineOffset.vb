Option Explicit On

''' <summary>
''' Lobj and Lout are never cleared, so each call to Offset on the same instance appends to the
''' previous results.
''' </summary>
Public Class PolygonOffset
    Private TOL As Integer = 9
    Public d As Single
    Public LIn As New List(Of Pxyz)
    Public Lobj As New List(Of Pxyz)
    Public Lout As New List(Of Pxyz)

    Public Sub Offset(ByVal PolygonIn As PbPolygon, ByVal D As Single)
        Try
            'Distance
            SetOffsetDistance(D)
            'Load Lobj from the transformed points of the polygon
            CopyPolyPointsToLObj(PolygonIn)
            AdjustLoadedPointsToEnableHandling(PolygonIn)
            'Create the Lout list
            LoadFirstOffsetPointToLout()
            LoadIntermediateOffsetPointsToLout()

            'Shift each of the in lines to create a new line and add the intersectionpoint of the two new lines
            'into a new list of Pxyz.

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub SetOffsetDistance(ByVal Distance As Single)
        Try
            Me.d = Distance
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub CopyPolyPointsToLObj(ByVal P As PbPolygon)
        Try
            For Each Pp As PbPolyPoint In P.TransformedPoints
                Me.Lobj.Add(Pp.ClonePxyz)
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub AdjustLoadedPointsToEnableHandling(ByVal P As PbPolygon)
        Try
            ReversePointOrderOfLobjIfNeeded(P)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub ReversePointOrderOfLobjIfNeeded(ByVal P As PbPolygon)
        Try
            ' Polygons with non-positive area are reversed, so both windings are walked the same
            ' way round and the offset falls on the same side.
            If P.Area <= 0 Then
                Me.Lobj.Reverse()
            End If
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub LoadFirstOffsetPointToLout()
        Try
            'Create the first intersection point between the line from the last to the first point
            'and the line from the first to the second for of the Lobj.
            Dim L1 As Lxyz = CreateLine(Lobj(Lobj.Count - 2), Lobj(Lobj.Count - 1))
            Dim L2 As Lxyz = CreateLine(Lobj(0), Lobj(1))
            Dim L1d As Lxyz = L1.DirectionAtP1(d)
            Dim L1Norm As Lxyz = L1.NormalAtP2(d)
            Dim L2d As Lxyz = L2.DirectionAtP1(d)
            Dim L2Norm As Lxyz = L2.NormalAtP2(d)
            ' A zero-length edge adds no first point, so Lout then starts with the first
            ' intermediate point.
            If L1.Length = 0 Or L2.Length = 0 Then
                Return
            End If
            Dim L1P As Lxyz = LineParallellMove(L1, L1Norm)
            Dim L2P As Lxyz = LineParallellMove(L2, L2Norm)
            Dim P As Pxyz = LinesIntersectionPoint(L1P, L2P)
            Me.Lout.Add(P)

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub LoadIntermediateOffsetPointsToLout()
        Try
            ' i stops at Count-3 so that i+2 is the last index; with fewer than three points,
            ' nothing is added.
            For i As Integer = 0 To Lobj.Count - 3
                Dim L1 As Lxyz = CreateLine(Lobj(i + 0), Lobj(i + 1))
                Dim L2 As Lxyz = CreateLine(Lobj(i + 1), Lobj(i + 2))
                Dim L1d As Lxyz = L1.DirectionAtP1(d)
                Dim L1Norm As Lxyz = L1.NormalAtP2(d)
                Dim L2d As Lxyz = L2.DirectionAtP1(d)
                Dim L2Norm As Lxyz = L2.NormalAtP2(d)
                If L1.Length = 0 Or L2.Length = 0 Then
                    Continue For
                End If
                Dim L1P As Lxyz = LineParallellMove(L1, L1Norm)
                Dim L2P As Lxyz = LineParallellMove(L2, L2Norm)
                Dim P As Pxyz = LinesIntersectionPoint(L1P, L2P)
                Me.Lout.Add(P)
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Function LineParallellMove(ByVal L As Lxyz, ByVal N As Lxyz) As Lxyz
        Dim L2 As New Lxyz
        'Calculate the shift
        Try
            ' The line is shifted by the normal's vector, so it stays parallel at the normal's
            ' length.
            Dim dx As Single = N.P2.X - N.P1.X
            Dim dy As Single = N.P2.Y - N.P1.Y

            L2.P1.X = L.P1.X + dx
            L2.P1.Y = L.P1.Y + dy

            L2.P2.X = L.P2.X + dx
            L2.P2.Y = L.P2.Y + dy

            Return L2
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return L2
        End Try
    End Function

    Private Function LinesIntersectionPoint(ByVal L1 As Lxyz, ByVal L2 As Lxyz) As Pxyz
        Dim P As New Pxyz
        Try
            '1. Differences of the end points of each line
            Dim L1Dx As Single = L1.P1.X - L1.P2.X
            Dim L1Dy As Single = L1.P1.Y - L1.P2.Y
            Dim L2Dx As Single = L2.P1.X - L2.P2.X
            Dim L2Dy As Single = L2.P1.Y - L2.P2.Y
            '2. Find the point where line L1 and L2 intersect, no point if the determinant is zero.
            Dim Det As Single = L1Dx * L2Dy - L1Dy * L2Dx
            ' Parallel lines, such as the edges on either side of a vertex on a straight edge,
            ' meet where the first moved line ends, the moved shared vertex.
            If Math.Round(Det, TOL) = 0 Then Return L1.P2
            Dim DK1 As Single = L1.P1.X * L1.P2.Y - L1.P1.Y * L1.P2.X
            Dim DK2 As Single = L2.P1.X * L2.P2.Y - L2.P1.Y * L2.P2.X
            P.X = (DK1 * L2Dx - DK2 * L1Dx) / Det
            P.Y = (DK1 * L2Dy - DK2 * L1Dy) / Det
            Return P
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return P
        End Try
    End Function

    Private Function CreateLine(ByVal p1 As Pxyz, ByVal p2 As Pxyz) As Lxyz
        Dim L As New Lxyz
        Try
            L.P1 = p1.ClonePxyz
            L.P2 = p2.ClonePxyz
            Return L
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return L
        End Try
    End Function
End Class

''' <summary>
''' An open trace is walked out and back, so the outline goes around both sides and is closed by end
''' caps.
''' </summary>
Public Class TraceLineOffset
    Private TOL As Integer = 6
    Public d As Single
    Public LIn As New List(Of Pxyz)
    Public Lobj As New List(Of Pxyz)
    Public Lout As New List(Of Pxyz)

    Public Sub Offset(ByVal TraceIn As Trace, ByVal D As Single)
        Try
            'Distance
            SetOffsetDistance(D)
            'Load Lin from the trace lines in Trace
            CopyTracePointsToLIn(TraceIn)
            ' A trace whose points all coincide has no direction to offset along, so its outline
            ' is the square of side 2D around that point.
            If LIn.Count = 1 Then
                For Each C As PointF In {New PointF(-D, -D), New PointF(D, -D), New PointF(D, D), New PointF(-D, D)}
                    Lout.Add(New Pxyz(LIn(0).X + C.X, LIn(0).Y + C.Y, 0))
                Next
                Exit Sub
            End If
            LoadLInToLobjForwardAndBackward()
            'Create the Lout list
            LoadFirstOffsetPointToLout()
            LoadIntermediateOffsetPointsToLout()
            LoadLastOffsetPointToLout()

            'Shift each of the in lines to create a new line and add the intersectionpoint of the two new lines
            'into a new list of Pxyz, if the line is parallell just calculate the midpoint between the lines.

            'The last node is in either LOut end or add the last transformed node.

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub SetOffsetDistance(ByVal Distance As Single)
        Try
            Me.d = Distance
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub CopyTracePointsToLIn(ByVal T As Trace)
        Try
            'The use of Object L is an attempt to avoid adding the same point more than once, in x or y
            For Each l As TraceLine In T.TransformedLines
                Dim NewP As New Pxyz With {.X = l.P1.X, .Y = l.P1.Y}
                ' A point is dropped only if it matches the previous point to TOL decimals, so a
                ' trace that returns to an earlier location, such as a closed loop, keeps it.
                If Me.LIn.Skip(Me.LIn.Count - 1).Any(Function(P As Pxyz) R(P.X, TOL) = R(NewP.X, TOL) And R(P.Y, TOL) = R(NewP.Y, TOL)) = False Then
                    Me.LIn.Add(NewP)
                End If
            Next
            'Add the last point also
            Dim NewEndP As New Pxyz With {.X = T.TransformedLines(T.TransformedLines.Count - 1).P2.X,
                                          .Y = T.TransformedLines(T.TransformedLines.Count - 1).P2.Y}
            If Me.LIn.Skip(Me.LIn.Count - 1).Any(Function(P As Pxyz) R(P.X, TOL) = R(NewEndP.X, TOL) And R(P.Y, TOL) = R(NewEndP.Y, TOL)) = False Then
                Me.LIn.Add(NewEndP)
            End If

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub LoadLInToLobjForwardAndBackward()
        Try
            'Add all points forward
            For i As Integer = 0 To LIn.Count - 1
                Me.Lobj.Add(LIn(i).ClonePxyz)
            Next
            'Add all points backwards from second last to the first
            For i As Integer = LIn.Count - 2 To 0 Step -1
                Me.Lobj.Add(LIn(i).ClonePxyz)
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub LoadFirstOffsetPointToLout()
        Try
            Dim L As New Lxyz
            Dim Lm As Lxyz, Ln As Lxyz, dx1 As Single, dy1 As Single, dx2 As Single, dy2 As Single
            Dim P3 As New Pxyz
            ' The search starts at i=0, which is always zero length, and looks for the first point
            ' distinct from Lobj(0). Offset has already handled a trace with no such point.
            For i As Integer = 0 To 10000
                L = CreateLine(Lobj(0), Lobj(i))
                If L.Length <> 0 Then
                    Exit For
                End If
            Next
            Lm = L.DirectionAtP1(d)
            Ln = Lm.NormalAtP2(d)
            dx1 = Lm.P2.X - Lm.P1.X
            dy1 = Lm.P2.Y - Lm.P1.Y
            dx2 = Ln.P2.X - Ln.P1.X
            dy2 = Ln.P2.Y - Ln.P1.Y
            ' The start cap point is the first trace point plus the vectors of Lm and Ln.
            P3.X = L.P1.X + dx1 + dx2
            P3.Y = L.P1.Y + dy1 + dy2
            Me.Lout.Add(P3)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub LoadIntermediateOffsetPointsToLout()
        Try
            For i As Integer = 0 To Lobj.Count - 3
                Dim L1 As Lxyz = CreateLine(Lobj(i + 0), Lobj(i + 1))
                Dim L2 As Lxyz = CreateLine(Lobj(i + 1), Lobj(i + 2))
                Dim L1d As Lxyz = L1.DirectionAtP1(d)
                Dim L1Norm As Lxyz = L1.NormalAtP2(d)
                Dim L2d As Lxyz = L2.DirectionAtP1(d)
                Dim L2Norm As Lxyz = L2.NormalAtP2(d)
                If L1.Length = 0 Or L2.Length = 0 Then
                    Continue For
                End If
                'Handle lines that are opposite and coincude
                If LinesAreOpposite(L1, L2) Then
                    Dim Lm As New Lxyz
                    Dim Ln As New Lxyz
                    Lm = L1Norm.NormalAtP2(d)
                    Dim dx1 As Single = Lm.P2.X - Lm.P1.X
                    Dim dy1 As Single = Lm.P2.Y - Lm.P1.Y
                    ' The first corner is pulled back along the first normal's normal, and the
                    ' second is pushed forward along the second normal's normal.
                    L1Norm.P2.X -= dx1
                    L1Norm.P2.Y -= dy1
                    Lout.Add(L1Norm.P2)
                    ' The second corner is at the turn as well, which is P1 of L2, not its far end.
                    L2Norm = L2.NormalAtP1(d)
                    Ln = L2Norm.NormalAtP2(d)
                    Dim dx2 As Single = Ln.P2.X - Ln.P1.X
                    Dim dy2 As Single = Ln.P2.Y - Ln.P1.Y
                    L2Norm.P2.X += dx2
                    L2Norm.P2.Y += dy2
                    Lout.Add(L2Norm.P2)
                ElseIf LinesAreParallell(L1Norm, L2Norm) Then
                    'Handle the double line by adding just the outer pont and ignore the inner
                    Lout.Add(L2Norm.P2)
                Else
                    'Handle normal lines
                    Dim L1P As Lxyz = LineParallellMove(L1, L1Norm)
                    Dim L2P As Lxyz = LineParallellMove(L2, L2Norm)
                    Dim P As Pxyz = LinesIntersectionPoint(L1P, L2P)
                    Me.Lout.Add(P)
                End If
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub LoadLastOffsetPointToLout()
        Try
            Dim L As New Lxyz
            Dim Lm As Lxyz, Ln As Lxyz, dx1 As Single, dy1 As Single, dx2 As Single, dy2 As Single
            Dim P3 As New Pxyz
            For i As Integer = 0 To 1000
                ' Searches backwards from the last point for a distinct one.
                L = CreateLine(Lobj(Lobj.Count - 2 - i), Lobj(Lobj.Count - 1))
                If L.Length <> 0 Then
                    Exit For
                End If
            Next
            Lm = L.NormalAtP2(d)
            Ln = Lm.NormalAtP2(d)
            dx1 = Lm.P2.X - Lm.P1.X
            dy1 = Lm.P2.Y - Lm.P1.Y
            dx2 = Ln.P2.X - Ln.P1.X
            dy2 = Ln.P2.Y - Ln.P1.Y
            ' The end cap subtracts Ln where the start cap adds it, so the cap turns the opposite
            ' way.
            P3.X = L.P2.X + dx1 - dx2
            P3.Y = L.P2.Y + dy1 - dy2
            Me.Lout.Add(P3)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Function CreateLine(ByVal p1 As Pxyz, ByVal p2 As Pxyz) As Lxyz
        Dim L As New Lxyz
        Try
            L.P1 = p1.ClonePxyz
            L.P2 = p2.ClonePxyz
            Return L
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return L
        End Try
    End Function

    Private Function LineParallellMove(ByVal L As Lxyz, ByVal N As Lxyz) As Lxyz
        Dim L2 As New Lxyz
        'Calculate the shift
        Try
            Dim dx As Single = N.P2.X - N.P1.X
            Dim dy As Single = N.P2.Y - N.P1.Y

            L2.P1.X = L.P1.X + dx
            L2.P1.Y = L.P1.Y + dy

            L2.P2.X = L.P2.X + dx
            L2.P2.Y = L.P2.Y + dy

            Return L2
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return L2
        End Try
    End Function

    Private Function LinesAreParallell(ByVal L1 As Lxyz, ByVal L2 As Lxyz) As Boolean
        Try
            '1. Differences of the end points of each line
            Dim L1Dx As Single = L1.P1.X - L1.P2.X
            Dim L1Dy As Single = L1.P1.Y - L1.P2.Y
            Dim L2Dx As Single = L2.P1.X - L2.P2.X
            Dim L2Dy As Single = L2.P1.Y - L2.P2.Y
            '2. The lines are parallell when the determinant is zero
            Dim Det As Single = L1Dx * L2Dy - L1Dy * L2Dx
            ' Rounds to 3 decimals, which is looser than TOL.
            If R(Det, 3) = 0 Then Return True
            Return False
        Catch ex As Exception
            ' On an exception this falls through and returns the default False.
            ErrorMessageBox(ex)
        End Try
    End Function

    Private Function LinesIntersectionPoint(ByVal L1 As Lxyz, ByVal L2 As Lxyz) As Pxyz
        Dim P As New Pxyz
        Try
            '1. Differences of the end points of each line
            Dim L1Dx As Single = L1.P1.X - L1.P2.X
            Dim L1Dy As Single = L1.P1.Y - L1.P2.Y
            Dim L2Dx As Single = L2.P1.X - L2.P2.X
            Dim L2Dy As Single = L2.P1.Y - L2.P2.Y
            '2. Find the point where line L1 and L2 intersect, no point if the determinant is zero.
            Dim Det As Single = L1Dx * L2Dy - L1Dy * L2Dx
            If Math.Round(Det, TOL) = 0 Then Return P
            Dim DK1 As Single = L1.P1.X * L1.P2.Y - L1.P1.Y * L1.P2.X
            Dim DK2 As Single = L2.P1.X * L2.P2.Y - L2.P1.Y * L2.P2.X
            P.X = (DK1 * L2Dx - DK2 * L1Dx) / Det
            P.Y = (DK1 * L2Dy - DK2 * L1Dy) / Det
            Return P
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return P
        End Try
    End Function

    Private Function LinesAreOpposite(ByVal L1 As Lxyz, ByVal L2 As Lxyz) As Boolean
        Try
            'If both Deltax and Deltay are opposite in sign the lines are opposite
            Dim L1dx As Single = L1.P2.X - L1.P1.X
            Dim L2dx As Single = L2.P2.X - L2.P1.X
            Dim L1dy As Single = L1.P2.Y - L1.P1.Y
            Dim L2dy As Single = L2.P2.Y - L2.P1.Y
            ' Opposite means equal length and reversed direction: (1,0) and (-1,0) qualify, but
            ' (1,0) and (-2,0) do not.
            If R(L1dx + L2dx) = 0 And R(L1dy + L2dy) = 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Integer.MinValue marks that no digit count was given, and TOL is used instead.
    ''' </summary>
    Private Function R(ByVal Val As Single, Optional ByVal T As Integer = Integer.MinValue) As Single
        If T = Integer.MinValue Then
            Return CSng(Math.Round(Val, TOL))
        Else
            Return CSng(Math.Round(Val, T))
        End If
    End Function
End Class
