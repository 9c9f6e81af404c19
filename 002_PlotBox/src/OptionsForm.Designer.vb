Partial Class OptionsForm
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OptionsForm
        '
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Name = "OptionsForm"
        Me.ShowIcon = False
        Me.ResumeLayout(False)

    End Sub

End Class
