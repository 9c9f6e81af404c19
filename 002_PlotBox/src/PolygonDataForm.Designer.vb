Partial Class PolygonDataForm
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'PolygonDataForm
        '
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Name = "PolygonDataForm"
        Me.ShowIcon = False
        Me.ResumeLayout(False)

    End Sub
End Class
