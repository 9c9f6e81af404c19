''' <summary>
''' Holds one private Object value; no member reads or sets it.
''' </summary>
Public Class VarBase
    Private Val As Object

End Class
