' Lists the printer error log read into the shared edb array, showing each entry as "S " plus an
' eight-digit hex code. The log is reloaded whenever the form becomes visible or Read is clicked.
' Selecting a row puts that entry's code into txtPrinterError, whose change handler fills the
' description. Option Compare Text makes the placeholder comparison ignore case.
Option Compare Text
Imports dll_interface.dll_interface
Imports TT_Utils.tt_utils
Public Class ErrorForm
    Dim edb() As database_error_str
    Private Sub ErrorForm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If sender.Visible = True Then
            Dim size As UInt32
            InitErrorDatabase(edb)
            ReadDatabaseError(0, edb, size)
            If size < 0 Then size = 0
            ' Capping size at the array length keeps the loop and the last-entry index inside edb.
            If size > edb.Length Then size = edb.Length
            listError.Items.Clear()
            If size = 0 Then
                listError.Items.Add("No error found")
                Exit Sub
            End If
            For i = 0 To size - 1
                listError.Items.Add("S " & HexPad(edb(i).printer))
            Next
            txtLastError.Text = "S " & HexPad(edb(size - 1).printer)
        End If
    End Sub

    Private Sub listError_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles listError.SelectedValueChanged
        Dim ind As Integer
        Try
            ind = listError.SelectedIndex
            If Not IsNumeric(ind) Then Exit Sub
            ' The placeholder row of an empty log stands for no entry of edb.
            If ind < 0 OrElse listError.Items(ind) = "No error found" Then Exit Sub
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
            Exit Sub
        End Try
        ' The guards above leave ind as a real row, and rows follow edb's order, so it indexes the
        ' matching entry.
        txtPrinterError.Text = HexPad(edb(ind).printer)
    End Sub

    Private Sub txtPrinterError_TextChanged(sender As Object, e As EventArgs) Handles txtPrinterError.TextChanged

        ' FindError's text is split onto separate lines wherever " -> " appears.
        txtErrorDescription.Text = FindError(txtPrinterError.Text).Replace(" -> ", vbNewLine)
    End Sub

    Private Sub btnRead_Click(sender As Object, e As EventArgs) Handles btnRead.Click
        Dim size As UInt32
        InitErrorDatabase(edb)
        ReadDatabaseError(0, edb, size)
        listError.Items.Clear()
        ' As on showing the form: an empty log has no last entry to index.
        If size = 0 Then listError.Items.Add("No error found") : Exit Sub
        For i = 0 To size - 1
            listError.Items.Add("S " & HexPad(edb(i).printer))
        Next
        txtLastError.Text = "S " & HexPad(edb(size - 1).printer)
        ' Setting this text fires txtPrinterError_TextChanged, so the newest entry's description
        ' shows at once.
        txtPrinterError.Text = HexPad(edb(size - 1).printer)
    End Sub

    ''' <summary>
    ''' Hex gives no leading zeros, so they are added up to eight digits: for example, 255 gives
    ''' "FF", then "000000FF".
    ''' </summary>
    Private Function HexPad(i As UInt32) As String
        Dim s As String

        s = Hex(i)
        While s.Length < 8
            s = "0" & s
        End While
        Return s
    End Function
End Class
