''' <summary>
''' Reference-type holder for one Boolean, read and written through Val.
''' </summary>
Public Class BoolVar
    Public Val As Boolean
End Class
