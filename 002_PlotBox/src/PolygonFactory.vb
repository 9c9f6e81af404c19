''' <summary>
''' Turns point lists into polygons on the figure and readies them for drawing. Input can be a Pxyz
''' list, a PointF array or X and Y arrays; the last two are first converted to Pxyz lists, and
''' LoadPolyPoints then copies them into a new PbPolygon that is added to the figure. A redraw calls
''' PreparePolygons, then CreateAxesPolygons to map points into figure space and build edge lines
''' and the fill array, then CreateGraphicsPathsForSelectionOfPolygons. Most methods catch their own
''' errors and hand them to ErrorMessageBox.
''' </summary>
Public Class PolygonFactory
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

    Public Sub PreparePolygons()
        Try
            ClearPolygonInnerLists()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ClearPolygonInnerLists()
        Try
            For Each PGon In RefFig.PolygonList.List
                ' CreateAxesPolygons refills these lists with Add, so without this clear each
                ' redraw would stack a second copy of every point and line.
                PGon.TransformedLines.Clear()
                PGon.TransformedPoints.Clear()
                PGon.GP.Reset()
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub LoadAPolygonToMPO(ByVal PxyzList As List(Of Pxyz))
        Try
            Dim P As New PbPolygon
            LoadPolyPoints(P, PxyzList)

            RefFig.PolygonList.AddPolygonToList(P)

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub LoadAPolygonToMPO(ByVal PfArr() As PointF)
        Try
            Dim P As New PbPolygon
            LoadPolyPoints(P, GetPxyzListFromPointFArr(PfArr))

            RefFig.PolygonList.AddPolygonToList(P)

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub LoadAPolygonToMPO(ByVal X() As Single, ByVal Y() As Single)
        Try
            Dim P As New PbPolygon
            ' If Y is shorter than X, the conversion throws before the polygon is added, so the
            ' list stays unchanged.
            LoadPolyPoints(P, GetPxyzListFromXYArrs(X, Y))

            RefFig.PolygonList.AddPolygonToList(P)

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub


    Public Sub SortPolysByArea()
        ' Sorts in ascending order, so the smallest polygon comes first. List.Sort is not stable,
        ' so polygons of equal area may swap places. There is no try here, so errors reach the
        ' caller.
        RefFig.PolygonList.List.Sort(Function(A, B) A.Area.CompareTo(B.Area))
    End Sub

    Public Sub LoadPolyPoints(ByRef Polygon As PbPolygon, ByVal PxyzList As List(Of Pxyz))
        Try
            Dim n = 0
            For Each P In PxyzList
                Dim PolyP As New PbPolyPoint
                PolyP.X = P.X
                PolyP.Y = P.Y
                PolyP.Z = P.Z
                ' Points are named by their position in the list: 0, 1, 2 and so on.
                PolyP.Name = n.ToString
                Polygon.Points.Add(PolyP)
                n += 1
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub CreateAxesPolygons()
        Try
            For Each Pg In RefFig.PolygonList.List
                TransformPolygonPoints(Pg)
                LoadPolyLinesFromPolyPoints(Pg)
                ' Order matters, because both the edge lines and the fill array are read from
                ' TransformedPoints, which the first step fills.
                LoadFillTransformedPolygon(Pg)
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub TransformPolygonPoints(ByVal P As PbPolygon)
        Try
            For Each PC In P.Points
                P.TransformedPoints.Add(RefFig.Trans.PolyPointToFig(PC))
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub LoadPolyLinesFromPolyPoints(ByVal P As PbPolygon)
        Try
            ' Makes one line for each pair of neighbours and none from the last point back to the
            ' first. So 4 points give 3 lines (0-1, 1-2, 2-3), and fewer than 2 points give none.
            For i = 0 To P.TransformedPoints.Count - 2
                Dim L As New PbPolyLine
                ' Each line copies the polygon's edge pen settings when it is built, so later edge
                ' changes show only after the next CreateAxesPolygons.
                L.PenColor = P.EdgeColor
                L.PenWidth = P.EdgeWidth
                L.PenDashStyle = P.EdgeDashStyle
                L.P1.X = P.TransformedPoints(i).X
                L.P1.Y = P.TransformedPoints(i).Y
                L.P2.X = P.TransformedPoints(i + 1).X
                L.P2.Y = P.TransformedPoints(i + 1).Y
                P.TransformedLines.Add(L)
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub LoadFillTransformedPolygon(ByRef P As PbPolygon)
        Try
            ' With 5 points n is 4 and ReDim makes 5 slots. With no points n is -1 and the array
            ' is empty.
            Dim n = P.TransformedPoints.Count - 1

            ReDim P.FillTransformedPolygon(n)
            For i = 0 To n
                P.FillTransformedPolygon(i).X = P.TransformedPoints(i).X
                P.FillTransformedPolygon(i).Y = P.TransformedPoints(i).Y
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub CreateGraphicsPathsForSelectionOfPolygons()
        Try
            For Each PG In RefFig.PolygonList.List
                PG.CreateGraphicsPath()
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Function GetPxyzListFromPointFArr(ByVal PtF() As PointF) As List(Of Pxyz)
        Dim l As New List(Of Pxyz)

        ' An empty array gives UBound -1, so the loop is skipped and an empty list is returned. Z
        ' is not set here.
        For i As Integer = 0 To UBound(PtF)
            Dim P As New Pxyz
            P.X = PtF(i).X
            P.Y = PtF(i).Y

            l.Add(P)
        Next

        Return l
    End Function

    Private Function GetPxyzListFromXYArrs(ByVal X() As Single, ByVal Y() As Single) As List(Of Pxyz)
        Dim l As New List(Of Pxyz)

        ' The loop runs over X only, so extra Y values are ignored.
        For i As Integer = 0 To UBound(X)
            Dim P As New Pxyz
            P.X = X(i)
            P.Y = Y(i)

            l.Add(P)
        Next

        Return l
    End Function
End Class
