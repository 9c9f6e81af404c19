' Reads and writes plain text files, either through a Windows Forms open or save dialog or from a
' path the caller gives. Each public entry method sets FileName and FileIsSelected, then calls the
' private ReadFile or WriteFile, which act only when FileIsSelected is true. Lines that are read
' build up in ReadFileLinesStringList, while FileIsRead and FileIsWritten report whether a read or
' write completed. Reading uses FileEncoding, which is ASCII by default.
Imports System.Windows.Forms

Public Class TextFile
    Dim FileWriter As System.IO.StreamWriter
    Dim FileReader As System.IO.StreamReader
    Public OpenFileDialog As New OpenFileDialog
    Public SaveFileDialog As New SaveFileDialog
    ''' <summary>
    ''' Only the readers use this encoding; WriteFile opens its writer without passing an encoding.
    ''' </summary>
    Public FileEncoding As Text.Encoding = System.Text.Encoding.ASCII
    ''' <summary>
    ''' Both ReadFile and ReadFileByName append to this list. Only SetStandardParameters clears it,
    ''' and only the constructor calls that, so lines from successive reads accumulate.
    ''' </summary>
    Public ReadFileLinesStringList As New System.Collections.Generic.List(Of String)
    Private StringToWrite As String
    Public FileIsSelected As Boolean
    Public FileIsRead As Boolean
    Public FileIsWritten As Boolean
    Public FileName As String

    Sub New()
        SetStandardParameters()
    End Sub

    ''' <summary>
    ''' Clears all state and gives both dialogs a single .txt filter; callers can replace the dialog
    ''' settings through SetOpenFileparameters and SetSaveFileparameters.
    ''' </summary>
    Private Sub SetStandardParameters()
        ReadFileLinesStringList.Clear()
        FileIsRead = False
        FileIsSelected = False
        FileIsWritten = False
        StringToWrite = vbNullString
        With OpenFileDialog
            .Filter = " (*.txt)|*.txt"
            .FilterIndex = 2
            .RestoreDirectory = True
        End With
        With SaveFileDialog
            .Filter = " (*.txt)|*.txt"
            .FilterIndex = 2
            .RestoreDirectory = True
        End With
    End Sub

    Public Sub SetOpenFileparameters(ByVal Filter As String, _
                                     ByVal FilterIndex As Integer, _
                                     ByVal RestoreDirectory As Boolean)
        With OpenFileDialog
            .Filter = Filter
            .FilterIndex = FilterIndex
            .RestoreDirectory = RestoreDirectory
        End With

    End Sub
    Public Sub SetSaveFileparameters(ByVal Filter As String, _
                                     ByVal FilterIndex As Integer, _
                                     ByVal RestoreDirectory As Boolean)
        With SaveFileDialog
            .Filter = Filter
            .FilterIndex = FilterIndex
            .RestoreDirectory = RestoreDirectory
        End With
    End Sub

    ''' <summary>
    ''' If the user cancels the dialog, FileIsSelected becomes false and ReadFile does nothing, so
    ''' FileIsRead keeps whatever value it had before.
    ''' </summary>
    Public Sub SelectAndReadTextFile()
        SelectFileForReading()
        ReadFile()
    End Sub

    ''' <summary>
    ''' Skips the dialog by marking the given path as selected, so ReadFile goes straight to opening
    ''' it.
    ''' </summary>
    Public Sub ReadTextFile(ByVal FileNameAndPath As String)
        Me.FileName = FileNameAndPath
        Me.FileIsSelected = True
        ReadFile()
    End Sub

    Public Sub SelectAndWriteTextFile(ByVal GivenStringToWrite As String)
        StringToWrite = GivenStringToWrite
        SelectFileForWriting()
        WriteFile()
    End Sub
    ''' <summary>
    ''' Marks the given path as selected so WriteFile runs without showing a dialog.
    ''' </summary>
    Public Sub WriteTextFile(ByVal GivenStringToWrite As String, ByVal FileNameAndPath As String)
        StringToWrite = GivenStringToWrite
        Me.FileName = FileNameAndPath
        Me.FileIsSelected = True
        WriteFile()
    End Sub

    Private Sub SelectFileForReading()
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' The chosen path is copied before the dialog is disposed.
            FileName = OpenFileDialog.FileName
            OpenFileDialog.Dispose()
            FileIsSelected = True
        Else
            FileIsSelected = False
        End If
    End Sub

    Private Sub SelectFileForWriting()
        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
            FileName = SaveFileDialog.FileName
            SaveFileDialog.Dispose()
            FileIsSelected = True
        Else
            FileIsSelected = False
        End If
    End Sub

    Private Sub ReadFile()
        If FileIsSelected = True Then

            FileReader = My.Computer.FileSystem.OpenTextFileReader(Me.FileName, Me.FileEncoding)
            If FileReader IsNot Nothing Then
                ' Peek returns -1 at end of stream, so an empty file adds no lines to the list.
                While EndOfFileStreamNotReached(FileReader)
                    ReadFileLinesStringList.Add(FileReader.ReadLine)
                End While

                FileReader.Close()
                FileIsRead = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike ReadTextFile, this leaves FileName and FileIsSelected unchanged and reads whatever
    ''' path it is given.
    ''' </summary>
    Public Sub ReadFileByName(ByVal filepathname As String)
        FileReader = My.Computer.FileSystem.OpenTextFileReader(filepathname, Me.FileEncoding)
        If FileReader IsNot Nothing Then
            While EndOfFileStreamNotReached(FileReader)
                ReadFileLinesStringList.Add(FileReader.ReadLine)
            End While

            FileReader.Close()
            FileIsRead = True
        End If
    End Sub

    Private Sub WriteFile()
        If FileIsSelected = True Then

            ' Passing False means the file is overwritten rather than appended to, so any existing
            ' contents are replaced.
            FileWriter = My.Computer.FileSystem.OpenTextFileWriter(Me.FileName, False)
            If FileIsSelected = True And FileWriter IsNot Nothing Then
                ' The whole string is written at once, followed by a single line terminator.
                FileWriter.WriteLine(Me.StringToWrite)
                FileWriter.Close()
                FileIsWritten = True
            End If
        End If
    End Sub

    Private Function EndOfFileStreamNotReached(ByVal File As System.IO.StreamReader) As Boolean
        EndOfFileStreamNotReached = Not File.Peek = -1
    End Function

End Class
