Imports FileInterface.TextFile

''' <summary>
''' Writes a string to a file by path, reads its lines back and prints them. The path is the first
''' argument, else TextFileExample.txt in the temp folder.
''' </summary>
Module TextFileExample
    Sub Main(ByVal Args() As String)
        Dim Path As String = If(Args.Length > 0, Args(0), IO.Path.Combine(IO.Path.GetTempPath(), "TextFileExample.txt"))

        Dim Writer As New TextFile
        Writer.WriteTextFile("First line" & vbCrLf & "Second line", Path)

        Dim Reader As New TextFile
        Reader.ReadTextFile(Path)
        For Each Line As String In Reader.ReadFileLinesStringList
            Console.WriteLine(Line)
        Next
    End Sub
End Module
