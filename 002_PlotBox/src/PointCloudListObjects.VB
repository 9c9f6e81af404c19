Imports System.Drawing.Drawing2D

Public Class PointCloudListObject
    Public List As New List(Of PointCloud)

    Public xMin As Single
    Public xMax As Single
    Public yMin As Single
    Public yMax As Single
    Public PointCloudColors As PointsColors

    Public Sub New()
        Try
            Settings()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub Settings()
        Try
            ResetMinMaxAndColors()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub ResetMinMaxAndColors()
        PointCloudColors = New PointsColors
        xMin = Single.MaxValue
        xMax = Single.MinValue
        yMin = Single.MaxValue
        yMax = Single.MinValue
    End Sub

    Public Sub AddPointCloudToList(ByVal NewPointCloud As PointCloud)
        Try
            UpdateMinMax(NewPointCloud)
            List.Add(NewPointCloud)
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub ClearList()
        List.Clear()
        ResetMinMaxAndColors()
    End Sub

    Private Sub UpdateMinMax(ByVal NewPointCloud As PointCloud)
        Try
            For Each P In NewPointCloud.Points
                If P.X < xMin Then xMin = P.X
                If P.X > xMax Then xMax = P.X
                If P.Y < yMin Then yMin = P.Y
                If P.Y > yMax Then yMax = P.Y
            Next
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Property PointNamesAreDrawn() As Boolean
        Get
            Return List(0).ShowPointCloudNames
        End Get
        Set(ByVal value As Boolean)
            For Each P In List
                P.ShowPointCloudNames = value
            Next
        End Set
    End Property
    Public Property PointsAreDrawn() As Boolean
        Get
            Return List(0).ShowPoints
        End Get
        Set(ByVal value As Boolean)
            For Each P In List
                P.ShowPoints = value
            Next
        End Set
    End Property

    Public Function LastItem() As PointCloud
        Return List(List.Count - 1)
    End Function

End Class

Public Class PointsColors
    Private NormalColorList As New List(Of Color)
    Private CurrentNormalPointCloudColorIndex As Integer = 0
    Private Ran As New Random()

    Public Sub New()
        Try
            LoadColorList()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub LoadColorList()
        Try
            NormalColorList.Add(Color.FromArgb(255, 74, 134, 189))
            NormalColorList.Add(Color.FromArgb(255, 198, 81, 74))
            NormalColorList.Add(Color.FromArgb(255, 156, 190, 90))
            NormalColorList.Add(Color.FromArgb(255, 132, 97, 165))
            NormalColorList.Add(Color.FromArgb(255, 74, 174, 198))
            NormalColorList.Add(Color.FromArgb(255, 247, 150, 66))
            NormalColorList.Add(Color.FromArgb(255, 24, 73, 123))
            NormalColorList.Add(Color.FromArgb(255, 5, 130, 132))
            NormalColorList.Add(Color.FromArgb(255, 132, 10, 132))
            NormalColorList.Add(Color.FromArgb(255, 50, 50, 50))
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public Function NextNormalPointCloudColor() As Color
        Try
            Dim RetColor As Color
            RetColor = NormalColorList(CurrentNormalPointCloudColorIndex)
            CurrentNormalPointCloudColorIndex += 1
            If CurrentNormalPointCloudColorIndex = NormalColorList.Count Then CurrentNormalPointCloudColorIndex = 0
            Return RetColor
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Function

    Public Function RandomRGBColor() As Color
        Return Color.FromArgb(255, Ran.Next(0, 255), Ran.Next(0, 255), Ran.Next(0, 255))
    End Function

End Class
