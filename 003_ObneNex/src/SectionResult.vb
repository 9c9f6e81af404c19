''' <summary>
''' Holds the section interaction line: SectionPoint is one moment and axial force pair, and
''' SectionResult.SetResultLine appends the end points (0, NR) and (MR, 0) without clearing, so
''' callers clear the list first.
''' </summary>
Public Class SectionPoint
    Public M As Double
    Public N As Double
    Sub New()
    End Sub
End Class
Public Class SectionResult
    Inherits List(Of SectionPoint)
    Public NR, MR As Double
    Sub SetResultLine()
        Dim ResultPointN As New SectionPoint
        ResultPointN.N = NR
        ResultPointN.M = 0
        Dim ResultPointM As New SectionPoint
        ResultPointM.N = 0
        ResultPointM.M = MR
        Me.Add(ResultPointN)
        Me.Add(ResultPointM)
    End Sub
End Class
