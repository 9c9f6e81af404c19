<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RockShoeForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Rtbx_RockShoeResult = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'Rtbx_RockShoeResult
        '
        Me.Rtbx_RockShoeResult.Location = New System.Drawing.Point(12, 12)
        Me.Rtbx_RockShoeResult.Name = "Rtbx_RockShoeResult"
        Me.Rtbx_RockShoeResult.Size = New System.Drawing.Size(289, 456)
        Me.Rtbx_RockShoeResult.TabIndex = 0
        Me.Rtbx_RockShoeResult.Text = ""
        '
        'RockShoeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(314, 480)
        Me.Controls.Add(Me.Rtbx_RockShoeResult)
        Me.Name = "RockShoeForm"
        Me.Text = "RockShoeForm"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Rtbx_RockShoeResult As System.Windows.Forms.RichTextBox
End Class
