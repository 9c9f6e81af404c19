''' <summary>
''' A PropertyLine that adds a public length field and private range, min and max fields; the
''' constructor reapplies PropertyLine's standard style, then runs its own empty Settings.
''' </summary>
Public Class AxisLine
    Inherits PropertyLine
    Public AxisLineLength As Single
    Private LocalValueRange As Single
    Private LocalMin As Single
    Private LocalMax As Single
    Public Sub New()
        Try
            SetStandardSettings()
            Settings()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Sub Settings()
        Try

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

End Class
