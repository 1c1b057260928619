Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Jack_Cube

''' <summary>
''' Jack Cube's jobs through its own forms and handlers, joined as Form1 joins
''' them, against the printer and WMI stand-ins. The printer (MINIFB_STATE_DIR), the USB devices
''' (MINIFB_USB_DEVICES), the Desktop and LocalApplicationData (XDG_DATA_HOME) are temporary folders.
''' Each test runs its forms on a UI thread of its own, where Jack Cube's default instances live,
''' while a watcher closes every message box (keeping its text) and answers frmPrinterNumber.
''' </summary>
Public Class JackCubeTests
    Implements IDisposable

    ''' <summary>
    ''' Order matters: the constructor pairs each name with the folder at the same index of its own
    ''' array. Dispose clears all four afterwards.
    ''' </summary>
    Private Shared ReadOnly Variables As String() = {"MINIFB_STATE_DIR", "MINIFB_USB_DEVICES", "XDG_DESKTOP_DIR", "XDG_DATA_HOME"}
    ''' <summary>
    ''' Private instance members read by reflection: the message box's text and Form1's device
    ''' watcher.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' Every folder below lives under Root, so the recursive delete in Dispose removes them all at
    ''' once.
    ''' </summary>
    Private ReadOnly Root As String = UpdatePackageTests.TempFolder()
    Private ReadOnly State As String = Path.Combine(Root, "state")
    Private ReadOnly Desktop As String = Path.Combine(Root, "desktop")
    ''' <summary>
    ''' XDG_DATA_HOME points at Root\data, so Jack Cube's logs land here. The first test reads the
    ''' log XML and its zip from this folder.
    ''' </summary>
    Private ReadOnly Logs As String = Path.Combine(Root, "data", "MiniFB", "J3", "Logs")
    ''' <summary>
    ''' The one USB device folder. Deleting it, as the first test does, makes the next start find no
    ''' printer and show "no data".
    ''' </summary>
    Private ReadOnly Device As String = Path.Combine(Root, "usb", "1-1")
    ''' <summary>Prefixes the packages, whose names also name their folders in the temp folder.</summary>
    Private ReadOnly Tag As String = "j3test" & Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' Concurrent because the watcher thread adds texts while the test's UI thread reads them
    ''' through Said. It is never cleared, so Said also sees boxes from earlier OnUi calls in the
    ''' same test.
    ''' </summary>
    Private ReadOnly Messages As New ConcurrentQueue(Of String)
    ''' <summary>
    ''' Set by Start and read in OnUi's Finally to stop the device watcher. It keeps the last
    ''' started Form1 across OnUi calls.
    ''' </summary>
    Private Started As Form1

    Public Sub New()
        ' Same order as Variables. MINIFB_USB_DEVICES gets the usb folder, whose subfolders (here
        ' 1-1) are the devices.
        Dim values = {State, Path.Combine(Root, "usb"), Desktop, Path.Combine(Root, "data")}
        For i = 0 To 3
            Directory.CreateDirectory(values(i))
            Environment.SetEnvironmentVariable(Variables(i), values(i))
        Next
        ' The board: MB firmware and parameters 02.15, MCB 101, CB 01.01, configuration 75, printer 4711, FPGA 100.
        Dim p As all_parameter
        ' The structure is initialised before any field is set or any board call is made, here and
        ' in Board and Package.
        InitStructure(p)
        p.printer.FWversion = &H30323135UI : p.printer.Parversion = &H30323135UI
        p.printer.Printer_code = 75 : p.printer.printer_number = 4711 : p.printer.FPGA_Type = 100
        ' 1S is the success return. Parameters go to board 0, the only board these tests use.
        Assert.Equal(1S, SetParameterInFB(0, p))
        ' The MCB and CB versions are plain text files in the state folder. They are read back
        ' into lblMCBfw ("101") and lblCBfw ("01.01").
        File.WriteAllText(Path.Combine(State, "mcb_version.txt"), "101")
        File.WriteAllText(Path.Combine(State, "cb_version.txt"), "01.01")
        ' The printer on USB, as the WMI stand-in finds it.
        Directory.CreateDirectory(Device)
        ' The WMI lookup finds the printer by these two files in the device folder.
        File.WriteAllText(Path.Combine(Device, "idVendor"), "221a")
        File.WriteAllText(Path.Combine(Device, "idProduct"), "0100")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The variables are cleared, not restored to any earlier value.
        For Each v In Variables : Environment.SetEnvironmentVariable(v, Nothing) : Next
        Directory.Delete(Root, True)
        ' Packages also leave a temp folder named after strNomeUpdate, which starts with Tag. This
        ' pattern removes only this instance's folders.
        For Each d In Directory.GetDirectories(Path.GetTempPath(), Tag & "*") : Directory.Delete(d, True) : Next
    End Sub

    ''' <summary>
    ''' Reads board 0's parameters as they stand now, failing the test if the read does not return
    ''' 1S.
    ''' </summary>
    Private Shared Function Board() As all_parameter
        Dim p As all_parameter
        InitStructure(p) : Assert.Equal(1S, GetParameterFromFB(0, p))
        Return p
    End Function

    ''' <summary>
    ''' Raw bytes of a file the board keeps in the state folder, such as fw_mb.bin or logo.bin.
    ''' </summary>
    Private Function Memory(name As String) As Byte()
        Return File.ReadAllBytes(Path.Combine(State, name))
    End Function

    ''' <summary>A package on the Desktop: MB 02.26, parameters 02.16 (newer), MCB 100 (older), name, PNG logo, dictionary.</summary>
    Private Function Package(name As String, Optional j3 As String = "1.0.0.0") As String
        ' Source files for the package go in their own folder under Root, named after the package.
        Dim src = Path.Combine(Root, name)
        Directory.CreateDirectory(src)
        Dim p As all_parameter
        InitStructure(p)
        p.config.name = name
        p.config.dictionary(0).language = "English"
        ' Against the board's 02.15 these versions give the colours the second test expects: MB
        ' and parameters Red, MCB Green.
        p.printer.FWversion = &H30323236UI : p.printer.Parversion = &H30323136UI : p.printer.Printer_code = 75
        ' A 2 x 2 PNG stored as Base64. The second test checks that picLogo shows an image of that
        ' size.
        Using bmp As New Bitmap(2, 2), png As New MemoryStream()
            bmp.Save(png, Imaging.ImageFormat.Png)
            p.config.logo = Convert.ToBase64String(png.ToArray())
        End Using
        WriteXML(Path.Combine(src, "par.xml"), p)
        ' Each file's content is its own name. So after flashing, fw_mb.bin reading "mb100.bit"
        ' shows which MB file was chosen for FPGA 100.
        For Each f In {"mb100.bit", "mb75.bit", "mcb.hex"} : File.WriteAllText(Path.Combine(src, f), f) : Next
        ' strNomeUpdate carries Tag so Dispose can find the temp folder. j3 lets a test build a
        ' package that asks for a newer J3.
        Dim u As New update_str With {.strNomeUpdate = Tag & name, .MBFWVer = "02.26", .MCBFWVer = "100", .PARver = "02.16",
            .J3Version = j3, .updateType = UPDATETYPE_TT.MB_MCB_CB_PAR, .strXMLPath = Path.Combine(src, "par.xml"),
            .strMB100Path = Path.Combine(src, "mb100.bit"), .strMB75Path = Path.Combine(src, "mb75.bit"), .strMCBPath = Path.Combine(src, "mcb.hex")}
        ' The call's return value is not used. The path below is where the package is expected:
        ' the Desktop, named strNomeUpdate plus ".TT".
        CreaPacchettoDiAggiornamento(u)
        Return Path.Combine(Desktop, u.strNomeUpdate & ".TT")
    End Function

    ''' <summary>Runs body on a UI thread of its own while a watcher closes each message box, keeping
    ''' its text, and answers frmPrinterNumber with 815 (the first one shown is closed by its X); then
    ''' stops Form1's device watcher and disposes the thread's default instances. Fails instead of
    ''' hanging after 150 s.</summary>
    Private Sub OnUi(body As Action)
        ' Set on the UI thread and rethrown on the test thread after the join, with its own stack
        ' kept by ExceptionDispatchInfo.
        Dim failure As Exception = Nothing
        ' Read by the watcher's loop. It is set to False only after the UI thread ends or times
        ' out.
        Dim running = True
        ' The private form type that MessageBox shows. Its msgbox_text field holds the text kept
        ' in Messages.
        Dim box = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)
        Dim watcher As New Thread(
            Sub()
                ' Each form is handled once. A box still visible on the next pass, before its
                ' Close ran, is not enqueued again.
                Dim seen As New HashSet(Of Form)
                ' The first frmPrinterNumber is closed unanswered and every later one gets 815.
                ' This is why the menu test ends with printer number 815.
                Dim closedNumber = False
                While running
                    Thread.Sleep(100)
                    Try
                        ' A snapshot, because the UI thread opens and closes forms meanwhile.
                        ' Changes during the read are caught below and retried on the next pass.
                        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.IsHandleCreated AndAlso x.Visible).ToList()
                            If Not seen.Add(f) Then Continue For
                            If f.GetType() Is box Then
                                Messages.Enqueue(CStr(box.GetField("msgbox_text", Flags).GetValue(f)))
                                ' Close must run on the form's own thread, so it is posted rather
                                ' than called from the watcher.
                                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                            ElseIf TypeOf f Is frmPrinterNumber AndAlso Not closedNumber Then ' first closed by its X
                                closedNumber = True
                                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                            ElseIf TypeOf f Is frmPrinterNumber Then
                                Dim n = DirectCast(f, frmPrinterNumber)
                                ' The number is typed and confirmed on the form's thread, just as
                                ' the user would do it.
                                f.BeginInvoke(New MethodInvoker(Sub()
                                                                    n.txtPrintNumber.Text = "815"
                                                                    Click(n, "Button1_Click")
                                                                End Sub))
                            ElseIf GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic).IsInstanceOfType(f) Then
                                f.BeginInvoke(New MethodInvoker(AddressOf f.Close)) ' a file dialog, cancelled
                            End If
                        Next
                    Catch ex As InvalidOperationException ' the list changed while it was read: look again
                    End Try
                End While
            End Sub) With {.IsBackground = True}
        ' Each test gets a fresh thread, so Jack Cube's per-thread default instances start anew
        ' and are dropped in Finally.
        Dim ui As New Thread(
            Sub()
                Try
                    body()
                Catch ex As Exception
                    failure = ex
                Finally
                    ' The device watcher is stopped before the forms are dropped, whether body
                    ' passed or failed.
                    If Started IsNot Nothing Then
                        Dim w As Object = GetType(Form1).GetField("Watcher_DeviceChangeEvent", Flags).GetValue(Started)
                        If w IsNot Nothing Then w.[Stop]()
                    End If
                    ' Setting each form-typed default instance to Nothing disposes it. The next
                    ' Start on a new thread builds fresh ones.
                    Dim forms As Object = Jack_Cube.My.MyProject.Forms
                    For Each p In forms.GetType().GetProperties().Where(Function(x) GetType(Form).IsAssignableFrom(x.PropertyType))
                        p.SetValue(forms, Nothing)
                    Next
                End Try
            End Sub) With {.IsBackground = True}
        ' Windows Forms and its dialogs need a single-threaded apartment.
        ui.SetApartmentState(ApartmentState.STA)
        ' The watcher starts first so that a box shown during Form1's load is already being
        ' watched.
        watcher.Start()
        ui.Start()
        ' Both threads are background threads, so a thread still hung after the timeout cannot
        ' keep the process alive.
        Dim finished = ui.Join(TimeSpan.FromSeconds(150))
        running = False
        watcher.Join()
        ' The timeout is checked before any failure from body, so a hang is reported as a hang.
        Assert.True(finished, "the forms did not finish within 150 s")
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Starts Jack Cube on the UI thread as its entry point does: My.Application with the
    ''' given command line and the program's own version (in a test the runner is the entry assembly,
    ''' which My.Application would take both from), then Form1's default instance shown.</summary>
    Private Function Start(ParamArray args() As String) As Form1
        ' The command line and version are set before Form1's default instance is first touched,
        ' since that first access creates it.
        AsStartedWith(Jack_Cube.My.MyProject.Application, GetType(Form1).Assembly, args)
        ' The first access of My.Forms.Form1 on this thread creates the default instance.
        Started = Jack_Cube.My.MyProject.Forms.Form1
        ' Per the assert's own message, a concurrent instance would make Form1_Load end the whole
        ' test process, so this is checked before Show.
        Assert.False(Started.ChkAppRunning(), "a concurrent application runs: Form1_Load would end this process")
        Started.Show()
        ' Pumps the messages queued by Show, so the labels are filled before Start returns.
        Application.DoEvents()
        Return Started
    End Function

    ''' <summary>
    ''' A prefix match against every box seen so far, for example "Upload Parameters fail! (err:
    ''' -3)".
    ''' </summary>
    Private Function Said(start As String) As Boolean
        Return Messages.Any(Function(m) m.StartsWith(start))
    End Function

    ''' <summary>
    ''' Matched by the form's Name, across all open forms, counting only visible ones.
    ''' </summary>
    Private Shared Function Shown(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    <Fact>
    Public Sub StartShowsTheBoardAndLogsTheRead()
        OnUi(Sub()
                 Dim f = Start()
                 Assert.True(f.Visible AndAlso Not Jack_Cube.My.MyProject.Forms.j3.Visible)
                 ' Each label is checked against the constructor's board values. The printer
                 ' number label adds its "Printer N°: " prefix.
                 Assert.Equal({"02.15", "101", "01.01", "02.15", "75", "Printer N°: 4711", "100"},
                              {f.lblMBfw.Text, f.lblMCBfw.Text, f.lblCBfw.Text, f.lblPARfw.Text, f.lblPrinterConfNum.Text, f.lblPrinterNUmber.Text, f.lblFPGAVer.Text})
             End Sub)
        ' The log is read after OnUi returns, so the first start's read is already written.
        ' Exactly one XML file with one entry is expected.
        Dim log As New Form1.log_file_str
        ReadXML(Directory.GetFiles(Logs, "*.xml").Single(), log)
        Assert.Equal({"Read Parameters from MiniFB", "4711"}, {log.logs.Single().action, log.logs.Single().description})
        Assert.True(File.Exists(Path.Combine(Logs, log.logs.Single().zipName & ".zip")))

        ' With the device folder gone, the second start finds no printer, and the board labels
        ' fall back to "no data".
        Directory.Delete(Device, True)
        OnUi(Sub()
                 Dim f = Start()
                 Assert.Equal({"no data", "no data", "Printer N°: no data"}, {f.lblMBfw.Text, f.lblPARfw.Text, f.lblPrinterNUmber.Text})
             End Sub)
    End Sub

    <Fact>
    Public Sub PackageFillsTheFormAndOneNeedingANewerJ3IsRefused()
        Dim tooNew = Package("Future", "9.0.0.0")
        Dim pkg = Package("Config A")
        OnUi(Sub()
                 Dim f = Start(tooNew) ' as the first command-line argument
                 Assert.True(Said("The current version of J3 is not update"))
                 ' After the refusal nothing is loaded: the package name is empty and the new-MB
                 ' label reads "no data".
                 Assert.Equal({"", "no data"}, {f.lblPathPar.Text, f.lblMBfwNew.Text})

                 Run(f, "ReadTT", pkg) ' as the "..." button does with the chosen file
                 Assert.Equal({"Config A", "02.26", "100", "02.16", "75"}, {f.lblPathPar.Text, f.lblMBfwNew.Text, f.lblMCBfwNew.Text, f.lblPARfwNew.Text, f.lblPrinterConfNumNew.Text})
                 ' CB stays White because the package carries no CB version to compare.
                 Assert.Equal({Color.Red, Color.Green, Color.White, Color.Red}, {f.lblMBfwNew.BackColor, f.lblMCBfwNew.BackColor, f.lblCBfwNew.BackColor, f.lblPARfwNew.BackColor})
                 Assert.Equal(New Size(2, 2), f.picLogo.Image.Size)
                 Assert.Equal({"English (Ver. 0)", "FPGA 100"}, {f.cmbDic.Text, f.cmbFPGAVer.Text})
                 Assert.True(f.cmdUpdate.Visible AndAlso f.cmdUpdate.Enabled)

                 Run(f, "ReadTT", tooNew) ' refused again: the package loaded before stays, to be flashed
                 ' The second refusal leaves UpdateInfo, parameters and the combos exactly as
                 ' "Config A" set them.
                 Assert.Equal({Tag & "Config A", "Config A", "English (Ver. 0)", "FPGA 100"}, {f.UpdateInfo.strNomeUpdate, f.parameters.config.name, f.cmbDic.Text, f.cmbFPGAVer.Text})
             End Sub)
    End Sub

    <Fact>
    Public Sub UpdateFlashesFirmwareAndParametersAndLeavesAStatusFile()
        Dim pkg = Package("Config A")
        OnUi(Sub()
                 Dim f = Start(pkg)
                 ' The button is passed as the sender, as a real click would pass it.
                 Click(f, "cmdUpdate_Click", f.cmdUpdate)
                 Assert.Equal({"Update complete!", "02.26", "02.16"}, {f.lblProgress.Text, f.lblMBfw.Text, f.lblPARfw.Text})
                 Assert.True(Said("The printer is update"))
             End Sub)
        Dim b = Board()
        ' Parameters take the package's 02.16, but printer_number stays at the board's 4711.
        Assert.Equal(&H30323136UI, b.printer.Parversion)
        Assert.Equal(4711US, b.printer.printer_number)
        Assert.Equal("mb100.bit", System.Text.Encoding.ASCII.GetString(Memory("fw_mb.bin")))
        Assert.NotEmpty(Memory("logo.bin"))
        ' The dictionary image is expected to be exactly 42 * 160 bytes long.
        Assert.Equal(42 * 160, Memory("dictionary.bin").Length)
        ' The status file on the Desktop is named after the printer number: P4711-...
        Assert.StartsWith("P4711-", Path.GetFileName(Directory.GetFiles(Desktop, "*.TiT").Single()))
    End Sub

    <Fact>
    Public Sub MenuStepsAloneAskThePrinterNumberAndFlashTheMcb()
        Dim p = Board()
        ' With number 0 on the board, Jack Cube asks for one through frmPrinterNumber. The watcher
        ' closes the first form and answers 815 to the next.
        p.printer.printer_number = 0
        Assert.Equal(1S, SetParameterInFB(0, p))
        Dim pkg = Package("Config A")
        OnUi(Sub()
                 Dim f = Start(pkg)
                 Dim number = Jack_Cube.My.MyProject.Forms.frmPrinterNumber
                 ' Empty, non-numeric, and 65536 (one past the UInt16 maximum of 65535) must each
                 ' raise a message, not an exception.
                 For Each t In {"", "4a", "65536"} ' refused with a message, not an exception
                     number.txtPrintNumber.Text = t
                     Click(number, "Button1_Click")
                 Next
                 Assert.False(number.fine_prc)
                 Assert.True(Said("Please, type a printer number"))
                 Dim mcb = f.UpdateInfo.strMCBPath
                 ' With the MCB file moved away, the upload fails. The file is moved back before
                 ' the next MCB step.
                 File.Move(mcb, mcb & ".away")
                 Click(f, "FwMCBToolStripMenuItem_Click")
                 Assert.True(Said("Upload Firmware fail!"))
                 Click(f, "ParametersToolStripMenuItem_Click") ' reports its own result, not the step's before
                 Assert.Equal("Parameters completed", f.lblProgress.Text)
                 File.Move(mcb & ".away", mcb)
                 Click(f, "FwMCBToolStripMenuItem_Click")
                 Assert.Equal("Fw MCB completed", f.lblProgress.Text)
                 ' A folder where the parameter write would put param.bin.tmp makes the write fail
                 ' with -3, as the messages expect.
                 Directory.CreateDirectory(Path.Combine(State, "param.bin.tmp")) ' the board takes no parameters
                 Click(f, "ParametersToolStripMenuItem_Click")
                 Assert.True(Said("Upload Parameters fail! (err: -3)"))
                 Dim mb = f.UpdateInfo.strMB100Path
                 File.Move(mb, mb & ".away")
                 Click(f, "FwMBToolStripMenuItem_Click") ' the upload's failure, not the closing call's result
                 Assert.Equal("Fw MB failed", f.lblProgress.Text)
             End Sub)
        ' 815 is the watcher's answer to the second frmPrinterNumber.
        Assert.Equal(815US, Board().printer.printer_number)
        Assert.Equal("mcb.hex", System.Text.Encoding.ASCII.GetString(Memory("fw_mcb.bin")))
    End Sub

    <Fact>
    Public Sub RecoveryFileHoldsTheDumpAndOpensAgain()
        ' One error entry holding this code, which is later read back from errors(0).printer.
        PutErrorLog(State, 1, &HA02000E8UI)
        OnUi(Sub() Click(Start(), "SaveRecoveryConfigurationFileToolStripMenuItem_Click"))
        Dim tit = Directory.GetFiles(Desktop, "*.TiT").Single()
        Using zip As New Ionic.Zip.ZipFile(tit)
            ' Entries are compared by the part from their last "_", so any name prefix is ignored.
            Assert.Equal({"_dbcart.xml", "_dberror.xml", "_info.xml"}, zip.EntryFileNames.Select(Function(n) n.Substring(n.LastIndexOf("_"))).OrderBy(Function(n) n))
        End Using
        ' Held as Object for the call and cast back after it. The arrays hold 340 heads and 500
        ' errors.
        Dim p As Object = Board(), heads As Object = New database_cartriage_str(339) {}, errors As Object = New database_error_str(499) {}
        OpenRecoveryFile(p, heads, errors, tit)
        ' Opening the file leaves a folder in temp named after it, which is removed here.
        Directory.Delete(Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(tit)), True)
        Assert.Equal(4711US, DirectCast(p, all_parameter).printer.printer_number)
        Assert.Equal(&HA02000E8UI, DirectCast(errors, database_error_str())(0).printer)
    End Sub

    <Fact>
    Public Sub LoginOpensTheGenerateOrOptionFormAndOptionsWriteTheBoard()
        Dim pkg = Package("Config A")
        ' The user's existing Password value is kept and put back, or deleted if there was none,
        ' in Finally.
        Dim key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\MiniFB_ctrl")
        Dim before = key.GetValue("Password")
        Try
            ' As MiniFB's GetDataFromReg stores it: the MD5 of the UTF-8 password.
            key.SetValue("Password", Security.Cryptography.MD5.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes("1234")), Microsoft.Win32.RegistryValueKind.Binary)
            OnUi(Sub()
                     Dim f = Start()
                     Dim forms = Jack_Cube.My.MyProject.Forms
                     Dim login = Sub(password As String)
                                     forms.frmLogin.PasswordTextBox.Text = password
                                     Click(forms.frmLogin, "OK_Click")
                                     ' Pumps for about 300 ms so the login form can close and the
                                     ' next form can open.
                                     For i = 1 To 15 : Application.DoEvents() : Thread.Sleep(20) : Next
                                 End Sub
                     Click(f, "picLogoJ3_Click", f.picLogoJ3)
                     Assert.True(Shown("frmLogin"))
                     login("0000")
                     Assert.True(Said("Wrong password"))
                     Assert.False(Shown("OptionForm") OrElse Shown("frmUpdateGenerate"))
                     login("1234")
                     ' With no package loaded, a correct login opens frmUpdateGenerate.
                     Assert.True(Shown("frmUpdateGenerate")) ' no package loaded
                     Assert.False(Shown("frmLogin") OrElse Shown("OptionForm"))

                     Run(f, "ReadTT", pkg)
                     ' The same handler with the menu item as sender. Once a package is loaded,
                     ' login leads to OptionForm instead.
                     Click(f, "picLogoJ3_Click", f.tsmiOption) ' the Option menu, now that a package is loaded
                     login("1234")
                     Assert.True(Shown("OptionForm"))
                     ' The 2.5 is written as Offset_x 2500 on the board, as the check after OnUi
                     ' expects.
                     forms.OptionForm.nudOffsetX.Value = 2.5D
                     Click(forms.OptionForm, "btnWrite_Click")
                     Assert.True(Said("Write complete"))
                     Assert.Equal("2.5", forms.OptionForm.txtOffsetX_FB.Text)

                     Dim folder = Path.GetDirectoryName(f.UpdateInfo.strXMLPath)
                     ' Saving writes info.xml into the loaded package's folder with the bare name
                     ' "mcb.hex" and customParam True. The loaded UpdateInfo keeps its full paths
                     ' and customParam False.
                     Click(forms.OptionForm, "btnSaveConf_Click") ' the new package's files, its save dialog cancelled
                     Dim saved As New update_str
                     ReadXML(Path.Combine(folder, "info.xml"), saved)
                     Assert.Equal({"mcb.hex", "True"}, {saved.strMCBPath, CStr(saved.customParam)})
                     Assert.True(File.Exists(f.UpdateInfo.strMCBPath) AndAlso Not f.UpdateInfo.customParam) ' the loaded package keeps its own

                     Directory.CreateDirectory(Path.Combine(State, "param.bin.tmp")) ' the board takes no parameters
                     Click(forms.OptionForm, "btnWrite_Click")
                     Assert.True(Said("SetParameterInFB() failed with return code:-3"))
                     forms.OptionForm.txtServiceTime.Text = "" ' refused with a message, not an exception
                     ' Exactly one more message box must follow, and no exception.
                     Dim shownBefore = Messages.Count
                     Click(forms.OptionForm, "btnSaveConf_Click")
                     Assert.Equal(shownBefore + 1, Messages.Count)
                 End Sub)
            Assert.Equal(2500S, Board().printer.Offset_x)
        Finally
            ' The user's registry is left as it was, even if the test fails.
            If before Is Nothing Then key.DeleteValue("Password", False) Else key.SetValue("Password", before)
            key.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ErrorFormListsAndDecodesTheErrorLog()
        ' An empty error log gives the single entry "No error found".
        PutErrorLog(State, 0)
        OnUi(Sub()
                 Dim f = Start()
                 Click(f, "ErrorDecodingToolStripMenuItem_Click")
                 Dim e = Jack_Cube.My.MyProject.Forms.ErrorForm
                 Assert.True(e.Visible) : Assert.Equal({"No error found"}, e.listError.Items.Cast(Of String)())

                 ' Two entries. The list shows both codes and the last-error box shows the second
                 ' one.
                 PutErrorLog(State, 2, &HA02000E8UI, 1, 0, 0, &HF0000000UI, 0, 2, 3)
                 Click(e, "btnRead_Click") ' "Read last MiniFB error"
                 Assert.Equal({"S A02000E8", "S F0000000"}, e.listError.Items.Cast(Of String)())
                 Assert.Equal("S F0000000", e.txtLastError.Text)
                 Assert.StartsWith("Service Request", e.txtErrorDescription.Text)
                 ' Typing a code decodes it into the four description lines joined by vbNewLine.
                 e.txtPrinterError.Text = "A02000E8"
                 Assert.Equal(String.Join(vbNewLine, "Capping Mode", "Enter Capping", "Waiting Motor Movement", "Motor movement timed out"), e.txtErrorDescription.Text)
             End Sub)
    End Sub
End Class
