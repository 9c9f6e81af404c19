''' <summary>
''' A Pxyz point that carries what is needed to draw it: a marker pen, a name with its font, format
''' and brush, and show flags. The colour, width and dash properties store their value and also
''' write it into MarkerPen or NameFontBrush, so those objects must exist before the properties are
''' set. SetStandardSettings creates them along with default values, and ClonePropertyPoint builds a
''' copy that holds its own drawing objects. Dispose releases the four drawing objects.
''' </summary>
Public Class PropertyPoint
    Inherits Pxyz
    Implements System.IDisposable
    Public MarkerWillBeDrawn As Boolean
    Public NameWillBeDrawn As Boolean
    Public Name As String
    Public MarkerPen As Pen
    Public MarkerDiameter As Single
    Public Font As Font
    Public FontFormat As StringFormat
    Public NameFontBrush As SolidBrush
    Private LocalFontColor As Color
    Private LocalDashStyle As System.Drawing.Drawing2D.DashStyle
    Private LocalMarkerColor As Color
    Private LocalNameColor As Color
    Private LocalPenWidth As Integer
    ''' <summary>
    ''' TracePoint and PbPolyPoint clones share MarkerPen, so disposing one of those points disposes
    ''' the pen of its clones too.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        ' Each of the four objects must already exist, from SetStandardSettings or a clone; a
        ' point built with New alone throws NullReferenceException here.
        MarkerPen.Dispose()
        NameFontBrush.Dispose()
        Font.Dispose()
        FontFormat.Dispose()
    End Sub
    Public Function ClonePropertyPoint() As PropertyPoint

        Try


            ' Initializer order matters. This class creates no pen or brush on construction, so
            ' MarkerPen and NameFontBrush must be assigned before the setters that write into
            ' them. The clone gets its own MarkerPen, Font and FontFormat, so it can be disposed
            ' on its own.
            Dim P As New PropertyPoint With {.X = X, .Y = Y, .Z = Z, _
         .MarkerPen = New Pen(MarkerColor), _
         .PenDashStyle = PenDashStyle, _
         .MarkerColor = MarkerColor, _
         .PenWidth = PenWidth, _
         .NameFontBrush = New SolidBrush(NameColor), _
         .NameColor = NameColor}


            With P
                .NameFontBrush.Color = Me.LocalNameColor
                .MarkerWillBeDrawn = Me.MarkerWillBeDrawn
                .NameWillBeDrawn = Me.NameWillBeDrawn
                .Name = Me.Name
                .MarkerDiameter = Me.MarkerDiameter
                ' Clones Font and FontFormat so that either point can be disposed alone; the
                ' source's Font and FontFormat must not be Nothing.
                .Font = CType(Me.Font.Clone, Font)
                .FontFormat = CType(Me.FontFormat.Clone, StringFormat)
            End With
            Return P
        Catch ex As Exception
            ErrorMessageBox(ex)
            ' On failure the caller receives the source itself, so disposing that result also
            ' disposes the original.
            Return Me
        End Try
    End Function
    Public Sub SetStandardSettings()
        Try


            ' The drawing objects are created before the setters below because those setters write
            ' into MarkerPen; setting them first would throw.
            Font = New Font("Arial", 6, FontStyle.Regular, GraphicsUnit.Point)
            FontFormat = New StringFormat()
            NameFontBrush = New SolidBrush(FontColor)
            MarkerPen = New Pen(Color.Black)
            FontFormat.Alignment = StringAlignment.Near
            FontFormat.LineAlignment = StringAlignment.Near
            Name = "Point"
            MarkerDiameter = 3
            MarkerWillBeDrawn = False
            NameWillBeDrawn = False
            MarkerColor = Color.Black
            PenWidth = 1
            PenDashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            MarkerPen.Width = PenWidth
            MarkerPen.DashStyle = PenDashStyle
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    Public Property MarkerColor As Color
        Get
            MarkerColor = LocalMarkerColor

        End Get
        Set(value As Color)
            LocalMarkerColor = value
            MarkerPen.Color = LocalMarkerColor
        End Set
    End Property
    ''' <summary>
    ''' NameColor and FontColor both write to NameFontBrush, so the brush shows whichever was set
    ''' last, while the two backing fields can differ.
    ''' </summary>
    Public Property NameColor As Color
        Get
            NameColor = LocalNameColor
        End Get
        Set(value As Color)
            LocalNameColor = value
            NameFontBrush.Color = LocalNameColor
        End Set
    End Property
    Public Property PenWidth() As Integer
        Get
            PenWidth = LocalPenWidth

        End Get
        Set(ByVal value As Integer)
            LocalPenWidth = value
            ' The integer is widened to the pen's Single width.
            MarkerPen.Width = LocalPenWidth

        End Set
    End Property
    Public Property PenDashStyle() As System.Drawing.Drawing2D.DashStyle
        Get
            PenDashStyle = LocalDashStyle

        End Get
        Set(ByVal value As System.Drawing.Drawing2D.DashStyle)
            LocalDashStyle = value
            MarkerPen.DashStyle = LocalDashStyle

        End Set
    End Property
    Public Property FontColor() As Color
        Get
            FontColor = LocalFontColor
        End Get
        Set(ByVal value As Color)
            LocalFontColor = value
            NameFontBrush.Color = LocalFontColor
        End Set
    End Property
    

End Class
