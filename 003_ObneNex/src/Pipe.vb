''' <summary>
''' Pipe holds a diameter and a thickness, plus a separator used only in its display text. Pipes
''' builds a fixed list of fourteen size pairs and loads their text into a combo box.
''' GetPipeByString maps a selected text back to the pipe whose text matches.
''' </summary>
Public Class Pipe
    Friend D As Double
    Friend T As Double
    Private SeparatorString As String
    Public Sub New(ByVal dValue As Double, ByVal tValue As Double, ByVal SepStr As String)
        D = dValue
        T = tValue
        SeparatorString = SepStr
    End Sub

    Public Function ToString() As String
        ' Both values always show one decimal, so Pipe(273, 10, " x ") gives "273.0 x 10.0". The
        ' decimal mark follows the current culture.
        Return Format(D, "0.0") & SeparatorString & Format(T, "0.0")
    End Function
End Class

Public Class Pipes
    Inherits List(Of Pipe)

    Public Sub New(ByVal SepStr As String)
        LoadMe(SepStr)
    End Sub

    Private Sub LoadMe(ByVal SepStr As String)
        Me.Add(New Pipe(88.9, 6.3, SepStr))
        Me.Add(New Pipe(114.3, 6.3, SepStr))
        Me.Add(New Pipe(114.3, 8, SepStr))
        Me.Add(New Pipe(139.7, 8, SepStr))
        Me.Add(New Pipe(139.7, 10, SepStr))
        Me.Add(New Pipe(168.3, 10, SepStr))
        Me.Add(New Pipe(168.3, 12.5, SepStr))
        Me.Add(New Pipe(219.1, 10, SepStr))
        Me.Add(New Pipe(219.1, 12.5, SepStr))
        Me.Add(New Pipe(273, 10, SepStr))
        Me.Add(New Pipe(273, 12.5, SepStr))
        Me.Add(New Pipe(323.9, 10, SepStr))
        Me.Add(New Pipe(323.9, 12.5, SepStr))
        Me.Add(New Pipe(406.4, 12.5, SepStr))
    End Sub
    Public Function GetPipeByString(ByVal Str As String) As Pipe
        For Each ThisPipe As Pipe In Me
            ' A match needs the exact display text, including the separator the list was built
            ' with.
            If ThisPipe.ToString = Str Then
                Return ThisPipe
            End If
        Next
        ' When nothing matches, the result is a zero-sized pipe whose separator is "x", whatever
        ' separator the list uses.
        Return New Pipe(0, 0, "x")
    End Function

    Public Sub LoadListToComboBox(ByRef CB As ComboBox)
        CB.Items.Clear()
        For Each OneSecType As Pipe In Me
            CB.Items.Add(OneSecType.ToString)
        Next
    End Sub
End Class
