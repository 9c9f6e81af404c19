''' <summary>
''' Keeps a list of Trace objects, their combined extents and a TraceColors instance. AddTraceToList
''' widens the extents and then appends, while ClearList empties the list and resets the extents and
''' colours. The bulk properties read their value from the first trace and write to every trace.
''' </summary>
Public Class TraceListObject
    Public List As New List(Of Trace)
    Public xMin As Single
    Public xMax As Single
    Public yMin As Single
    Public yMax As Single
    Public TraceColors As TraceColors
    Public TraceDataForm As TraceDataForm
    Sub New()
        Try
            Settings()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Private Sub Settings()
        Try
            ResetMinMaxAndColors()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces TraceColors with a fresh instance and inverts the extents, so the first point added
    ''' sets all four values.
    ''' </summary>
    Public Sub ResetMinMaxAndColors()
        TraceColors = New TraceColors
        xMin = Single.MaxValue
        xMax = Single.MinValue
        yMin = Single.MaxValue
        yMax = Single.MinValue
    End Sub
    ''' <summary>
    ''' Unlike polygons, traces are not validated. UpdateMinMax catches its own errors, so the
    ''' trace is added even if widening the extents fails.
    ''' </summary>
    Public Sub AddTraceToList(ByVal NewTrace As Trace)
        Try


            UpdateMinMax(NewTrace)
            List.Add(NewTrace)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Also resets the colours, so a refilled list gets a new TraceColors.
    ''' </summary>
    Public Sub ClearList()
        List.Clear()
        ResetMinMaxAndColors()
    End Sub

    ''' <summary>
    ''' Extents only grow; only ClearList or ResetMinMaxAndColors returns them to their seeds.
    ''' </summary>
    Private Sub UpdateMinMax(ByVal NewTrace As Trace)
        Try


            For Each p In NewTrace.Points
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
            ' Reports only the first trace and throws ArgumentOutOfRangeException on an empty
            ' list; the other two bulk properties behave the same way.
            PointNamesAreDrawn = List(0).ShowPointNames
        End Get
        Set(ByVal value As Boolean)
            For Each l In List
                l.ShowPointNames = value
            Next

        End Set
    End Property
    Public Property PointMarkerIsDrawn() As Boolean
        Get
            PointMarkerIsDrawn = List(0).ShowPointMarkers
        End Get
        Set(ByVal value As Boolean)

            For Each l In List
                l.ShowPointMarkers = value
            Next
        End Set
    End Property
    Public Property LinesAreDrawn() As Boolean
        Get
            LinesAreDrawn = List(0).TraceShowLines
        End Get
        Set(ByVal value As Boolean)

            For Each l In List
                l.TraceShowLines = value
            Next
        End Set
    End Property

    Public Function LastItem() As Trace
        ' Throws ArgumentOutOfRangeException when the list is empty.
        LastItem = List(List.Count - 1)

    End Function
End Class
