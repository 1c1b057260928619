Imports System.Threading
Imports dll_interface.dll_interface
Imports System.Timers
Imports System.IO

Public Class MiniFBOptions
    ''' <summary>
    ''' Turning auto-print on needs a chosen folder and a Yes from the user. Both refusals set the
    ''' box back to Unchecked, which raises this handler again and runs the Else branch. The
    ''' context-menu item is kept in step with the box.
    ''' </summary>
    Private Sub chkAutoPrint_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoPrint.CheckedChanged
        If chkAutoPrint.Checked = True Then
            If auto_folder = "" Then
                MsgBox("Select first the directory to track", vbInformation + vbSystemModal, "AUTOMATIC PRINT")
                chkAutoPrint.CheckState = CheckState.Unchecked
                Exit Sub
            End If

            If MsgBox("Pay attention! Automatic Print!" + vbCrLf + "Check the coordinates of the print area!", vbInformation + vbYesNo + vbSystemModal, "AUTOMATIC PRINT") = vbNo Then
                chkAutoPrint.CheckState = CheckState.Unchecked
                Exit Sub
            End If
            AutoPrintON()
            mnuContAutoPrint.Checked = True
        Else
            AutoPrintOFF()
            mnuContAutoPrint.Checked = False
        End If

    End Sub
    ''' <summary>
    ''' Lets the user pick the watched folder. The box is enabled only after a folder is confirmed
    ''' here or found in auto_folder at load.
    ''' </summary>
    Private Sub cmdSelecFolder_Click(sender As Object, e As EventArgs) Handles cmdSelecFolder.Click
        Dim FolderStandard As New Windows.Forms.FolderBrowserDialog()

        ' SelectedPath is only honoured if it sits under RootFolder, so the root is widened to
        ' MyComputer before preselecting the current folder.
        If auto_folder <> "" Then
            FolderStandard.RootFolder = Environment.SpecialFolder.MyComputer
            FolderStandard.SelectedPath = auto_folder
        End If
        FolderStandard.ShowNewFolderButton = False
        FolderStandard.Description = "Print queue folder"
        If FolderStandard.ShowDialog() = Windows.Forms.DialogResult.OK Then
            auto_folder = FolderStandard.SelectedPath
            txtAutoFolder.Text = auto_folder
            ' While auto-print is running, the watcher is pointed at the new folder at once rather
            ' than waiting for a restart.
            If auto_print = True Then watchfolder.Path = auto_folder
            chkAutoPrint.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Closing always pushes the edited values to the printer first, then clears the flag that
    ''' marks this window as open.
    ''' </summary>
    Private Sub MiniFBOptions_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SetParameter()
        GUIOption_open = False
    End Sub
    ''' <summary>
    ''' Sets captions from the resource table, waits for fresh printer parameters, and then fills
    ''' the controls from them.
    ''' </summary>
    Private Sub MIniFBOptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = _resources.GetString("MenuOption")
        cmdNozleTest.Text = _resources.GetString("NozleTestButton")
        cmdWiper.Text = _resources.GetString("ServiceButton")
        cmdChangeHeads.Text = _resources.GetString("ChangeHeadsButton")
        cmdSelecFolder.Text = _resources.GetString("SelectFolderButton")
        chkAutoPrint.Text = _resources.GetString("MenuAutoprint")

        cmdAllignOri.Text = _resources.GetString("HorAliButton")
        cmdAllignVert.Text = _resources.GetString("VerAliButton")
        cmdAllignStep.Text = _resources.GetString("StepAliButton")
        cmdSetCorrectionValue.Text = _resources.GetString("SetValueButton")
        Label2.Text = _resources.GetString("XcorValue")
        Label30.Text = _resources.GetString("YcorValue")
        Label18.Text = _resources.GetString("InsteadOf")
        Label3.Text = _resources.GetString("Zsub")

        ' The loop only ends once read_param turns False, so the controls below are filled from
        ' freshly read printer_info rather than stale values.
        read_param = True
        While read_param
            Application.DoEvents()
        End While

        ' Advanced mode unlocks the fifth tab and the editable fields, and shows the drop
        ' counters. The ink bars shrink from 287 to 160 pixels to make room for the counters.
        If advanced_mode Then
            TabControl1.TabPages(4).Enabled = True
            lblDropCnt_T1.Visible = True
            lblDropCnt_T2.Visible = True
            lblDropCnt_T3.Visible = True
            lblDropCnt_T4.Visible = True

            prbInkLevel_T1.Size = New Size(160, 25)
            prbInkLevel_T2.Size = New Size(160, 25)
            prbInkLevel_T3.Size = New Size(160, 25)
            prbInkLevel_T4.Size = New Size(160, 25)

            txtDT1.Enabled = True
            txtDT2.Enabled = True
            txtDT3.Enabled = True
            txtDT4.Enabled = True
            txtOffsetStepY.Enabled = True
            txtValIpo.Enabled = True
            cmdAllignOri.Enabled = True
            cmdAllignVert.Enabled = True
            cmdAllignStep.Enabled = True

        Else
            TabControl1.TabPages(4).Enabled = False
            lblDropCnt_T1.Visible = False
            lblDropCnt_T2.Visible = False
            lblDropCnt_T3.Visible = False
            lblDropCnt_T4.Visible = False

            prbInkLevel_T1.Size = New Size(287, 25)
            prbInkLevel_T2.Size = New Size(287, 25)
            prbInkLevel_T3.Size = New Size(287, 25)
            prbInkLevel_T4.Size = New Size(287, 25)

            txtDT1.Enabled = False
            txtDT2.Enabled = False
            txtDT3.Enabled = False
            txtDT4.Enabled = False
            txtOffsetStepY.Enabled = False
            txtValIpo.Enabled = False
            cmdAllignOri.Enabled = False
            cmdAllignVert.Enabled = False
            cmdAllignStep.Enabled = False
        End If

        txtDT1.Text = printer_info.DT1
        txtDT2.Text = printer_info.DT2
        txtDT3.Text = printer_info.DT3
        txtDT4.Text = printer_info.DT4
        ' ErrY is held as a scaled fraction and shown as a length. FromPercToMis also resets
        ' txtValIpo to 250.
        txtOffsetStepY.Text = FromPercToMis(printer_info.ErrY)
        ' Zsubth is stored in thousandths: a stored 1500 shows as 1.5. SetParameter multiplies by
        ' 1000 to reverse this.
        cntThrZ.Text = printer_info.Zsubth / 1000
        If auto_folder <> "" Then
            txtAutoFolder.Text = auto_folder
            chkAutoPrint.Enabled = True
        End If

        If auto_print = True Then
            chkAutoPrint.CheckState = CheckState.Checked
        Else
            chkAutoPrint.CheckState = CheckState.Unchecked
        End If
        With parameters.FPGA
            lblMBfw.Text = .fw_mb
            lblMCBfw.Text = .fw_mcb
            lblCBfw.Text = .fw_cb
            lblPARfw.Text = .fw_par
        End With
        lblPrinterConfNum.Text = parameters.printer.Printer_code
    End Sub
    Public Delegate Sub LabelColorDelegate(lb As Label, col As Color)
    ''' <summary>
    ''' Sets a label's back colour from any thread. Off the UI thread it re-invokes itself through
    ''' Invoke, and the second call runs on the UI thread, where InvokeRequired is False.
    ''' </summary>
    Public Sub ColorLabel(lb As Label, col As Color)
        If lb Is Nothing Then
            Throw New ArgumentNullException("lb")
        End If

        If lb.InvokeRequired Then
            lb.Invoke(New LabelColorDelegate(AddressOf ColorLabel), lb, col)
        Else
            lb.BackColor = col
        End If
    End Sub
    Public Delegate Sub LabelTxtDelegate(lb As Label, txt As String)
    ''' <summary>
    ''' Same marshalling pattern as ColorLabel, for a label's text.
    ''' </summary>
    Public Sub TextLabel(lb As Label, txt As String)
        If lb Is Nothing Then
            Throw New ArgumentNullException("lb")
        End If

        If lb.InvokeRequired Then
            lb.Invoke(New LabelTxtDelegate(AddressOf TextLabel), lb, txt)
        Else
            lb.Text = txt
        End If
    End Sub
    Public Delegate Function ComboBoxInksDelegate(cb As ComboBox) As Integer
    ''' <summary>
    ''' Returns the selected index, read on the UI thread. Invoke returns an Object, which is
    ''' converted back to Integer on return.
    ''' </summary>
    Public Function ComboBoxInks(cb As ComboBox) As Integer
        If cb Is Nothing Then
            Throw New ArgumentNullException("cb")
        End If

        If cb.InvokeRequired Then
            Return cb.Invoke(New ComboBoxInksDelegate(AddressOf ComboBoxInks), cb)
        Else
            Return cb.SelectedIndex
        End If
    End Function
    Public Delegate Sub ChangeProgressBarDelegate(pb As ProgressBar, value As Integer)
    ''' <summary>
    ''' Sets a progress bar's Value from any thread. The value must lie between the bar's Minimum
    ''' and Maximum, or the setter throws.
    ''' </summary>
    Public Sub ChangeProgressBar(pb As ProgressBar, value As Integer)
        If pb Is Nothing Then
            Throw New ArgumentNullException("pb")
        End If

        If pb.InvokeRequired Then
            pb.Invoke(New ChangeProgressBarDelegate(AddressOf ChangeProgressBar), pb, value)
        Else
            pb.Value = value
        End If
    End Sub
    Public Delegate Sub ChangeMaxProgressBarDelegate(pb As ProgressBar, value As Integer)
    ''' <summary>
    ''' Sets a progress bar's Maximum from any thread, using the same Invoke pattern.
    ''' </summary>
    Public Sub ChangeMaxProgressBar(pb As ProgressBar, value As Integer)
        If pb Is Nothing Then
            Throw New ArgumentNullException("pb")
        End If

        If pb.InvokeRequired Then
            pb.Invoke(New ChangeMaxProgressBarDelegate(AddressOf ChangeMaxProgressBar), pb, value)
        Else
            pb.Maximum = value
        End If
    End Sub

    ''' <summary>
    ''' Periodic refresh of head, ink and sensor indicators from the shared Head, printer_info and
    ''' Sensor data.
    ''' </summary>
    Private Sub tmrDropsCount_Tick(sender As Object, e As EventArgs) Handles tmrDropsCount.Tick

        ' A first pass paints each head green when its Status is 240 and red otherwise. The
        ' per-head blocks below may repaint it yellow or red.
        If Head(0).Status = 240 Then lblHeadStatus_T1.BackColor = Color.Green Else lblHeadStatus_T1.BackColor = Color.Red
        If Head(1).Status = 240 Then lblHeadStatus_T2.BackColor = Color.Green Else lblHeadStatus_T2.BackColor = Color.Red
        If Head(2).Status = 240 Then lblHeadStatus_T3.BackColor = Color.Green Else lblHeadStatus_T3.BackColor = Color.Red
        If Head(3).Status = 240 Then lblHeadStatus_T4.BackColor = Color.Green Else lblHeadStatus_T4.BackColor = Color.Red

        ' When bit &H8000 of a head's Application word is set, that bar is drawn in the ink
        ' colour, otherwise black. The fourth bar is always black.
        If (printer_info.Application1 And &H8000) = 0 Then prbInkLevel_T1.ForeColor = Color.Black Else prbInkLevel_T1.ForeColor = Color.Yellow
        If (printer_info.Application2 And &H8000) = 0 Then prbInkLevel_T2.ForeColor = Color.Black Else prbInkLevel_T2.ForeColor = Color.Cyan
        If (printer_info.Application3 And &H8000) = 0 Then prbInkLevel_T3.ForeColor = Color.Black Else prbInkLevel_T3.ForeColor = Color.Magenta
        prbInkLevel_T4.ForeColor = Color.Black

        ' The bar shows the drops left, not the drops used. With DropsMax 1000, Drops 850 and
        ' DropsWar 800, the label turns yellow, the warning shows and the bar value is 150. Once
        ' Drops reaches DropsMax, the bar is zeroed and the label turns red. The other three heads
        ' repeat this logic.
        If Head(0).Status = 240 Then
            If Head(0).Drops < Head(0).DropsMax Then
                If Head(0).Drops > Head(0).DropsWar Then
                    lblHeadStatus_T1.BackColor = Color.Yellow
                    lblHWT1.Visible = True
                Else
                    lblHWT1.Visible = False
                End If
                prbInkLevel_T1.Maximum = Head(0).DropsMax
                prbInkLevel_T1.Value = Head(0).DropsMax - Head(0).Drops
                lblDropCnt_T1.Text = Head(0).Drops
            Else
                prbInkLevel_T1.Maximum = 0
                prbInkLevel_T1.Value = 0
                lblDropCnt_T1.Text = Head(0).Drops
                lblHeadStatus_T1.BackColor = Color.Red
            End If
        Else
            prbInkLevel_T1.Maximum = 0
            prbInkLevel_T1.Value = 0
            lblDropCnt_T1.Text = 0
        End If

        If Head(1).Status = 240 Then
            If Head(1).Drops < Head(1).DropsMax Then
                If Head(1).Drops > Head(1).DropsWar Then
                    lblHeadStatus_T2.BackColor = Color.Yellow
                    lblHWT2.Visible = True
                Else
                    lblHWT2.Visible = False
                End If
                prbInkLevel_T2.Maximum = Head(1).DropsMax
                prbInkLevel_T2.Value = Head(1).DropsMax - Head(1).Drops
                lblDropCnt_T2.Text = Head(1).Drops
            Else
                prbInkLevel_T2.Maximum = 0
                prbInkLevel_T2.Value = 0
                lblDropCnt_T2.Text = Head(1).Drops
                lblHeadStatus_T2.BackColor = Color.Red
            End If
        Else
            prbInkLevel_T2.Maximum = 0
            prbInkLevel_T2.Value = 0
            lblDropCnt_T2.Text = 0
        End If

        If Head(2).Status = 240 Then
            If Head(2).Drops < Head(2).DropsMax Then
                If Head(2).Drops > Head(2).DropsWar Then
                    lblHeadStatus_T3.BackColor = Color.Yellow
                    lblHWT3.Visible = True
                Else
                    lblHWT3.Visible = False
                End If
                prbInkLevel_T3.Maximum = Head(2).DropsMax
                prbInkLevel_T3.Value = Head(2).DropsMax - Head(2).Drops
                lblDropCnt_T3.Text = Head(2).Drops
            Else
                prbInkLevel_T3.Maximum = 0
                prbInkLevel_T3.Value = 0
                lblDropCnt_T3.Text = Head(2).Drops
                lblHeadStatus_T3.BackColor = Color.Red
            End If
        Else
            prbInkLevel_T3.Maximum = 0
            prbInkLevel_T3.Value = 0
            lblDropCnt_T3.Text = 0
        End If

        If Head(3).Status = 240 Then
            If Head(3).Drops < Head(3).DropsMax Then
                If Head(3).Drops > Head(3).DropsWar Then
                    lblHeadStatus_T4.BackColor = Color.Yellow
                    lblHWT4.Visible = True
                Else
                    lblHWT4.Visible = False
                End If
                prbInkLevel_T4.Maximum = Head(3).DropsMax
                prbInkLevel_T4.Value = Head(3).DropsMax - Head(3).Drops
                lblDropCnt_T4.Text = Head(3).Drops
            Else
                prbInkLevel_T4.Maximum = 0
                prbInkLevel_T4.Value = 0
                lblDropCnt_T4.Text = Head(3).Drops
                lblHeadStatus_T4.BackColor = Color.Red
            End If
        Else
            prbInkLevel_T4.Maximum = 0
            prbInkLevel_T4.Value = 0
            lblDropCnt_T4.Text = 0
        End If

        ' Index 0 maps to red and index 1 to green, so each extracted bit picks the colour
        ' directly.
        Dim color_sensor(2) As Color
        color_sensor(0) = Color.Red
        color_sensor(1) = Color.Green
        Dim value As Integer

        ' Each flag is isolated by masking and dividing by its bit weight, giving 0 or 1. For IO =
        ' 5 (binary 101), HH and AH read 1 (green) and Laser reads 0 (red).
        value = Sensor.IO And 1
        lblSensorHH.Text = value
        lblSensorHH.BackColor = color_sensor(value)
        value = (Sensor.IO And 2) / 2
        lblSensorLaser.Text = value
        lblSensorLaser.BackColor = color_sensor(value)
        value = (Sensor.IO And 4) / 4
        lblSensorAH.Text = value
        lblSensorAH.BackColor = color_sensor(value)
        value = (Sensor.IO And 8) / 8
        lblSensorDoor.Text = value
        lblSensorDoor.BackColor = color_sensor(value)
        value = (Sensor.IO And 16) / 16
        lblSensorHL.Text = value
        lblSensorHL.BackColor = color_sensor(value)
        value = (Sensor.IO And 32) / 32
        lblSensorAL.Text = value
        lblSensorAL.BackColor = color_sensor(value)
        value = (Sensor.IO And 64) / 64
        lblSensorGP6.Text = value
        lblSensorGP6.BackColor = color_sensor(value)
        value = (Sensor.IO And 128) / 128
        lblSensorGP7.Text = value
        lblSensorGP7.BackColor = color_sensor(value)

        ' Only bits 8, 16 and 32 of each motor word m1, m2 and m3 are shown.
        value = (Sensor.m1 And 8) / 8
        lblSensorHX.Text = value
        lblSensorHX.BackColor = color_sensor(value)
        value = (Sensor.m1 And 16) / 16
        lblSensorAX1.Text = value
        lblSensorAX1.BackColor = color_sensor(value)
        value = (Sensor.m1 And 32) / 32
        lblSensorAX2.Text = value
        lblSensorAX2.BackColor = color_sensor(value)

        value = (Sensor.m2 And 8) / 8
        lblSensorHY.Text = value
        lblSensorHY.BackColor = color_sensor(value)
        value = (Sensor.m2 And 16) / 16
        lblSensorOY.Text = value
        lblSensorOY.BackColor = color_sensor(value)
        value = (Sensor.m2 And 32) / 32
        lblSensorSY.Text = value
        lblSensorSY.BackColor = color_sensor(value)

        value = (Sensor.m3 And 8) / 8
        lblSensorHZ.Text = value
        lblSensorHZ.BackColor = color_sensor(value)
        value = (Sensor.m3 And 16) / 16
        lblSensorAZ1.Text = value
        lblSensorAZ1.BackColor = color_sensor(value)
        value = (Sensor.m3 And 32) / 32
        lblSensorAZ2.Text = value
        lblSensorAZ2.BackColor = color_sensor(value)
    End Sub

    ''' <summary>
    ''' Prints the horizontal alignment pattern. Current field values are sent first so the test
    ''' runs with them.
    ''' </summary>
    Private Sub cmdAllignOri_Click(sender As Object, e As EventArgs) Handles cmdAllignOri.Click
        If CheckAllowedPrint() = False Then Exit Sub
        ' A new job may start only when no image is being sent and the printer is idle or has just
        ' finished printing.
        If send_image = False And (scenario = ScenarioPrinter.PRN_IDLE Or scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING) Then
            SetParameter()
            send_image = True
            strPrintFile = "Oriz_test.prn"
            While semaforo = False
                Application.DoEvents()
            End While
            ToDoPrn = Comandi.CMD_PRINT

            AttesaFineAttivita()
        Else
            MsgBox("Printer busy" + vbCrLf + "Please wait the end of the work and retray", vbInformation + vbSystemModal, "PRINTER BUSY")
        End If
    End Sub
    ''' <summary>
    ''' Same sequence as horizontal alignment, using the vertical pattern file.
    ''' </summary>
    Private Sub cmdAllignVert_Click(sender As Object, e As EventArgs) Handles cmdAllignVert.Click
        If CheckAllowedPrint() = False Then Exit Sub
        If send_image = False And (scenario = ScenarioPrinter.PRN_IDLE Or scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING) Then
            SetParameter()
            send_image = True
            strPrintFile = "Vert_test.prn"
            While semaforo = False
                Application.DoEvents()
            End While
            ToDoPrn = Comandi.CMD_PRINT

            AttesaFineAttivita()
        Else
            MsgBox("Printer busy" + vbCrLf + "Please wait the end of the work and retray", vbInformation + vbSystemModal, "PRINTER BUSY")
        End If
    End Sub
    ''' <summary>
    ''' Unlike the alignment tests, the nozzle test does not call SetParameter first, so it runs
    ''' with the parameters last sent.
    ''' </summary>
    Private Sub cmdNozzleTest_Click(sender As Object, e As EventArgs) Handles cmdNozleTest.Click
        If CheckAllowedPrint() = False Then Exit Sub
        If send_image = False And (scenario = ScenarioPrinter.PRN_IDLE Or scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING) Then
            send_image = True
            strPrintFile = "nozle_test.prn"
            While semaforo = False
                Application.DoEvents()
            End While
            ToDoPrn = Comandi.CMD_PRINT

            AttesaFineAttivita()
        Else
            MsgBox("Printer busy" + vbCrLf + "Please wait the end of the work and retray", vbInformation + vbSystemModal, "PRINTER BUSY")
        End If
    End Sub
    ''' <summary>
    ''' This command skips CheckAllowedPrint and sends no image. After it completes, the parameters
    ''' are read again so the form's data reflects the new heads.
    ''' </summary>
    Private Sub cmdChangeHeads_Click(sender As Object, e As EventArgs) Handles cmdChangeHeads.Click
        If send_image = False And (scenario = ScenarioPrinter.PRN_IDLE Or scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING) Then
            While semaforo = False
                Application.DoEvents()
            End While
            ToDoPrn = Comandi.CMD_CHANGE_HEADS
            AttesaFineAttivita()
            read_param = True
            While read_param
                Application.DoEvents()
            End While
        Else
            MsgBox("Printer busy" + vbCrLf + "Please wait the end of the work and retray", vbInformation + vbSystemModal, "PRINTER BUSY")
        End If
    End Sub
    ''' <summary>
    ''' Starts the service routine and waits for it to finish. No image file is involved.
    ''' </summary>
    Private Sub cmdWiper_Click(sender As Object, e As EventArgs) Handles cmdWiper.Click
        If CheckAllowedPrint() = False Then Exit Sub
        If send_image = False And (scenario = ScenarioPrinter.PRN_IDLE Or scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING) Then
            While semaforo = False
                Application.DoEvents()
            End While
            ToDoPrn = Comandi.CMD_SERVICE
            AttesaFineAttivita()

        Else
            MsgBox("Printer busy" + vbCrLf + "Please wait the end of the work and retray", vbInformation + vbSystemModal, "PRINTER BUSY")
        End If
    End Sub

    Private Sub cmdSetCorrectionValue_Click(sender As Object, e As EventArgs) Handles cmdSetCorrectionValue.Click
        SetParameter()
    End Sub
    ''' <summary>
    ''' Copies field values into printer_info and queues a parameter write. It does nothing while
    ''' the printer is off. It queues the command without waiting for it to finish.
    ''' </summary>
    Public Sub SetParameter()
        If Printer_on = False Then Exit Sub
        printer_info.DT1 = txtDT1.Text
        printer_info.DT2 = txtDT2.Text
        printer_info.DT3 = txtDT3.Text
        printer_info.DT4 = txtDT4.Text
        ' A displayed 1.5 becomes 1500, matching the division by 1000 in Load.
        printer_info.Zsubth = cntThrZ.Text * 1000
        Dim val As Double
        val = FromMisureToPerc(txtOffsetStepY.Text)
        ' Int rounds down, so 401.6 is stored as 401 and -401.6 as -402.
        printer_info.ErrY = Int(val)
        While semaforo = False
            Application.DoEvents()
        End While
        ToDoPrn = Comandi.CMD_SET_PARAMITERS

    End Sub

    ''' <summary>
    ''' Turns a measured length into the stored correction: (txtValIpo / num - 1) × 100000. With
    ''' txtValIpo 250 and num 249, this gives about 401.6. A num of 0 divides by zero.
    ''' </summary>
    Public Function FromMisureToPerc(num As Double)
        Dim val As Double
        val = num
        val = (CDbl(txtValIpo.Text) / val) - 1
        val *= 100000
        Return (val)
    End Function

    ''' <summary>
    ''' Inverse of FromMisureToPerc, assuming a nominal 250. A stored 401 gives 250 - 250 × 0.00401
    ''' = 248.9975, so a round trip is close but not exact. It also writes 250 into txtValIpo, which
    ''' FromMisureToPerc later reads.
    ''' </summary>
    Public Function FromPercToMis(num As Double)
        Dim val As Double
        txtValIpo.Text = 250
        val = num / 100000
        val = 250 - (250 * (val))
        Return (val)
    End Function

    ''' <summary>
    ''' Prints the step alignment pattern with the current parameters sent first. Its busy message
    ''' comes from the resource table.
    ''' </summary>
    Private Sub cmdAllignStep_Click(sender As Object, e As EventArgs) Handles cmdAllignStep.Click
        If CheckAllowedPrint() = False Then Exit Sub
        If send_image = False And (scenario = ScenarioPrinter.PRN_IDLE Or scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING) Then
            SetParameter()
            send_image = True
            strPrintFile = "Step_test.prn"
            While semaforo = False
                Application.DoEvents()
            End While
            ToDoPrn = Comandi.CMD_PRINT

            AttesaFineAttivita()
        Else
            MsgBox(_resources.GetString("PrnBusy"), vbInformation + vbSystemModal, _resources.GetString("PrnBusyTitle"))
        End If
    End Sub
    ''' <summary>
    ''' Locks the form while a queued command runs. The first loop waits until the job starts, shown
    ''' by the scenario leaving idle or after-printing or by InPrinting becoming True. Then the
    ''' method pauses for 2 seconds and waits for the job to end.
    ''' </summary>
    Public Sub AttesaFineAttivita()
        Me.Enabled = False
        Application.DoEvents()
        While ((scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING) Or (scenario = ScenarioPrinter.PRN_IDLE)) And (InPrinting = False)
            Application.DoEvents()
        End While
        Threading.Thread.Sleep(2000)
        ' And binds tighter than Or here, so the loop keeps spinning while the scenario is outside
        ' both resting states or while InPrinting is still True.
        While (scenario <> ScenarioPrinter.PRN_IN_AFTER_PRINTING) And (scenario <> ScenarioPrinter.PRN_IDLE) Or (InPrinting = True)
            Application.DoEvents()
        End While
        Me.Enabled = True
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Blocks the fifth tab outside advanced mode. SetParameter runs on every tab change attempt,
    ''' even a cancelled one.
    ''' </summary>
    Private Sub TabControl1_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl1.Selecting
        If e.TabPageIndex = 4 And advanced_mode = False Then
            e.Cancel = True
            MsgBox(_resources.GetString("WarningAdvanceMode"), vbInformation + vbSystemModal, _resources.GetString("WarningAdvanceModeTitle"))
        End If
        SetParameter()
    End Sub


    ''' <summary>
    ''' Highlights the value under the pointer and gives it focus, so wheel events reach it. The
    ''' sender is treated as a Label.
    ''' </summary>
    Private Sub DT_MouseHover(sender As Object, e As EventArgs) Handles txtDT1.MouseHover, txtDT2.MouseHover, txtDT3.MouseHover, txtOffsetStepY.MouseHover, txtValIpo.MouseHover
        CType(sender, Label).Focus()
        CType(sender, Label).BackColor = Color.LightYellow
        CType(sender, Label).BorderStyle = BorderStyle.Fixed3D
        Dim Font As Font
        Font = CType(sender, Label).Font
        CType(sender, Label).Font = New Font(Font.Name, Font.Size, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' Restores the look that the hover handler changed.
    ''' </summary>
    Private Sub DT_MouseLeave(sender As Object, e As EventArgs) Handles txtDT1.MouseLeave, txtDT2.MouseLeave, txtDT3.MouseLeave, txtOffsetStepY.MouseLeave, txtValIpo.MouseLeave
        CType(sender, Label).BackColor = Color.White
        CType(sender, Label).BorderStyle = BorderStyle.FixedSingle
        Dim Font As Font
        Font = CType(sender, Label).Font
        CType(sender, Label).Font = New Font(Font.Name, Font.Size, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' A standard wheel notch has a Delta of 120, so each notch changes the value by 1 up or down.
    ''' The label text must parse as a number.
    ''' </summary>
    Private Sub DT_MouseWheel(sender As Object, e As MouseEventArgs) Handles txtDT1.MouseWheel, txtDT2.MouseWheel, txtDT3.MouseWheel
        Dim val As Double = CType(sender, Label).Text
        val += 1 * (e.Delta / 120)
        CType(sender, Label).Text = val.ToString()
    End Sub

    ''' <summary>
    ''' A left click adds 1 and a right click subtracts 1. Other buttons rewrite the same value.
    ''' </summary>
    Private Sub DT_MouseDown(sender As Object, e As MouseEventArgs) Handles txtDT1.MouseDown, txtDT2.MouseDown, txtDT3.MouseDown
        Dim val As Double = CType(sender, Label).Text

        If e.Button = MouseButtons.Left Then
            val += 1
        ElseIf e.Button = MouseButtons.Right Then
            val -= 1
        End If
        CType(sender, Label).Text = val.ToString()
    End Sub


    ''' <summary>
    ''' These fields step by 0.1 per notch. Rounding to one decimal removes binary drift: 0.1 + 0.2
    ''' would otherwise show as 0.30000000000000004.
    ''' </summary>
    Private Sub Ye_MouseWheel(sender As Object, e As MouseEventArgs) Handles txtOffsetStepY.MouseWheel, txtValIpo.MouseWheel
        Dim val As Double = CType(sender, Label).Text
        val += 0.1 * (e.Delta / 120)
        val = Math.Round(val, 1, MidpointRounding.ToEven)
        CType(sender, Label).Text = val.ToString()
    End Sub

    ''' <summary>
    ''' A left click adds 0.1 and a right click subtracts 0.1, rounded to one decimal like the wheel
    ''' handler.
    ''' </summary>
    Private Sub Ye_MouseDown(sender As Object, e As MouseEventArgs) Handles txtOffsetStepY.MouseDown, txtValIpo.MouseDown
        Dim val As Double = CType(sender, Label).Text

        If e.Button = MouseButtons.Left Then
            val += 0.1
            val = Math.Round(val, 1, MidpointRounding.ToEven)
        ElseIf e.Button = MouseButtons.Right Then
            val -= 0.1
            val = Math.Round(val, 1, MidpointRounding.ToEven)
        End If
        CType(sender, Label).Text = val.ToString()
    End Sub

    Private bin_file(4) As String
End Class
