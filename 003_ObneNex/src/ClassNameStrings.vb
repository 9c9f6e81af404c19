''' <summary>
''' Holds a fixed, ordered list of ten concrete strength class names, fills a ComboBox with them
''' after clearing it, and wraps a chosen name in a new ConcreteClassObject.
''' </summary>
Public Class ClassNameStrings
    Public Names As New List(Of String)

    Sub New()
        Names.Add("C25/30")
        Names.Add("C30/37")
        Names.Add("C35/45")
        Names.Add("C40/50")
        Names.Add("C50/60")
        Names.Add("C55/67")
        Names.Add("C60/75")
        Names.Add("C70/85")
        Names.Add("C80/95")
        Names.Add("C90/105")
    End Sub

    Function GetConcreteByString(ByVal Str As String) As ConcreteClassObject
        Return New ConcreteClassObject(Str)
    End Function

    Sub LoadListToComboBox(ByRef CB As ComboBox)
        CB.Items.Clear()
        For Each T As String In Names
            CB.Items.Add(T)
        Next
    End Sub

End Class
