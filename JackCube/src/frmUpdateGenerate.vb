' Builds a firmware update package from user input. Four browse handlers share OpenFileDialog1 and
' each sets its own title and filter before showing it, so they can be clicked in any order. Each
' handler writes the chosen path into its text box. btnMake_Click copies those paths, the typed
' version strings and the update name into an update_str, then hands it to
' CreaPacchettoDiAggiornamento.
Imports System.IO
Imports TT_Utils

Public Class frmUpdateGenerate
    Private Sub btnFW100_Click(sender As Object, e As EventArgs) Handles btnFW100.Click
        OpenFileDialog1.Title = "FW FPGA100 File"
        OpenFileDialog1.Filter = "Firmware file (*.bit)| *.bit"
        ' RestoreDirectory puts the process's current directory back after the dialog closes, so
        ' browsing here does not change later relative paths.
        OpenFileDialog1.RestoreDirectory = True
        ' On Cancel the text box keeps its previous path.
        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            txtFPGA100Path.Text = OpenFileDialog1.FileName
        End If
    End Sub
    Private Sub btnFW75_Click(sender As Object, e As EventArgs) Handles btnFW75.Click
        OpenFileDialog1.Title = "FW FPGA75 File"
        OpenFileDialog1.Filter = "Firmware file (*.bit)| *.bit"
        OpenFileDialog1.RestoreDirectory = True
        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            txtFPGA75Path.Text = OpenFileDialog1.FileName
        End If
    End Sub
    Private Sub btnFWmcb_Click(sender As Object, e As EventArgs) Handles btnFWmcb.Click
        OpenFileDialog1.Title = "FW MCB File"
        OpenFileDialog1.Filter = "Firmware file (*.bin)| *.bin"
        OpenFileDialog1.RestoreDirectory = True
        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            txtMCBPath.Text = OpenFileDialog1.FileName
        End If
    End Sub
    Private Sub btnXML_Click(sender As Object, e As EventArgs) Handles btnXML.Click
        OpenFileDialog1.Title = "Parameters File"
        OpenFileDialog1.Filter = "Parameters file (*.xml)| *.xml"
        OpenFileDialog1.RestoreDirectory = True
        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            txtXMLPath.Text = OpenFileDialog1.FileName
        End If
    End Sub
    Private Sub btnMake_Click(sender As Object, e As EventArgs) Handles btnMake.Click
        ' Text box values are copied exactly as typed, so an empty box passes an empty string.
        Dim updateData As TT_Utils.tt_utils.update_str

        updateData.strMB100Path = txtFPGA100Path.Text
        updateData.strMB75Path = txtFPGA75Path.Text
        updateData.strMCBPath = txtMCBPath.Text
        updateData.strXMLPath = txtXMLPath.Text
        updateData.MCBFWVer = txtMCBVer.Text
        updateData.MBFWVer = txtMBVer.Text
        updateData.PARver = txtXMLVer.Text
        updateData.strNomeUpdate = txtUpdateName.Text
        updateData.J3Version = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
        updateData.customParam = False
        ' Convert.ToInt32 rounds the Decimal to the nearest even integer when it is halfway, e.g.
        ' 2.5 becomes 2.
        updateData.updateType = Convert.ToInt32(nudUpdateType.Value)
        TT_Utils.tt_utils.CreaPacchettoDiAggiornamento(updateData)
    End Sub
End Class
