''' <summary>
''' Geometry helpers for clipping a plot to an AxesBounds window. They intersect lines with the
''' determinant formula, test points against rectangles, and flag trace lines and points that fall
''' outside the window. Every comparison first rounds both sides to TOL decimals, so a value within
''' rounding of a bound counts as on it; for example, 1.0004 rounds to 1.000 and equals xMax = 1.
''' The Mark routines write flags onto Trace and PointCloud objects. Point marking keeps the
''' transformed and original point lists in step by index.
''' </summary>
Public Class Geometric
    ''' <summary>
    ''' Number of decimals passed to Math.Round by every comparison helper here.
    ''' </summary>
    Const TOL As Integer = 3
    ''' <summary>
    ''' Treats L1 and L2 as infinite lines, so the result may lie outside both segments. For
    ''' example, (0,0)-(2,2) with (0,2)-(2,0) gives Denominator -8, a first numerator term of 0 and
    ''' a second of -4, so X = -8 / -8 = 1 and Y = 1.
    ''' </summary>
    Public Function GetLineLineIntersectionPoint(ByVal L1 As Lxyz, ByVal L2 As Lxyz) As Pxyz

        Dim IP As New Pxyz
        Try
            Dim x0 As Single = L1.P1.X
            Dim y0 As Single = L1.P1.Y
            Dim x1 As Single = L1.P2.X
            Dim y1 As Single = L1.P2.Y
            Dim x2 As Single = L2.P1.X
            Dim y2 As Single = L2.P1.Y
            Dim x3 As Single = L2.P2.X
            Dim y3 As Single = L2.P2.Y

            Dim LxPart As Single
            Dim LyPart As Single
            Dim Denominator As Single
            LxPart = (x0 - x1)
            LyPart = (y0 - y1)

            Dim rxPart As Single
            Dim ryPart As Single

            rxPart = (x2 - x3)
            ryPart = (y2 - y3)

            ' This is the cross product of the two direction vectors, which is zero when the lines
            ' are parallel.
            Denominator = (x0 - x1) * (y2 - y3) - (y0 - y1) * (x2 - x3)
            ' Rounding to TOL means any denominator whose size is below 0.0005 is handled as
            ' parallel.
            If (R(Denominator) = 0) Then
                ' With a zero denominator, this branch is taken when both products are zero, as
                ' for two horizontal or two vertical lines, and then no message is shown.
                If LxPart * ryPart = 0 And LyPart * rxPart = 0 Then
                    'L1 And L2 are the same line
                Else
                    'L1 And L2 = parallells
                    MsgBox("Lines are parallell!")
                End If
            End If

            ' Single division does not throw on a zero denominator, so parallel lines yield
            ' Infinity or NaN coordinates instead of reaching the Catch.
            IP.X = ((x0 * y1 - y0 * x1) * rxPart - LxPart * (x2 * y3 - y2 * x3)) / Denominator
            IP.Y = ((x0 * y1 - y0 * x1) * ryPart - LyPart * (x2 * y3 - y2 * x3)) / Denominator
            Return IP
        Catch ex As Exception
            ErrorMessageBox(ex)
            ' Returns whatever IP holds so far, starting from a new Pxyz.
            Return IP
        End Try

    End Function

    ''' <summary>
    ''' Uses the same formula as GetLineLineIntersectionPoint, with one line through P1 and P2 and
    ''' the other through P3 and P4. Every zero denominator gets the parallel message here, with no
    ''' separate collinear case.
    ''' </summary>
    Public Function GetIntersectionPointBy4Points(ByVal P1 As Pxyz, ByVal P2 As Pxyz, ByVal P3 As Pxyz, ByVal P4 As Pxyz) As Pxyz
        'Enligt Plenum 1, LAB Matte1c

        Dim IP As New Pxyz
        Try
            Dim x0 As Single = P1.X
            Dim y0 As Single = P1.Y
            Dim x1 As Single = P2.X
            Dim y1 As Single = P2.Y
            Dim x2 As Single = P3.X
            Dim y2 As Single = P3.Y
            Dim x3 As Single = P4.X
            Dim y3 As Single = P4.Y

            Dim LxPart As Single = (x0 - x1)
            Dim LyPart As Single = (y0 - y1)
            Dim rxPart As Single = (x2 - x3)
            Dim ryPart As Single = (y2 - y3)
            Dim Denominator As Single
            Denominator = (x0 - x1) * (y2 - y3) - (y0 - y1) * (x2 - x3)

            If (R(Denominator) = 0) Then
                MsgBox("GetIntersectionPointBy4Points: Lines are parallell! They do not cross eachother")
            End If

            IP.X = ((x0 * y1 - y0 * x1) * rxPart - LxPart * (x2 * y3 - y2 * x3)) / Denominator
            IP.Y = ((x0 * y1 - y0 * x1) * ryPart - LyPart * (x2 * y3 - y2 * x3)) / Denominator
            Return IP
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return IP
        End Try
    End Function

    ''' <summary>
    ''' The test is inclusive after rounding. When it fails, no Return runs, so the function gives
    ''' the Boolean default of False.
    ''' </summary>
    Public Function CheckIfPointIsInsideBounds(ByVal P As Pxyz, ByVal B As AxesBounds) As Boolean

        'Check If Between Boundes P4 and P3
        Try
            If D1IsMoreOrEqualToD2(P.X, B.xMin) And D1IsMoreOrEqualToD2(B.xMax, P.X) And D1IsMoreOrEqualToD2(P.Y, B.yMin) And D1IsMoreOrEqualToD2(B.yMax, P.Y) Then
                Return True
            End If
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' These TracePoint and PointCloudPoint overloads apply the same inclusive rounded test as
    ''' CheckIfPointIsInsideBounds, so the Mark routines can pass their own point types.
    ''' </summary>
    Public Function CheckIfPointIsInsideAxisBounds(ByVal P As TracePoint, ByVal B As AxesBounds) As Boolean
        Try
            If D1IsMoreOrEqualToD2(P.X, B.xMin) And D1IsMoreOrEqualToD2(B.xMax, P.X) And D1IsMoreOrEqualToD2(B.yMax, P.Y) And D1IsMoreOrEqualToD2(P.Y, B.yMin) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ErrorMessageBox(ex)
            Return False
        End Try
    End Function

    Public Function CheckIfPointIsInsideAxisBounds(ByVal P As PointCloudPoint, ByVal B As AxesBounds) As Boolean
        Try
            If D1IsMoreOrEqualToD2(P.X, B.xMin) And D1IsMoreOrEqualToD2(B.xMax, P.X) And D1IsMoreOrEqualToD2(B.yMax, P.Y) And D1IsMoreOrEqualToD2(P.Y, B.yMin) Then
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
    ''' Inclusive after rounding, so P may lie on the edge of either bounding box. A horizontal or
    ''' vertical segment, such as an axis bound, has a zero-width box that P must lie on.
    ''' </summary>
    Public Function CheckIfPointIsInsideLimPoints(ByVal P As Pxyz, ByVal L1P1 As Pxyz, ByVal L1P2 As Pxyz, ByVal L2P1 As Pxyz, ByVal L2P2 As Pxyz) As Boolean

        'Check If Between Boundes P4 and P3 ; P1 and P2
        Try
            ' Sorting each segment's coordinates into min and max makes the test independent of
            ' which end point comes first.
            Dim x0 As Single = Math.Min(L1P1.X, L1P2.X)
            Dim x1 As Single = Math.Max(L1P1.X, L1P2.X)
            Dim y0 As Single = Math.Min(L1P1.Y, L1P2.Y)
            Dim y1 As Single = Math.Max(L1P1.Y, L1P2.Y)
            Dim x2 As Single = Math.Min(L2P1.X, L2P2.X)
            Dim x3 As Single = Math.Max(L2P1.X, L2P2.X)
            Dim y2 As Single = Math.Min(L2P1.Y, L2P2.Y)
            Dim y3 As Single = Math.Max(L2P1.Y, L2P2.Y)

            ' P must first lie within L1's bounding box, then within L2's. For the intersection of
            ' the two lines through these segments, True means the crossing lies on both segments.
            ' NaN or Infinity coordinates from parallel lines fail the comparisons and give False.
            If (D1IsMoreOrEqualToD2(x1, P.X) And D1IsMoreOrEqualToD2(P.X, x0)) = False Or (D1IsMoreOrEqualToD2(y1, P.Y) And D1IsMoreOrEqualToD2(P.Y, y0)) = False Then
                Return False
            Else
                If (D1IsMoreOrEqualToD2(x3, P.X) And D1IsMoreOrEqualToD2(P.X, x2)) = False Or (D1IsMoreOrEqualToD2(y3, P.Y) And D1IsMoreOrEqualToD2(P.Y, y2)) = False Then
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads flags set by MarkIfLineP1OutOfBounds and MarkIfLineP2OutOfBounds, so those must run
    ''' first. A segment with both ends outside can still cross the window, as (-1,0.5)-(2,0.5) does
    ''' over unit bounds, so True only means neither end is inside.
    ''' </summary>
    Private Function LineIsCompletelyOutOfBounds(ByVal TL As TraceLine) As Boolean
        Try
            If TL.P1OutsideBounds And TL.P2OutsideBounds Then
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
    ''' Sets both end-point flags on every transformed line of the trace, overwriting earlier flags
    ''' in either direction.
    ''' </summary>
    Public Sub MarkTraceLinesOutOfBounds(ByRef RefT As Trace, ByVal B As AxesBounds)
        Try
            For Each t As TraceLine In RefT.TransformedLines
                MarkIfLineP1OutOfBounds(t, B)
                MarkIfLineP2OutOfBounds(t, B)
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub MarkIfLineP1OutOfBounds(ByVal TraceLine As TraceLine, ByVal B As AxesBounds)
        Try
            With TraceLine
                ' Strict comparisons keep a point lying exactly on a bound (after rounding)
                ' inside, which matches the inclusive point tests. For example, X = 1.0004 against
                ' xMax = 1 is not flagged.
                If (D1IsMoreThenD2(B.xMin, .P1.X) Or D1IsMoreThenD2(.P1.X, B.xMax) _
                Or D1IsMoreThenD2(B.yMin, .P1.Y) Or D1IsMoreThenD2(.P1.Y, B.yMax)) Then
                    .P1OutsideBounds = True
                Else
                    .P1OutsideBounds = False
                End If
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub MarkIfLineP2OutOfBounds(ByVal TraceLine As TraceLine, ByVal B As AxesBounds)
        Try
            With TraceLine

                If (D1IsMoreThenD2(B.xMin, .P2.X) Or D1IsMoreThenD2(.P2.X, B.xMax) _
                Or D1IsMoreThenD2(B.yMin, .P2.Y) Or D1IsMoreThenD2(.P2.Y, B.yMax)) Then
                    .P2OutsideBounds = True
                Else
                    .P2OutsideBounds = False
                End If
            End With
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tests transformed coordinates but writes the result to both TransformedPoints and Points at
    ''' the same index, so Points must have at least as many items in the same order. An index error
    ''' stops the loop, leaving later points unmarked.
    ''' </summary>
    Public Sub MarkTracePointsOutOfBounds(ByRef RefP As Trace, ByVal B As AxesBounds)
        Try
            For i As Integer = 0 To RefP.TransformedPoints.Count - 1
                With RefP.TransformedPoints
                    If CheckIfPointIsInsideAxisBounds(.Item(i), B) = True Then
                        .Item(i).PointOutSideBounds = False
                        RefP.Points(i).PointOutSideBounds = False
                    Else
                        .Item(i).PointOutSideBounds = True
                        RefP.Points(i).PointOutSideBounds = True
                    End If

                    ' A bound-crossing point always ends up flagged inside, even if its rounded
                    ' coordinates fall just past a bound.
                    If .Item(i).IsBoundCrossPoint = True Then
                        .Item(i).PointOutSideBounds = False
                        RefP.Points(i).PointOutSideBounds = False
                    End If
                End With
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same marking as MarkTracePointsOutOfBounds, applied to a PointCloud's transformed and
    ''' original points.
    ''' </summary>
    Public Sub MarkCloudPointsOutOfBounds(ByRef RefP As PointCloud, ByVal B As AxesBounds)
        Try
            For i As Integer = 0 To RefP.TransformedPoints.Count - 1
                With RefP.TransformedPoints
                    If CheckIfPointIsInsideAxisBounds(.Item(i), B) = True Then
                        .Item(i).PointOutSideBounds = False
                        RefP.Points(i).PointOutSideBounds = False
                    Else
                        .Item(i).PointOutSideBounds = True
                        RefP.Points(i).PointOutSideBounds = True
                    End If

                    If .Item(i).IsBoundCrossPoint = True Then
                        .Item(i).PointOutSideBounds = False
                        RefP.Points(i).PointOutSideBounds = False
                    End If
                End With
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the rounded value rather than the original: Min(0.12345, 0.5) gives 0.123. On
    ''' failure it returns Single.MinValue.
    ''' </summary>
    Public Function Min(ByVal D1 As Single, ByVal D2 As Single) As Single
        Try
            'After rounding we do a math.min
            Return Math.Min(Math.Round(D1, TOL), Math.Round(D2, TOL))

        Catch ex As Exception
            ErrorMessageBox(ex)
            Min = Single.MinValue
        End Try
    End Function
    ''' <summary>
    ''' Likewise returns the rounded larger value; on failure it returns Single.MaxValue.
    ''' </summary>
    Public Function Max(ByVal D1 As Single, ByVal D2 As Single) As Single
        Try
            'After rounding we do a math.max
            Return Math.Max(Math.Round(D1, TOL), Math.Round(D2, TOL))

        Catch ex As Exception
            ErrorMessageBox(ex)
            Max = Single.MaxValue
        End Try
    End Function

    ''' <summary>
    ''' The result matches comparing R values. For example, (1.0004, 1) gives True, while (0.9994,
    ''' 1) compares 0.999 with 1 and gives False.
    ''' </summary>
    Public Function D1IsMoreOrEqualToD2(ByVal D1 As Single, ByVal D2 As Single) As Boolean
        Try
            Return CSng(Math.Round(D1, TOL)) >= CSng(Math.Round(D2, TOL))
        Catch ex As Exception
            ErrorMessageBox(ex)
            D1IsMoreOrEqualToD2 = False
        End Try
    End Function
    ''' <summary>
    ''' Strict after rounding, so (1.0004, 1) is False because both sides round to 1.000.
    ''' </summary>
    Public Function D1IsMoreThenD2(ByVal D1 As Single, ByVal D2 As Single) As Boolean
        Try
            Return R(D1) > R(D2)
        Catch ex As Exception
            ErrorMessageBox(ex)
            D1IsMoreThenD2 = False
        End Try
    End Function

    Public Function D1IsLessThenD2(ByVal D1 As Single, ByVal D2 As Single) As Boolean
        Try
            Return R(D1) < R(D2)
        Catch ex As Exception
            ErrorMessageBox(ex)
            D1IsLessThenD2 = False
        End Try
    End Function
    Public Function D1IsLessOrEqualToD2(ByVal D1 As Single, ByVal D2 As Single) As Boolean
        Try
            Return R(D1) <= R(D2)
        Catch ex As Exception
            ErrorMessageBox(ex)
            D1IsLessOrEqualToD2 = False
        End Try
    End Function

    ''' <summary>
    ''' Math.Round rounds midpoints to even by default; the Double result is converted back to
    ''' Single.
    ''' </summary>
    Private Function R(ByVal V As Single) As Single
        Return Math.Round(V, TOL)
    End Function

End Class
