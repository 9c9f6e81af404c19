''' <summary>
''' Reference-type holder for one Single in its public Val field.
''' </summary>
Public Class SngVar
    Public Val As Single
End Class
