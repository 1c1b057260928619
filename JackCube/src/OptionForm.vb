' Lets the user edit printer parameters. One set of controls is filled from Form1.parameters and
' another, whose names end in _FB, from Form1.parametersMiniFB. ReadFormValues parses the editable
' controls into mod_param. SaveConfiguration then writes mod_param to XML and zips it into an
' update file, while WriteInMiniFB sends it to the device with SetParameterInFB and refreshes the
' _FB controls. Positions are shown divided by conversion_factor_mm2step / 1E+12 and stored
' multiplied by it, and bits 0 and 7 of Option1 back the sound and StallGuard checkboxes.
Imports System.ComponentModel
Imports System.IO
Imports Ionic.Zip
Imports dll_interface.dll_interface
Imports TT_Utils.tt_utils
Public Class OptionForm
    'parameters setted in printer
    Dim mod_param As dll_interface.dll_interface.all_parameter

    'FORM EVENTS

    Private Sub OptionForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown is raised only the first time the form is displayed, and closing merely hides it,
        ' so later showings keep whatever the user last edited.
        PopulateForm()
        PopulateMiniFB()
    End Sub

    Private Sub btnDefault_Click(sender As Object, e As EventArgs) Handles btnDefault.Click
        ' Reloads the editable controls from Form1.parameters, discarding unsaved edits; the _FB
        ' controls are left as they are.
        PopulateForm()
    End Sub


    Private Sub btnSaveConf_Click(sender As Object, e As EventArgs) Handles btnSaveConf.Click
        SaveConfiguration()
    End Sub

    Private Sub btnWrite_Click(sender As Object, e As EventArgs) Handles btnWrite.Click
        WriteInMiniFB()

    End Sub
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        Form1.UpdateLabelInfoPrinter()
        ' Re-fills the _FB controls from Form1.parametersMiniFB after Form1 updates its printer
        ' label.
        PopulateMiniFB()
    End Sub
    Private Sub OptionForm_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Cancelling the close and hiding keeps this single instance and its control values alive
        ' for the next Show.
        e.Cancel = True
        Me.Visible = False
    End Sub
    'SUBROUTINE
    'Populate form from .xml files
    Private Sub PopulateForm()
        Dim conv As Double

        ' Offsets are stored in thousandths and shown divided by 1000, so 1500 displays as 1.5;
        ' CDec is needed because NumericUpDown.Value is Decimal.
        With Form1.parameters
            'Printer info  ----------------------------------------------------------------------------------------------------

            Me.nudOffsetX.Value = CDec(.printer.Offset_x / 1000)
            Me.nudOffsetY.Value = CDec(.printer.Offset_y / 1000)

            With .motor(0)
                ' With a factor of 80E+12, conv is 80 and a position_max of 16000 shows as 200;
                ' ReadFormValues multiplies by the same conv to store it again.
                conv = .conversion_factor_mm2step / 1.0E+12
                txtPosMaxM1.Text = Math.Round(.position_max / conv).ToString
                txtCappingM1.Text = Math.Round(.position_capping / conv).ToString
            End With
            With .motor(1)
                conv = .conversion_factor_mm2step / 1.0E+12
                txtPosMaxM2.Text = Math.Round(.position_max / conv).ToString
                txtCappingM2.Text = Math.Round(.position_capping / conv).ToString
            End With
            With .motor(2)
                conv = .conversion_factor_mm2step / 1.0E+12
                txtPosMaxM3.Text = Math.Round(.position_max / conv).ToString
                txtCappingM3.Text = Math.Round(.position_capping / conv).ToString
                ' The StallGuard values exist only on motor(2) and are shown unscaled.
                txtSGThreshold.Text = .sg_threshold.ToString
                txtSGLimitHigh.Text = .sg_limit_high.ToString
                txtSGLimitlow.Text = .sg_limit_low.ToString
                txtSGValue.Text = .sg_value.ToString
            End With
            ' conv still holds the motor(2) value from the block above, and this result is rounded
            ' to one decimal rather than to a whole number.
            txtBelowZeroCapp.Text = Math.Round(.below_zero_capping / conv, 1).ToString
            ' Only head(0) is shown, although ReadFormValues writes the one value to heads 0 to 3.
            txtServiceTime.Text = .head(0).Service_time.ToString
            ' Bit 0 drives the sound box and bit 7 the StallGuard box, so an Option1 of 129 checks
            ' both.
            chkSound.Checked = (.printer.Option1 Mod 2 = 1)
            chkStallGuard.Checked = ((.printer.Option1 And 128) = 128)
        End With
    End Sub

    Private Sub PopulateMiniFB()
        Dim conv As Double

        ' Mirrors PopulateForm for the _FB controls, except that the offsets go into text boxes
        ' unrounded.
        With Form1.parametersMiniFB
            'Printer info  ----------------------------------------------------------------------------------------------------
            txtOffsetX_FB.Text = (.printer.Offset_x / 1000).ToString
            txtOffsetY_FB.Text = (.printer.Offset_y / 1000).ToString

            With .motor(0)
                conv = .conversion_factor_mm2step / 1.0E+12
                txtPosMaxM1_FB.Text = Math.Round(.position_max / conv).ToString
                txtCappingM1_FB.Text = Math.Round(.position_capping / conv).ToString
            End With
            With .motor(1)
                conv = .conversion_factor_mm2step / 1.0E+12
                txtPosMaxM2_FB.Text = Math.Round(.position_max / conv).ToString
                txtCappingM2_FB.Text = Math.Round(.position_capping / conv).ToString
            End With
            With .motor(2)
                conv = .conversion_factor_mm2step / 1.0E+12
                txtPosMaxM3_FB.Text = Math.Round(.position_max / conv).ToString
                txtCappingM3_FB.Text = Math.Round(.position_capping / conv).ToString
                txtSGThreshold_FB.Text = .sg_threshold.ToString
                txtSGLimitHigh_FB.Text = .sg_limit_high.ToString
                txtSGLimitlow_FB.Text = .sg_limit_low.ToString
                txtSGValue_FB.Text = .sg_value.ToString
            End With
            ' As in PopulateForm, this reuses the motor(2) conv left from the block above.
            txtBelowZeroCapp_FB.Text = Math.Round(.below_zero_capping / conv, 1).ToString
            txtServiceTime_FB.Text = .head(0).Service_time.ToString
            chkSound_FB.Checked = (.printer.Option1 Mod 2 = 1)
            chkStallGuard_FB.Checked = ((.printer.Option1 And 128) = 128)
        End With
    End Sub


    ' ******* subroutine that reads all information in Form
    Private Sub ReadFormValues()
        ' Starting from Form1.parameters means every field that has no control on this form keeps
        ' its loaded value.
        mod_param = Form1.parameters
        Dim conv As Double
        With mod_param
            ' 1.5 becomes 1500; CShort throws OverflowException for values outside the Short
            ' range.
            .printer.Offset_x = CShort(nudOffsetX.Value * 1000)
            .printer.Offset_y = CShort(nudOffsetY.Value * 1000)

            With .motor(0)
                conv = .conversion_factor_mm2step / 1.0E+12
                ' Parse throws on empty or non-digit text. WriteInMiniFB and SaveConfiguration
                ' catch this and show the message.
                .position_max = CUInt(UInteger.Parse(txtPosMaxM1.Text) * conv)
                ' CUInt rounds the product, so 200 × 80 stores 16000, and it throws if the result
                ' falls outside the UInteger range.
                .position_capping = CUInt(UInteger.Parse(txtCappingM1.Text) * conv)
            End With
            With .motor(1)
                conv = .conversion_factor_mm2step / 1.0E+12
                .position_max = CUInt(UInteger.Parse(txtPosMaxM2.Text) * conv)
                ' For motor(1), the after-print position always follows the new position_max.
                .position_after_print = .position_max
                .position_capping = CUInt(UInteger.Parse(txtCappingM2.Text) * conv)
            End With
            With .motor(2)
                conv = .conversion_factor_mm2step / 1.0E+12
                .position_max = CUInt(UInteger.Parse(txtPosMaxM3.Text) * conv)
                ' For motor(2), the safety, after-print and change-head positions are all tied to
                ' position_max.
                .position_safety = .position_max
                .position_after_print = .position_safety
                .position_change_head = .position_safety
                .position_capping = CUInt(UInteger.Parse(txtCappingM3.Text) * conv)
                .sg_threshold = UShort.Parse(txtSGThreshold.Text)
                .sg_limit_high = UShort.Parse(txtSGLimitHigh.Text)
                .sg_limit_low = UShort.Parse(txtSGLimitlow.Text)
                .sg_value = UShort.Parse(txtSGValue.Text)
            End With

            ' Converts the typed value with motor(2)'s factor and clamps it to the UShort maximum;
            ' 2.5 with conv 80 gives 200.
            conv = Math.Round(.motor(2).conversion_factor_mm2step / 1.0E+12 * Double.Parse(txtBelowZeroCapp.Text))
            If conv > 65535 Then
                .below_zero_capping = 65535
            Else
                .below_zero_capping = CUShort(conv)
            End If

            ' The one text box sets the same service time on all four heads.
            For i As Integer = 0 To 3
                .head(i).Service_time = UShort.Parse(txtServiceTime.Text)
            Next

            ' Subtracting Option1 Mod 2 clears bit 0, and CompareTo(False) adds 1 when checked or
            ' 0 when not; 131 with sound unchecked becomes 130.
            .printer.Option1 = CUShort(.printer.Option1 - .printer.Option1 Mod 2 + chkSound.Checked.CompareTo(False))
            ' 65407 is 65535 minus 128, so the And clears bit 7 before 128 is added back if
            ' checked; 130 with StallGuard unchecked becomes 2.
            .printer.Option1 = CUShort((.printer.Option1 And 65407) + (chkStallGuard.Checked.CompareTo(False) << 7))
        End With

    End Sub

    'save the new configuration to file and pack it in an update file
    Private Sub SaveConfiguration()
        'read all information from the Form and update the global variable parameters
        Try
            ' If parsing fails, the message is shown and no file is written.
            ReadFormValues()
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        'take out the WorkingDirectory from .strXmlPath
        Dim destPath As String
        ' The new package's info is a copy: the loaded package keeps its full paths.
        Dim info As update_str = Form1.UpdateInfo
        With info
            ' destPath must be taken from the full path before the copy is reduced to a file name
            ' below.
            destPath = Path.GetDirectoryName(.strXMLPath)
            'create zip file path with version information
            .strMB100Path = Path.GetFileName(.strMB100Path)
            .strMB75Path = Path.GetFileName(.strMB75Path)
            .strMCBPath = Path.GetFileName(.strMCBPath)
            .strXMLPath = Path.GetFileName(.strXMLPath)
            .customParam = True
        End With
        ' write new XML file with Form information (without saving in printer)
        WriteXML(destPath & "\" & Path.GetFileName(info.strXMLPath), mod_param)
        'write new updateInfo, needed for Font information
        WriteXML(destPath & "\info.xml", info)
        SaveFileDialog1.Title = "Save new update file"
        SaveFileDialog1.Filter = "Update file (*.TT)| *.TT"
        ' Both XML files were already overwritten in destPath, so cancelling here still leaves
        ' them changed; the zip takes the whole directory tree.
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Using zip1 As ZipFile = New ZipFile()
                ' Add a directory to the zip file, including directories
                ' below the one specified.
                zip1.AddDirectory(destPath)
                ' Write the zip file. Specifying the path here, but writing to
                ' a stream also available.
                zip1.Save(SaveFileDialog1.FileName)
            End Using
        End If
    End Sub

    Private Sub WriteInMiniFB()
        Dim retCode As Integer
        Try
            ' initialize device
            retCode = InitDevice()
            ' A negative return code means failure, and nothing is sent.
            If retCode < 0 Then
                MsgBox("InitDevice() failed with return code:" & retCode.ToString)
                Exit Sub
            End If
            'Check device's presence
            Dim sMsg As String
            Dim sTit As String = "Missing Firmware"
            sMsg = "ATTENTION !" + ControlChars.CrLf + _
                    "FlatBed is not responding or has no firmware." + ControlChars.CrLf + _
                    "Try flashing a new firmware."
            ' Stops before any parameter is read or sent when the firmware check fails.
            If Not ChkFwResponding(Form1.myThread) Then
                MsgBox(sMsg, MsgBoxStyle.OkOnly, sTit)
                Exit Sub
            End If
            'Send data
            Form1.SaveImportantParameter()
            ' SaveImportantParameter has already run before the form is parsed, so a parse error
            ' caught below comes after that call.
            ReadFormValues()
            ' Logged once mod_param holds the form's values and the board's printer number.
            Form1.logAP(My.User.Name, "Modify parameters", CStr(mod_param.printer.printer_number))
            ' SetParameterInFB is given 0 and the full mod_param, and a negative return code is
            ' reported as a failure.
            retCode = SetParameterInFB(0, mod_param)
            If retCode < 0 Then
                MsgBox("SetParameterInFB() failed with return code:" & retCode.ToString)
            Else
                MsgBox("Write complete")
            End If
            ' The printer label and the _FB controls are refreshed whether or not the write
            ' succeeded; only an exception skips this step.
            Form1.UpdateLabelInfoPrinter()
            PopulateMiniFB()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
