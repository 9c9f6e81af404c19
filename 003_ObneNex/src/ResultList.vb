''' <summary>
''' List of named result values with a text dump that prints each entry's index and its value in kN.
''' </summary>
Public Class ResultList
    Inherits List(Of ResultObject)

    Friend Function ToString() As String
        Dim Ret As String = "ResultList" & vbCrLf
        For Each TmpObj As ResultObject In Me
            ' IndexOf compares by reference here, so an object added twice prints its first index
            ' both times.
            Ret &= IndexOf(TmpObj) & ": " & TmpObj.ValueString & vbCrLf
        Next
        Return Ret
    End Function


End Class
Public Class ResultObject
    Private _Value As Double
    Private _ID As String
    Private _Name As String

    Friend Sub New(ByVal V As Double, ByVal ID As String, ByVal N As String)
        _Value = V
        _ID = ID
        _Name = N
    End Sub
    Friend ReadOnly Property Value() As Double
        Get
            Return _Value
        End Get
    End Property
    Friend ReadOnly Property ID() As String
        Get
            Return _ID
        End Get
    End Property
    Friend ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property
    Friend ReadOnly Property ValueString() As String
        Get
            ' Divides by 1000 and rounds to whole kN with Math.Round's default half-to-even rule,
            ' so 123456 shows as 123kN and 2500 as 2kN.
            Return _Name & "=" & Math.Round((_Value) / 1000, 0).ToString & "kN"
        End Get
    End Property
End Class
