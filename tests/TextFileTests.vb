Imports FileInterface.TextFile

''' <summary>
''' The text file library's two jobs, by path and through its file dialogs.
''' </summary>
Public Class TextFileTests

    ''' <summary>
    ''' Builds a file path under the temp folder with a per-test name, so each test works on its own
    ''' file.
    ''' </summary>
    Private Shared Function NewPath(ByVal Name As String) As String
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "TextFileTests_" & Name)
        ' File.Delete does not throw when the file is missing, so any leftover file from an
        ' earlier run is removed and each test starts without one.
        IO.File.Delete(Path)
        Return Path
    End Function

    <Fact>
    Public Sub ReadsTheLinesOfAFileByPathByNameAndByDialog()
        Dim Path As String = NewPath("read.txt")
        ' The blank third line and the missing trailing line break test how empty lines are split
        ' and kept.
        IO.File.WriteAllText(Path, "Rad 1" & vbCrLf & "Rad 2" & vbCrLf & vbCrLf & "Rad 4")

        Dim ByPath As New TextFile
        ByPath.ReadTextFile(Path)
        Assert.True(ByPath.FileIsRead)
        ' The empty string expects the blank line to be kept as its own entry, not dropped.
        Assert.Equal({"Rad 1", "Rad 2", "", "Rad 4"}, ByPath.ReadFileLinesStringList)

        Dim ByName As New TextFile
        ByName.ReadFileByName(Path)
        Assert.Equal(ByPath.ReadFileLinesStringList, ByName.ReadFileLinesStringList)

        Dim ByDialog As New TextFile
        AnswerNextModal(Sub(F) AnswerFileDialog(F, Path))
        ByDialog.SelectAndReadTextFile()
        Assert.Equal(Path, ByDialog.FileName)
        Assert.Equal(ByPath.ReadFileLinesStringList, ByDialog.ReadFileLinesStringList)

        Dim Cancelled As New TextFile
        AnswerNextModal(Sub(F) F.DialogResult = DialogResult.Cancel)
        Cancelled.SelectAndReadTextFile()
        ' Assert.Empty fails on Nothing, so a cancelled dialog must leave an empty list rather
        ' than none.
        Assert.False(Cancelled.FileIsRead)
        Assert.Empty(Cancelled.ReadFileLinesStringList)
    End Sub

    <Fact>
    Public Sub WritesAStringToAFileByPathAndByDialog()
        Dim Path As String = NewPath("write.txt")
        Dim ByPath As New TextFile
        ByPath.WriteTextFile("Rad 1" & vbCrLf & "Rad 2", Path)
        Assert.True(ByPath.FileIsWritten)
        ' ReadAllLines splits on the CRLF, so this expects the string to be written unchanged.
        Assert.Equal({"Rad 1", "Rad 2"}, IO.File.ReadAllLines(Path))

        ' An existing file is overwritten, not appended to.
        ByPath.WriteTextFile("Ny", Path)
        Assert.Equal({"Ny"}, IO.File.ReadAllLines(Path))

        Dim DialogPath As String = NewPath("dialog.txt")
        Dim ByDialog As New TextFile
        AnswerNextModal(Sub(F) AnswerFileDialog(F, DialogPath))
        ByDialog.SelectAndWriteTextFile("Via dialog")
        Assert.True(ByDialog.FileIsWritten)
        Assert.Equal({"Via dialog"}, IO.File.ReadAllLines(DialogPath))
    End Sub

End Class
