''' <summary>
''' Adds text objects to the figure and builds their figure-space copies. PrepareTextObjects empties
''' TransformedList, then TransFormTextObjectLocations adds one clone per text, with its P mapped by
''' PxyzToFig.
''' </summary>
Public Class TextObjectFactory
    Public RefFig As Figure

    Public Sub New(ByRef Fig As Figure)
        RefFig = Fig
    End Sub

    Public Sub LoadTextObject(ByVal T As TextObject)
        RefFig.TextList.Add(T)
    End Sub

    Public Sub LoadTextObject(ByVal T As String)
        Dim Tx As New TextObject
        Tx.Text = T
        RefFig.TextList.Add(Tx)
    End Sub


    Public Sub TransFormTextObjectLocations()
        ' There is no try here, so an error reaches the caller.
        For Each T In RefFig.TextList
            Dim Tr = T.Clone
            Tr.P = RefFig.Trans.PxyzToFig(T.P)
            RefFig.TextList.TransformedList.Add(Tr)
        Next
    End Sub

    Public Sub PrepareTextObjects()
        Try
            ClearTextInnerLists()

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ClearTextInnerLists()
        RefFig.TextList.TransformedList.Clear()
    End Sub
End Class
