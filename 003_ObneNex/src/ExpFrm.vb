''' <summary>
''' The text window that the "?" labels and the Om menu open. MainForm fills RichTextBox1 and shows
''' it; each subclass only gives the window its title.
''' </summary>
Public Class ExpFrm

    Public Sub New(ByVal Title As String)

        InitializeComponent()

        Text = Title

    End Sub

End Class

Public Class AboutForm
    Inherits ExpFrm
    Public Sub New()
        MyBase.New("Om")
    End Sub
End Class
Public Class ExpFrm_ConcFill
    Inherits ExpFrm
    Public Sub New()
        MyBase.New("Fylls med betong")
    End Sub
End Class
Public Class ExpFrm_Corr
    Inherits ExpFrm
    Public Sub New()
        MyBase.New("Korrosion")
    End Sub
End Class
Public Class ExpFrm_VeriGeo
    Inherits ExpFrm
    Public Sub New()
        MyBase.New("Verifieringsnivå")
    End Sub
End Class
Public Class ExpFrm_StraightCheck
    Inherits ExpFrm
    Public Sub New()
        MyBase.New("Påles initialkrokighet")
    End Sub
End Class
Public Class ExpFrm_Eta18
    Inherits ExpFrm
    Public Sub New()
        MyBase.New("Lerans egenskaper")
    End Sub
End Class
Public Class ExpFrm_PartSLS
    Inherits ExpFrm
    Public Sub New()
        MyBase.New("Andel långtidslast")
    End Sub
End Class
Public Class ExpFrm_Reductions
    Inherits ExpFrm
    Public Sub New()
        MyBase.New("Materialreduktioner")
    End Sub
End Class
Public Class ExpFrm_Results
    Inherits ExpFrm
    Public Sub New()
        MyBase.New("Resultat")
    End Sub
End Class
