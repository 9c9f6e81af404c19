Imports System.Drawing

''' <summary>
'''   Contains settings to draw an axislabel
''' </summary>
Public Class AxisLabel
    Inherits PropertyString
    ''' <summary>
    '''   True if plotbox axislabel it is to be drawn
    ''' </summary>
    Public WillBeDrawn As Boolean

    ''' <summary>
    '''   Contains the point where axislabel is to be drawn
    ''' </summary>
    Public P As New Pxyz


    ''' <summary>
    '''   Contains direction of drawing text for axis label, x or y
    ''' </summary>
    Private LocalDirection As String

    ''' <summary>
    '''   Inits a new instance of AxisLabel
    ''' </summary>
    Public Sub New()
        Try
            SetStandardSettings()
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    Private Sub SetStandardSettings()
        Try
            P.X = 0
            P.Y = 0

            WillBeDrawn = True

            Text = "Axis / unit"
            FontHeight = 10

            FontFormat.Dispose()
            FontFormat = New StringFormat
            FontFormat.Alignment = StringAlignment.Center
            FontFormat.LineAlignment = StringAlignment.Near
            ' Set on the new format, so its flags and line alignment are the ones kept.
            Direction = "x"
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    ''' <summary>
    '''   Sets flags for graphic object to draw vertical or horisontal right to 
    '''   left text.
    '''
    '''   Gets name of direction, x or y, which flags are set. If no direction 
    '''   flag is set, x is returned.
    '''
    '''   Shann be called AFTER FontSize is set to ensure the tex haight is not
    '''   overwritten by calling the font setting elsewhere.
    ''' </summary>
    Public Property Direction() As String
        Get
            Return LocalDirection
        End Get
        Set(ByVal value As String)
            Try
                ' Only "x", "X", "y" and "Y" are accepted. Any other value, Nothing included,
                ' shows a message and leaves the direction and flags unchanged.
                If value = "x" Or value = "X" Then
                    ' FormatFlags is assigned, not combined, so switching direction drops every
                    ' flag set before.
                    FontFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft
                    FontFormat.LineAlignment = StringAlignment.Far
                    LocalDirection = value
                ElseIf value = "y" Or value = "Y" Then
                    ' Each branch sets flags and line alignment together, so the two never come
                    ' from different directions.
                    FontFormat.FormatFlags = StringFormatFlags.DirectionVertical
                    FontFormat.LineAlignment = StringAlignment.Near
                    LocalDirection = value
                Else
                    MsgBox("Felaktig avgivelse av textriktinig för AxisLabel")
                End If
            Catch ex As Exception : ErrorMessageBox(ex) : End Try
        End Set
    End Property
End Class
