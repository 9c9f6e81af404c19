Public Class TextObject
    Inherits PropertyString
#Region "Fields"
    Public P As New Pxyz
    Public Angle As Single
    Public WillBeDrawn As Boolean
#End Region
#Region "Constructor"
    Sub New()
        ' The base constructor has already built a 10-point font. FontHeight 7 rebuilds it.
        Settings()
    End Sub
#End Region
#Region "Methods"
    Private Sub Settings()
        WillBeDrawn = True
        FontHeight = 7

    End Sub
    
    ''' <summary>
    ''' Z of P is not copied. FontName and FontHeight rebuild the clone's own Font, and the clone's
    ''' own FontBrush takes the source's colour, so either object can be recoloured or disposed alone.
    ''' </summary>
    Public Function Clone() As TextObject

        Dim T As New TextObject
        With T
            .P.X = P.X
            .P.Y = P.Y
            .Angle = Angle
            .Text = Text
            .Font.Dispose()
            .Font = CType(Font.Clone, Font)
            .Mask = Mask
            .MaskAlfa = MaskAlfa
            .MaskColor = MaskColor
            .WillDrawMask = WillDrawMask
            .WillBeDrawn = WillBeDrawn
            .FontName = FontName
            .FontColor = FontColor
            .FontBrush.Color = FontBrush.Color
            .FontHeight = FontHeight
            .FontFormat.Alignment = FontFormat.Alignment
            .FontFormat.LineAlignment = FontFormat.LineAlignment
        End With
        Return T
    End Function

#End Region
End Class
