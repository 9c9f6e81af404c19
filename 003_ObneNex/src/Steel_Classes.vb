''' <summary>
''' Maps a thickness T to stepped strength values, and keeps a list of Steel objects shown in a
''' ComboBox by their ToString text. Each SocketS355 property returns the value for the first band
''' whose upper limit T does not exceed. Steels loads its entries in its constructor, and
''' GetSteelByString turns ComboBox text back into an object.
''' </summary>
Public Class SocketS355
    ''' <summary>
    ''' This is the default property, so X(50) works: 50 exceeds 40 but not 63, giving 335 * 10 ^ 6.
    ''' </summary>
    Default ReadOnly Property Fy(ByVal T As Double) As Double
        Get
            If T <= 16 Then
                Return 355 * 10 ^ 6

            ElseIf T <= 40 Then
                Return 345 * 10 ^ 6

            ElseIf T <= 63 Then
                Return 335 * 10 ^ 6

            ElseIf T <= 80 Then
                Return 325 * 10 ^ 6

            ElseIf T <= 100 Then
                Return 315 * 10 ^ 6

            ElseIf T <= 150 Then
                Return 295 * 10 ^ 6

            ElseIf T <= 200 Then
                Return 285 * 10 ^ 6

            ElseIf T <= 250 Then
                Return 275 * 10 ^ 6

            ElseIf T <= 400 Then
                Return 265 * 10 ^ 6
            Else : Return 1 * 10 ^ 6
            End If
        End Get
    End Property

    Public ReadOnly Property Fu(ByVal T As Double) As Double
        Get
            ' Above 400, both properties return 1 * 10 ^ 6.
            If T <= 3 Then
                Return 510 * 10 ^ 6
            ElseIf T <= 100 Then
                Return 470 * 10 ^ 6
            ElseIf T <= 150 Then
                Return 450 * 10 ^ 6
            ElseIf T <= 250 Then
                Return 450 * 10 ^ 6
            ElseIf T <= 400 Then
                Return 450 * 10 ^ 6
            Else : Return 1 * 10 ^ 6
            End If
        End Get
    End Property

End Class
Public Class Steels
	Inherits List(Of Steel)

#Region "Constructors"
	Public Sub New()
		LoadMe()
	End Sub

#End Region

#Region "Methods"

	Private Sub LoadMe()
		Me.Add(New Steel("S", 460, "MH"))

	End Sub

	Public Function GetSteelByString(ByVal Str As String) As Steel
		For Each Curr As Steel In Me
			If Curr.ToString = Str Then Return Curr
		Next

		' Without a match, a new placeholder is returned rather than Nothing.
		Return New Steel("S", 0, "X")

	End Function

	Public Sub LoadListToComboBox(ByRef CB As ComboBox)
		CB.Items.Clear()
		For Each Curr As Steel In Me
			CB.Items.Add(Curr.ToString)
		Next

	End Sub

#End Region

End Class
