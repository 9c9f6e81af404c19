''' <summary>
''' To be used to hold data to be plotted, usually from a Text file. Based on list structure.  
''' </summary>
''' <remarks></remarks>
Public Class PolygonListObject
    Public List As New List(Of PbPolygon)
    Public xMin As Single
    Public xMax As Single
    Public yMin As Single
    Public yMax As Single
    Public PolygonDataForm As PolygonDataForm
    Sub New()
        Try
            Settings()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Inverts the extents so the first point added sets all four values: a first point (3, -2)
    ''' gives xMin = xMax = 3 and yMin = yMax = -2.
    ''' </summary>
    Public Sub ResetMinMax()
        xMin = Single.MaxValue
        xMax = Single.MinValue
        yMin = Single.MaxValue
        yMax = Single.MinValue
    End Sub
    Private Sub Settings()
        Try
            xMin = Single.MaxValue
            xMax = Single.MinValue
            yMin = Single.MaxValue
            yMax = Single.MinValue

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Validates first, then widens the extents before appending, so extents and List change
    ''' together. A rejected polygon is reported in a message box and left out.
    ''' </summary>
    Public Sub AddPolygonToList(ByVal NewPolygon As PbPolygon)
        Try

            If PolyCheckIsOK(NewPolygon) Then
                UpdateMinMax(NewPolygon)
                List.Add(NewPolygon)
            Else
                MsgBox("Nått fel med polygonne som försöker laddas, hoppar över den")
            End If

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Function PolyCheckIsOK(ByVal NewPolygon As PbPolygon) As Boolean
        ' Or evaluates both sides, so Area is computed even for short lists. Area is signed, so
        ' clockwise polygons pass; only an area of exactly zero, or fewer than three points,
        ' fails.
        If (NewPolygon.Area = 0) Or (NewPolygon.Points.Count < 3) Then
            PolyCheckIsOK = False
        Else
            PolyCheckIsOK = True
        End If
    End Function
    Private Sub UpdateMinMax(ByVal NewPolygon As PbPolygon)
        Try


            ' Extents only grow; nothing shrinks them when polygons leave the list.
            For Each p In NewPolygon.Points
                If p.X < xMin Then xMin = p.X
                If p.X > xMax Then xMax = p.X
                If p.Y < yMin Then yMin = p.Y
                If p.Y > yMax Then yMax = p.Y
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Public Property PointNamesAreDrawn() As Boolean
        Get
            ' Reports only the first polygon and throws ArgumentOutOfRangeException on an empty
            ' list. The setter applies the value to each polygon.
            PointNamesAreDrawn = List(0).ShowPointNames
        End Get
        Set(ByVal value As Boolean)
            For Each l In List
                l.ShowPointNames = value
            Next

        End Set
    End Property
    Public Property PointMarkersAreDrawn() As Boolean
        Get
            PointMarkersAreDrawn = List(0).ShowPointMarkers
        End Get
        Set(ByVal value As Boolean)

            For Each l In List
                l.ShowPointMarkers = value
            Next
        End Set
    End Property

    Public Function LastItem() As PbPolygon
        ' Throws ArgumentOutOfRangeException when the list is empty.
        LastItem = List(List.Count - 1)

    End Function
End Class
