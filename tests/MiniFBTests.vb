Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Microsoft.Win32
Imports MiniFB
Imports Xunit.Abstractions
Imports Xunit.Sdk
Imports Tray = MiniFB.MiniFBTray
Imports Sc = MiniFB.MiniFBTray.ScenarioPrinter

''' <summary>
''' MiniFB's jobs through its module and forms as main joins them, then the rules
''' they rest on, against the printer and WMI stand-ins. MiniFBTray is global, so the fixture runs
''' main once and the tests run in declared order: the jobs, exit (ends main), the rules (no poller).
''' </summary>
<TestCaseOrderer("Tests.DeclarationOrder", "Tests")>
Public Class MiniFBTests
    Implements IClassFixture(Of MiniFBFixture)
    Private ReadOnly F As MiniFBFixture

    Public Sub New(fixture As MiniFBFixture)
        F = fixture
        F.Messages.Clear()
    End Sub

#Region "Helpers"
    Private Shared Function R(name As String) As String
        Return Tray._resources.GetString(name)
    End Function

    Private Shared Sub Menu(item As MenuItem)
        Run(GetType(Tray), "mnuMenuContestuale", item, EventArgs.Empty)
    End Sub

    ''' <summary>Sets a head's status in the printer's parameter block and waits for the poller to read it.</summary>
    Private Shared Sub HeadStatus(head As Integer, status As UInt16)
        Dim b As all_parameter
        InitStructure(b) : Assert.Equal(1S, GetParameterFromFB(0, b))
        b.CB.HP(head).HeadStatus = status
        Assert.Equal(1S, SetParameterInFB(0, b))
        MiniFBFixture.WaitFor(Function() Tray.Head(head).Status = status, pump:=True)
    End Sub

    Private Shared Function Field(name As String) As Object
        Return GetType(Tray).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>Samples probe every 20 ms; the function returned stops and gives the non-empty values, each change once.</summary>
    Private Shared Function Watch(probe As Func(Of String)) As Func(Of String())
        Dim seen As New List(Of String)
        Dim running = True
        Dim sampler As New Thread(Sub()
                                      While running
                                          Dim v = probe()
                                          If v <> "" AndAlso (seen.Count = 0 OrElse seen.Last() <> v) Then seen.Add(v)
                                          Thread.Sleep(20)
                                      End While
                                  End Sub) With {.IsBackground = True}
        sampler.Start()
        Return Function()
                   running = False
                   sampler.Join()
                   Return seen.ToArray()
               End Function
    End Function
#End Region

#Region "Jobs"
    <Fact>
    Public Sub StartShowsIconAndMenuReadsSettingsAndPollsThePrinter()
        Assert.Null(F.MainError)
        F.Ui(Sub()
                 Dim splash = MiniFB.My.MyProject.Forms.SplashScreen1
                 Assert.True(splash.IsHandleCreated AndAlso Not splash.Visible) ' shown, then hidden
                 Assert.True(Tray.nfiIcona.Visible)
             End Sub)
        Assert.Equal({"Print", "Auto Print", "Option", "-", "Advanced", "-", "Exit"}, Tray.MenuContestuale.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
        Assert.True(Tray.auto_print AndAlso Tray.mnuContAutoPrint.Checked AndAlso Tray.auto_folder = F.Auto) ' ActiveDir
        Assert.True(Tray.pOption.checkH3 AndAlso Tray.pOption.advancedUser = "service") ' option.xml
        Assert.True(Tray.MiniFBConnect AndAlso Tray.Printer_on)
        Assert.Equal({"02.26", "4711"}, {Tray.parameters.FPGA.fw_mb, CStr(Tray.printer_info.printer_number)})
        Assert.All(Tray.Head.Take(4), Sub(h) Assert.Equal({240UI, 1000000UI}, {CUInt(h.Status), h.DropsMax}))
        F.WaitFor(Function() Tray.scenario = Sc.PRN_IDLE, 5)
    End Sub

    <Fact>
    Public Sub DoubleClickShowsTheStatusPanelAndHidesIt()
        F.Ui(Sub()
                 Dim doubleClick = Sub() Run(GetType(Tray), "nfiIcona_MouseDoubleClick", Nothing, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                 doubleClick()
                 Dim s = DirectCast(Field("GUIStatus"), frmStatus)
                 Try
                     Assert.True(s.Visible)
                     F.WaitFor(Function() s.lblInfoPrinter.Text = R("PrnReady") AndAlso s.prbInkLevel_T4.Maximum = 1000000 AndAlso s.prbInkLevel_T4.Value = 1000000 - Tray.Head(3).Drops, pump:=True)
                     Assert.All({s.lblHeadStatus_T1, s.lblHeadStatus_T2, s.lblHeadStatus_T3, s.lblHeadStatus_T4}, Sub(l) Assert.Equal(Color.Green, l.BackColor))
                 Finally
                     Run(s, "frmStatus_MouseClick", Nothing, Nothing) ' CloseFormSub stops the panel's worker, which fails once the form is gone
                 End Try
                 Assert.True(s.IsDisposed)
                 doubleClick() ' closed by a click on it, it opens again at the next double-click
                 Dim again = DirectCast(Field("GUIStatus"), frmStatus)
                 Assert.True(again IsNot s AndAlso again.Visible)
                 doubleClick()
                 Assert.True(again.IsDisposed)
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintFormPrintsAFileABitmapAndAListInOrderWithStop()
        Dim bmp = File.ReadAllBytes("Oriz_test.prn") ' a 64 x 32 1-bit BMP
        Dim one = F.PutFile("one.prn", bmp), tiny = F.PutFile("tiny.prn", {1, 2, 3, 4, 5}), pic = F.PutFile("pic.bmp", bmp)
        Dim list = {"a", "b", "c"}.Select(Function(n) F.PutFile(n & ".prn", Enumerable.Repeat(CByte(&H55), 300).ToArray())).ToArray()
        Dim n0 = F.Prints()
        F.Ui(Sub()
                 Menu(Tray.mnuContPrinter)
                 Dim p = DirectCast(Field("GUIPrint"), MiniFBPrint)
                 F.Answer(tiny) ' the file dialog's answer
                 Click(p, "cmdPrintImage_Click")
                 Assert.True(F.Said(R("prnError")) AndAlso p.cmdPrintImage.Enabled)
                 F.Answer(one)
                 Click(p, "cmdPrintImage_Click") ' returns when the printer is done
                 Assert.Equal(New Size(64, 32), p.picPreview.Image.Size)
                 Assert.Equal(n0 + 1, F.Prints())

                 F.Answer(list(0), list(1), tiny, list(2))
                 Click(p, "cmdAddFile_Click")
                 Assert.Equal({"a.prn", "b.prn", "c.prn"}, p.chkListBoxFilePrn.Items.Cast(Of String)())
                 p.chkListBoxFilePrn.SetItemChecked(1, False)
                 Dim sent = Watch(Function() Tray.strPrintFile)
                 Click(p, "cmdMultiplePrn_Click")
                 Assert.Equal({list(0), list(2)}, sent()) ' the checked ones, in order
                 Assert.Equal(n0 + 3, F.Prints())

                 For i = 0 To 2 : p.chkListBoxFilePrn.SetItemChecked(i, True) : Next
                 sent = Watch(Function() Tray.strPrintFile)
                 Dim stopper As New Thread(Sub()
                                               F.WaitFor(Function() Tray.strPrintFile <> "")
                                               p.BeginInvoke(New MethodInvoker(Sub() Click(p, "cmdStopMultiplePrn_Click")))
                                           End Sub)
                 stopper.Start()
                 Click(p, "cmdMultiplePrn_Click")
                 Assert.Equal({list(0)}, sent()) ' stop ends the run after the file being printed
                 Assert.Equal({False, True, True}, Enumerable.Range(0, 3).Select(Function(i) p.chkListBoxFilePrn.GetItemChecked(i)))
                 Assert.Equal(n0 + 4, F.Prints())

                 HeadStatus(3, 0) ' no black head: the run is refused and the buttons come back
                 Click(p, "cmdMultiplePrn_Click")
                 Assert.True(F.Said(R("Black") & " " & R("WarningHeadNotPresent")) AndAlso p.cmdMultiplePrn.Enabled)
                 HeadStatus(3, &HF0)
                 Assert.Equal(n0 + 4, F.Prints())

                 F.Answer(pic)
                 Click(p, "cmdPrintImage1bit_Click") ' posts the print and closes the form
                 Assert.True(p.IsDisposed AndAlso Not Tray.GUIPrint_open)
             End Sub)
        F.WaitFor(Function() F.Prints() = n0 + 5 AndAlso Tray.scenario = Sc.PRN_IDLE)
    End Sub

    <Fact>
    Public Sub AutoPrintPrintsEachNewFileOnceAndTheCommandLineFile()
        ' main's first argument, kept in the registry, was copied into the folder once the printer's
        ' first status was read, and printed, while the fixture started.
        Assert.Equal("", Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\MiniFB_ctrl", "CommandLineArgs", Nothing))
        Assert.Equal(File.ReadAllBytes(F.CommandLineFile), File.ReadAllBytes(Directory.GetFiles(F.Auto, "*.prn").Single()))
        Assert.Equal(1UI, F.PrintsAtStart)
        Dim n0 = F.Prints()
        File.WriteAllBytes(Path.Combine(F.Auto, "dropped.prn"), Enumerable.Repeat(CByte(&HF), 500).ToArray())
        F.WaitFor(Function() F.Prints() = n0 + 1 AndAlso Tray.scenario = Sc.PRN_IDLE)
        Thread.Sleep(2000)
        Assert.Equal(n0 + 1, F.Prints())
        F.Ui(Sub()
                 Tray.AutoPrintON() ' as Option, reopened, does on Yes
                 Menu(Tray.mnuContAutoPrint) ' unticked: no file prints any more
             End Sub)
        Dim sent = Watch(Function() Tray.strPrintFile)
        File.WriteAllBytes(Path.Combine(F.Auto, "late.prn"), Enumerable.Repeat(CByte(&HF), 500).ToArray())
        Thread.Sleep(3000)
        Assert.Empty(sent())
    End Sub

    <Fact>
    Public Sub OptionsRunTheHeadJobsAndTestPrintsAndSendTheCorrections()
        Dim n0 = F.Prints()
        Dim scenarios = Watch(Function() Tray.scenario.ToString())
        Dim files = Watch(Function() Tray.strPrintFile)
        F.Ui(Sub()
                 ' With auto print on, opening the form asks again whether to keep it; this test turns it off.
                 If Tray.auto_print Then Tray.AutoPrintOFF() : Tray.mnuContAutoPrint.Checked = False
                 Tray.advanced_mode = False
                 Menu(Tray.mnuContOption)
                 Dim o = DirectCast(Field("GUIOption"), MiniFBOptions)
                 Assert.Equal({"02.26", "249"}, {o.lblMBfw.Text, o.txtOffsetStepY.Text}) ' ErrY 400 as 250 mm less 0.4 %
                 o.TabControl1.SelectedIndex = 4 ' the sensors, refused outside advanced mode
                 Assert.True(o.TabControl1.SelectedIndex <> 4 AndAlso F.Said(R("WarningAdvanceMode")))
                 For Each b In {"cmdNozzleTest_Click", "cmdWiper_Click", "cmdChangeHeads_Click", "cmdAllignOri_Click", "cmdAllignVert_Click", "cmdAllignStep_Click"}
                     Click(o, b) ' each returns when the printer is done
                 Next
                 Assert.Equal(n0 + 4, F.Prints())
                 o.txtDT1.Text = "-3" : o.cntThrZ.Value = -0.5D : o.txtOffsetStepY.Text = "249.5"
                 Click(o, "cmdSetCorrectionValue_Click")
                 F.WaitFor(Function() F.Word(2128) = 65036, pump:=True)
                 o.Close()
             End Sub)
        Assert.Equal({"nozle_test.prn", "Oriz_test.prn", "Vert_test.prn", "Step_test.prn"}, files())
        Assert.Contains("PRN_SERVICE", scenarios())
        Assert.Contains("PRN_CHANGE_HEADS", scenarios())
        ' DT1 -3 in 8 bits, ErrY (250 / 249.5 - 1) * 100000 = 200.4 and Zsubth -0.5 mm as -500 in 16.
        Assert.Equal({253UI, 200UI, 65036UI}, {F.Word(16), F.Word(32), F.Word(2128)})
    End Sub

    <Fact>
    Public Sub AdvancedModeNeedsTheOptionFilePassword()
        F.Ui(Sub()
                 Tray.advanced_mode = False : Tray.mnuContAdvanced.Checked = False
                 Dim login = Sub(password As String)
                                 Menu(Tray.mnuContAdvanced)
                                 Dim l = DirectCast(Field("GUILogin"), LoginAdvanced)
                                 l.PasswordTextBox.Text = password
                                 Click(l, "OK_Click")
                                 Assert.True(l.IsDisposed AndAlso Not Tray.GUILogin_open)
                             End Sub
                 login("1234")
                 Assert.True(F.Said(R("WrongPsw")) AndAlso Not Tray.advanced_mode)
                 login("service")
                 Assert.True(Tray.advanced_mode AndAlso Tray.mnuContAdvanced.Checked)
                 Menu(Tray.mnuContAdvanced) ' leaving needs no password
                 Assert.False(Tray.advanced_mode OrElse Tray.mnuContAdvanced.Checked)
             End Sub)
    End Sub

    <Fact>
    Public Sub ExitEndsMainAndKeepsTheAutoPrintFolder()
        Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\MiniFB_ctrl", "ActiveDir", "")
        F.Ui(Sub()
                 Menu(Tray.mnuContEsc)
                 MiniFBFixture.Quit()
             End Sub)
        Assert.True(F.UiThread.Join(TimeSpan.FromSeconds(10)), "main did not return")
        Assert.Null(F.MainError)
        Assert.Equal(F.Auto, Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\MiniFB_ctrl", "ActiveDir", Nothing))
        Assert.False(Tray.nfiIcona.Visible)
    End Sub
#End Region

#Region "Rules"
    ''' <summary>Four present heads with ink, all checked, a black-and-white application.</summary>
    Private Shared Sub GoodHeads()
        Tray.pOption.checkH0 = True : Tray.pOption.checkH1 = True : Tray.pOption.checkH2 = True : Tray.pOption.checkH3 = True
        For i = 0 To 3
            Tray.Head(i) = New Tray.head_prop With {.Status = &HF0, .Drops = 10, .DropsMax = 1000, .DropsWar = 900}
        Next
        With Tray.printer_info
            .FillEnd1 = 60000 : .FillEnd2 = 60000 : .FillEnd3 = 60000 : .FillEnd4 = 60000 : .Application4 = 0
        End With
    End Sub

    ''' <summary>CheckAllowedPrint on a thread of its own, where no quit that Application.Exit posted can
    ''' end its message boxes; refusal is the one message expected.</summary>
    Private Function Allowed(Optional refusal As String = Nothing) As Boolean
        Dim result As Boolean
        F.Messages.Clear()
        OwnThread(Sub() result = Tray.CheckAllowedPrint(), 30)
        Assert.Equal(If(refusal Is Nothing, New String() {}, {refusal}), F.Messages.ToArray())
        Return result
    End Function

    <Fact>
    Public Sub CheckAllowedPrintRefusesAMissingOrEmptyHeadAndCountsColourHeadsOnlyForColour()
        F.StopMain()
        GoodHeads()
        Assert.True(Allowed())
        Tray.Head(3).Status = 0
        Assert.False(Allowed(R("Black") & " " & R("WarningHeadNotPresent")))
        Tray.pOption.checkH3 = False ' black not checked
        Assert.True(Allowed())
        GoodHeads()
        Tray.Head(3).Drops = 1000
        Assert.False(Allowed(R("Black") & " " & R("WarningHeadEmpty")))
        GoodHeads()
        Tray.Head(2).Status = 0 ' a missing colour head counts only when Application4 has bit 15
        Assert.True(Allowed())
        Tray.printer_info.Application4 = &H8000
        Assert.False(Allowed(R("Magenta") & " " & R("WarningHeadNotPresent")))
        GoodHeads()
        Tray.Head(0).Drops = 1000 ' an empty colour head refuses either way
        Assert.False(Allowed(R("Yellow") & " " & R("WarningHeadEmpty")))
    End Sub

    ''' <summary>The stand-in reports each scenario with its own status bit, so the order in which the
    ''' bits override a different reported scenario cannot be reached here.</summary>
    <Fact>
    Public Sub GetStatusPrnTakesTheScenarioFromTheStatusBits()
        F.StopMain()
        Dim poll = Function()
                       Run(GetType(Tray), "GetStatusPrn")
                       Return Tray.scenario & "/" & Tray.current_print.StatusPrinter_glb
                   End Function
        Assert.Equal(1S, Service(0))
        Assert.Equal(Sc.PRN_SERVICE & "/1", poll()) ' bit 0
        For i = 1 To 4 : poll() : Next
        Assert.Equal(1S, ChangeHeads(0))
        Assert.Equal(Sc.PRN_CHANGE_HEADS & "/128", poll()) ' bit 7
        For i = 1 To 4 : poll() : Next
        Assert.Equal(1S, PrnFile2Printer(0, String2Pointer(F.PutFile("status.prn", New Byte(99) {})), 0))
        Assert.Equal({Sc.PRN_INIT_PRINT & "/16", Sc.PRN_PRINT & "/32", Sc.PRN_PRINT & "/32", Sc.PRN_IN_AFTER_PRINTING & "/0",
                      Sc.PRN_IN_AFTER_PRINTING & "/0", Sc.PRN_IDLE & "/0"}, Enumerable.Range(0, 6).Select(Function(i) poll()).ToArray()) ' bits 4, 5
        ' No answer (-205): the scenario only; the rest keeps its last reading.
        Tray.Head(3).Status = 77
        File.WriteAllBytes(Path.Combine(F.State, "fw_mb.bin"), {}) ' an FPGA that stopped answering
        Assert.Equal(Sc.PRN_NO_STATE & "/0", poll())
        Assert.Equal(77US, Tray.Head(3).Status)
        File.Delete(Path.Combine(F.State, "fw_mb.bin"))
        Assert.Equal(Sc.PRN_IDLE & "/0", poll())
        Assert.Equal(240US, Tray.Head(3).Status)
    End Sub

    <Fact>
    Public Sub CorrectionValuesAreConvertedBothWays()
        F.StopMain()
        Assert.Equal(1S, SetPrintParameter(0, -2500, -2, 127, -127, -128, 400)) ' as MiniFB sends them
        Tray.read_param = True
        Run(GetType(Tray), "GetStatusPrn")
        ' DT is the low byte, negative above &H80; &H80 itself reads +128 (dll_interface reads -128).
        With Tray.printer_info
            Assert.Equal({-2S, 127S, -127S, 128S, 400S, -2500S}, {.DT1, .DT2, .DT3, .DT4, .ErrY, .Zsubth})
        End With
        ' The step error in 1/100000 against a 250 mm reference (Int rounds down, so 249 gives 401).
        Using o As New MiniFBOptions
            Assert.Equal(249.0, CDbl(o.FromPercToMis(400)))
            Assert.Equal("250", o.txtValIpo.Text)
            Assert.Equal({401.0, 200.0, -200.0}, {249, 249.5, 250.5}.Select(Function(m) Int(CDbl(o.FromMisureToPerc(m)))))
        End Using
    End Sub
#End Region

#Region "Forms"
    ''' <summary>Runs body on an STA thread of its own; fails instead of hanging.</summary>
    Private Shared Sub OwnThread(body As Action, Optional seconds As Integer = 60)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub() failure = MiniFBFixture.Catching(body)) With {.IsBackground = True}
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(TimeSpan.FromSeconds(seconds)), "not done within " & seconds & " s")
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    <Fact>
    Public Sub PrintListPreviewsAReadOnlyFile()
        F.StopMain()
        Dim ro = F.PutFile("readonly.prn", File.ReadAllBytes("Oriz_test.prn"))
        Diagnostics.Process.Start("chattr", "+i " & ro).WaitForExit() ' read-only for root too
        Try
            OwnThread(Sub()
                          Dim p As New MiniFBPrint ' not shown: its Load waits for the poller
                          F.Answer(ro)
                          Click(p, "cmdAddFile_Click")
                          p.chkListBoxFilePrn.SelectedIndex = 0
                          Assert.Equal(New Size(64, 32), p.picPreview.Image.Size)
                      End Sub)
        Finally
            Diagnostics.Process.Start("chattr", "-i " & ro).WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub ZoomDisposesEachPictureTheWheelReplacesButNotTheOriginal()
        F.StopMain()
        OwnThread(Sub()
                      Using z As New frmZoomImage With {.originalImage = New Bitmap(64, 32)}
                          z.Show()
                          Dim wheel = Sub() Run(z, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
                          wheel()
                          Dim first = z.picZoom.Image
                          wheel()
                          Assert.Throws(Of ArgumentException)(Function() first.Width) ' disposed
                          Assert.Equal(New Size(77, 38), z.picZoom.Image.Size)
                          Assert.Equal(64, z.originalImage.Width)
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub OptionsWaitEndsWhenAJobSetsAndClearsInPrintingWhileIdle()
        F.StopMain()
        Tray.scenario = Sc.PRN_IDLE
        Tray.InPrinting = True ' a job that the poller never sees out of idle
        Dim clear As New Thread(Sub()
                                    Thread.Sleep(1000)
                                    Tray.InPrinting = False
                                End Sub)
        clear.Start()
        OwnThread(Sub()
                      Using o As New MiniFBOptions
                          o.AttesaFineAttivita()
                          Assert.True(o.Enabled)
                      End Using
                  End Sub, 15)
    End Sub

    <Fact>
    Public Sub StatusPanelColoursTheHeadsOnItsOwnThreadWithOrWithoutAPrinter()
        F.StopMain()
        OwnThread(Sub()
                      Dim offUi = False
                      Tray.Printer_on = False
                      Dim s As New frmStatus
                      AddHandler s.lblHeadStatus_T1.BackColorChanged, Sub() offUi = offUi Or s.InvokeRequired
                      s.Show() ' Load starts the worker
                      MiniFBFixture.WaitFor(Function() s.lblHeadStatus_T1.BackColor = Color.Red, pump:=True)
                      GoodHeads()
                      Tray.Printer_on = True
                      MiniFBFixture.WaitFor(Function() s.lblHeadStatus_T1.BackColor = Color.Green, pump:=True)
                      s.CloseFormSub()
                      Assert.False(offUi)
                  End Sub)
    End Sub
#End Region

#Region "Tray: status blocks, log and start"
    <Fact>
    Public Sub StatusPollsReadPrinterInfoAndSensorsAtTheirBlocksWidth()
        F.StopMain()
        File.WriteAllText(Path.Combine(F.State, "sensors.txt"), "8 16 32 255")
        For i = 1 To 3 ' polls get back blocks freed before, with what was left past their two bytes
            Tray.read_param = True
            Run(GetType(Tray), "GetStatusPrn")
            Assert.Equal({4711US, 60000US}, {Tray.printer_info.printer_number, Tray.printer_info.FillEnd4})
            Assert.Equal({8US, 16US, 32US, 255US}, {Tray.Sensor.m1, Tray.Sensor.m2, Tray.Sensor.m3, Tray.Sensor.IO})
        Next
    End Sub

    <Fact>
    Public Sub TheFirstLogEntryCreatesTheLog()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", F.Root) ' LocalApplicationData
        Try
            Tray.GestoreLogFile2(Tray.Type_log.LOG_PRINT_END)
            Assert.EndsWith(" Print job end!", File.ReadAllLines(Path.Combine(F.Root, "MiniFB", "MFB.log")).Single())
        Finally
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub AStoredAutoPrintFolderThatIsGoneLeavesAutoPrintOff()
        F.StopMain()
        Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\MiniFB_ctrl", "ActiveDir", Path.Combine(F.Root, "gone"))
        Try
            Run(GetType(Tray), "Init") ' as main starts
            Assert.False(Tray.auto_print OrElse Tray.mnuContAutoPrint.Checked)
            Menu(Tray.mnuContAutoPrint) ' turned on from the menu: sent to Option as with no folder
            Assert.True(F.Said(R("WarningAutoprint1")) AndAlso Not Tray.auto_print)
        Finally ' ends what main's end and the fixture's Dispose would
            For Each name In {"trdGestioneGui", "trdGestioneDLL"}
                Dim worker = DirectCast(Field(name), Thread)
                worker.Abort() : worker.Join()
            Next
            DirectCast(Field("Watcher_DeviceChangeEvent"), IDisposable).Dispose()
            MiniFBFixture.RemoveInitHandlers()
        End Try
    End Sub
#End Region
End Class

''' <summary>Runs a class's tests in the order they are declared.</summary>
Public Class DeclarationOrder
    Implements ITestCaseOrderer

    Public Function OrderTestCases(Of TTestCase As ITestCase)(testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(t) DirectCast(t.TestMethod.Method, IReflectionMethodInfo).MethodInfo.MetadataToken).ToList()
    End Function
End Class

''' <summary>
''' A printer with four full heads (MINIFB_STATE_DIR) on USB (MINIFB_USB_DEVICES), an auto-print
''' folder as ActiveDir and a file for the command line; MiniFB's main on an STA thread with that file
''' as argument, run in MiniFB's folder (test prints by bare name). A watcher closes each message box,
''' keeping its text, and answers file dialogs from a queue.
''' </summary>
Public Class MiniFBFixture
    Implements IDisposable
    Private Const Key As String = "SOFTWARE\MiniFB_ctrl"
    Public ReadOnly Root As String = UpdatePackageTests.TempFolder()
    Public ReadOnly State As String = Path.Combine(Root, "state"), Auto As String = Path.Combine(Root, "auto")
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly CommandLineFile As String = Path.Combine(Root, "commandline.prn")
    Public ReadOnly UiThread As Thread
    Public MainError As Exception
    Public PrintsAtStart As UInt32
    Private Host As Form
    Private OptionCopy As String
    Private ReadOnly Answers As New ConcurrentQueue(Of String())
    Private ReadOnly Watcher As New Thread(AddressOf WatchDialogs) With {.IsBackground = True}
    Private Watching As Boolean = True
    Private ReadOnly SavedRegistry As Dictionary(Of String, Object)
    Private ReadOnly SavedDirectory As String = Environment.CurrentDirectory

    Public Sub New()
        Dim device = Path.Combine(Root, "usb", "1-1")
        Array.ForEach({State, Auto, device}, Sub(d) Directory.CreateDirectory(d))
        File.WriteAllText(Path.Combine(device, "idVendor"), "221a")
        File.WriteAllText(Path.Combine(device, "idProduct"), "0100")
        Environment.SetEnvironmentVariable("MINIFB_STATE_DIR", State)
        Environment.SetEnvironmentVariable("MINIFB_USB_DEVICES", Path.GetDirectoryName(device))
        Dim p As all_parameter
        InitStructure(p)
        With p.printer
            .FWversion = &H30323236UI : .Parversion = &H30323136UI : .printer_number = 4711 : .Errore_passo = 400
        End With
        For i = 0 To 3
            p.CB.HP(i).HeadStatus = 240 : p.drops(i).max_number = 1000000 : p.drops(i).warning_number = 900000 : p.head(i).FillEnd = 60000
        Next
        Assert.Equal(1S, SetParameterInFB(0, p))
        File.WriteAllBytes(CommandLineFile, Enumerable.Repeat(CByte(3), 200).ToArray())
        Dim folder = Path.GetDirectoryName(GetType(Tray).Assembly.Location)
        Environment.CurrentDirectory = folder
        Dim k = Registry.CurrentUser.CreateSubKey(Key)
        SavedRegistry = k.GetValueNames().ToDictionary(Function(n) n, Function(n) k.GetValue(n))
        k.SetValue("Versione", GetType(Tray).Assembly.GetName().Version.ToString()) ' else GetDataFromReg clears ActiveDir
        k.SetValue("ActiveDir", Auto)
        k.DeleteValue("CommandLineArgs", False)
        k.Close()
        Try
            Dim ready As New ManualResetEventSlim
            UiThread = New Thread(
                Sub()
                    Try
                        ' Windows Forms starts here if not before: then Mono's Application.Exit posts its quit here.
                        Host = New Form
                        Dim handle = Host.Handle ' of this thread: the tests' bodies run here through it
                        ready.Set()
                        ' MiniFB reads option.xml from Application.StartupPath: in a test, the runner's folder.
                        OptionCopy = Path.Combine(Application.StartupPath, "option.xml")
                        File.Copy(Path.Combine(folder, "option.xml"), OptionCopy, True)
                        Tray._resources = New Resources.ResourceManager("MiniFB.dic_en", GetType(Tray).Assembly)
                        If Tray.ChkAppRunning() Then Throw New InvalidOperationException("a concurrent application runs: main would end this process")
                        ' My.Application as the program has it: its command line and its own version.
                        AsStartedWith(MiniFB.My.MyProject.Application, GetType(Tray).Assembly, CommandLineFile)
                        Tray.main()
                    Catch ex As Exception
                        MainError = ex
                    Finally
                        ready.Set()
                    End Try
                End Sub) With {.IsBackground = True}
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.Start()
            ready.Wait()
            Watcher.Start()
            ' Started: the printer on and polled, and the command-line file printed from the auto-print folder.
            WaitFor(Function() MainError IsNot Nothing OrElse (Prints() >= 1 AndAlso Tray.scenario = Sc.PRN_IDLE), 60)
            If MainError IsNot Nothing Then ExceptionDispatchInfo.Capture(MainError).Throw()
            Thread.Sleep(1000)
            PrintsAtStart = Prints()
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopMain()
        RemoveInitHandlers()
        Watching = False
        If Watcher.IsAlive Then Watcher.Join()
        Dim k = Registry.CurrentUser.CreateSubKey(Key)
        Array.ForEach(k.GetValueNames(), Sub(n) k.DeleteValue(n))
        For Each v In SavedRegistry
            k.SetValue(v.Key, v.Value)
        Next
        k.Close()
        Environment.SetEnvironmentVariable("MINIFB_STATE_DIR", Nothing)
        Environment.SetEnvironmentVariable("MINIFB_USB_DEVICES", Nothing)
        Environment.CurrentDirectory = SavedDirectory
        If OptionCopy IsNot Nothing Then File.Delete(OptionCopy)
        Directory.Delete(Root, True)
    End Sub

    ''' <summary>Removes the handlers one Init adds: they outlive main, and in Mono the end of any later
    ''' message loop raises ApplicationExit.</summary>
    Public Shared Sub RemoveInitHandlers()
        Dim handler = Function(name As String, t As Type) [Delegate].CreateDelegate(t, GetType(Tray).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static))
        RemoveHandler Application.ApplicationExit, DirectCast(handler("OnExiting", GetType(EventHandler)), EventHandler)
        RemoveHandler SystemEvents.SessionEnding, DirectCast(handler("OnShuttingdown", GetType(SessionEndingEventHandler)), SessionEndingEventHandler)
        RemoveHandler SystemEvents.SessionEnded, DirectCast(handler("OnShutdown", GetType(SessionEndedEventHandler)), SessionEndedEventHandler)
    End Sub

    ''' <summary>Ends main (as Exit does, without its checks) and the auto-print folder watcher.</summary>
    Public Sub StopMain()
        If UiThread IsNot Nothing AndAlso UiThread.IsAlive Then
            Ui(Sub()
                   Application.Exit()
                   Quit()
               End Sub)
            Assert.True(UiThread.Join(TimeSpan.FromSeconds(10)), "main did not return")
        End If
        If Tray.auto_print Then Tray.AutoPrintOFF()
    End Sub

    ''' <summary>Ends the calling thread's message loop. Mono's Application.Exit posts its quit to the
    ''' thread that started Windows Forms in the process, in a test run not always main's.</summary>
    Public Shared Sub Quit()
        Dim msg = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
        Dim window As New Control ' X11 drops a message to no window of this thread
        GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", BindingFlags.NonPublic Or BindingFlags.Static, Nothing,
            {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing).Invoke(Nothing, {window.Handle, [Enum].ToObject(msg, &H12), IntPtr.Zero, IntPtr.Zero}) ' WM_QUIT
    End Sub

    ''' <summary>Runs body on main's UI thread; fails instead of hanging.</summary>
    Public Sub Ui(body As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Host.BeginInvoke(New MethodInvoker(Sub()
                                               failure = Catching(body)
                                               done.Set()
                                           End Sub))
        Assert.True(done.Wait(TimeSpan.FromSeconds(150)), "the UI thread did not finish within 150 s")
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Waits for condition, pumping when on the UI thread.</summary>
    Public Shared Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20, Optional pump As Boolean = False)
        Dim until = Now.AddSeconds(seconds)
        While Not condition()
            Assert.True(Now < until, "not reached within " & seconds & " s")
            If pump Then Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Friend Shared Function Catching(body As Action) As Exception
        Try
            body()
        Catch ex As Exception
            Return ex
        End Try
        Return Nothing
    End Function

    ''' <summary>The files the next file dialog returns.</summary>
    Public Sub Answer(ParamArray files() As String)
        Answers.Enqueue(files)
    End Sub

    Public Function Said(text As String) As Boolean
        SyncLock Messages
            Return Messages.Contains(text)
        End SyncLock
    End Function

    Public Function PutFile(name As String, data As Byte()) As String
        File.WriteAllBytes(Path.Combine(Root, name), data)
        Return Path.Combine(Root, name)
    End Function

    ''' <summary>The 32-bit word at a byte offset of the printer's parameter block.</summary>
    Public Function Word(offset As Integer) As UInt32
        Return BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(State, "param.bin")), offset)
    End Function

    Public Function Prints() As UInt32 ' Cnt_prints
        Return Word(2140)
    End Function

    Private Sub WatchDialogs()
        Const Hidden = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim box = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)
        Dim owner = GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic).GetField("owner", Hidden)
        Dim seen As New HashSet(Of Form)
        While Watching
            Thread.Sleep(100)
            Try
                For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not f.IsHandleCreated OrElse Not f.Visible OrElse seen.Contains(f) Then Continue For
                    If f.GetType() Is box Then
                        SyncLock Messages
                            Messages.Add(CStr(box.GetField("msgbox_text", Hidden).GetValue(f)))
                        End SyncLock
                        f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                    ElseIf owner.DeclaringType.IsInstanceOfType(f) AndAlso TypeOf owner.GetValue(f) Is FileDialog Then
                        Dim files As String() = Nothing, d = owner.GetValue(f)
                        If Answers.TryDequeue(files) Then ' as its Open button leaves it: these files, no Cancel on closing
                            GetType(FileDialog).GetField("fileNames", Hidden).SetValue(d, files)
                            GetType(FileDialog).GetField("disable_form_closed_event", Hidden).SetValue(d, True)
                            f.BeginInvoke(New MethodInvoker(Sub() f.DialogResult = DialogResult.OK))
                        Else
                            f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                        End If
                    Else
                        Continue For
                    End If
                    seen.Add(f)
                Next
            Catch ex As InvalidOperationException ' the list changed while it was read: look again
            End Try
        End While
    End Sub

End Class
