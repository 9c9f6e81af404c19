' Lets the user pick one of the installed printers for the main form's print document. The
' constructor fills the combo box and preselects the document's current printer. OK writes the
' chosen name back, while Cancel leaves it unchanged. Disposal clears the main form's SelPrintLst
' either way.
Imports System.Drawing.Printing
Public Class SelectPrinterDialoge
    Dim RefForm As MainForm
    Public Sub New(ByRef ParentForm As MainForm)
        RefForm = ParentForm
        InitializeComponent()
        LoadPrinterList()
        SelectStandardPrinter()
    End Sub
    Private Sub LoadPrinterList()
        For Each PrinterItem As String In PrinterSettings.InstalledPrinters
            CbPrinters.Items.Add(PrinterItem)
        Next
    End Sub

    Private Sub SelectStandardPrinter()
        Dim Indx As Integer = 0
        For Each PrinterItem As String In CbPrinters.Items
            If PrinterItem = RefForm.PrintShop.DocumentToPrint.PrinterSettings.PrinterName Then
                CbPrinters.SelectedIndex = Indx
                Exit For
            End If
            ' Indx counts positions alongside the loop, so a match selects the same index. With no
            ' match nothing is selected.
            Indx += 1
        Next
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As System.EventArgs) Handles BtnOK.Click
        RefForm.PrintShop.DocumentToPrint.PrinterSettings.PrinterName = CbPrinters.Text
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub SelectPrinterDialoge_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        RefForm.PrintShop.SelPrintLst.Clear()
    End Sub
End Class
