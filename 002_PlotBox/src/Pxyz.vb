''' <summary>
''' Stores a point as three Single coordinates. It can be copied field by field, shown in a message
''' box with its values separated by semicolons, and turned into a PointF that keeps X and Y and
''' drops Z.
''' </summary>
Public Class Pxyz
    Public X As Single
    Public Y As Single
    Public Z As Single
    Public Sub New()
    End Sub
    Public Sub New(ix As Single, iy As Single, iz As Single)
        Try
            X = ix : Y = iy : Z = iz
        Catch ex As Exception
        End Try
    End Sub
    Public Function ClonePxyz() As Pxyz
        Return New Pxyz With {.X = Me.X, .Y = Me.Y, .Z = Me.Z}
    End Function
    Public Sub ShowPxyz()
        Try
            MsgBox(ToText)
        Catch ex As Exception
        End Try
    End Sub
    Private Function ToText() As String
        Return "Pxyz:" & vbCrLf & X.ToString & " ; " & Y.ToString & " ; " & Z.ToString
    End Function
    Public ReadOnly Property GetPointF() As PointF
        Get
            Return New PointF With {.X = Me.X, .Y = Me.Y}
        End Get
    End Property
End Class
