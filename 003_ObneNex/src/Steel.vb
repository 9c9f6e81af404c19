''' <summary>
''' Steel holds a yield value between prefix and suffix text and shows them joined, so "A", 10, "B"
''' gives "A10B".
''' </summary>
Public Class Steel

    Public Prefix As String
    Public Suffix As String
    Public Fy As Double
    Public Sub New(ByVal Pref As String, ByVal fyValue As Double, ByVal Suff As String)
        Prefix = Pref
        Me.Fy = fyValue
        Suffix = Suff
    End Sub

    Public Function ToString() As String
        Return Prefix & Fy.ToString & Suffix
    End Function
End Class
