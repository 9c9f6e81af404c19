''' <summary>
''' Reference-type holder for one Integer, read and written through the Val property.
''' </summary>
Public Class IntVar
    Private LocalVal As Integer
    Public Sub New()
    End Sub
    Public Property Val As Integer
        Get
            Return LocalVal
        End Get
        Set(value As Integer)
            LocalVal = value
        End Set
    End Property

End Class
