Option Explicit On
Option Strict On

''' <summary>
''' Represents multiple bar objects that are present in the system simultaniuosly. Also multiple bars 
''' for example in histograms or stacked  bar charts are comprised of several bar objects.
''' </summary>
''' <remarks></remarks>
Public Class BarObject : Implements IDisposable
    Public Name As New PropertyString
    Public FaceColor As Color
    Public EdgeColor As Color
    Public EdgeWidth As Integer
    ''' <summary>
    ''' Bar(3) declares four corners, indices 0 to 3.
    ''' </summary>
    Public Bar(3) As PointF

    Public Sub New()
        Settings()
    End Sub
    Private Sub Settings()
        FaceColor = Color.White
        EdgeColor = Color.Black
        EdgeWidth = 1
        ' The default bar is a 10 by 10 square with corners (0,0), (10,0), (10,10), (0,10) in that
        ' order.
        Bar(0).X = 0
        Bar(0).Y = 0
        Bar(1).X = 10
        Bar(1).Y = 0
        Bar(2).X = 10
        Bar(2).Y = 10
        Bar(3).X = 0
        Bar(3).Y = 10
    End Sub

    Public ReadOnly Property EdgePen() As Pen
        Get
            ' Each read builds a new Pen, so the caller owns it and must dispose it.
            Return New Pen(EdgeColor) With {.Width = EdgeWidth}
        End Get
    End Property

    Public ReadOnly Property FaceBrush() As SolidBrush
        Get
            ' Each read builds a new brush that the caller must dispose.
            Return New SolidBrush(FaceColor)
        End Get
    End Property

    Public Function Clone() As BarObject
        Dim NewBar As New BarObject

        'Name
        NewBar.Name.Text = Name.Text
        NewBar.Name.WillDrawMask = Name.WillDrawMask
        'Bar
        For i As Integer = 0 To 3
            ' PointF is a structure, so the clone holds its own corner values.
            NewBar.Bar(i).X = Bar(i).X
            NewBar.Bar(i).Y = Bar(i).Y
        Next
        'Edge properties
        NewBar.EdgeColor = EdgeColor
        NewBar.EdgeWidth = EdgeWidth
        'Face properties
        NewBar.FaceColor = FaceColor

        Clone = NewBar
    End Function

    ''' <summary>
    ''' Declared Overloads rather than Overrides, so a call through an Object reference still uses
    ''' Object.ToString.
    ''' </summary>
    Public Overloads Function ToString() As String
        Dim Str As String = "BarObject: " & Name.Text & vbNewLine
        For Each P As PointF In Bar
            ' Coordinates are rounded to two decimals, so 3.14159 prints as "3.14".
            Str &= R(P.X).ToString("0.00") & vbTab & R(P.Y).ToString("0.00") & vbNewLine
        Next
        Return Str
    End Function

    Private Function R(ByVal V As Single) As Single
        Return CSng(Math.Round(V, 2))
    End Function

#Region "IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            Name.Dispose()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region
#End Region
End Class
