''' <summary>
''' An Lxyz segment that also carries drawing style: pen color, width, dash style, and whether the
''' line is drawn. The constructor applies SetStandardSettings (black, width 1, solid, drawn), which
''' subclasses such as GridLine then override. Clone copies coordinates and style, while
''' CopyAllButCoordinates copies style only and leaves new end points.
''' </summary>
Public Class PropertyLine
    Inherits Lxyz
    Public LineWillBeDrawn As Boolean
    Public Sub New()
        Try
            SetStandardSettings()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Sub SetStandardSettings()
        Try

            ' Writes the backing fields directly, bypassing the property setters.
            LineWillBeDrawn = True
            LocalPenColor = Color.Black
            LocalPenWidth = 1
            LocalPenDashStyle = Drawing2D.DashStyle.Solid
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Computes rise over run, so (0,0)-(2,4) gives 2. A vertical line gives Infinity, or NaN for a
    ''' single point, from Single division rather than an exception. If an exception does occur, the
    ''' function returns 0.
    ''' </summary>
    Public Function Slope() As Single
        Try
            Return (Me.P2.Y - Me.P1.Y) / (Me.P2.X - Me.P1.X)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Function

    ''' <summary>
    ''' Only X and Y of each end point are copied. On failure the function returns Me itself, not a
    ''' copy.
    ''' </summary>
    Public Function Clone() As PropertyLine
        Try
            Return New PropertyLine With {.P1 = New Pxyz With {.X = Me.P1.X, .Y = Me.P1.Y}, .P2 = New Pxyz With {.X = Me.P2.X, .Y = Me.P2.Y}, .PenDashStyle = Me.PenDashStyle, .PenColor = Me.PenColor, .PenWidth = Me.PenWidth, .LineWillBeDrawn = Me.LineWillBeDrawn}
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return Me
        End Try
    End Function

    ''' <summary>
    ''' The new line's P1 and P2 are the fresh Pxyz objects created by Lxyz's field initializers.
    ''' </summary>
    Public Function CopyAllButCoordinates() As PropertyLine
        Try
            Return New PropertyLine With {.PenDashStyle = Me.PenDashStyle, .PenColor = Me.PenColor, .PenWidth = Me.PenWidth, .LineWillBeDrawn = Me.LineWillBeDrawn}
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return Me
        End Try
    End Function

    Public Sub ShowProperties()
        Try
            Dim tempstr As String = Nothing
            tempstr = tempstr & "Variable with value:" & vbNewLine
            tempstr = tempstr & "WillBeDrawn = " & LineWillBeDrawn.ToString & vbNewLine
            tempstr = tempstr & "PenWidth = " & PenWidth.ToString & vbNewLine
            tempstr = tempstr & "PenColor = " & PenColor.ToString & vbNewLine
            tempstr = tempstr & "PenDashStyle = " & PenDashStyle.ToString & vbNewLine
            MsgBox(tempstr)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each read creates a new Pen object, which the caller holds and disposes; the Decimal width
    ''' is converted to the Single the Pen constructor takes.
    ''' </summary>
    Public ReadOnly Property Pen As Pen
        Get
            Dim P As Pen = New Pen(LocalPenColor, LocalPenWidth)
            P.DashStyle = LocalPenDashStyle
            Return P
        End Get
    End Property

    Private LocalPenColor As Color
    Public Property PenColor As Color
        Get
            Return LocalPenColor
        End Get
        Set(value As Color)
            LocalPenColor = value
        End Set
    End Property

    Private LocalPenWidth As Decimal
    Public Property PenWidth As Decimal
        Get
            Return LocalPenWidth
        End Get
        Set(value As Decimal)
            LocalPenWidth = value
        End Set
    End Property

    Private LocalPenDashStyle As Drawing2D.DashStyle
    Public Property PenDashStyle As Drawing2D.DashStyle
        Get
            Return LocalPenDashStyle
        End Get
        Set(value As Drawing2D.DashStyle)
            LocalPenDashStyle = value
        End Set
    End Property

End Class
