''' <summary>
''' Level pairs an integer level with a factor, and Levels fills itself with three fixed entries,
''' lists them in a combo box by their number text and finds one again by that text.
''' </summary>
Public Class Level
    Public LevelValue As Integer
    Public Factor As Double

    Public Sub New(ByVal LV As Integer, F As Double)
        LevelValue = LV
        Factor = F
    End Sub

    Public Function ToString() As String
        Return LevelValue.ToString
    End Function
End Class

Public Class Levels
    Inherits List(Of Level)
    Public Sub New()
        LoadMe()
    End Sub

    Private Sub LoadMe()
        Me.Add(New Level(1, 0.33))
        Me.Add(New Level(2, 0.4))
        Me.Add(New Level(3, 0.5))
    End Sub
    Public Function GetLevelByString(ByVal Str As String) As Level
        For Each ThisLevel As Level In Me
            If ThisLevel.ToString = Str Then
                Return ThisLevel
            End If
        Next
        ' Text that matches nothing gives a new level 1 with factor 1, not the listed level 1
        ' whose factor is 0.33.
        Return New Level(1, 1)
    End Function

    Public Sub LoadListToComboBox(ByRef CB As ComboBox)
        CB.Items.Clear()
        For Each OneLevel As Level In Me
            CB.Items.Add(OneLevel.ToString)
        Next
    End Sub
End Class
