Imports System.Drawing

''' <summary>
'''   Contains settings to draw a ticktext.
''' </summary>
Public Class TickText
    Inherits PropertyString
    ''' <summary> Contains the point where tick the text is to be drawn  </summary>
    Public P As New Pxyz

    ''' <summary>
    '''   Contains information if tickli is to be drawn
    ''' </summary>
    Public WillBeDrawn As Boolean

    ''' <summary>
    '''   Contains the value of the text, displayed next to the tickline,
    '''   calculated from the settings in ticklab object
    ''' </summary>
    Private LocalValue As Single

    ''' <summary>
    '''   Contains number of decimals of Value if it is displayed as text
    ''' </summary>
    Private LocalTextValuePrecision As Integer

    ''' <summary>
    '''   Inits a new isntance of TickText
    ''' </summary>
    Public Sub New()
        Try
            SetStandardSettings()
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    Private Sub SetStandardSettings()
        Try
            Text = Nothing
            ' Setting Value runs SetText with precision 0, so Text ends as "0", replacing the
            ' Nothing set just above.
            Value = 0

            ' Standard settings for the text to display the value. The base's font and format are
            ' replaced, so they are disposed first.
            Font.Dispose()
            Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)
            FontFormat.Dispose()
            FontFormat = New StringFormat
            FontFormat.Alignment = StringAlignment.Center
            FontFormat.LineAlignment = StringAlignment.Near
            WillBeDrawn = True
            LocalTextValuePrecision = 0
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    ''' <summary>
    '''   Sets/gets Value. If Valuested the the ticktext.Text is calculated according
    '''   to desired textsettings.
    ''' </summary>
    Public Property Value() As Single
        Get
            Return LocalValue
        End Get
        Set(ByVal value As Single)
            LocalValue = value
            SetText(LocalValue, LocalTextValuePrecision)
        End Set
    End Property

    ''' <summary>
    '''   Sets/gets TextValuePrecision. If TextValuePrecision is set, then the 
    '''   ticktext.Text is redefined with desired second number of decimals of 
    '''   Value
    ''' </summary>
    Public Property TextValuePrecision() As Integer
        Get
            Return LocalTextValuePrecision
        End Get
        Set(ByVal value As Integer)
            ' The precision is stored before formatting. If Math.Round rejects it (outside 0 to
            ' 15), the error is shown, Text keeps its old string and the rejected precision stays
            ' stored.
            LocalTextValuePrecision = value
            SetText(LocalValue, LocalTextValuePrecision)
        End Set
    End Property

    ''' <summary>
    '''   Makes Val into a string and sets it as the ticktext to display to the
    '''   TickText
    ''' </summary>
    ''' <param name="Val">
    '''   Value to be calculated into string and dispkayed as ticktext
    ''' </param>
    ''' <param name="Precision">
    '''   Number of decimals to be displayed as ticktext
    ''' </param>
    Private Sub SetText(ByVal Val As Single, ByVal Precision As Integer)
        Try
            ' Math.Round rounds halves to even and ToString uses the current culture. For example,
            ' 2.5 at precision 0 gives "2", and 1.25 at precision 1 prints as "1.2" or "1,2".
            Text = Math.Round(Val, Precision).ToString
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub
End Class
