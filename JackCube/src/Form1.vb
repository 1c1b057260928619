' Runs an updater for a printer board reached through dll_interface. It loads an update package,
' compares the package's MB, MCB and parameter versions with those read from the connected board,
' then flashes firmware and parameters. Each long operation runs on a background thread that
' stores its result code in esito and sets finito, while the UI thread polls that flag once a
' second and pumps messages. parameters holds the package contents and parametersMiniFB holds the
' values read from the board; SaveImportantParameter merges board-specific values into the package
' set before upload. A WMI watcher follows plugging and unplugging of the board, and actions are
' appended to a per-day XML log.
Option Compare Text

Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports System.Xml.Serialization
Imports dll_interface
Imports System.Runtime.InteropServices
Imports TT_Utils.tt_utils
Imports System.Threading.Timer
Imports System.Management

Public Class Form1
    ''' <summary>
    ''' One serialized log file per day: logDay identifies the day the file belongs to, and logs
    ''' collects every entry written that day.
    ''' </summary>
    <Serializable>
    Public Structure log_file_str
        Public logDay As Date
        Public logs As List(Of log_str)
    End Structure

    ''' <summary>
    ''' One log entry. logDate holds only the time of day, because the day itself is stored once in
    ''' log_file_str.logDay.
    ''' </summary>
    <Serializable>
    Public Structure log_str
        Public username As String
        Public logDate As String
        Public action As String
        Public description As String
        Public zipName As String
    End Structure

    Dim bin_file(4) As String
    ''' <summary>
    ''' Set by a worker thread when it ends; the upload loops spin on it, so every worker path must
    ''' set it or the UI waits forever.
    ''' </summary>
    Dim finito As Boolean
    ''' <summary>
    ''' Set only by FW_Responding_Thread when the board answers; ChkFwResponding clears it before
    ''' each check.
    ''' </summary>
    Dim risposto As Boolean
    Public myThread As Thread
    ''' <summary>
    ''' Result code shared between a worker thread and the UI loop that started it. A negative value
    ''' is a failure, and -32768 from the MB thread means no usable FPGA type was chosen.
    ''' </summary>
    Dim esito As Int16
    ''' <summary>
    ''' Index into the package's dictionary list, kept in step with cmbDic and passed to
    ''' FlashDictionary.
    ''' </summary>
    Dim dizionario_numero As Integer
    ''' <summary>
    ''' 100, 75 or 0 for unknown. DDControl fills it from the board, and the combo box can override
    ''' it. It selects which MB bitstream is flashed.
    ''' </summary>
    Private FPGA_version As Integer
    ''' <summary>
    ''' Package parameters loaded by ReadTT and sent to the board by UploadParam_Thread.
    ''' </summary>
    Public parameters As all_parameter
    ''' <summary>
    ''' Parameters as last read from the connected board. They are the source of the values that
    ''' SaveImportantParameter keeps.
    ''' </summary>
    Public parametersMiniFB As all_parameter
    ''' <summary>
    ''' The four update flags are recomputed by ManageUpdateLabel from the version labels;
    ''' cmdUpdate_Click acts on them.
    ''' </summary>
    Dim UpdateChk As Boolean = False
    Dim UpdateMBfwChk As Boolean = False
    Dim UpdateMCBfwChk As Boolean = False
    Dim UpdatePARverChk As Boolean = False
    Public UpdateInfo As update_str
    ''' <summary>
    ''' Set by UpdateLabelInfoPrinter when the board gave no status reply, so that cmdUpdate_Click
    ''' reflashes MB firmware regardless of versions.
    ''' </summary>
    Dim NonRespondingUpdate As Boolean
    Dim Watcher_DeviceChangeEvent As ManagementEventWatcher
    ''' <summary>
    ''' Tracks whether the board was present at the last check, so that repeated WMI events start
    ''' InitPrinter or clear the labels only once per change.
    ''' </summary>
    Friend DeviceAlreadyConnected As Boolean = False

    Private lad As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)

    ''' <summary>
    ''' Appends one entry to today's XML log. If no log file for today exists yet, a fresh
    ''' log_file_str dated now is written. Otherwise the existing file is read, extended and written
    ''' back whole.
    ''' </summary>
    Private Sub logAction(username As String, action As String, description As String, zipName As String)
        Dim xmlObj As log_file_str = New log_file_str
        xmlObj.logs = New List(Of log_str)
        Dim log As New log_str
        log.username = username
        log.logDate = Now.TimeOfDay.ToString
        log.action = action
        log.description = description
        log.zipName = zipName
        ' The name uses month and day without leading zeros, so the same day always maps to the
        ' same file name.
        Dim logName As String = Now.Year.ToString + "-" + Now.Month.ToString + "-" + Now.Day.ToString + ".xml"
        Dim logRoot As String = lad + "\MiniFB\J3\Logs\" + logName
        If Not checkTodayLogFile(logName) Then
            xmlObj.logDay = Now
            xmlObj.logs.Add(log)
            WriteXML(logRoot, xmlObj)
        Else
            ReadXML(logRoot, xmlObj)
            xmlObj.logs.Add(log)
            WriteXML(logRoot, xmlObj)
        End If
    End Sub

    ''' <summary>
    ''' Saves a dump of the board state through LogPrinterInfo into the log folder and returns the
    ''' name it was given. The name is the printer number, a dash, and the time of day; at 14:05:09
    ''' for printer 123 that is "123-h14m05s09". The parameters are untyped, so param is bound late.
    ''' </summary>
    Private Function logParam(dbHead, dbError, param) As String
        ' Backslash escapes make h, m and s literal characters in the TimeSpan format, so only hh,
        ' mm and ss are replaced by numbers.
        Dim timeTag = Now.TimeOfDay.ToString("\hhh\mmm\sss")
        Dim logZip As String = CStr(param.printer.printer_number & "-" & timeTag)
        Dim path As String = lad + "\MiniFB\J3\Logs"
        If Directory.Exists(path) = False Then
            Directory.CreateDirectory(path)
        End If
        LogPrinterInfo(dbHead, dbError, param, logZip, path)
        Return (logZip)
    End Function

    ''' <summary>
    ''' Reads the full board state from device 0 (parameters, FPGA info, a 340-entry cartridge
    ''' database and a 500-entry error database), dumps it through logParam, then logs the action
    ''' with the dump's name. Any negative return aborts silently, so nothing is logged when the
    ''' board cannot be read.
    ''' </summary>
    Public Sub logAP(username As String, action As String, description As String)
        Dim p As all_parameter = New all_parameter
        Dim xH(339) As database_cartriage_str
        Dim xE(499) As database_error_str

        InitStructure(p)
        Dim t As Int16
        Dim n As UShort
        t = GetParameterFromFB(0, p)
        If t < 0 Then
            Exit Sub
        End If
        t = ReadFPGAInfo(0, p)
        If t < 0 Then
            Exit Sub
        End If

        t = ReadDatabaseCartriage(0, xH, n)
        If t < 0 Then
            Exit Sub
        End If
        t = ReadDatabaseError(0, xE, n)
        If t < 0 Then
            Exit Sub
        End If

        Dim infoFileName As String = logParam(xH, xE, p)

        logAction(username, action, description, infoFileName)

    End Sub

    ''' <summary>
    ''' Scans every XML file in the log folder and returns True for the first whose stored logDay is
    ''' today, writing that file's name back into path. A file that fails to deserialize is reported
    ''' in a message box and skipped.
    ''' </summary>
    Private Function checkTodayLogFile(ByRef path As String) As Boolean
        Dim logPath As String = lad + "\MiniFB\J3\Logs"
        If Directory.Exists(logPath) = False Then
            Directory.CreateDirectory(logPath)
        End If
        Dim a() As String = Directory.GetFiles(logPath, "*.xml")
        Dim data As log_file_str = New log_file_str
        For Each c As String In a
            Try
                ReadXML(c, data)
                If data.logDay.Date = Now.Date Then
                    path = c.Split("\").Last
                    Return (True)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Next
        Return (False)
    End Function

    ''' <summary>
    ''' Shows the splash form j3 while startup runs: the single-instance check, device detection,
    ''' the WMI hot-plug watcher and the optional package path given as the first command-line
    ''' argument. The main form appears only after that.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Version.Text is used as a format string, with the four parts of the assembly version
        ' filled into its placeholders.
        Version.Text = String.Format(System.Globalization.CultureInfo.CurrentCulture, Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)

        ' End terminates the whole process when a conflicting program or a second instance is
        ' already running.
        If ChkAppRunning() = True Then End

        Me.Visible = False
        j3.Visible = True
        ' Lets the splash form paint before the blocking device work below.
        Application.DoEvents()

        dll_interface.InitStructure(parameters)

        Try
            CheckDevice()

            ' Create a Query to watch for device connections and removals
            Dim Query As WqlEventQuery = New WqlEventQuery("SELECT * FROM Win32_DeviceChangeEvent")

            Watcher_DeviceChangeEvent = New ManagementEventWatcher(Query)
            AddHandler Watcher_DeviceChangeEvent.EventArrived, New EventArrivedEventHandler(AddressOf Win32_DeviceChangeEvent)
            Watcher_DeviceChangeEvent.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Read only after CheckDevice has set DeviceAlreadyConnected, so a board plugged in at
        ' startup is initialized here rather than by the watcher.
        If DeviceAlreadyConnected = True Then InitPrinter()

        If My.Application.CommandLineArgs.Count > 0 Then
            ReadTT(My.Application.CommandLineArgs.Item(0))
        End If

        ' Keeps the splash visible for at least two seconds after the startup work.
        Thread.Sleep(2000)
        j3.Visible = False
        Me.Visible = True

    End Sub

    ''' <summary>
    ''' Flashes MB firmware on a background thread while this thread polls finito once a second,
    ''' keeping the form responsive but disabled. The bar step (128 - value) \ 30 shrinks as the
    ''' value grows: from 0 it goes 4, 8, 12, 15, and so on. It reaches 0 at value 99, so the bar
    ''' stalls there until the worker ends.
    ''' </summary>
    Private Sub UploadFWMB()
        pnlMain.Enabled = False
        lblProgress.Text = "Uploading Fw MB"
        finito = False
        myThread = New Thread(AddressOf UploadFW_MB_Thread)
        myThread.IsBackground = True
        myThread.Start()
        Application.DoEvents()
        Do Until finito = True
            prgBarMain.Value += (128 - prgBarMain.Value) \ 30
            lblProgress.Text = "Uploading Fw MB " & prgBarMain.Value.ToString & "%"
            Thread.Sleep(1000)
            Application.DoEvents()
        Loop
        prgBarMain.Value = 0

        ' -32768 means the worker found no FPGA type to flash, so the user is asked to choose one
        ' in the combo box instead of being shown an error code.
        If esito = -32768 Then
            ControlFPGA_selected()
            lblProgress.Text = "Progress"
        ElseIf esito < 0 And esito > -32768 Then
            MsgBox("Upload Firmware fail! (err: " & esito & ")", MsgBoxStyle.Critical, "FW ERROR ")
            lblProgress.Text = "Fw MB failed"
        Else
            lblProgress.Text = "Fw MB completed"
        End If
        pnlMain.Enabled = True

    End Sub

    ''' <summary>
    ''' Same polling pattern as UploadFWMB, but for MCB firmware. Every negative result is reported
    ''' as an error code.
    ''' </summary>
    Private Sub UploadFWMCB()
        pnlMain.Enabled = False
        lblProgress.Text = "Uploading Fw MCB"
        finito = False
        myThread = New Thread(AddressOf UploadFW_McB_Thread)
        myThread.IsBackground = True
        myThread.Start()
        Application.DoEvents()
        Do Until finito = True
            prgBarMain.Value += (128 - prgBarMain.Value) \ 30
            lblProgress.Text = "Uploading Fw MCB " & prgBarMain.Value.ToString & "%"
            Thread.Sleep(1000)
            Application.DoEvents()
        Loop
        prgBarMain.Value = 0

        If esito < 0 Then
            MsgBox("Upload Firmware fail! (err: " & esito & ")", MsgBoxStyle.Critical, "FW ERROR ")
        Else
            lblProgress.Text = "Fw MCB completed"
        End If
        pnlMain.Enabled = True
    End Sub

    ''' <summary>
    ''' Uploads package parameters to the board. It first ensures a printer number: if the board has
    ''' none below 1, the user must enter one in frmPrinterNumber, and that number goes into both
    ''' parameter sets before upload.
    ''' </summary>
    Private Sub UploadParam()
        If parametersMiniFB.printer.printer_number < 1 Then
            frmPrinterNumber.Visible = True
            frmPrinterNumber.Focus()
            Application.DoEvents()
            Do Until frmPrinterNumber.fine_prc = True
                ' Closed by its X, the dialog is shown again: the loop ends only with a number.
                If Not frmPrinterNumber.Visible Then frmPrinterNumber.Visible = True
                System.Windows.Forms.Application.DoEvents()
            Loop
            parametersMiniFB.printer.printer_number = frmPrinterNumber.serialNumber
            frmPrinterNumber.Visible = False
            frmPrinterNumber.Close()
        End If

        parameters.printer.printer_number = parametersMiniFB.printer.printer_number

        ' The action is logged before the upload starts, so the dump records the board state prior
        ' to the change.
        logAP(User.Name, "Update Parameters", OpenFileDialog1.SafeFileName)

        pnlMain.Enabled = False
        lblProgress.Text = "Uploading Parameters"
        finito = False
        myThread = New Thread(AddressOf UploadParam_Thread)
        myThread.IsBackground = True
        myThread.Start()
        Application.DoEvents()
        Do Until finito = True
            prgBarMain.Value += (128 - prgBarMain.Value) \ 30
            lblProgress.Text = "Uploading Parameters " & prgBarMain.Value.ToString & "%"
            Thread.Sleep(1000)
            Application.DoEvents()
        Loop
        prgBarMain.Value = 0

        If esito < 0 Then
            MsgBox("Upload Parameters fail! (err: " & esito & ")", MsgBoxStyle.Critical, "PARAMETERS ERROR ")
        Else
            lblProgress.Text = "Parameters completed"
        End If
        pnlMain.Enabled = True
    End Sub

    ''' <summary>
    ''' Worker for UploadFWMB. It picks the bitstream from FPGA_version, flashes it, resets the FPGA
    ''' and waits ten seconds for the restart before setting finito. An FPGA_version other than 75
    ''' or 100 ends at once with -32768.
    ''' </summary>
    Private Sub UploadFW_MB_Thread()
        Dim Path As String = ""
        Dim ptrByte As IntPtr

        Select Case FPGA_version
            Case 0
                esito = -32768
                finito = True
                Exit Sub
            Case 75
                Path = UpdateInfo.strMB75Path
                ' Records the flashed type in the package parameters, so a later parameter upload
                ' carries the matching FPGA_Type.
                parameters.printer.FPGA_Type = 75
            Case 100
                Path = UpdateInfo.strMB100Path
                parameters.printer.FPGA_Type = 100
            Case Else
                esito = -32768
                finito = True
                Exit Sub
        End Select

        esito = flashFirstFreeSector(0)
        ptrByte = String2Pointer(Path)
        esito = UploadBitstreamMB(0, ptrByte)
        ' The closing sector call runs after a failed upload too, but the upload's failure stays
        ' in esito.
        If esito < 0 Then flashFirstFreeSector(0) Else esito = flashFirstFreeSector(0)

        ' The ten-second pause after the reset is included in the time the UI spends waiting, so
        ' the next status query reaches a restarted board.
        ResetFPGA(0)
        Thread.Sleep(10000)
        finito = True
    End Sub

    ''' <summary>
    ''' Worker for UploadFWMCB: flashes the MCB image from the package, then resets and waits ten
    ''' seconds like the MB worker. esito carries only the upload result.
    ''' </summary>
    Private Sub UploadFW_McB_Thread()
        Dim Path As String
        Dim ptrByte As IntPtr

        Path = UpdateInfo.strMCBPath

        ptrByte = String2Pointer(Path)
        esito = dll_interface.UploadFWMCB(0, ptrByte)
        ResetFPGA(0)
        Thread.Sleep(10000)
        finito = True
    End Sub

    ''' <summary>
    ''' Worker for UploadParam. It merges board-specific values into the package parameters, writes
    ''' them to the board, and erases the cartridge or error database when the board's previous
    ''' Parversion is below the respective threshold. esito holds only the SetParameterInFB result.
    ''' </summary>
    Private Sub UploadParam_Thread()
        SaveImportantParameter()
        esito = SetParameterInFB(0, parameters)
        ' The comparison uses parametersMiniFB, the version read before this upload, not the
        ' version being written.
        If parametersMiniFB.printer.Parversion < &H30323132 Then EraseDatabaseFromDisk(0)
        If parametersMiniFB.printer.Parversion < &H30323135 Then EraseErrorDatabaseFromDisk(0)

        ' Logo and dictionary are flashed for every package type except MB_PAR.
        ' ManageUpdateLabel also ignores the MCB version for that type.
        If Not UpdateInfo.updateType = UPDATETYPE_TT.MB_PAR Then
            FlashLogo(0, parameters)
            FlashDictionary(0, dizionario_numero, parameters)
        End If

        ResetFPGA(0)
        Thread.Sleep(10000)
        finito = True
    End Sub

    ''' <summary>
    ''' Queries printer status once and sets risposto only when the call returns 1. The unmanaged
    ''' buffers (2, 8, 2 and 2 bytes) only receive the out values and are freed straight after the
    ''' call, because just the return code is used.
    ''' </summary>
    Private Sub FW_Responding_Thread()
        Dim scenario As IntPtr
        Dim status As IntPtr
        Dim stepStrip As IntPtr
        Dim stepStripTot As IntPtr

        scenario = Marshal.AllocHGlobal(2)
        status = Marshal.AllocHGlobal(8)
        stepStrip = Marshal.AllocHGlobal(2)
        stepStripTot = Marshal.AllocHGlobal(2)

        Dim Resp As Integer = GetPrinterStatus(0, scenario, status, stepStrip, stepStripTot)
        Marshal.FreeHGlobal(scenario) : Marshal.FreeHGlobal(status) : Marshal.FreeHGlobal(stepStrip) : Marshal.FreeHGlobal(stepStripTot)
        If IsNothing(Resp) = False Then
            If Resp = 1 Then risposto = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True, after telling the user, when a program that must not run alongside is found or
    ''' this program already has another instance. Because of Option Compare Text, process names
    ''' match regardless of case.
    ''' </summary>
    Public Function ChkAppRunning() As Boolean
        Dim Proc() As Process

        Proc = Process.GetProcesses
        For Each p As Process In Proc
            Try
                If p.ProcessName = "TestMiniFB" Or p.ProcessName = "MiniFB" Then
                    MsgBox("Please, close MiniFB application first", MsgBoxStyle.OkOnly, "Concurrent application detected")
                    Return True
                End If

                If p.ProcessName = "Configuratore 2.0" Then
                    MsgBox("Please, close Configuratore 2.0 first", MsgBoxStyle.OkOnly, "Concurrent application detected")
                    Return True
                End If
            Catch ex As InvalidOperationException
                ' A process whose name can no longer be read has ended since the list was taken.
            End Try
        Next

        ' GetProcessesByName includes this process, so a count above 1 means a second instance.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MsgBox("Another instance of Jack Cube was detected. Please, close it first", MsgBoxStyle.OkOnly, "Concurrent application detected")
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs FW_Responding_Thread and waits for risposto while pumping messages. The flag is checked
    ''' after each one-second sleep, and the wait gives up once more than three seconds have passed
    ''' since the start. A thread that is still blocked keeps running in the background.
    ''' </summary>
    Public Function ChkFwResponding() As Boolean
        Dim ta As DateTime

        myThread = New Thread(AddressOf FW_Responding_Thread)
        myThread.IsBackground = True
        risposto = False
        ta = Now
        myThread.Start()
        Application.DoEvents()
        Do Until risposto = True
            Thread.Sleep(1000)
            Application.DoEvents()
            If Now.Subtract(ta).TotalSeconds > 3 Then Return False
        Loop

        Return True

    End Function

    ''' <summary>
    ''' InitDevice below 1 means no board was opened. On success the board's values are read and
    ''' shown through UpdateLabelInfoPrinter.
    ''' </summary>
    Private Sub InitPrinter()
        If InitDevice() < 1 Then
            MsgBox("MiniFB not found!", MsgBoxStyle.OkOnly, "ERROR")
        Else
            InitStructure(parametersMiniFB)
            UpdateLabelInfoPrinter()
        End If
    End Sub

    ''' <summary>
    ''' Copies values that belong to this particular board from parametersMiniFB into the package
    ''' parameters, so that an upload does not overwrite them. These are counters, offsets, the
    ''' printer number, the installed heads and the drop settings. Each of the four heads takes the
    ''' board's data except Service_time, which keeps the package value.
    ''' </summary>
    Public Sub SaveImportantParameter()
        Dim serviceTime As UShort

        parameters.printer.status_printer = parametersMiniFB.printer.status_printer
        parameters.printer.printer_number = parametersMiniFB.printer.printer_number
        parameters.printer.Cnt_prints = parametersMiniFB.printer.Cnt_prints
        parameters.printer.Cnt_step = parametersMiniFB.printer.Cnt_step
        parameters.printer.num_heads_installed = parametersMiniFB.printer.num_heads_installed
        parameters.printer.Offset_x = parametersMiniFB.printer.Offset_x
        parameters.printer.Offset_y = parametersMiniFB.printer.Offset_y
        parameters.printer.Offset_z = parametersMiniFB.printer.Offset_z
        parameters.printer.Zsubth = parametersMiniFB.printer.Zsubth
        parameters.printer.DT = parametersMiniFB.printer.DT
        parameters.printer.Errore_passo = parametersMiniFB.printer.Errore_passo
        For k = 0 To 3
            serviceTime = parameters.head(k).Service_time
            parameters.head(k) = parametersMiniFB.head(k)
            parameters.head(k).Service_time = serviceTime
            parameters.drops(k) = parametersMiniFB.drops(k)
        Next

        parameters.CB.HP = parametersMiniFB.CB.HP
        For i = 0 To parameters.CB.HP.Length - 1
            ' A maximum print frequency of 0 read from the board is replaced by 33333 before
            ' upload.
            If parameters.CB.HP(i).MaxFreqPrn = 0 Then parameters.CB.HP(i).MaxFreqPrn = 33333
        Next
        parameters.CB.purge_drops = parametersMiniFB.CB.purge_drops
        parameters.CB.purge_drops_during_print = parametersMiniFB.CB.purge_drops_during_print


        ' Motor sg values are carried over only when the board firmware is at least this version
        ' and bit &H80 of the board's Option1 is set. In that case the same bit is also set in the
        ' package parameters.
        If parametersMiniFB.printer.FWversion >= &H30323236 Then
            If (parametersMiniFB.printer.Option1 And &H80) = &H80 Then
                For i = 0 To parameters.motor.Length - 1
                    parameters.printer.Option1 = parameters.printer.Option1 Or &H80
                    parameters.motor(i).sg_limit_high = parametersMiniFB.motor(i).sg_limit_high
                    parameters.motor(i).sg_limit_low = parametersMiniFB.motor(i).sg_limit_low
                    parameters.motor(i).sg_threshold = parametersMiniFB.motor(i).sg_threshold
                    parameters.motor(i).sg_value = parametersMiniFB.motor(i).sg_value
                    parameters.motor(i).sg_value_read = parametersMiniFB.motor(i).sg_value_read
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs a full update. MB firmware is flashed first when the board did not answer or its MB
    ''' version is older. If the board is still silent, the other FPGA type is tried, then
    ''' parameters follow. The flags come from ManageUpdateLabel, which is run again at the end
    ''' against the freshly read versions.
    ''' </summary>
    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        ' The update pumps messages while it runs: the picture lets the mouse go first, so that the
        ' clicks meant for the forms it opens reach them.
        cmdUpdate.Capture = False

        If (NonRespondingUpdate Or (UpdateChk = True And UpdateMBfwChk = True)) Then
            UploadFWMB()
            If ChkFwResponding() = False Then
                ' I try with the other version of FPGA
                FPGA_version = 175 - FPGA_version
                UploadFWMB()
                If ChkFwResponding() = False Then
                    MsgBox("Critical Error !")
                    Exit Sub
                End If
            End If
        End If

        If UpdateChk = True Then
            dll_interface.GetParameterFromFB(0, parametersMiniFB)
            ' A head status of 240 on any of the four head slots blocks the update until the
            ' cartridge is removed.
            If (parametersMiniFB.CB.HP(0).HeadStatus = 240) Or (parametersMiniFB.CB.HP(1).HeadStatus = 240) Or (parametersMiniFB.CB.HP(2).HeadStatus = 240) Or (parametersMiniFB.CB.HP(3).HeadStatus = 240) Then
                MsgBox("Before update the printer you have to remove the cartrige")
                Exit Sub
            End If

            If UpdatePARverChk = True Then
                UploadParam()
            End If

            If UpdateMCBfwChk = True Then
                ' update FW of CB
            End If
            UpdateLabelInfoPrinter()

            ManageUpdateLabel()
            CreaFileStatusPrinter()
            lblProgress.Text = "Update complete!"
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the installed-version labels from the board. When the board answers, the labels
    ''' are filled through DDControl with the ReadFPGAInfo result, and a failed parameter read ends
    ''' the process. When it is silent, the labels are set to "no data" and NonRespondingUpdate is
    ''' raised. Returns 0 when the board did not answer.
    ''' </summary>
    Friend Function UpdateLabelInfoPrinter() As Int32
        Dim a As Int32

        NonRespondingUpdate = False
        If ChkFwResponding() = True Then
            a = dll_interface.GetParameterFromFB(0, parametersMiniFB)
            If a < 0 Then
                MsgBox("GetParameterFromFB() return " & a)
                End
            End If

            a = dll_interface.ReadFPGAInfo(0, parametersMiniFB)
            logAP(User.Name, "Read Parameters from MiniFB", "" & parametersMiniFB.printer.printer_number)
            DDControl(a)
        Else
            DDControl(-1)
            NonRespondingUpdate = True
        End If
        Return a
    End Function

    ''' <summary>
    ''' Compares package and board versions shown in the labels and sets the update flags. A newer
    ''' package version turns its label red and marks that part for update; an older one turns it
    ''' green. Val reads the leading number, so "01.02" against "01.01" compares as 1.02 &gt; 1.01.
    ''' </summary>
    Private Sub ManageUpdateLabel()
        UpdateMBfwChk = False
        UpdateMCBfwChk = False
        UpdatePARverChk = False
        UpdateChk = False

        If Val(lblMBfwNew.Text) > Val(lblMBfw.Text) Then
            lblMBfwNew.BackColor = Color.Red
            UpdateChk = True
            UpdateMBfwChk = True
        ElseIf Val(lblMBfwNew.Text) < Val(lblMBfw.Text) Then
            lblMBfwNew.BackColor = Color.Green
        Else
            lblMBfwNew.BackColor = Color.White
        End If

        ' MB_PAR packages carry no MCB firmware, so the MCB version never triggers an update for
        ' them.
        If UpdateInfo.updateType = UPDATETYPE_TT.MB_PAR Then
            lblMCBfwNew.BackColor = Color.White
        ElseIf Val(lblMCBfwNew.Text) > Val(lblMCBfw.Text) Then
            lblMCBfwNew.BackColor = Color.Red
            UpdateChk = True
            UpdateMCBfwChk = True
        ElseIf Val(lblMCBfwNew.Text) < Val(lblMCBfw.Text) Then
            lblMCBfwNew.BackColor = Color.Green
        Else
            lblMCBfwNew.BackColor = Color.White
        End If

        ' don't Mind new update of CB fw
        If Val(lblCBfwNew.Text) > Val(lblCBfw.Text) Then
            lblCBfwNew.BackColor = Color.Red
        ElseIf Val(lblCBfwNew.Text) < Val(lblCBfw.Text) Then
            lblCBfwNew.BackColor = Color.Green
        Else
            lblCBfwNew.BackColor = Color.White
        End If

        If Val(lblPARfwNew.Text) > Val(lblPARfw.Text) Then
            lblPARfwNew.BackColor = Color.Red
            UpdateChk = True
            UpdatePARverChk = True
        ElseIf Val(lblPARfwNew.Text) < Val(lblPARfw.Text) Then
            lblPARfwNew.BackColor = Color.Green
        Else
            lblPARfwNew.BackColor = Color.White
        End If

        If Not UpdateChk Then
            MsgBox("The printer is update")
        End If

    End Sub

    Private Sub ParametersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ParametersToolStripMenuItem.Click
        UploadParam()
    End Sub
    Private Sub FwMCBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FwMCBToolStripMenuItem.Click
        UploadFWMCB()
    End Sub
    Private Sub FwMBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FwMBToolStripMenuItem.Click
        UploadFWMB()
    End Sub

    Private Sub SaveRecoveryConfigurationFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveRecoveryConfigurationFileToolStripMenuItem.Click
        CreaFileStatusPrinter()
    End Sub

    Private Sub cmbFPGAVer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFPGAVer.SelectedIndexChanged
        SelectFPGA_type()
    End Sub

    Private Sub cmbDic_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDic.SelectedIndexChanged
        dizionario_numero = cmbDic.SelectedIndex
    End Sub

    ''' <summary>
    ''' Handles both the logo picture and the option menu item. The menu item requires a loaded
    ''' package, detected by the configuration name that ReadTT fills. The name test is
    ''' case-insensitive under Option Compare Text.
    ''' </summary>
    Private Sub picLogoJ3_Click(sender As Object, e As EventArgs) Handles picLogoJ3.Click, tsmiOption.Click
        If sender.Name = "tsmiOption" And parameters.config.name = "" Then
            MsgBox("Missing update file!", MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End If
        frmLogin.Visible = True
        frmLogin.BringToFront()
        frmLogin.Focus()
    End Sub

    Private Sub cmdPathPar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPathPar.Click
        OpenFileDialog1.Title = "Update File"
        OpenFileDialog1.Filter = "Update file (*.tt)| *.tt;*.TT"
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ReadTT(OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Loads an update package: the package info, then the parameters from its XML. It fills the
    ''' dictionary and FPGA combos and the new-version labels, then recomputes the update flags and
    ''' adapts the UI to the package type.
    ''' </summary>
    Private Sub ReadTT(path As String)
        Dim info As New update_str
        TT_Utils.tt_utils.OpenPacchettoDiAggiornamento(info, path)

        Dim v As System.Version = New System.Version(info.J3Version)
        ' A package that requires a newer J3 version than this build is refused before its info,
        ' its parameters, any label or combo take its place: the package loaded before stays.
        If My.Application.Info.Version.CompareTo(v) < 0 Then
            MsgBox("The current version of J3 is not update." & vbCrLf & "Update the software before update the printer")
            Exit Sub
        End If
        cmbDic.Items.Clear()
        cmbFPGAVer.Items.Clear()
        UpdateInfo = info
        ReadXML(UpdateInfo.strXMLPath, parameters)

        lblPathPar.Text = parameters.config.name
        picLogo.Image = Base64ToImage(parameters.config.logo)

        For k = 0 To parameters.config.dictionary.Length - 1
            cmbDic.Items.Add(parameters.config.dictionary(k).language & " (Ver. " & parameters.config.dictionary(k).version & ")")
        Next
        dizionario_numero = 0
        ' Setting the index also raises cmbDic_SelectedIndexChanged, which writes the same 0 into
        ' dizionario_numero.
        cmbDic.SelectedIndex = 0


        ' The item order must match SelectFPGA_type, which maps index 0 to 100 and index 1 to 75.
        ' The preselection follows the FPGA type last read from the board by DDControl.
        cmbFPGAVer.Items.Add("FPGA 100")
        cmbFPGAVer.Items.Add("FPGA 75")
        If FPGA_version = 100 Then
            cmbFPGAVer.SelectedIndex = 0
        ElseIf FPGA_version = 75 Then
            cmbFPGAVer.SelectedIndex = 1
        End If

        With UpdateInfo
            lblMBfwNew.Text = .MBFWVer
            lblMCBfwNew.Text = .MCBFWVer
            ' Don't mind new update of CB fw
            lblCBfwNew.Text = "01.01"
            lblPARfwNew.Text = .PARver
            lblPrinterConfNumNew.Text = parameters.printer.Printer_code
        End With

        ManageUpdateLabel()

        UpdateToolStripMenuItem.Enabled = True
        cmdUpdate.Visible = True
        cmdUpdate.Enabled = True
        CheckUpdateType()
    End Sub

    ''' <summary>
    ''' Reads the full board state, as logAP does, into parametersMiniFB and writes a recovery info
    ''' file through GeneraFileInfoPrinter. A failing read aborts silently without writing the file.
    ''' </summary>
    Private Sub CreaFileStatusPrinter()
        Dim xH(339) As database_cartriage_str
        Dim xE(499) As database_error_str
        Dim n As UShort

        If dll_interface.GetParameterFromFB(0, parametersMiniFB) < 0 Then Exit Sub
        If dll_interface.ReadFPGAInfo(0, parametersMiniFB) < 0 Then Exit Sub

        If dll_interface.ReadDatabaseCartriage(0, xH, n) < 0 Then Exit Sub
        If dll_interface.ReadDatabaseError(0, xE, n) < 0 Then Exit Sub

        pnlMain.Enabled = False
        TT_Utils.tt_utils.GeneraFileInfoPrinter(xH, xE, parametersMiniFB)
        pnlMain.Enabled = True
    End Sub

    Private Function Base64ToImage(base64String As String) As Image
        ' Convert.FromBase64String throws FormatException when the logo text is not valid Base64.
        Dim imageBytes As Byte() = Convert.FromBase64String(base64String)
        ' The image reads from its stream for as long as it lives, so the stream is not disposed.
        Dim imageStream As MemoryStream = New MemoryStream(imageBytes, 0, imageBytes.Length)
        Return Image.FromStream(imageStream)
    End Function

    ''' <summary>
    ''' Maps the combo selection to FPGA_version (index 0 to 100, index 1 to 75) and returns True
    ''' for those two. With no selection or any other index the type becomes 0, which the MB worker
    ''' refuses.
    ''' </summary>
    Private Function SelectFPGA_type() As Boolean
        If cmbFPGAVer.SelectedIndex < 0 Then
            FPGA_version = 0
            Return False
        ElseIf IsNumeric(cmbFPGAVer.SelectedIndex) = False Then
            FPGA_version = 0
            Return False
        ElseIf cmbFPGAVer.SelectedIndex = 0 Then
            FPGA_version = 100
            Return True
        ElseIf cmbFPGAVer.SelectedIndex = 1 Then
            FPGA_version = 75
            Return True
        Else
            FPGA_version = 0
            Return False
        End If
    End Function

    Private Sub ControlFPGA_selected()
        If SelectFPGA_type() = False Then
            MsgBox("Please, select a FPGA type from the list", MsgBoxStyle.Exclamation, "Unknown FPGA type")
            cmbFPGAVer.BackColor = Color.Yellow
        End If
    End Sub

    Private Sub cmbFPGAVer_Click(sender As Object, e As EventArgs) Handles cmbFPGAVer.Click
        cmbFPGAVer.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Adapts the controls to the package type. MB_PAR packages have no dictionary or MCB firmware,
    ''' so those controls are emptied and disabled. The other types leave the controls as they are.
    ''' </summary>
    Private Sub CheckUpdateType()
        Select Case UpdateInfo.updateType
            Case UPDATETYPE_TT.MB_MCB_CB_PAR
                cmbDic.Enabled = True
                lblMCBfw.Enabled = True
                lblMCBfwNew.Enabled = True
                FwMCBToolStripMenuItem.Enabled = True
            Case UPDATETYPE_TT.MB_PAR
                cmbDic.Enabled = False
                cmbDic.Items.Clear()
                lblMCBfw.Enabled = False
                lblMCBfw.Text = ""
                lblMCBfwNew.Enabled = False
                lblMCBfwNew.Text = ""
                FwMCBToolStripMenuItem.Enabled = False
            Case UPDATETYPE_TT.MB_MCB_CB
            Case UPDATETYPE_TT.NO_UPDATE
                'JUST DO NOTHING
        End Select
    End Sub

    ''' <summary>
    ''' Raised by the ManagementEventWatcher on a thread other than the UI thread, so the label
    ''' updates it leads to go through DDControl, which invokes back onto the UI thread.
    ''' </summary>
    Private Sub Win32_DeviceChangeEvent(sender As Object, e As EventArrivedEventArgs)
        Try
            Dim EventType As Integer

            If Integer.TryParse(e.NewEvent.Properties("EventType").Value, EventType) Then
                Select Case EventType

                    Case 1, 4       ' I can ignore these event

                    Case 2          ' Device arrival
                        DeviceArrival()

                    Case 3          ' Device removal
                        DeviceRemoval()
                End Select
            End If

        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the presence flag from a direct scan, without initializing anything.
    ''' </summary>
    Private Sub CheckDevice()
        DeviceAlreadyConnected = DeviceConnected()
    End Sub

    ''' <summary>
    ''' Any device arrival triggers a full scan, so unrelated devices change nothing. The flag makes
    ''' sure InitPrinter runs once per plug-in of the board.
    ''' </summary>
    Private Sub DeviceArrival()
        If DeviceAlreadyConnected = False Then
            If DeviceConnected() = True Then
                DeviceAlreadyConnected = True
                InitPrinter()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any device removal triggers a scan; only when the board itself is gone are its labels
    ''' cleared.
    ''' </summary>
    Private Sub DeviceRemoval()
        If DeviceAlreadyConnected = True Then
            If DeviceConnected() = False Then
                DeviceAlreadyConnected = False
                DDControl(-1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans all Plug and Play entities and returns True when any hardware ID contains the board's
    ''' vendor and product ID. WMI errors count as not connected, and other errors are shown and
    ''' also return False.
    ''' </summary>
    Private Function DeviceConnected() As Boolean
        Try
            Dim blnFound As Boolean = False

            Using objSearcher As ManagementObjectSearcher = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_PnPEntity")

                For Each device As ManagementObject In objSearcher.Get()
                    ' Check the device ID properties to find the VID and PID numbers
                    If device("HardwareID") IsNot Nothing Then
                        For Each ID As String In CType(device("HardwareID"), String())
                            If ID.Contains("VID_221A&PID_0100") Then
                                blnFound = True
                                Exit For
                            End If
                        Next
                    End If

                    If blnFound = True Then
                        Exit For
                    End If
                Next

            End Using

            Return blnFound

        Catch objException As ManagementException
            ' Ignore
            Return False
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
            Return False
        End Try
    End Function

    Private Sub ErrorDecodingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErrorDecodingToolStripMenuItem.Click
        If DeviceAlreadyConnected = False Then
            MsgBox("MiniFB not found!", MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End If

        ErrorForm.Show()
        ErrorForm.BringToFront()
        ErrorForm.Focus()
    End Sub

    ''' <summary>
    ''' Allows DDControl to call itself back through Invoke with the same argument.
    ''' </summary>
    Private Delegate Sub DDControlCallBack(i As Int32)
    ''' <summary>
    ''' Fills the installed-version labels from parametersMiniFB, hopping onto the UI thread through
    ''' Invoke when called from another thread. With i = 1 all values are shown. With 0 the firmware
    ''' labels show "no data" but the printer code, printer number and FPGA type are still shown.
    ''' With -1 every label shows "no data".
    ''' </summary>
    Private Sub DDControl(i As Int32)
        Dim d As DDControlCallBack
        d = New DDControlCallBack(AddressOf DDControl)

        With parametersMiniFB.FPGA
            If lblMBfw.InvokeRequired Then
                Invoke(d, i)
            Else
                If i = 1 Then
                    lblMBfw.Text = .fw_mb
                ElseIf i = 0 Then
                    lblMBfw.Text = "no data"
                ElseIf i = -1 Then
                    lblMBfw.Text = "no data"
                End If
            End If

            If lblMCBfw.InvokeRequired Then
                Invoke(d, i)
            Else
                If i = 1 Then
                    lblMCBfw.Text = .fw_mcb
                ElseIf i = 0 Then
                    lblMCBfw.Text = "no data"
                ElseIf i = -1 Then
                    lblMCBfw.Text = "no data"
                End If
            End If

            If lblCBfw.InvokeRequired Then
                Invoke(d, i)
            Else
                If i = 1 Then
                    lblCBfw.Text = .fw_cb
                ElseIf i = 0 Then
                    lblCBfw.Text = "no data"
                ElseIf i = -1 Then
                    lblCBfw.Text = "no data"
                End If
            End If

            If lblPARfw.InvokeRequired Then
                Invoke(d, i)
            Else
                If i = 1 Then
                    lblPARfw.Text = .fw_par
                ElseIf i = 0 Then
                    lblPARfw.Text = "no data"
                ElseIf i = -1 Then
                    lblPARfw.Text = "no data"
                End If
            End If

            If lblPrinterConfNum.InvokeRequired Then
                Invoke(d, i)
            Else
                If i = 1 Then
                    lblPrinterConfNum.Text = parametersMiniFB.printer.Printer_code
                ElseIf i = 0 Then
                    lblPrinterConfNum.Text = parametersMiniFB.printer.Printer_code
                ElseIf i = -1 Then
                    lblPrinterConfNum.Text = "no data"
                End If
            End If

            If lblPrinterNUmber.InvokeRequired Then
                Invoke(d, i)
            Else
                If i = 1 Then
                    lblPrinterNUmber.Text = "Printer N°: " & parametersMiniFB.printer.printer_number
                ElseIf i = 0 Then
                    lblPrinterNUmber.Text = "Printer N°: " & parametersMiniFB.printer.printer_number
                ElseIf i = -1 Then
                    lblPrinterNUmber.Text = "Printer N°: no data"
                End If
            End If


            ' FPGA_version is taken from the board on every call, including the "no data" case, so
            ' it follows the board's last read parameters until the combo box changes it.
            FPGA_version = parametersMiniFB.printer.FPGA_Type
            If lblFPGAVer.InvokeRequired Then
                Invoke(d, i)
            Else
                If i = 1 Then
                    lblFPGAVer.Text = FPGA_version
                ElseIf i = 0 Then
                    lblFPGAVer.Text = FPGA_version
                ElseIf i = -1 Then
                    lblFPGAVer.Text = "no data"
                End If
            End If

        End With
    End Sub
End Class
