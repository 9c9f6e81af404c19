''' <summary>
''' A Pxyz set to X = 0 and Y = 0 at construction; Z is left unchanged.
''' </summary>
Public Class Origo
    Inherits Pxyz
    Public Sub New()
        Try
            SetStandardSettings()

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub


    Private Sub SetStandardSettings()
        Try
            Me.X = 0
            Me.Y = 0
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub

End Class
