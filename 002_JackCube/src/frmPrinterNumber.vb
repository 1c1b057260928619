Public Class frmPrinterNumber
    Public fine_prc As Boolean = False
    Public serialNumber As Integer

    Private Sub frmPrinterNumber_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fine_prc = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Accepts only 0 to 65535; other text throws before fine_prc is set.
        serialNumber = UInt16.Parse(txtPrintNumber.Text)
        fine_prc = True
    End Sub
End Class
