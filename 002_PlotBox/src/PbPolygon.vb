' Holds a polygon's vertices in Points alongside screen-side data (transformed points, edge lines,
' fill array and a GraphicsPath), and derives its geometry on demand. Area, Centroide and the
' extent properties rescan Points on every read, and Centroide divides by a freshly computed Area.
' CreateGraphicsPath fills GP from an outward offset of the polygon. The edge and display setters
' push their value into each item already in TransformedLines or Points. The constructor creates
' the pen and brush that Dispose later releases together with GP.
Option Strict On
''' <summary> Polygon object to be used fur postprocessing direcly in PlotBox</summary>
''' <remarks></remarks>
Public Class PbPolygon
    Inherits PbPolyProperties
    Implements IDisposable
#Region "Fields"
    ''' <summary> List containing the vertexes that defines the polygon</summary>
    ''' <remarks></remarks>
    Public Points As New List(Of PbPolyPoint)
    ''' <summary> List containing all external points that are transformed to the screen domain before plotting
    ''' Default outer offset is 2
    ''' </summary>
    ''' <remarks></remarks>
    Public TransformedPoints As New List(Of PbPolyPoint)

    ''' <summary> Polyline connecting all transformed external points, used for plotting </summary>
    ''' <remarks></remarks>
    Public TransformedLines As New List(Of PbPolyLine)
    ''' <summary> Array of points used for filling the transformed polygon </summary>
    ''' <remarks></remarks>
    Public FillTransformedPolygon() As PointF
    Public GP As New Drawing2D.GraphicsPath
    Public GPLinePen As Pen
    Public GPTextBrush As SolidBrush

    'Local fields that are also represented as properties
    Private LocalShowPointNames As Boolean
    Private LocalShowPointMarkers As Boolean
    Private LocalArea As Single
    Private LocalCentroide As Single
    Private LocalPerimeter As Single
    Private LocalDiameter As Single
    Private LocalXLength As Single
    Private LocalYLength As Single
#End Region
#Region "Constructor"
    Public Sub New()
        Settings()
    End Sub
#End Region
#Region "Methods"
    Private Sub Settings()
        Try

            ' Created here so that Dispose always has a pen and brush to release.
            GPLinePen = New Pen(Brushes.White)
            GPTextBrush = New SolidBrush(Color.Black)
            GPLinePen.Width = 2

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#Region "Properties"
    Public ReadOnly Property Area() As Single
        Get
            Area = GetPolygonArea()
        End Get
    End Property
    Public ReadOnly Property Centroide() As Pxyz
        Get
            Centroide = GetPolygonCentroide()
        End Get
    End Property
    Public ReadOnly Property xMax() As Single
        Get
            xMax = GetXMax()
        End Get

    End Property
    Public ReadOnly Property xMin() As Single
        Get
            xMin = GetXMin()
        End Get

    End Property
    Public ReadOnly Property yMax() As Single
        Get
            yMax = GetYMax()
        End Get
    End Property
    Public ReadOnly Property yMin() As Single
        Get
            yMin = GetYMin()
        End Get
    End Property
    Public ReadOnly Property dx() As Single
        Get
            ' Both extents are rescanned on each read; with no points the seeds Single.MinValue
            ' and Single.MaxValue are subtracted, giving negative infinity.
            dx = GetXMax() - GetXMin()
        End Get
    End Property
    Public ReadOnly Property dy() As Single
        Get
            dy = GetYMax() - GetYMin()
        End Get
    End Property

    ''' <summary>
    ''' Shoelace sum: each consecutive pair adds half its cross product, so counter-clockwise
    ''' vertices give a positive area and clockwise ones a negative area. Example for
    ''' (0,0),(1,0),(1,1),(0,1),(0,0): the terms are 0, 1, 1 and 0, so the sum 2 halved gives 1.
    ''' </summary>
    Private Function GetPolygonArea() As Single
        'If both the x and y lists contain data then evaluate the area around the polygone
        'Area=-0.5*Sum(i:n-1)(zi*Yik-Zik*Yi)


        Try

            Dim a As Single = 0
            ' Stops at Count-2 so that p+1 stays in range; the edge from the last point back to
            ' the first counts only if the list ends with a repeat of the first point. With fewer
            ' than two points the sum stays 0.
            For p As Integer = 0 To Points.Count - 2
                a += (Points(p).X * Points(p + 1).Y - Points(p + 1).X * Points(p).Y) / 2
            Next

            GetPolygonArea = a

        Catch ex As Exception
            ErrorMessageBox(ex)
            ' An exception yields an area of 1, not 0.
            GetPolygonArea = 1
        End Try
    End Function
    Private Function GetPolygonCentroide() As Pxyz
        Try
            Dim Area As Single
            Dim nx As Single = 0 : Dim ny As Single = 0
            For p = 0 To Points.Count - 2
                ' This local holds one edge's cross product and shadows the property, so the
                ' division below must use Me.Area.
                Area = Points(p).X * Points(p + 1).Y - Points(p + 1).X * Points(p).Y
                nx += (Points(p).X + Points(p + 1).X) * Area
                ny += (Points(p).Y + Points(p + 1).Y) * Area
            Next

            ' Divides the weighted sums by six times the signed area. For the closed unit square,
            ' nx and ny both reach 3 and 6*Area is 6, so the centroid is (0.5, 0.5). A zero area
            ' gives non-finite coordinates.
            Dim pxy As New Pxyz With {.X = nx / (6 * Me.Area), .Y = ny / (6 * Me.Area)}

            GetPolygonCentroide = pxy
        Catch ex As Exception
            ErrorMessageBox(ex)
            ' An exception yields Nothing, so callers must check before reading X or Y.
            GetPolygonCentroide = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Seeded with Single.MinValue so any point replaces it; an empty list returns the seed. The
    ''' other three extent methods mirror this.
    ''' </summary>
    Private Function GetXMax() As Single
        Try


            Dim tmp As Single = Single.MinValue
            For Each P In Points
                If P.X >= tmp Then tmp = P.X
            Next
            GetXMax = tmp
        Catch ex As Exception
            ErrorMessageBox(ex)
            GetXMax = Single.MinValue
        End Try
    End Function
    Private Function GetXMin() As Single
        Try

            Dim tmp As Single = Single.MaxValue
            For Each P In Points
                If P.X <= tmp Then tmp = P.X
            Next
            GetXMin = tmp

        Catch ex As Exception
            ErrorMessageBox(ex)
            GetXMin = Single.MaxValue
        End Try
    End Function
    Private Function GetYMax() As Single
        Try

            Dim tmp As Single = Single.MinValue
            For Each P In Points
                If P.Y >= tmp Then tmp = P.Y
            Next
            GetYMax = tmp

        Catch ex As Exception
            ErrorMessageBox(ex)
            GetYMax = Single.MinValue
        End Try
    End Function
    Private Function GetYMin() As Single
        Try

            Dim tmp As Single = Single.MaxValue
            For Each P In Points
                If P.Y <= tmp Then tmp = P.Y
            Next
            GetYMin = tmp

        Catch ex As Exception
            ErrorMessageBox(ex)
            GetYMin = Single.MaxValue
        End Try
    End Function
    ''' <summary>
    ''' Takes the outline from PolygonOffset at offset 2, copies the points of Lout into a PointF
    ''' array and adds them to GP as one figure.
    ''' </summary>
    Public Sub CreateGraphicsPath()
        Try


            Dim offset As New PolygonOffset
            offset.Offset(Me, 2)
            ' Sized from Lout so that each offset point fills exactly one slot, in list order.
            Dim pp(0 To offset.Lout.Count - 1) As PointF
            Dim i As Integer = 0
            For Each P In offset.Lout
                pp(i).X = P.X
                pp(i).Y = P.Y
                i += 1
            Next
            GP.AddLines(pp)
            ' CloseFigure adds the segment back to the first point. GP is never reset here, so
            ' each further call appends another closed figure.
            GP.CloseFigure()

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the colour and copies it into each line already in TransformedLines. Lines added
    ''' later, or an assignment to EdgeColor directly, skip this push.
    ''' </summary>
    Public Property EdgePenColor() As Color
        Get
            EdgePenColor = EdgeColor
        End Get
        Set(ByVal value As Color)
            EdgeColor = value
            UpdateListLineColors()
        End Set
    End Property
    Private Sub UpdateListLineColors()
        For Each l In TransformedLines
            l.PenColor = EdgeColor
        Next
    End Sub
    Public Property EdgePenWidth() As Integer
        Get
            EdgePenWidth = EdgeWidth
        End Get
        Set(ByVal value As Integer)
            EdgeWidth = value
            UpdateListLineWidth()
        End Set
    End Property
    Private Sub UpdateListLineWidth()
        For Each l In TransformedLines
            l.PenWidth = EdgeWidth
        Next
    End Sub

    ''' <summary>
    ''' Pushes the flag into Points, not TransformedPoints, so points added afterwards keep their
    ''' own setting.
    ''' </summary>
    Public Property ShowPointNames() As Boolean
        Get
            ShowPointNames = LocalShowPointNames

        End Get
        Set(ByVal value As Boolean)
            LocalShowPointNames = value
            UpdateListShowPointName()
        End Set
    End Property
    Private Sub UpdateListShowPointName()
        For Each p In Points
            p.NameWillBeDrawn = LocalShowPointNames

        Next


    End Sub
    Public Property ShowPointMarkers() As Boolean
        Get
            ShowPointMarkers = LocalShowPointMarkers
        End Get
        Set(ByVal value As Boolean)
            LocalShowPointMarkers = value
            UpdateListShowPointMarkers()
        End Set
    End Property
    Private Sub UpdateListShowPointMarkers()
        For Each p In Points
            p.MarkerWillBeDrawn = LocalShowPointMarkers

        Next
    End Sub
#End Region
#End Region
#Region "IDisposable Support"
    ''' <summary>
    ''' Guards against a second release: GP, GPLinePen and GPTextBrush are disposed only on the
    ''' first call. The point and line lists are not touched.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Need to dispose graphic paths
            GP.Dispose()
            GPLinePen.Dispose()
            GPTextBrush.Dispose()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region
End Class
