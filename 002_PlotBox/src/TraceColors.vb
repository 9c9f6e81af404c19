Imports System.Drawing
''' <summary>
'''   Contains a set of predifined colors to be used as tracecolors in the
'''   plotting objects.
''' </summary>
Public Class TraceColors
    ''' <summary>
    '''   Contains a list of the standard colors, in number order
    ''' </summary>
    Private NormalColorList As New List(Of Color)

    ''' <summary>
    '''   Contains the current index of NormalColorList that is to be used as
    '''   tracecolor
    ''' </summary>
    Private CurrentNormalTraceColorIndex As Integer = 0

    ''' <summary>
    '''   Contains a random instance of Random
    ''' </summary>
    Private Ran As New Random

    ''' <summary>
    '''   Inits a new instance of TraceColors
    ''' </summary>
    Public Sub New()
        Try
            ' LoadColorList is public and appends, so calling it again adds the twenty colours a
            ' second time.
            LoadColorList()
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    ''' <summary>
    '''   Fills the ColorList with standardcolors to be used in order of numbers.
    ''' </summary>
    Public Sub LoadColorList()
        Try
            NormalColorList.Add(Color.FromArgb(255, 74, 134, 189))
            NormalColorList.Add(Color.FromArgb(255, 198, 81, 74))
            NormalColorList.Add(Color.FromArgb(255, 156, 190, 90))
            NormalColorList.Add(Color.FromArgb(255, 132, 97, 165))
            NormalColorList.Add(Color.FromArgb(255, 74, 174, 198))
            NormalColorList.Add(Color.FromArgb(255, 247, 150, 66))
            NormalColorList.Add(Color.FromArgb(255, 24, 73, 123))
            NormalColorList.Add(Color.FromArgb(255, 5, 130, 132))
            NormalColorList.Add(Color.FromArgb(255, 132, 10, 132))
            NormalColorList.Add(Color.FromArgb(255, 50, 50, 50))

            ' The second ten entries repeat the first ten with one or two channels lowered by 50,
            ' e.g. 189 - 50 = 139. The smallest result, 123 - 50 = 73, stays within 0 to 255 as
            ' FromArgb requires.
            Dim Delta As Integer = 50

            NormalColorList.Add(Color.FromArgb(255, 74, 134, 189 - Delta))
            NormalColorList.Add(Color.FromArgb(255, 198 - Delta, 81, 74))
            NormalColorList.Add(Color.FromArgb(255, 156, 190 - Delta, 90))
            NormalColorList.Add(Color.FromArgb(255, 132, 97, 165 - Delta))
            NormalColorList.Add(Color.FromArgb(255, 74, 174, 198 - Delta))
            NormalColorList.Add(Color.FromArgb(255, 247 - Delta, 150 - Delta, 66))
            NormalColorList.Add(Color.FromArgb(255, 24, 73, 123 - Delta))
            NormalColorList.Add(Color.FromArgb(255, 5, 130 - Delta, 132 - Delta))
            NormalColorList.Add(Color.FromArgb(255, 132 - Delta, 10, 132 - Delta))
            NormalColorList.Add(Color.FromArgb(255, 50, 50, 50))

        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    ''' <summary>
    '''   Returns the next color in the Normal colorlist
    ''' </summary>
    Public Function NextNormalTraceColor() As Color
        Try
            ' The result is assigned to the function name. If indexing throws, the error is shown
            ' and an empty Color is returned.
            NextNormalTraceColor = NormalColorList(CurrentNormalTraceColorIndex)
            CurrentNormalTraceColorIndex += 1
            If CurrentNormalTraceColorIndex = NormalColorList.Count Then
                CurrentNormalTraceColorIndex = 0
            End If
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Function

    ''' <summary>
    '''   Returns a random color
    ''' </summary>
    Public Function RandomRGBColor() As Color
        ' Ran is shared by every call, so successive colours come from one sequence rather than
        ' from freshly seeded generators. The upper bound of Next is exclusive, so 256 lets a
        ' channel reach 255.
        Return Color.FromArgb(255, Ran.Next(0, 256), Ran.Next(0, 256), Ran.Next(0, 256))
    End Function

End Class
