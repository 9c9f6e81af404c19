''' <summary>
''' Holds the major and minor grid-line lists with their step sizes, and switches drawing on or off
''' for a whole list at once. Setting MajorGridWillDraw or MinorGridWillDraw copies the value onto
''' every line currently in that list. Lines added later keep their own LineWillBeDrawn, which
''' starts True for any PropertyLine, until the property is set again.
''' </summary>
Public Class Grid
    Public MajorGridLines As New List(Of GridLine)
    Public MinorGridLines As New List(Of GridLine)

    Public StepMajor As Single
    Public StepMinor As Single

    Private LocalMinorGridWillDraw As Boolean
    Private LocalMajorGridWillDraw As Boolean


    Public Sub New()
        Try

            ' Both flags start False, but the lists are empty at this point, so no line is
            ' changed.
            LocalMinorGridWillDraw = False
            LocalMajorGridWillDraw = False


        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Property MinorGridWillDraw As Boolean
        Get
            Return LocalMinorGridWillDraw
        End Get
        Set(value As Boolean)
            LocalMinorGridWillDraw = value
            SetWillDrawOfLines(MinorGridLines, LocalMinorGridWillDraw)
        End Set
    End Property

    Public Property MajorGridWillDraw As Boolean
        Get
            Return LocalMajorGridWillDraw
        End Get
        Set(value As Boolean)
            LocalMajorGridWillDraw = value
            SetWillDrawOfLines(MajorGridLines, LocalMajorGridWillDraw)
        End Set
    End Property

    ''' <summary>
    ''' Each GridLine in the list is changed in place; the list itself is never reassigned.
    ''' </summary>
    Private Sub SetWillDrawOfLines(ByRef List As List(Of GridLine), ByVal IsDrawn As Boolean)
        Try
            For Each l As GridLine In List
                l.LineWillBeDrawn = IsDrawn
            Next
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub
End Class
