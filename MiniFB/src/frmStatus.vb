' Shows a printer status panel that slides up into the bottom-right corner of the primary screen
' and slides back down when clicked. After the form loads, a background thread polls values held
' outside the form (Printer_on, scenario, current_print, Head, printer_info) every 500 ms. It
' pushes them into labels, pictures and progress bars through the helpers in the "CALL IN INVOKE"
' region. Each helper marshals the change onto the UI thread. CloseFormSub aborts that thread
' before the form closes, so the loop stops writing into controls that are being torn down.
Imports System.Threading
Public Class frmStatus
    ''' <summary>
    ''' Each delegate type matches the signature of one helper below, so the helper can pass itself
    ''' to Control.Invoke when it is called from the polling thread.
    ''' </summary>
    Private Delegate Sub PanelDelegate(ByVal PN As Panel, ByVal val As Boolean)
    Private Delegate Sub GrupDelegate(ByVal GR As GroupBox, ByVal val As Boolean)
    Private Delegate Sub ButtonDelegate(ByVal BT As Button, ByVal val As Boolean)
    Private Delegate Sub PicEnableDelegate(ByVal PC As PictureBox, ByVal val As Boolean)
    Private Delegate Sub LabelColorDelegate(ByVal LB As Label, ByVal col As Drawing.Color)
    Private Delegate Sub LabelTXTDelegate(ByVal LB As Label, ByVal txt As String)
    Private Delegate Function ComboBoxInksDelegate(ByVal CB As ComboBox) As Integer
    Private Delegate Sub TextBoxTXTDelegate(ByVal TB As TextBox, ByVal txt As String)
    Private Delegate Sub ChangeProgressBarDelegate(ByVal PB As ProgressBar, ByVal value As Integer)
    Private Delegate Sub ChangeMaxProgressBarDelegate(ByVal PB As ProgressBar, ByVal value As Integer)
    Private Delegate Sub ChangeColorProgressBarDelegate(ByVal PB As ProgressBar, ByVal value As Drawing.Color)
    Private Delegate Sub LabelVisibleDelegate(ByVal LB As Label, ByVal vis As Boolean)

    ''' <summary>
    ''' Worker running ThreadGuiTask; created and started at the end of frmStatus_Load and aborted
    ''' in CloseFormSub.
    ''' </summary>
    Dim trdGestioneGui As Thread

    ''' <summary>
    ''' Any click on the form's own surface closes it with the slide-down animation.
    ''' </summary>
    Private Sub frmStatus_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        CloseFormSub()
    End Sub
    ''' <summary>
    ''' Reverse of the opening slide: the form is treated as bottom-anchored and Top grows one pixel
    ''' per step. It runs from Altezza - Height to Altezza, so the form ends fully below the screen
    ''' edge.
    ''' </summary>
    Public Sub CloseFormSub()
        Dim Altezza As Integer
        Altezza = Screen.PrimaryScreen.Bounds.Height
        ' The loop bound is inclusive, so it takes Height + 1 steps; DoEvents lets each
        ' intermediate position repaint before the next one.
        For c As Integer = 0 To Me.Height
            Me.Top = Altezza - Me.Height + c
            Application.DoEvents()
        Next
        ' Stopping the worker before Close keeps its pending Invoke calls from reaching disposed
        ' controls.
        trdGestioneGui.Abort()
        Me.Visible = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Endless polling loop that only leaves by thread abort. Every pass rewrites every status
    ''' control from the shared printer values, so the display follows the printer state within
    ''' about half a second.
    ''' </summary>
    Private Sub ThreadGuiTask()
        While True
            ' With no printer, everything is reset: waiting icon shown, all bars emptied, all four
            ' head labels red and the head warning labels hidden.
            If Printer_on = False Then
                TextLabel(lblInfoPrinter, _resources.GetString("NoPrinterFound"))
                PicXVisible(picPrinter, False)
                PicXVisible(picPrinterStop, False)
                PicXVisible(picWait, True)
                ' Maximum is always set before Value, because a ProgressBar rejects a Value above
                ' its current Maximum. Setting both to 0 empties the bar whatever it showed
                ' before.
                ChangeMaxProgressBar(pbBarPrinting, 0)
                ChangeProgressBar(pbBarPrinting, 0)
                ChangeMaxProgressBar(pbBarSendingImg, 0)
                ChangeProgressBar(pbBarSendingImg, 0)
                ColorLabel(lblHeadStatus_T1, Color.Red)
                ColorLabel(lblHeadStatus_T2, Color.Red)
                ColorLabel(lblHeadStatus_T3, Color.Red)
                ColorLabel(lblHeadStatus_T4, Color.Red)
                LabelVisible(lblHWT1, False)
                LabelVisible(lblHWT2, False)
                LabelVisible(lblHWT3, False)
                LabelVisible(lblHWT4, False)
                ChangeMaxProgressBar(prbInkLevel_T1, 0)
                ChangeProgressBar(prbInkLevel_T1, 0)
                ChangeMaxProgressBar(prbInkLevel_T2, 0)
                ChangeProgressBar(prbInkLevel_T2, 0)
                ChangeMaxProgressBar(prbInkLevel_T3, 0)
                ChangeProgressBar(prbInkLevel_T3, 0)
                ChangeMaxProgressBar(prbInkLevel_T4, 0)
                ChangeProgressBar(prbInkLevel_T4, 0)
                Application.DoEvents()
            Else
                ' Each scenario picks the info text, which one of the three pictures is visible,
                ' and what the two progress bars show. A scenario value not listed here leaves
                ' those controls as the previous pass set them.
                Select Case scenario
                    Case ScenarioPrinter.PRN_SETUP
                        TextLabel(lblInfoPrinter, _resources.GetString("PrinterSetup"))
                        PicXVisible(picPrinter, False)
                        PicXVisible(picPrinterStop, False)
                        PicXVisible(picWait, True)
                        ChangeMaxProgressBar(pbBarPrinting, 0)
                        ChangeProgressBar(pbBarPrinting, 0)
                        ChangeMaxProgressBar(pbBarSendingImg, 0)
                        ChangeProgressBar(pbBarSendingImg, 0)
                    Case ScenarioPrinter.PRN_IDLE, ScenarioPrinter.PRN_IN_AFTER_PRINTING
                        ' During idle or after printing, the sub-state reported in DllScenario
                        ' decides the display. As with the outer Select, an unlisted value changes
                        ' nothing.
                        Select Case current_print.DllScenario
                            Case 0
                                TextLabel(lblInfoPrinter, _resources.GetString("ReadingPrn"))
                                PicXVisible(picPrinter, False)
                                PicXVisible(picPrinterStop, False)
                                PicXVisible(picWait, True)
                                ChangeMaxProgressBar(pbBarPrinting, 0)
                                ChangeProgressBar(pbBarPrinting, 0)
                                ChangeMaxProgressBar(pbBarSendingImg, 0)
                                ChangeProgressBar(pbBarSendingImg, 0)
                            ' Example: PrnStrip 3 and TotalPrnStrip 10 give the text "(3/10)" and
                            ' a sending bar with Maximum 10 and Value 3, while the printing bar
                            ' stays empty.
                            Case 1
                                TextLabel(lblInfoPrinter, _resources.GetString("ReadingPrn") & " (" & current_print.PrnStrip & "/" & current_print.TotalPrnStrip & ")")
                                PicXVisible(picPrinter, True)
                                PicXVisible(picPrinterStop, False)
                                PicXVisible(picWait, False)
                                ChangeMaxProgressBar(pbBarPrinting, 0)
                                ChangeProgressBar(pbBarPrinting, 0)
                                ChangeMaxProgressBar(pbBarSendingImg, current_print.TotalPrnStrip)
                                ChangeProgressBar(pbBarSendingImg, current_print.PrnStrip)
                            ' Both bars are active here. The printing bar tracks ImageStrip out of
                            ' TotalImageStrip, the sending bar tracks PrnStrip out of
                            ' TotalPrnStrip, and the label shows packet and strip counts on two
                            ' lines.
                            Case dll_interface.ScenarioType.SCENARIO_MODULATION
                                TextLabel(lblInfoPrinter, _resources.GetString("SendPacket") & " " & current_print.ImagePacket & " / " & current_print.TotalImagePacketToSend & vbCrLf & _resources.GetString("NStep") & " " & current_print.ImageStrip & " / " & current_print.TotalImageStrip & "")
                                PicXVisible(picPrinter, True)
                                PicXVisible(picPrinterStop, False)
                                PicXVisible(picWait, False)
                                ChangeMaxProgressBar(pbBarPrinting, current_print.TotalImageStrip)
                                ChangeProgressBar(pbBarPrinting, current_print.ImageStrip)
                                ChangeMaxProgressBar(pbBarSendingImg, current_print.TotalPrnStrip)
                                ChangeProgressBar(pbBarSendingImg, current_print.PrnStrip)
                            ' Ready state shows only the stop picture, with both bars emptied.
                            Case 3
                                TextLabel(lblInfoPrinter, _resources.GetString("PrnReady"))
                                PicXVisible(picPrinter, False)
                                PicXVisible(picPrinterStop, True)
                                PicXVisible(picWait, False)
                                ChangeMaxProgressBar(pbBarPrinting, 0)
                                ChangeProgressBar(pbBarPrinting, 0)
                                ChangeMaxProgressBar(pbBarSendingImg, 0)
                                ChangeProgressBar(pbBarSendingImg, 0)
                        End Select

                    ' Printing shows strip progress in the text and on the printing bar; the
                    ' sending bar is emptied.
                    Case ScenarioPrinter.PRN_PRINT
                        TextLabel(lblInfoPrinter, _resources.GetString("NStep") & " " & current_print.ImageStrip & " / " & current_print.TotalImageStrip & "")
                        PicXVisible(picPrinter, True)
                        PicXVisible(picPrinterStop, False)
                        PicXVisible(picWait, False)
                        ChangeMaxProgressBar(pbBarPrinting, current_print.TotalImageStrip)
                        ChangeProgressBar(pbBarPrinting, current_print.ImageStrip)
                        ChangeMaxProgressBar(pbBarSendingImg, 0)
                        ChangeProgressBar(pbBarSendingImg, 0)
                    Case ScenarioPrinter.PRN_INIT_PRINT
                        TextLabel(lblInfoPrinter, _resources.GetString("StartPrn"))
                        PicXVisible(picPrinter, False)
                        PicXVisible(picPrinterStop, False)
                        PicXVisible(picWait, True)
                        ChangeMaxProgressBar(pbBarPrinting, 0)
                        ChangeProgressBar(pbBarPrinting, 0)
                        ChangeMaxProgressBar(pbBarSendingImg, 0)
                        ChangeProgressBar(pbBarSendingImg, 0)
                    Case ScenarioPrinter.PRN_SERVICE
                        TextLabel(lblInfoPrinter, _resources.GetString("Service"))
                        PicXVisible(picPrinter, False)
                        PicXVisible(picPrinterStop, False)
                        PicXVisible(picWait, True)
                        ChangeMaxProgressBar(pbBarPrinting, 0)
                        ChangeProgressBar(pbBarPrinting, 0)
                        ChangeMaxProgressBar(pbBarSendingImg, 0)
                        ChangeProgressBar(pbBarSendingImg, 0)
                    Case ScenarioPrinter.PRN_ERROR
                        TextLabel(lblInfoPrinter, _resources.GetString("Errormsg"))
                        PicXVisible(picPrinter, False)
                        PicXVisible(picPrinterStop, False)
                        PicXVisible(picWait, True)
                        ChangeMaxProgressBar(pbBarPrinting, 0)
                        ChangeProgressBar(pbBarPrinting, 0)
                        ChangeMaxProgressBar(pbBarSendingImg, 0)
                        ChangeProgressBar(pbBarSendingImg, 0)
                    Case ScenarioPrinter.PRN_CHANGE_HEADS
                        TextLabel(lblInfoPrinter, _resources.GetString("ChangeHeads"))
                        PicXVisible(picPrinter, False)
                        PicXVisible(picPrinterStop, False)
                        PicXVisible(picWait, True)
                        ChangeMaxProgressBar(pbBarPrinting, 0)
                        ChangeProgressBar(pbBarPrinting, 0)
                        ChangeMaxProgressBar(pbBarSendingImg, 0)
                        ChangeProgressBar(pbBarSendingImg, 0)
                End Select
                ' First colour pass: a head is green only when its Status equals &HF0, otherwise
                ' red. The drop checks further down may then turn a green label yellow or red, so
                ' this pass must come before them.
                If Head(0).Status = &HF0 Then
                    ColorLabel(lblHeadStatus_T1, Color.Green)
                Else
                    ColorLabel(lblHeadStatus_T1, Color.Red)
                End If
                If Head(1).Status = &HF0 Then
                    ColorLabel(lblHeadStatus_T2, Color.Green)
                Else
                    ColorLabel(lblHeadStatus_T2, Color.Red)
                End If
                If Head(2).Status = &HF0 Then
                    ColorLabel(lblHeadStatus_T3, Color.Green)
                Else
                    ColorLabel(lblHeadStatus_T3, Color.Red)
                End If
                If Head(3).Status = &HF0 Then
                    ColorLabel(lblHeadStatus_T4, Color.Green)
                Else
                    ColorLabel(lblHeadStatus_T4, Color.Red)
                End If

                ' Bit 15 (&H8000) of each Application word picks the ink bar colour. For T1 it is
                ' yellow if set, else black; T2 and T3 use cyan and magenta the same way.
                If (printer_info.Application1 And &H8000) = 0 Then
                    ChangeColorProgressBar(prbInkLevel_T1, Color.Black)
                Else
                    ChangeColorProgressBar(prbInkLevel_T1, Color.Yellow)
                End If
                If (printer_info.Application2 And &H8000) = 0 Then
                    ChangeColorProgressBar(prbInkLevel_T2, Color.Black)
                Else
                    ChangeColorProgressBar(prbInkLevel_T2, Color.Cyan)
                End If
                If (printer_info.Application3 And &H8000) = 0 Then
                    ChangeColorProgressBar(prbInkLevel_T3, Color.Black)
                Else
                    ChangeColorProgressBar(prbInkLevel_T3, Color.Magenta)
                End If
                ' T4 has no Application check and is always black.
                ChangeColorProgressBar(prbInkLevel_T4, Color.Black)
                ' Ink bar for head 1 counts down: Maximum is DropsMax and Value is what remains.
                ' Example: DropsMax 1000 and Drops 250 give a bar at 750 of 1000. If DropsWar is
                ' 700 and Drops reaches 800, the label turns yellow and lblHWT1 appears with the
                ' bar at 200.
                If Head(0).Status = &HF0 Then
                    ' The strict less-than also keeps the remaining value positive, so the Value
                    ' written below stays within 1..DropsMax for non-negative Drops.
                    If Head(0).Drops < Head(0).DropsMax Then
                        ' Drops equal to DropsWar does not warn; only a strictly higher count
                        ' does.
                        If Head(0).Drops > Head(0).DropsWar Then
                            ColorLabel(lblHeadStatus_T1, Color.Yellow)
                            LabelVisible(lblHWT1, True)
                        Else
                            LabelVisible(lblHWT1, False)
                        End If
                        ChangeMaxProgressBar(prbInkLevel_T1, Head(0).DropsMax)
                        ChangeProgressBar(prbInkLevel_T1, Head(0).DropsMax - Head(0).Drops)
                    Else
                        ChangeMaxProgressBar(prbInkLevel_T1, 0)
                        ChangeProgressBar(prbInkLevel_T1, 0)
                        ColorLabel(lblHeadStatus_T1, Color.Red)
                    End If
                Else
                    ChangeMaxProgressBar(prbInkLevel_T1, 0)
                    ChangeProgressBar(prbInkLevel_T1, 0)
                    ColorLabel(lblHeadStatus_T1, Color.Red)
                End If
                ' Same countdown and warning rules as head 1, applied to Head(1) and the T2
                ' controls.
                If Head(1).Status = &HF0 Then
                    If Head(1).Drops < Head(1).DropsMax Then
                        If Head(1).Drops > Head(1).DropsWar Then
                            ColorLabel(lblHeadStatus_T2, Color.Yellow)
                            LabelVisible(lblHWT2, True)
                        Else
                            LabelVisible(lblHWT2, False)
                        End If
                        ChangeMaxProgressBar(prbInkLevel_T2, Head(1).DropsMax)
                        ChangeProgressBar(prbInkLevel_T2, Head(1).DropsMax - Head(1).Drops)
                    Else
                        ChangeMaxProgressBar(prbInkLevel_T2, 0)
                        ChangeProgressBar(prbInkLevel_T2, 0)
                        ColorLabel(lblHeadStatus_T2, Color.Red)
                    End If
                Else
                    ChangeMaxProgressBar(prbInkLevel_T2, 0)
                    ChangeProgressBar(prbInkLevel_T2, 0)
                    ColorLabel(lblHeadStatus_T2, Color.Red)
                End If
                ' Same countdown and warning rules as head 1, applied to Head(2) and the T3
                ' controls.
                If Head(2).Status = &HF0 Then
                    If Head(2).Drops < Head(2).DropsMax Then
                        If Head(2).Drops > Head(2).DropsWar Then
                            ColorLabel(lblHeadStatus_T3, Color.Yellow)
                            LabelVisible(lblHWT3, True)
                        Else
                            LabelVisible(lblHWT3, False)
                        End If
                        ChangeMaxProgressBar(prbInkLevel_T3, Head(2).DropsMax)
                        ChangeProgressBar(prbInkLevel_T3, Head(2).DropsMax - Head(2).Drops)
                    Else
                        ChangeMaxProgressBar(prbInkLevel_T3, 0)
                        ChangeProgressBar(prbInkLevel_T3, 0)
                        ColorLabel(lblHeadStatus_T3, Color.Red)
                    End If
                Else
                    ChangeMaxProgressBar(prbInkLevel_T3, 0)
                    ChangeProgressBar(prbInkLevel_T3, 0)
                    ColorLabel(lblHeadStatus_T3, Color.Red)
                End If

                ' Same countdown and warning rules as head 1, applied to Head(3) and the T4
                ' controls.
                If Head(3).Status = &HF0 Then
                    If Head(3).Drops < Head(3).DropsMax Then
                        If Head(3).Drops > Head(3).DropsWar Then
                            ColorLabel(lblHeadStatus_T4, Color.Yellow)
                            LabelVisible(lblHWT4, True)
                        Else
                            LabelVisible(lblHWT4, False)
                        End If
                        ChangeMaxProgressBar(prbInkLevel_T4, Head(3).DropsMax)
                        ChangeProgressBar(prbInkLevel_T4, Head(3).DropsMax - Head(3).Drops)
                    Else
                        ChangeMaxProgressBar(prbInkLevel_T4, 0)
                        ChangeProgressBar(prbInkLevel_T4, 0)
                        ColorLabel(lblHeadStatus_T4, Color.Red)
                    End If
                Else
                    ChangeMaxProgressBar(prbInkLevel_T4, 0)
                    ChangeProgressBar(prbInkLevel_T4, 0)
                    ColorLabel(lblHeadStatus_T4, Color.Red)
                End If
            End If
            ' Fixed 500 ms pause between full refreshes. Every pass repeats all the Invoke calls
            ' whether or not any value has changed.
            Thread.Sleep(500)


        End While
    End Sub

    ''' <summary>
    ''' Shows the version, places the form against the right edge, slides it up from below the
    ''' screen, and only then starts the polling thread.
    ''' </summary>
    Private Sub frmStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Altezza, Largezza As Integer
        lblVersion.Text = "Version " & GetVersion()
        Altezza = Screen.PrimaryScreen.Bounds.Height
        Largezza = Screen.PrimaryScreen.Bounds.Width
        Me.Left = Largezza - Me.Width
        ' Top falls from Altezza to Altezza - Height one pixel per step, revealing the form from
        ' the bottom edge upward; CloseFormSub mirrors this path.
        For c As Integer = 0 To Me.Height
            Me.Top = Altezza - c
            Application.DoEvents()
        Next
        trdGestioneGui = New Thread(AddressOf ThreadGuiTask)
        ' As a background thread it does not keep the process alive once the foreground threads
        ' have ended.
        trdGestioneGui.IsBackground = True
        trdGestioneGui.Start()
    End Sub

#Region "CALL IN INVOKE"
    ''' <summary>
    ''' Every helper in this region follows one pattern. Off the UI thread, it calls itself again
    ''' through Control.Invoke with the same arguments, where InvokeRequired is false and the
    ''' property is set directly. Invoke is synchronous, so the polling thread waits for each update
    ''' to finish.
    ''' </summary>
    Private Sub PicXVisible(ByVal PC As PictureBox, ByVal val As Boolean)
        If PC.InvokeRequired Then
            PC.Invoke(New PicEnableDelegate(AddressOf PicXVisible), New Object() {PC, val})
        Else
            PC.Visible = val
        End If
    End Sub
    Private Sub ColorLabel(ByVal LB As Label, ByVal col As Color)
        If LB.InvokeRequired Then
            LB.Invoke(New LabelColorDelegate(AddressOf ColorLabel), New Object() {LB, col})
        Else
            LB.BackColor = col
        End If
    End Sub
    Private Sub TextLabel(ByVal LB As Label, ByVal txt As String)
        If LB.InvokeRequired Then
            LB.Invoke(New LabelTXTDelegate(AddressOf TextLabel), New Object() {LB, txt})
        Else
            LB.Text = txt
        End If
    End Sub
    Private Sub ButtonXEnable(ByVal BT As Button, ByVal val As Boolean)
        If BT.InvokeRequired Then
            BT.Invoke(New ButtonDelegate(AddressOf ButtonXEnable), New Object() {BT, val})
        Else
            BT.Enabled = val
        End If
    End Sub
    Private Sub PannelXEnable(ByVal PN As Panel, ByVal val As Boolean)
        If PN.InvokeRequired Then
            PN.Invoke(New PanelDelegate(AddressOf PannelXEnable), New Object() {PN, val})
        Else
            PN.Enabled = val
        End If
    End Sub
    Private Sub GrupXEnable(ByVal GR As GroupBox, ByVal val As Boolean)
        If GR.InvokeRequired Then
            GR.Invoke(New GrupDelegate(AddressOf GrupXEnable), New Object() {GR, val})
        Else
            GR.Enabled = val
        End If
    End Sub
    ''' <summary>
    ''' Unlike the setters, this returns a value: Invoke hands back the result of the UI-thread
    ''' call, which is SelectedIndex, so the caller gets -1 when nothing is selected.
    ''' </summary>
    Private Function ComboBoxInks(ByVal CB As ComboBox) As Integer
        If CB.InvokeRequired Then
            ComboBoxInks = CB.Invoke(New ComboBoxInksDelegate(AddressOf ComboBoxInks), New Object() {CB})
        Else
            ComboBoxInks = CB.SelectedIndex
        End If
    End Function

    Private Sub TextTextBox(ByVal TB As TextBox, ByVal txt As String)
        If TB.InvokeRequired Then
            TB.Invoke(New TextBoxTXTDelegate(AddressOf TextTextBox), New Object() {TB, txt})
        Else
            TB.Text = txt
        End If
    End Sub
    ''' <summary>
    ''' The polling code calls ChangeMaxProgressBar first, so the Value written here is checked
    ''' against the new Maximum.
    ''' </summary>
    Private Sub ChangeProgressBar(ByVal PB As ProgressBar, ByVal value As Integer)
        If PB.InvokeRequired Then
            PB.Invoke(New ChangeProgressBarDelegate(AddressOf ChangeProgressBar), New Object() {PB, value})
        Else
            PB.Value = value
        End If
    End Sub
    ''' <summary>
    ''' Lowering Maximum below the current Value makes the ProgressBar pull Value down with it. That
    ''' is why setting Maximum 0 and then Value 0 always succeeds.
    ''' </summary>
    Private Sub ChangeMaxProgressBar(ByVal PB As ProgressBar, ByVal value As Integer)
        If PB.InvokeRequired Then
            PB.Invoke(New ChangeMaxProgressBarDelegate(AddressOf ChangeMaxProgressBar), New Object() {PB, value})
        Else
            PB.Maximum = value
        End If
    End Sub
    ''' <summary>
    ''' ForeColor is the bar fill colour chosen from the Application bits in the polling loop.
    ''' </summary>
    Private Sub ChangeColorProgressBar(ByVal PB As ProgressBar, ByVal value As Color)
        If PB.InvokeRequired Then
            PB.Invoke(New ChangeColorProgressBarDelegate(AddressOf ChangeColorProgressBar), New Object() {PB, value})
        Else
            PB.ForeColor = value
        End If
    End Sub
    ''' <summary>
    ''' Drives the lblHWT warning labels, which the polling loop shows only while a head's drop
    ''' count is above its warning threshold.
    ''' </summary>
    Private Sub LabelVisible(ByVal LB As Label, ByVal val As Boolean)
        If LB.InvokeRequired Then
            LB.Invoke(New LabelVisibleDelegate(AddressOf LabelVisible), New Object() {LB, val})
        Else
            LB.Visible = val
        End If
    End Sub
#End Region
End Class
