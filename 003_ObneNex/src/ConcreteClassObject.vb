''' <summary>
''' A concrete class named like "C30/37", with its mean elastic modulus from EN 1992-1-1 table 3.1:
''' Ecm = 22 * ((fck + 8) / 10) ^ 0.3 GPa, fck in MPa.
''' </summary>
Public Class ConcreteClassObject
    Public Ecm As New IndataVariableObject

    Sub New(ByVal ClassName As String)
        Dim Fck As Double = Val(ClassName.TrimStart("C"c).Split("/"c)(0))
        Ecm.MultipTextToSI = 10 ^ 9
        Ecm.Val = 22 * ((Fck + 8) / 10) ^ 0.3
    End Sub
End Class
