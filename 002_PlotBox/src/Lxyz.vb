''' <summary>
''' A line segment between two Pxyz points, with derived differences, a length, and unit-based
''' direction and normal lines. dx, dy and dz are P2 minus P1, but Length and the derived lines use
''' only x and y. NormalAtP1, NormalAtP2 and DirectionAtP1 divide by Length, so a zero-length line
''' yields NaN coordinates rather than an exception.
''' </summary>
Public Class Lxyz
    Public P1 As New Pxyz
    Public P2 As New Pxyz

    Public Function Clone() As Lxyz
        ' Builds a PropertyLine, so the copy carries the default pen style; only X and Y are
        ' copied, and Z is not.
        Dim L As Lxyz = New PropertyLine
        L.P1.X = Me.P1.X
        L.P1.Y = Me.P1.Y
        L.P2.X = Me.P2.X
        L.P2.Y = Me.P2.Y
        Return L
    End Function

    ''' <summary>
    ''' Uses nothing from Me, and copies values so later edits to P1in or P2in do not affect the
    ''' result.
    ''' </summary>
    Public Function GetLxyzFrom2Pxyz(ByVal P1in As Pxyz, ByVal P2in As Pxyz) As Lxyz
        Dim L As Lxyz = New PropertyLine
        L.P1.X = P1in.X
        L.P1.Y = P1in.Y
        L.P2.X = P2in.X
        L.P2.Y = P2in.Y
        Return L
    End Function

    Public ReadOnly Property dx As Single
        Get
            Return P2.X - P1.X
        End Get
    End Property

    Public ReadOnly Property dy As Single
        Get
            Return P2.Y - P1.Y
        End Get
    End Property

    Public ReadOnly Property dz As Single
        Get
            Return P2.Z - P1.Z
        End Get
    End Property

    Public ReadOnly Property Length As Single
        Get
            ' Uses the Pythagorean theorem; (1,1)-(4,5) has dx 3 and dy 4, giving length 5.
            Length = Math.Pow((Math.Pow(dx, 2) + Math.Pow(dy, 2)), 0.5)
        End Get
    End Property

    ''' <summary>
    ''' Turns the unit direction (a,b) by a quarter turn to (-b,a). For example, (1,1)-(4,5) with
    ''' multiplier 10 gives a = 6 and b = 8, so the normal runs (1,1)-(-7,7).
    ''' </summary>
    Public ReadOnly Property NormalAtP1(Optional ByVal LengthMultiplyer As Single = 1) As Lxyz
        Get
            Dim L As Lxyz = New Lxyz
            Dim a As Single = dx / Length * LengthMultiplyer
            Dim b As Single = dy / Length * LengthMultiplyer
            L.P1.X = P1.X
            L.P1.Y = P1.Y
            L.P2.X = P1.X - b
            L.P2.Y = P1.Y + a
            Return L
        End Get
    End Property

    ''' <summary>
    ''' The line from P1 along this line's own direction, scaled to the length LengthMultiplyer.
    ''' For example, (1,1)-(4,5) with multiplier 10 gives (1,1)-(7,9).
    ''' </summary>
    Public ReadOnly Property DirectionAtP1(Optional ByVal LengthMultiplyer As Single = 1) As Lxyz
        Get
            Dim L As Lxyz = New Lxyz
            Dim a As Single = dx / Length * LengthMultiplyer
            Dim b As Single = dy / Length * LengthMultiplyer
            L.P1.X = P1.X
            L.P1.Y = P1.Y
            L.P2.X = P1.X + a
            L.P2.Y = P1.Y + b
            Return L
        End Get
    End Property

    ''' <summary>
    ''' Same quarter turn, starting at P2; the example above gives (4,5)-(-4,11).
    ''' </summary>
    Public ReadOnly Property NormalAtP2(Optional ByVal LengthMultiplyer As Single = 1) As Lxyz
        Get
            Dim L As Lxyz = New Lxyz
            Dim a As Single = dx / Length * LengthMultiplyer
            Dim b As Single = dy / Length * LengthMultiplyer
            L.P1.X = P2.X
            L.P1.Y = P2.Y
            L.P2.X = P2.X - b
            L.P2.Y = P2.Y + a
            Return L
        End Get
    End Property

    ''' <summary>
    ''' Values are rounded to 2 decimals and padded to 6 characters so they line up. lx, ly and lz
    ''' hold the length, dx and dy texts, and Z is not shown.
    ''' </summary>
    Public Sub ShowLine()
        Try
            Dim lx As String = Nothing
            Dim ly As String = Nothing
            Dim lz As String = Nothing
            Dim P1Xstr As String = Nothing
            Dim P1Ystr As String = Nothing
            Dim P2Xstr As String = Nothing
            Dim P2Ystr As String = Nothing
            Dim P1str As String = Nothing
            Dim P2str As String = Nothing

            P1Xstr = Math.Round(P1.X, 2).ToString.PadLeft(6, " ")
            P1Ystr = Math.Round(P1.Y, 2).ToString.PadLeft(6, " ")
            P2Xstr = Math.Round(P2.X, 2).ToString.PadLeft(6, " ")
            P2Ystr = Math.Round(P2.Y, 2).ToString.PadLeft(6, " ")

            P1str = "P1 = " & vbTab & P1Xstr & " ; " & vbTab & P1Ystr
            P2str = "P2 = " & vbTab & P2Xstr & " ; " & vbTab & P2Ystr

            lx = "Length = " & Math.Round(Length, 2).ToString.PadLeft(6, " ")
            ly = "dx = " & Math.Round(dx, 2).ToString.PadLeft(6, " ")
            lz = "dy = " & Math.Round(dy, 2).ToString.PadLeft(6, " ")

            MsgBox("Lxyz" & vbNewLine & P1str & vbNewLine & P2str & vbNewLine & lx & vbNewLine & ly & vbNewLine & lz)

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

End Class
