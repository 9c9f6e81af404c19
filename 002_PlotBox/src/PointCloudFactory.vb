' Builds point clouds from paired X and Y arrays, adds them to the figure's point cloud list, and
' readies them for drawing. Each redraw needs three calls in order: PreparePointClouds empties the
' transformed points and resets each GraphicsPath, CreateAxesPointCloud maps every point into
' figure space and clips it when the cloud asks for that, and
' CreateGraphicsPathsForSelectionOfPoints builds the paths. The Figure given to the constructor
' holds all the shared state: its list, colors, transform and XY bounds. Every public method
' catches its own errors and hands them to ErrorMessageBox.
Imports System.Drawing.Drawing2D

Public Class PointCloudFactory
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

#Region "Load Point Cloud Data"
    ''' <summary>
    ''' Errors from building the cloud are rethrown to this catch, so bad input leads to a message
    ''' and the list stays unchanged.
    ''' </summary>
    Public Sub LoadPointCloud(ByVal X() As Single, ByVal Y() As Single, ByVal Name As String, Optional ByVal WillMakePath As Boolean = True)
        Try
            RefFig.PointCloudList.AddPointCloudToList(AdoptXYVectorsToPointCloud(X, Y, Name, WillMakePath))
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the Single overload, but each value is narrowed with CSng, so precision beyond
    ''' Single's is lost.
    ''' </summary>
    Public Sub LoadPointCloud(ByVal X() As Double, ByVal Y() As Double, ByVal Name As String, Optional ByVal WillMakePath As Boolean = True)
        Try
            RefFig.PointCloudList.AddPointCloudToList(AdoptXYVectorsToPointCloud(X, Y, Name, WillMakePath))
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Function AdoptXYVectorsToPointCloud(ByVal X() As Single, ByVal Y() As Single, ByVal Name As String, ByVal WillMakePath As Boolean) As PointCloud
        ' The cloud is built on the figure's own transform object.
        Dim P As New PointCloud(RefFig.Trans)

        Try
            ' The loop runs over X only, so extra Y values are ignored. If Y is shorter, the
            ' indexing error goes on to LoadPointCloud, which shows it and adds no cloud. An
            ' empty X gives an empty cloud.
            For i As Integer = 0 To UBound(X)
                Dim PcP As New PointCloudPoint
                PcP.X = X(i)
                PcP.Y = Y(i)
                ' Points are named by their index in X, so the third point is named "2".
                PcP.Name = i.ToString

                P.Points.Add(PcP)
            Next
            ' The color source is asked once for each loaded cloud, at load time rather than at
            ' redraw.
            P.PointCloudLineColor = RefFig.PointCloudList.PointCloudColors.NextNormalPointCloudColor
            P.PointCloudLineWidth = 2
            P.PointCloudLineDashStyle = DashStyle.Solid
            P.WillMakePath = WillMakePath
            P.Name = Name

            Return P
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function AdoptXYVectorsToPointCloud(ByVal X() As Double, ByVal Y() As Double, ByVal Name As String, ByVal WillMakePath As Boolean) As PointCloud
        Dim P As New PointCloud(RefFig.Trans)

        Try
            For i As Integer = 0 To UBound(X)
                Dim PcP As New PointCloudPoint
                PcP.X = CSng(X(i))
                PcP.Y = CSng(Y(i))
                PcP.Name = i.ToString

                P.Points.Add(PcP)
            Next
            P.PointCloudLineColor = RefFig.PointCloudList.PointCloudColors.NextNormalPointCloudColor
            P.PointCloudLineWidth = 2
            P.PointCloudLineDashStyle = DashStyle.Solid
            P.WillMakePath = WillMakePath
            P.Name = Name

            Return P
        Catch ex As Exception
            ' Rethrows so LoadPointCloud's catch reports it and no cloud is added.
            Throw
        End Try
    End Function
#End Region

#Region "Transform Point Clouds"

    Public Sub PreparePointClouds()
        Try
            ' Transformed points are appended with Add, so without this clear a second redraw
            ' would hold every point twice.
            ClearPointCloudInnerLists()

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ClearPointCloudInnerLists()
        Try
            For Each PC In RefFig.PointCloudList.List
                PC.TransformedPoints.Clear()
                PC.GP.Reset()
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub


    Public Sub CreateAxesPointCloud()
        Try
            ' Call this after PreparePointClouds. Point clouds get transformed and clipped points
            ' only, with no lines built.
            TransformPointCloudsInPointCloudInputPointCloudList()

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub TransformPointCloudsInPointCloudInputPointCloudList()
        Try
            For Each PC In RefFig.PointCloudList.List
                ' TransformPointCloudPoints and ClipPointCloudToBounds catch their own errors, so
                ' one bad cloud does not stop the loop over the rest.
                TransformPointCloudPoints(PC)
                ClipPointCloudToBounds(PC)
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region "Clip Point Cloud"
    Public Sub ClipPointCloudToBounds(ByVal PC As PointCloud)
        Try
            ' Clipping is chosen per cloud, and with the flag off nothing is cut here.
            If PC.ClipPointsWithAxesBounds Then
                PC.CutTransformedPointCloudWithAxisBounds(RefFig.XYBounds)
            End If

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Function RemovePreviousClipPoints(ByVal TP As TracePoint) As Boolean
        Return TP.Name.ToLower.Contains("cp")
    End Function
#End Region

    Private Sub TransformPointCloudPoints(ByVal PC As PointCloud)
        Try
            For Each P In PC.Points
                ' Only TransformedPoints changes, and the loaded Points keep their data
                ' coordinates for the next redraw.
                PC.TransformedPoints.Add(RefFig.Trans.PointCloudPointToFig(P))
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub CreateGraphicsPathsForSelectionOfPoints()
        Try
            For Each PC In RefFig.PointCloudList.List
                PC.CreateGraphicsPath()
            Next

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
End Class
