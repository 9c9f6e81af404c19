''' <summary>
''' List of TextObject with a separate TransformedList; LastItem throws when empty.
''' </summary>
Public Class TextListObject
    Inherits List(Of TextObject)
    Public TransformedList As New List(Of TextObject)
    Public Function LastItem() As TextObject
        LastItem = Item(Count - 1)
    End Function
End Class
