Partial Class TraceDataForm
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'TraceDataForm
        '
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Name = "TraceDataForm"
        Me.Opacity = 0.5R
        Me.ShowIcon = False
        Me.ResumeLayout(False)

    End Sub
End Class
