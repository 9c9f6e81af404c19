''' <summary>
''' Holds properties for a string including mask properties.
''' </summary>
''' <remarks>Masks can be drawn behind text to improove readability.
''' If text is to be written in Rectangles or other GraphicsPath instances, the TextRenderingHint property of the Graphics object 
''' should be set to AntiAlias before drawing.
''' <example>
''' Directs text to graphcis object
''' <code> g.DrawTextString(TextString, TextStringInstanceName)</code>
''' </example></remarks>
Public Class PropertyString
    Implements IDisposable
#Region "Fields"
    Public Text As String
    Private LocalFontHeight As Integer
    Public Font As Font
    Public FontFormat As StringFormat
    Public FontBrush As SolidBrush
    Private LocalWillDrawMask As Boolean
    Private LocalMaskColor As Color
    Private LocalMaskAlfa As Integer
    Public Mask As Rectangle
    Private LocalFontName As String
    Private LocalFontColor As Color
#End Region

#Region "Constructor"
    Sub New()
        Try
            SetStandardSettings()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region "Methods"
    Sub Dispose() Implements System.IDisposable.Dispose
        Font.Dispose()
        FontFormat.Dispose()
        FontBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Height and font name must both be in place before the kept Font is built. Each of their
    ''' setters rebuilds Font.
    ''' </summary>
    Private Sub SetStandardSettings()
        Try


            FontHeight = 10
            LocalFontName = "Arial"
            SetFont()

            FontFormat = New StringFormat()
            FontFormat.Alignment = StringAlignment.Center
            FontFormat.LineAlignment = StringAlignment.Near
            LocalFontColor = Color.Black
            FontBrush = New SolidBrush(LocalFontColor)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub
#End Region
#Region "Properries"
    ''' <summary>
    ''' Writes through to FontBrush, so it can only be set after SetStandardSettings has created the
    ''' brush.
    ''' </summary>
    Public Property FontColor() As Color
        Get
            FontColor = LocalFontColor
        End Get
        Set(ByVal value As Color)
            LocalFontColor = value
            FontBrush.Color = LocalFontColor
        End Set
    End Property
    ''' <summary>
    ''' Each change disposes Font and replaces it with a new instance, so a Font reference taken
    ''' earlier must not be kept.
    ''' </summary>
    Public Property FontHeight() As Integer
        Get
            FontHeight = LocalFontHeight

        End Get
        Set(ByVal value As Integer)
            LocalFontHeight = value
            SetFont()

        End Set
    End Property
    Public Property FontName() As String
        Get
            FontName = LocalFontName

        End Get
        Set(ByVal value As String)
            LocalFontName = value
            SetFont()

        End Set
    End Property
    ''' <summary>
    ''' The mask settings are only stored here. Nothing in this class draws them or updates Mask.
    ''' </summary>
    Public Property WillDrawMask() As Boolean
        Get
            WillDrawMask = LocalWillDrawMask

        End Get
        Set(ByVal value As Boolean)
            LocalWillDrawMask = value
        End Set
    End Property
    Public Property MaskColor() As Color
        Get
            MaskColor = LocalMaskColor

        End Get
        Set(ByVal value As Color)
            LocalMaskColor = value
        End Set
    End Property
    Public Property MaskAlfa() As Integer
        Get
            MaskAlfa = LocalMaskAlfa
        End Get
        Set(ByVal value As Integer)
            LocalMaskAlfa = value
        End Set
    End Property

    ''' <summary>
    ''' Measures on a throwaway 1x1 bitmap so no control or paint event is needed. The rectangle
    ''' sits at (0,0), and the caller must move it to the text position. It is rebuilt on every
    ''' read.
    ''' </summary>
    Public ReadOnly Property MaskRectangle() As System.Drawing.RectangleF
        Get
            Dim TextSize As SizeF
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                TextSize = g.MeasureString(Text, Font)
            End Using
            MaskRectangle = New RectangleF With {.Size = TextSize}
        End Get
    End Property
    ''' <summary>
    ''' The height is in points, not pixels.
    ''' </summary>
    Private Sub SetFont()
        If Font IsNot Nothing Then Font.Dispose()
        Font = New Font(LocalFontName, LocalFontHeight, FontStyle.Regular, GraphicsUnit.Point)
    End Sub
#End Region
End Class
