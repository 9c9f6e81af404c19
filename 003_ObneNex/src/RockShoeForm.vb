''' <summary>
''' Form that keeps the main form passed to its constructor.
''' </summary>
Public Class RockShoeForm

    Private RefForm As MainForm

    Public Sub New(ByVal RF As MainForm)

        InitializeComponent()

        RefForm = RF

    End Sub


End Class
