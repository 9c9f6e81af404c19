' Holds a cloud of plot points and turns the transformed points into a GDI+ path of small
' ellipses. Styling set through the properties is pushed at once onto every entry of Points, while
' clipping and path building work on TransformedPoints, which nothing in this class adds to. The
' order of calls is CutTransformedPointCloudWithAxisBounds first, which marks points through
' Geometric, drops the outside ones and sets PointsOutOfBounds. CreateGraphicsPath comes next and
' adds a circle for each remaining point to GP. GP, GPLinePen and GPTextBrush belong to the
' instance and are released in Dispose.
Option Explicit On

Imports System.Drawing.Drawing2D

Public Class PointCloud
    Implements IDisposable
    Public Geometric As New Geometric

    Public Name As String
    Public Points As New List(Of PointCloudPoint)
    Public TransformedPoints As New List(Of PointCloudPoint)
    Public PointsOutOfBounds As Boolean
    Public WillMakePath As Boolean
    Public GP As New GraphicsPath
    Public GPLinePen As Pen
    Public GPTextBrush As SolidBrush
    Public ClipPointsWithAxesBounds As Boolean
    Private RefTrans As New Transformation
    Private LocalPointCloudLineWidth As Decimal
    Private LocalPointCloudLineColor As Color
    Private LocalPointCloudLineDashStyle As DashStyle
    Private LocalPointCloudNameColor As Color
    Private LocalPointNormalColor As Color
    Private LocalShowPointCloud As Boolean
    Private LocalShowPointCloudName As Boolean
    Private LocalGPOffset As Integer
    Private LocalGPPenColor As Color
    Private LocalGPPenWidth As Integer
    Private LocalGPDashStyle As DashStyle

    ''' <summary>
    ''' Number of decimal places kept by R.
    ''' </summary>
    Private TOL As Integer = 6

    ''' <summary>
    ''' Replaces the Transformation created at declaration with the caller's one, then applies the
    ''' default settings and empties both point lists.
    ''' </summary>
    Public Sub New(ByVal Trans As Transformation)
        Try
            RefTrans = Trans
            TransformedPoints.Clear()
            ClearLists()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Defaults: 5-unit markers, a solid pen of width 2, clipping on, and name and marker drawing
    ''' off. The two Show properties go through their setters, which walk Points; reached from the
    ''' constructor, that list is still empty.
    ''' </summary>
    Private Sub SetMySettings()
        Try

            Name = "Points"
            LocalGPOffset = 5
            WillMakePath = True
            ' The pen is made white and then takes LocalGPPenColor, width and dash style below.
            GPLinePen = New Pen(Color.FromArgb(255, 255, 255, 255))
            GPTextBrush = New SolidBrush(Color.FromArgb(255, 0, 0, 0))
            LocalGPPenColor = Color.FromArgb(255, 50, 255, 50)
            LocalGPPenWidth = 2
            LocalGPDashStyle = DashStyle.Solid
            GPLinePen.Color = LocalGPPenColor
            GPLinePen.Width = LocalGPPenWidth
            GPLinePen.DashStyle = LocalGPDashStyle
            ClipPointsWithAxesBounds = True
            PointsOutOfBounds = False
            ShowPointCloudNames = False
            ShowPoints = False
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ClearLists()
        Try
            SetMySettings()
            Points.Clear()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: points must be marked before RemoveOutsideCloudPoints reads
    ''' PointOutSideBounds, and the out-of-bounds flag is judged only on the points that survive
    ''' removal.
    ''' </summary>
    Public Sub CutTransformedPointCloudWithAxisBounds(ByVal B As AxesBounds)
        Try
            Geometric.MarkCloudPointsOutOfBounds(Me, B)
            RemoveOutsideCloudPoints()
            SetPointCloudOutOfBounds()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when the cloud is not flagged out of bounds, has transformed points and has
    ''' WillMakePath set. Each ellipse is GPOffset wide, and its corner is shifted by GPOffset \ 2
    ''' using integer division, so with the default of 5 the box spans X-2 to X+3. Nothing here
    ''' resets GP, so a second call appends the same circles again.
    ''' </summary>
    Public Sub CreateGraphicsPath()
        Try
            If PointsOutOfBounds = False And TransformedPoints.Count > 0 And WillMakePath = True Then
                For Each P As PointCloudPoint In TransformedPoints
                    Dim NewP As New GraphicsPath
                    NewP.AddEllipse(P.X - LocalGPOffset \ 2, P.Y - LocalGPOffset \ 2, LocalGPOffset, LocalGPOffset)
                    GP.AddPath(NewP, True)
                    ' The temporary path is disposed only after its figure has been appended to
                    ' GP.
                    NewP.Dispose()
                Next
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub RemoveOutsideCloudPoints()
        Try
            With TransformedPoints
                ' Walks backwards so that RemoveAt does not shift the indices still to be visited.
                For J = .Count - 1 To 0 Step -1
                    ' Outside points that are bound-crossing points are kept, so survivors can
                    ' still have PointOutSideBounds set to True.
                    If .Item(J).PointOutSideBounds = True And .Item(J).IsBoundCrossPoint = False Then
                        .RemoveAt(J)
                    End If
                Next
            End With
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub SetPointCloudOutOfBounds()
        Try
            Dim Count As Integer = 0
            For Each P In TransformedPoints
                If P.PointOutSideBounds = False Then Count += 1
            Next
            ' After removal, the only outside survivors are cross points, so Count is the number
            ' of inside points. If Count is zero (for example, only two cross points are left) or
            ' the list is empty, the cloud is flagged and CreateGraphicsPath adds nothing.
            If Count = 0 Or TransformedPoints.Count = 0 Then
                PointsOutOfBounds = True
            Else
                PointsOutOfBounds = False
            End If
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rounds V to TOL (6) decimal places; the Double returned by Math.Round is narrowed back to
    ''' Single.
    ''' </summary>
    Private Function R(ByVal V As Single) As Single
        Return Math.Round(V, TOL)
    End Function

    ''' <summary>
    ''' Setting this copies the value to NameWillBeDrawn on every entry of Points; TransformedPoints
    ''' is not changed.
    ''' </summary>
    Public Property ShowPointCloudNames() As Boolean
        Get
            Return LocalShowPointCloudName
        End Get
        Set(ByVal Value As Boolean)
            LocalShowPointCloudName = Value
            UpdateListPointCloudNames()
        End Set
    End Property

    Public Property ShowPoints() As Boolean
        Get
            Return LocalShowPointCloud
        End Get
        Set(ByVal Value As Boolean)
            LocalShowPointCloud = Value
            UpdateListPointShowPointMarker()
        End Set
    End Property

    ''' <summary>
    ''' The setter passes the width through CInt, which rounds half to even, so 2.5 becomes 2 and
    ''' 3.5 becomes 4.
    ''' </summary>
    Public Property PointCloudLineWidth() As Decimal
        Get
            Return LocalPointCloudLineWidth
        End Get
        Set(ByVal Value As Decimal)
            LocalPointCloudLineWidth = Value
            UpdateListPointCloudLineWidths()
        End Set
    End Property
    Public Property PointCloudLineColor() As Color
        Get
            Return LocalPointCloudLineColor
        End Get
        Set(ByVal Value As Color)
            LocalPointCloudLineColor = Value
            UpdateListPointCloudLineColors()
        End Set
    End Property
    Public Property PointCloudLineDashStyle() As System.Drawing.Drawing2D.DashStyle
        Get
            Return LocalPointCloudLineDashStyle
        End Get
        Set(ByVal Value As System.Drawing.Drawing2D.DashStyle)
            LocalPointCloudLineDashStyle = Value
            UpdateListPointCloudLineDashStyle()
        End Set
    End Property

    ''' <summary>
    ''' Only circles added by later CreateGraphicsPath calls use the new size; circles already in GP
    ''' keep theirs.
    ''' </summary>
    Public Property GPOffset() As Integer
        Get
            Return LocalGPOffset
        End Get
        Set(ByVal Value As Integer)
            LocalGPOffset = Value
        End Set
    End Property
    ''' <summary>
    ''' This setter and the next two write straight into GPLinePen, so the existing pen changes
    ''' without being recreated.
    ''' </summary>
    Public Property GPPenColor() As Color
        Get
            Return LocalGPPenColor
        End Get
        Set(ByVal Value As Color)
            LocalGPPenColor = Value
            GPLinePen.Color = LocalGPPenColor
        End Set
    End Property

    Public Property GPPenWidth() As Integer
        Get
            Return LocalGPPenWidth
        End Get
        Set(ByVal Value As Integer)
            LocalGPPenWidth = Value
            GPLinePen.Width = LocalGPPenWidth
        End Set
    End Property

    Public Property GPPenDashStyle() As Drawing2D.DashStyle
        Get
            Return LocalGPDashStyle
        End Get
        Set(ByVal Value As Drawing2D.DashStyle)
            LocalGPDashStyle = Value
            GPLinePen.DashStyle = LocalGPDashStyle
        End Set
    End Property

    Private Sub UpdateListPointCloudNames()
        Try
            For Each P In Points
                P.NameWillBeDrawn = LocalShowPointCloudName
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub UpdateListPointCloudLineColors()
        Try
            For Each P In Points
                P.PenColor = LocalPointCloudLineColor
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub UpdateListPointCloudLineDashStyle()
        Try
            For Each P In Points
                P.PenDashStyle = LocalPointCloudLineDashStyle
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub UpdateListPointCloudNameColors()
        Try
            For Each P In Points
                P.NameColor = LocalPointCloudNameColor
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub UpdateListPointCloudLineWidths()
        Try
            For Each P In Points
                P.PenWidth = CInt(LocalPointCloudLineWidth)
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub UpdateListPointShowPointMarker()
        Try
            For Each P In Points
                P.MarkerWillBeDrawn = LocalShowPointCloud
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private disposedValue As Boolean

    ''' <summary>
    ''' disposedValue makes repeat calls do nothing, so the path, pen and brush are disposed only
    ''' once.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            GP.Dispose()
            GPLinePen.Dispose()
            GPTextBrush.Dispose()
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
End Class
