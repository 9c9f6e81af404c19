Imports System.Windows.Forms

Module ErrorHandler
    ''' <summary>
    '''   MsgBox that displays Exception Errormessage data
    ''' </summary>
    ''' <param name="ex">
    '''   Exception object
    ''' </param>
    Public Sub ErrorMessageBox(Optional ByVal ex As Exception = Nothing)
        Try
            If ex IsNot Nothing Then
                ' Exceptions without a TargetSite fail here and are swallowed, so error reporting
                ' itself never throws.
                MsgBox(ex.TargetSite.DeclaringType.Name & "." & ex.TargetSite.Name & vbNewLine & ex.StackTrace & vbNewLine & ex.Message)
            End If
        Catch : End Try
    End Sub
End Module
