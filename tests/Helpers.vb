Imports System.Reflection

' Windows Forms and its drawing library are not made for several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal window that the code under test opens next: a timer of the modal loop finds
''' it among the open forms and hands it to the answer, which must close it.
''' </summary>
Module ModalWindows
    Private WithEvents Ticker As New Timer With {.Interval = 100}
    Private Answer As Action(Of Form)

    Friend Sub AnswerNextModal(ByVal A As Action(Of Form))
        Answer = A
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each F As Form In Application.OpenForms
            If F.Modal AndAlso F.Visible Then
                Ticker.Stop()
                Answer(F)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The prompt of the last message box that AnswerNextMessageBox answered.
    ''' </summary>
    Friend LastMessage As String

    ''' <summary>
    ''' Answers the next message box with Result, keeping its prompt, read from Mono's
    ''' MessageBoxForm, in LastMessage.
    ''' </summary>
    Friend Sub AnswerNextMessageBox(ByVal Result As DialogResult)
        LastMessage = Nothing
        AnswerNextModal(Sub(F)
                            LastMessage = CStr(F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F))
                            F.DialogResult = Result
                        End Sub)
    End Sub

    Friend Function AllControls(ByVal C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control).SelectMany(Function(Child) {Child}.Concat(AllControls(Child)))
    End Function

    ''' <summary>
    ''' Calls a private or protected member of the object, as its own events and menus do.
    ''' </summary>
    Friend Function CallPrivate(ByVal O As Object, ByVal Name As String, ParamArray Args() As Object) As Object
        Dim T As Type = O.GetType()
        Dim M As MethodInfo = Nothing
        While M Is Nothing
            M = T.GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            T = T.BaseType
        End While
        Return M.Invoke(O, Args)
    End Function
End Module

Module FileDialogs
    ''' <summary>
    ''' Types the path into a file dialog's file name box and presses its Save or Open button.
    ''' </summary>
    Friend Sub AnswerFileDialog(ByVal F As Form, ByVal Path As String)
        Dim Controls As Control() = AllControls(F).ToArray
        Controls.OfType(Of ComboBox).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown AndAlso C.Text = "").Text = Path
        Controls.OfType(Of Button).First(Function(B) B.Text = "Save" OrElse B.Text = "Open").PerformClick()
    End Sub
End Module
