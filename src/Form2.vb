Imports System.Drawing.Printing

''' <summary>
''' Printer choice before printing. OK hands the chosen printer to Module1.gstrPriterName; Cancel
''' or closing the window leaves gstrPrintMode at "NG", so nothing is printed.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Module1.gstrPrintMode = "NG"
        For Each strPrinter As String In PrinterSettings.InstalledPrinters
            ListBox1.Items.Add(strPrinter)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Module1.gstrPriterName = ListBox1.Text & ""
        Module1.gstrPrintMode = "OK"
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
