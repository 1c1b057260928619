Public Class frmPrinterNumber
    Public fine_prc As Boolean = False
    Public serialNumber As Integer

    Private Sub frmPrinterNumber_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fine_prc = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Accepts only 0 to 65535; other text is refused with a message and fine_prc stays False.
        Dim n As UInt16
        If Not UInt16.TryParse(txtPrintNumber.Text, n) Then
            MsgBox("Please, type a printer number from 0 to 65535", MsgBoxStyle.Exclamation, "Printer number")
            Exit Sub
        End If
        serialNumber = n
        fine_prc = True
    End Sub
End Class
