' Represents a single cloud point that extends PropertyPoint with two clipping flags and its own
' pen style. The constructor runs SetStandardSettings and then clears both flags. PointCloud reads
' PointOutSideBounds and IsBoundCrossPoint when it decides which transformed points to keep.
Imports System.Drawing.Drawing2D
Imports System.Drawing

Public Class PointCloudPoint
    Inherits PropertyPoint
    Public PointOutSideBounds As Boolean
    Public IsBoundCrossPoint As Boolean

    Public Sub New()
        Try
            SetStandardSettings()
            Settings()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub Settings()
        PointOutSideBounds = False
        IsBoundCrossPoint = False
    End Sub

    ''' <summary>
    ''' Builds a separate point carrying the coordinates, pen style, drawing flags, name and both
    ''' bound flags. If copying throws, the error is shown and this same instance is returned
    ''' instead of a copy.
    ''' </summary>
    Public Function ClonePointCloudPoint() As PointCloudPoint
        Try
            Dim NewPoint As New PointCloudPoint
            NewPoint.X = X
            NewPoint.Y = Y
            NewPoint.Z = Z
            NewPoint.LocalPenColor = LocalPenColor
            NewPoint.LocalPenWidth = LocalPenWidth
            NewPoint.LocalPenDashStyle = LocalPenDashStyle
            NewPoint.MarkerWillBeDrawn = MarkerWillBeDrawn
            NewPoint.NameWillBeDrawn = NameWillBeDrawn
            NewPoint.Name = Name
            NewPoint.PointOutSideBounds = PointOutSideBounds
            NewPoint.IsBoundCrossPoint = IsBoundCrossPoint
            Return NewPoint
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
            Return Me
        End Try
    End Function

    Private LocalPenDashStyle As DashStyle
    Private LocalPenColor As Color
    Private LocalPenWidth As Decimal
    ''' <summary>
    ''' Each read builds a new Pen from the stored colour, width and dash style, so the caller owns
    ''' that pen and must dispose it. Changing the returned pen does not change the point.
    ''' </summary>
    Public ReadOnly Property Pen() As Pen
        Get
            Dim LocalPen As New Pen(LocalPenColor, LocalPenWidth)
            LocalPen.DashStyle = LocalPenDashStyle
            Return LocalPen
        End Get
    End Property
    Public Property PenColor() As Color
        Get
            Return LocalPenColor
        End Get
        Set(ByVal Value As Color)
            LocalPenColor = Value
        End Set
    End Property

    Public Property PenWidth() As Decimal
        Get
            Return LocalPenWidth
        End Get
        Set(ByVal Value As Decimal)
            LocalPenWidth = Value
        End Set
    End Property

    Public Property PenDashStyle() As DashStyle
        Get
            Return LocalPenDashStyle
        End Get
        Set(ByVal Value As DashStyle)
            LocalPenDashStyle = Value
        End Set
    End Property

End Class
