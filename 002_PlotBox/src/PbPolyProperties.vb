''' <summary>
''' Holds polygon settings: name, material id, sign and calculation flags, edge pen values and face
''' fill. The constructor applies BaseSettings, which can be called again to reset these defaults.
''' </summary>
Public MustInherit Class PbPolyProperties
#Region "Fields"


    Public Name As String
    Public MaterialID As Integer
    Public Positive As Boolean
    Public WillCalculate As Boolean
    Public EdgeColor As Color
    Public EdgeWidth As Integer
    Public EdgeDashStyle As System.Drawing.Drawing2D.DashStyle
    Public FaceColor As Color
    Public WillDrawFace As Boolean

#End Region
#Region "Constructor"
    Sub New()
        BaseSettings()
    End Sub
#End Region
#Region "Methods"
    Public Sub BaseSettings()
        Try

            Name = "X"
            Positive = True
            WillCalculate = True
            MaterialID = -1
            EdgeColor = Color.Black
            EdgeWidth = 1
            ' White at alpha 50 of 255, so a drawn face lets what lies beneath show through.
            FaceColor = Color.FromArgb(50, 255, 255, 255)
            WillDrawFace = True

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each read creates a new SolidBrush, which the caller owns and must dispose.
    ''' </summary>
    Public ReadOnly Property FaceBrush() As SolidBrush
        Get
            FaceBrush = New SolidBrush(FaceColor)
        End Get
    End Property

#End Region
End Class
