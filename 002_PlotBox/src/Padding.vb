''' <summary>
''' Keeps a low and a high padding amount and their sum. Both start at 30, giving a TOTAL of 60.
''' Setting either LOW or HIGH recomputes TOTAL at once, so TOTAL is read-only and equals LOW plus
''' HIGH after every set. Example: setting LOW to 10 and leaving HIGH at 30 gives a TOTAL of 40.
''' </summary>
Public Class Padding

    Private LocalTOTAL As Single
    Private LocalLOW As Single
    Private LocalHIGH As Single

    Public Sub New()
        Try
            SetStandardSettings()
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub SetStandardSettings()
        Try
            LocalLOW = 30
            LocalHIGH = 30
            LocalTOTAL = 60
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Public ReadOnly Property TOTAL() As Single
        Get
            Return LocalTOTAL
        End Get
    End Property

    Public Property LOW() As Single
        Get
            Return LocalLOW
        End Get
        Set(ByVal Value As Single)
            LocalLOW = Value
            SetTotalPadding()
        End Set
    End Property

    Public Property HIGH() As Single
        Get
            Return LocalHIGH
        End Get
        Set(ByVal Value As Single)
            LocalHIGH = Value
            SetTotalPadding()
        End Set
    End Property

    Private Sub SetTotalPadding()
        Try
            LocalTOTAL = LocalHIGH + LocalLOW
        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub
End Class
