' Builds traces from X and Y data, adds them to the figure's trace list, and readies them for
' drawing as clipped, connected lines. A redraw calls PrepareTraces to drop clip points and clear
' transformed data. It then calls CreateAxesTraces to map points into figure space, clip them when
' the trace asks for that and join them into lines, and finally
' CreateGraphicsPathsForSelectionOfLines to build the paths. All state lives on the Figure passed
' to the constructor, and every public method hands its errors to ErrorMessageBox.
Imports System.Drawing.Drawing2D

Public Class TraceFactory
    Private RefFig As Figure

#Region "Constructor"
    Public Sub New(ByRef F As Figure)
        Try
            RefFig = F

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region "Load Trace Data"
    Public Sub LoadTrace(ByVal X() As Single, ByVal Y() As Single, ByVal Name As String, Optional ByVal WillMakePath As Boolean = True)
        Try
            RefFig.TraceList.AddTraceToList(AdoptXYVectorsToTrace(X, Y, Name, WillMakePath))
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub LoadTrace(ByVal X() As Double, ByVal Y() As Double, ByVal Name As String, Optional ByVal WillMakePath As Boolean = True)
        Try
            RefFig.TraceList.AddTraceToList(AdoptXYVectorsToTrace(X, Y, Name, WillMakePath))
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the points into separate arrays and hands them to the Single overload, which reports
    ''' its own errors. An empty array gives an empty trace.
    ''' </summary>
    Public Sub LoadTrace(ByVal Points() As PointF, ByVal Name As String, Optional ByVal WillMakePath As Boolean = True)
        Try
            Dim X(UBound(Points)) As Single
            Dim Y(UBound(Points)) As Single
            For i As Integer = 0 To UBound(Points)
                X(i) = Points(i).X
                Y(i) = Points(i).Y
            Next

            LoadTrace(X, Y, Name, WillMakePath)

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Function AdoptXYVectorsToTrace(ByVal X() As Single, ByVal Y() As Single, ByVal Name As String, ByVal WillMakePath As Boolean) As Trace
        Dim P As New Trace(RefFig.Trans)

        Try
            ' The loop runs over X only, so extra Y values are ignored. If Y is shorter, the
            ' indexing error goes on to LoadTrace, which shows it and adds no trace.
            For i As Integer = 0 To UBound(X)
                Dim TP As New TracePoint
                TP.X = X(i)
                TP.Y = Y(i)
                ' Points are named by index using digits only, so RemovePreviousClipPoints never
                ' removes a point loaded here.
                TP.Name = i.ToString

                P.Points.Add(TP)
            Next
            ' The color source is asked once for each trace, at load time rather than at redraw.
            P.TraceLineColor = RefFig.TraceList.TraceColors.NextNormalTraceColor
            P.TraceLineWidth = 2
            P.TraceDashStyle = DashStyle.Solid
            P.WillMakePath = WillMakePath
            P.Name = Name

            Return P
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works like the Single overload, but each value is narrowed with CSng. A Y shorter than X
    ''' fails the same way.
    ''' </summary>
    Private Function AdoptXYVectorsToTrace(ByVal X() As Double, ByVal Y() As Double, ByVal Name As String, ByVal WillMakePath As Boolean) As Trace
        Dim P As New Trace(RefFig.Trans)

        Try
            For i As Integer = 0 To UBound(X)
                Dim Tp As New TracePoint
                Tp.X = CSng(X(i))
                Tp.Y = CSng(Y(i))
                Tp.Name = i.ToString

                P.Points.Add(Tp)
            Next
            P.TraceLineColor = RefFig.TraceList.TraceColors.NextNormalTraceColor
            P.TraceLineWidth = 2
            P.TraceDashStyle = DashStyle.Solid
            P.WillMakePath = WillMakePath
            P.Name = Name

            Return P
        Catch ex As Exception
            ' Rethrows so LoadTrace's catch reports it and no trace is added.
            Throw
        End Try
    End Function
#End Region

#Region "Transform Traces"

    Public Sub PrepareTraces()
        Try
            ClearTraceInnerLists()

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ClearTraceInnerLists()
        Try
            For Each PG In RefFig.TraceList.List
                'Remove the clip-points left from the previous drawing
                PG.Points.RemoveAll(AddressOf RemovePreviousClipPoints)
                ' CreateAxesTraces refills these lists with Add, so clearing them here keeps a
                ' redraw from doubling the points and lines.
                PG.TransformedLines.Clear()
                PG.TransformedPoints.Clear()
                PG.GP.Reset()
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub CreateAxesTraces()
        Try
            TransformTracesInTraceInputTraceList()


        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub TransformTracesInTraceInputTraceList()
        Try
            For Each PG In RefFig.TraceList.List
                ' All three helpers catch their own errors, so a failure in one trace does not
                ' stop the loop over the others.
                TransformTracePoints(PG)
                ' Clipping runs before lines are built, so the lines are made from whatever
                ' TransformedPoints holds after clipping.
                ClipTraceToBounds(PG)
                LoadTransLinesFromTransPoints(PG)
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub ClipTraceToBounds(ByVal T As Trace)
        Try
            If T.ClipTraceWithAxesBounds Then
                T.CutTransformedTraceWithAxisBounds(Me.RefFig.XYBounds)
            End If

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Function RemovePreviousClipPoints(ByVal TP As TracePoint) As Boolean
        ' Matches any name that holds "cp" in any case, for example "CP2" or "xcpy".
        Return TP.Name.ToLower.Contains("cp")
    End Function

    Private Sub TransformTracePoints(ByVal T As Trace)
        Try
            For Each P In T.Points
                ' Only TransformedPoints receives figure-space values, and T.Points keeps the data
                ' coordinates.
                T.TransformedPoints.Add(RefFig.Trans.TracePointToFig(P))
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub LoadTransLinesFromTransPoints(ByVal T As Trace)
        Try
            ' Makes one line for each pair of neighbours, so 5 points give 4 lines and fewer than
            ' 2 give none.
            For i As Integer = 0 To T.TransformedPoints.Count - 2
                Dim L As New TraceLine
                L.PenColor = T.TraceLineColor
                L.PenWidth = T.TraceLineWidth
                L.PenDashStyle = T.TraceDashStyle
                ' The list-wide LinesAreDrawn flag is copied into each line when it is built, so a
                ' later change shows only after the next CreateAxesTraces.
                L.LineWillBeDrawn = RefFig.TraceList.LinesAreDrawn
                L.P1.X = T.TransformedPoints(i).X
                L.P1.Y = T.TransformedPoints(i).Y
                L.P2.X = T.TransformedPoints(i + 1).X
                L.P2.Y = T.TransformedPoints(i + 1).Y
                T.TransformedLines.Add(L)
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub CreateGraphicsPathsForSelectionOfLines()
        Try
            For Each PG In RefFig.TraceList.List
                PG.CreateGraphicsPath()
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

End Class
