Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports System.Management
Imports Microsoft.Win32
Imports dll_interface.dll_interface
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Collections.Generic
Imports System.Resources
Imports System.Globalization
Imports System.Xml.Serialization

Public Module MiniFBTray
    ''' <summary>
    ''' Created in Init. The Handles clauses on nfiIcona_MouseDoubleClick and mnuMenuContestuale
    ''' attach to these WithEvents fields when they are assigned, so the objects must be stored in
    ''' the fields themselves, not in local variables.
    ''' </summary>
    Friend WithEvents nfiIcona As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuContestuale As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuContPrinter As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContOption As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContAdvanced As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContEsc As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContAutoPrint As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' GUIStatus starts as a plain Form and is replaced by a new frmStatus on each double-click
    ''' that opens the panel. FrmStatusActive tracks whether that panel is open.
    ''' </summary>
    Private GUIStatus As Form = New Form
    Private GUIOption As Form = New Form
    Private GUILogin As Form
    Private GUIPrint As Form
    ''' <summary>
    ''' The menu handler makes a new form only while the matching flag is False. Otherwise it shows
    ''' the existing instance again.
    ''' </summary>
    Public GUIOption_open As Boolean
    Public GUILogin_open As Boolean
    Public GUIPrint_open As Boolean

    Private FrmStatusActive As Boolean

    Private Watcher_DeviceChangeEvent As ManagementEventWatcher
    ''' <summary>
    ''' Latch set by CheckDevice and DeviceArrival. Only DeviceRemoval clears it, after
    ''' DeviceConnected finds no match. While it is set, further arrival events do not rescan.
    ''' </summary>
    Private DeviceAlreadyConnected As Boolean
    Public _resources As ResourceManager
    ''' <summary>
    ''' Replaced as a whole by the value read from option.xml in ReadOptionFile. The initial New
    ''' only gives ReadXML a non-Nothing value whose runtime type picks the serializer.
    ''' </summary>
    Public pOption As option_str = New option_str
    ''' <summary>
    ''' Declared with indices 0 to 4. GetStatusPrn and CheckAllowedPrint use slots 0 to 3, which the
    ''' messages name yellow, cyan, magenta and black in that order.
    ''' </summary>
    Public Head(4) As head_prop

    ''' <summary>
    ''' Filled on each successful InitPrinter by InitStructure, ReadFPGAInfo and GetParameterFromFB.
    ''' </summary>
    Public parameters As all_parameter
    Public password As Byte()

    Public strBinFile As String
    ''' <summary>
    ''' Command mailbox that ThreadDLLTask reads every cycle. logchange, DeviceConnected,
    ''' InitPrinter and the DLL loop write it, and the loop sets it back to CMD_GET_STATUS after
    ''' running any other command.
    ''' </summary>
    Public ToDoPrn As Comandi

    ''' <summary>
    ''' Values 0 to 7 are implicit and CMD_SET_PARAMITERS is fixed at 12. ThreadDLLTask has no case
    ''' for CMD_IDLE, so that value makes no DLL call at all, not even a status poll.
    ''' </summary>
    Public Enum Comandi
        CMD_IDLE
        CMD_INIT_DEVICE
        CMD_PRINT
        CMD_SERVICE
        CMD_CHANGE_HEADS
        CMD_GET_STATUS
        CMD_STOP_PRN
        CMD_PRINT_IMG
        CMD_SET_PARAMITERS = 12
    End Enum

    ''' <summary>
    ''' Values 0 to 7 are cast directly from the device scenario in GetStatusPrn. Only GetStatusPrn
    ''' sets PRN_NO_STATE, when the status call fails.
    ''' </summary>
    Public Enum ScenarioPrinter
        PRN_SETUP
        PRN_IDLE
        PRN_PRINT
        PRN_INIT_PRINT
        PRN_SERVICE
        PRN_ERROR
        PRN_CHANGE_HEADS
        PRN_IN_AFTER_PRINTING
        PRN_NO_STATE = 200
    End Enum

    ''' <summary>
    ''' Selects which block of lines GestoreLogFile2 writes.
    ''' </summary>
    Public Enum Type_log
        LOG_INIT
        LOG_PRINT_START
        LOG_PRINT_END
        LOG_SERVICE
        LOG_CHANGE_PARAMETER
        LOG_CHANGE_HEADS
    End Enum

    ''' <summary>
    ''' TH and TA come from the Tth and Tan outputs of GetHeadsInfo. Drops, DropsMax and DropsWar
    ''' come from GetDropsInfo, and negative raw values are stored as 0. CheckAllowedPrint blocks a
    ''' print when Drops reaches DropsMax and warns when Drops passes DropsWar.
    ''' </summary>
    Public Structure head_prop
        Dim Status As UInt16
        Dim TA As UInt16
        Dim TH As UInt16
        Dim Drops As UInt32
        Dim DropsMax As UInt32
        Dim DropsWar As UInt32
        Dim FiringVoltage As UInt16
        Dim FiringTime As UInt16
        Dim DropPurge As UInt16
    End Structure

    Public Structure offset_prop
        Dim offset_x As Int32
        Dim offset_y As Int32
        Dim offset_z As Int32
        Dim subth_z As Int32
    End Structure

    ''' <summary>
    ''' Filled by GetSensorInfo in GetStatusPrn: m1, m2 and m3 from the hall_l, hall_m and hall_r
    ''' outputs, and IO from p_IO. A negative raw value leaves the old field as it was.
    ''' </summary>
    Public Structure sensor_str
        Dim m1 As UInt16
        Dim m2 As UInt16
        Dim m3 As UInt16
        Dim IO As UInt16
    End Structure

    ''' <summary>
    ''' Read from option.xml by XmlSerializer, so its public fields map to XML elements by name.
    ''' checkH0 to checkH3 switch on the per-head checks in CheckAllowedPrint, and printHeight
    ''' becomes the 1 or 0 flag passed to PrnFile2Printer. advancedPassword is the hash that
    ''' ReadOptionFile compares.
    ''' </summary>
    <Serializable()> _
    Public Structure option_str
        Dim checkH0 As Boolean
        Dim checkH1 As Boolean
        Dim checkH2 As Boolean
        Dim checkH3 As Boolean
        Dim advancedUser As String
        Dim advancedPassword As Byte()
        Dim printHeight As Boolean
    End Structure

    ''' <summary>
    ''' Counters shared with the GUI. ThreadGuiTask sets all of them while a print command is
    ''' pending. GetStatusPrn also writes StatusPrinter_glb, and it writes its nPkt output to
    ''' TotalImageStrip and its nByte output to ImageStrip. DllScenario is forced to 3 whenever no
    ''' print is pending.
    ''' </summary>
    Public Structure info_current_print
        Dim TotalImagePacketToSend As UInt16
        Dim ImagePacket As UInt16
        Dim TotalImageStrip As UInt16
        Dim ImageStrip As UInt16
        Dim TotalPrnStrip As UInt16
        Dim PrnStrip As UInt16
        Dim StatusPrinter_glb As UInt16
        Dim DllScenario As UInt16
    End Structure

    Public strPrintFile As String
    ''' <summary>
    ''' Set by logchange when it hands over a file. It is cleared when Print fails, when PrintImg
    ''' returns, or when ThreadGuiTask reads progress. While it is set, the Print item refuses, and
    ''' so does Exit if the printer is on.
    ''' </summary>
    Public send_image As Boolean
    Private trdGestioneGui As Thread
    Private trdGestioneDLL As Thread
    Private trdPrintAssociateFile As Thread
    Public semaforo As Boolean
    Public Printer_on As Boolean
    Public MiniFBConnect As Boolean
    ''' <summary>
    ''' Written by GetStatusPrn from the device, and by logchange, which sets PRN_PRINT after
    ''' handing over a print.
    ''' </summary>
    Public scenario As ScenarioPrinter
    Public Sensor As sensor_str
    Public auto_print As Boolean
    Public auto_folder As String
    ''' <summary>
    ''' Created by AutoPrintON and disposed by AutoPrintOFF. AutoPrintOFF uses it without a Nothing
    ''' check, so it needs an earlier AutoPrintON.
    ''' </summary>
    Public watchfolder As FileSystemWatcher
    Public InPrinting As Boolean
    Public advanced_mode As Boolean
    Public current_print As info_current_print
    ''' <summary>
    ''' Holds the file info of the last file that logchange printed. Its LastWriteTime is compared
    ''' with each event's file to drop repeats. Init sets it to a fixed placeholder path so the
    ''' first comparison has a value to read.
    ''' </summary>
    Private oldInfoReader As FileInfo

    ''' <summary>
    ''' GetStatusPrn reads this from the device only while read_param is True, that is, once after
    ''' each successful InitPrinter. Unsigned fields keep the raw 16 bits, DT1 to DT4 are signed
    ''' bytes, and the offsets, Zsubth and ErrY are signed 16-bit values.
    ''' </summary>
    Public Structure printer_info_str
        Dim printer_number As UInt16
        Dim customer As UInt16
        Dim Ink1 As UInt16
        Dim Ink2 As UInt16
        Dim Ink3 As UInt16
        Dim Ink4 As UInt16
        Dim Application1 As UInt16
        Dim Application2 As UInt16
        Dim Application3 As UInt16
        Dim Application4 As UInt16
        Dim FillEnd1 As UInt16
        Dim FillEnd2 As UInt16
        Dim FillEnd3 As UInt16
        Dim FillEnd4 As UInt16
        Dim DT1 As Int16
        Dim DT2 As Int16
        Dim DT3 As Int16
        Dim DT4 As Int16
        Dim offset_x As Int16
        Dim offset_y As Int16
        Dim offset_z As Int16
        Dim Zsubth As Int16
        Dim ErrY As Int16
    End Structure
    Public printer_info As printer_info_str
    ''' <summary>
    ''' Set by InitPrinter and cleared by GetStatusPrn once printer_info has been read.
    ''' ThreadPrintAssociateFile waits for it to go False.
    ''' </summary>
    Public read_param As Boolean
    ''' <summary>
    ''' Tells the user why, then returns True, when either of two named programs is running or
    ''' another process has this program's name; main ends the process on True. The name count
    ''' includes the calling process, so a count above one means a second copy is running.
    ''' </summary>
    Public Function ChkAppRunning() As Boolean
        Dim procs() As Process = Process.GetProcesses
        For Each p As Process In procs
            Try
                If p.ProcessName = "Jack Cube" Then
                    MsgBox("Please, close Jack Cube first", CType(vbInformation + vbSystemModal, MsgBoxStyle), "Concurrent application detected")
                    Return True
                ElseIf p.ProcessName = "Configuratore 2.0" Then
                    MsgBox("Please, close Configuratore 2.0 first", CType(vbInformation + vbSystemModal, MsgBoxStyle), "Concurrent application detected")
                    Return True
                End If
            Catch ex As InvalidOperationException
                ' A process whose name can no longer be read has ended since the list was taken.
            End Try
        Next

        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' If there's more than 1, then it's already running.
            MsgBox(_resources.GetString("WarningAppRun"), _
                      CType(vbInformation + vbSystemModal, MsgBoxStyle), _
                      _resources.GetString("PrinterName"))
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Order matters: the menu items must exist before ReadOptionFile may tick Advanced and before
    ''' auto print may tick its item, and settings are loaded before any thread starts. CheckDevice
    ''' runs inside the Try, so an exception from it also skips creating the device watcher.
    ''' </summary>
    Private Sub Init()
        ' registro gli handlers per l'evento SessionEnding e SessionEnded
        AddHandler SystemEvents.SessionEnding, AddressOf OnShuttingdown
        AddHandler SystemEvents.SessionEnded, AddressOf OnShutdown
        ' register the handler for ApplicationExit
        AddHandler Application.ApplicationExit, AddressOf OnExiting
        nfiIcona = New System.Windows.Forms.NotifyIcon

        'Associa un Icona
        nfiIcona.Icon = My.Resources.icon
        nfiIcona.Text = _resources.GetString("IconTitle")

        'Associa un menu contestuale
        MenuContestuale = New System.Windows.Forms.ContextMenu
        mnuContPrinter = New MenuItem
        mnuContSep1 = New MenuItem
        mnuContSep2 = New MenuItem
        mnuContOption = New MenuItem
        mnuContAdvanced = New MenuItem
        mnuContEsc = New MenuItem
        mnuContAutoPrint = New MenuItem

        mnuContPrinter.Text = _resources.GetString("MenuPrint")
        mnuContOption.Text = _resources.GetString("MenuOption")
        mnuContAdvanced.Text = _resources.GetString("MenuAdvanced")
        ' A MenuItem whose text is "-" is drawn as a separator. That is why indices 3 and 5 do
        ' nothing in the click handler.
        mnuContSep1.Text = "-"
        mnuContSep2.Text = "-"
        mnuContEsc.Text = _resources.GetString("MenuClose")
        mnuContAutoPrint.Text = _resources.GetString("MenuAutoprint")
        MenuContestuale.MenuItems.AddRange(New MenuItem() {mnuContPrinter, mnuContAutoPrint, mnuContOption, mnuContSep1, mnuContAdvanced, mnuContSep2, mnuContEsc})
        nfiIcona.ContextMenu = MenuContestuale
        GUIOption_open = False
        GUILogin_open = False
        GUIPrint_open = False
        GetDataFromReg()
        advanced_mode = False
        ReadOptionFile()
        FrmStatusActive = False
        strPrintFile = ""
        InPrinting = False
        ' 3 is the same value ThreadGuiTask writes whenever no print is pending.
        With current_print
            .DllScenario = 3
            .ImagePacket = 0
            .ImageStrip = 0
            .PrnStrip = 0
            .StatusPrinter_glb = 0
            .TotalImagePacketToSend = 0
            .TotalImageStrip = 0
            .TotalPrnStrip = 0
        End With
        auto_print = False
        ' auto_folder comes from the registry. In VB string comparison Nothing equals "", so a
        ' missing ActiveDir value also leaves auto print off, as does a folder no longer there.
        If auto_folder <> "" AndAlso Directory.Exists(auto_folder) Then
            ' Ticked together with AutoPrintON, which matches what the click handler expects: a
            ' checked item means auto print is on.
            mnuContAutoPrint.Checked = True
            AutoPrintON()
        End If

        read_param = False

        ' Both stay False until CheckDevice finds the device and InitPrinter on the DLL thread
        ' succeeds.
        Printer_on = False
        'Printer Disconnected
        MiniFBConnect = False
        send_image = False
        trdGestioneGui = New Threading.Thread(AddressOf ThreadGuiTask)
        trdGestioneGui.IsBackground = True
        trdGestioneGui.Start()
        ToDoPrn = Comandi.CMD_INIT_DEVICE
        trdGestioneDLL = New Threading.Thread(AddressOf ThreadDLLTask)
        trdGestioneDLL.IsBackground = True
        trdGestioneDLL.Start()
        Try
            CheckDevice()
            Dim strInfo As String
            Dim strQuery As WqlEventQuery
            ' Every device arrival or removal anywhere in the system raises this event.
            ' Win32_DeviceChangeEvent then decides whether to rescan for this device.
            strInfo = "SELECT * FROM Win32_DeviceChangeEvent" 'query to monitor "Device inserted/removed"
            strQuery = New WqlEventQuery(strInfo)
            Watcher_DeviceChangeEvent = New ManagementEventWatcher(strQuery)
            AddHandler Watcher_DeviceChangeEvent.EventArrived, New EventArrivedEventHandler(AddressOf Win32_DeviceChangeEvent) ' Specify the event handler
            Watcher_DeviceChangeEvent.Start() ' Start watching the event
        Catch WMIexcept As Exception
        End Try
        ' Started after the DLL thread, because it waits for the printer to come on before it
        ' copies a file handed over on the command line.
        trdPrintAssociateFile = New Threading.Thread(AddressOf ThreadPrintAssociateFile)
        trdPrintAssociateFile.IsBackground = True
        trdPrintAssociateFile.Start()
        oldInfoReader = New FileInfo(".\cypress_dl")

    End Sub

    ''' <summary>
    ''' Recreates the MiniFB_ctrl key when its stored version is missing or differs from this build.
    ''' That resets ActiveDir to empty and stores the hash of a fixed default password. It then
    ''' loads ActiveDir into auto_folder, so after a version change auto print starts off.
    ''' </summary>
    Public Sub GetDataFromReg()
        Dim strPassword As String
        Dim md5Value As Byte()
        Dim UTFdata As UTF8Encoding
        Dim md5 As MD5CryptoServiceProvider
        Dim prgVersion As String
        Dim reg_key As RegistryKey
        strPassword = "1234"
        UTFdata = New UTF8Encoding
        md5 = New MD5CryptoServiceProvider
        md5Value = md5.ComputeHash(UTFdata.GetBytes(strPassword))
        ' creazione chiave minifb_ctrl se è stata eliminata dall'utente

        prgVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
        ' Or does not short-circuit, so both reads run. A missing value compares equal to an empty
        ' string, and so it also counts as differing from the version.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\MiniFB_ctrl", "Versione", Nothing) Is Nothing _
            Or Not My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\MiniFB_ctrl", "Versione", Nothing) = prgVersion Then

            ' CreateSubKey opens the key if it already exists, so existing values other than these
            ' three are kept.
            reg_key = Registry.CurrentUser.CreateSubKey("SOFTWARE\MiniFB_ctrl")
            reg_key.SetValue("Versione", prgVersion)
            'memorizzazione della variabile directory per attivazione autoprint
            reg_key.SetValue("ActiveDir", "")
            'memorizzazione password
            reg_key.SetValue("Password", md5Value)
            reg_key.Flush()
            reg_key.Close()
        End If

        Dim reg_key_1 As RegistryKey
        ' The key exists at this point because the block above creates it whenever the version
        ' check fails. GetValue returns Nothing if ActiveDir itself is missing.
        reg_key_1 = Registry.CurrentUser.OpenSubKey("SOFTWARE\MiniFB_ctrl", True)
        auto_folder = reg_key_1.GetValue("ActiveDir")
        reg_key_1.Close()
    End Sub

    ''' <summary>
    ''' Deserializes option.xml from the application folder through a fresh copy in a miniFB
    ''' subfolder of the temp folder. The subfolder is deleted before and after, so files left over
    ''' from an earlier run never mix in. A missing option.xml makes CopyFile throw out of Init. If
    ''' the stored advanced password equals the hash of a fixed string, advanced mode and its menu
    ''' tick start on.
    ''' </summary>
    Private Sub ReadOptionFile()
        Dim appPath As String, tmpPath As String

        appPath = Application.StartupPath()
        ' GetTempPath ends with a directory separator, so appending the name gives a subfolder of
        ' the temp folder.
        tmpPath = System.IO.Path.GetTempPath() & "miniFB"
        If My.Computer.FileSystem.DirectoryExists(tmpPath) Then
            My.Computer.FileSystem.DeleteDirectory(tmpPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        My.Computer.FileSystem.CreateDirectory(tmpPath)
        My.Computer.FileSystem.CopyFile(appPath & "\option.xml", tmpPath & "\option.xml", True)
        ' ReadXML's ByRef Object parameter receives the newly deserialized box, and VB copies it
        ' back into the pOption structure on return.
        ReadXML(tmpPath & "\option.xml", pOption)
        My.Computer.FileSystem.DeleteDirectory(tmpPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        If MiniFB.LoginAdvanced.ArraysEqual(pOption.advancedPassword, StringHash("no_password")) Then
            advanced_mode = True
            mnuContAdvanced.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Stores the first command-line argument for ThreadPrintAssociateFile, creating the key when
    ''' the key or the value is missing. main calls it before the single-instance check, so the
    ''' value is written even when this copy then ends.
    ''' </summary>
    Private Sub SaveCommandLineArgs(ByVal strText As String)
        Dim reg_key_1 As RegistryKey
        reg_key_1 = Registry.CurrentUser.OpenSubKey("SOFTWARE\MiniFB_ctrl", True)
        ' OrElse keeps GetValue from running on a Nothing key.
        If reg_key_1 Is Nothing OrElse reg_key_1.GetValue("CommandLineArgs", Nothing) Is Nothing Then
            If reg_key_1 IsNot Nothing Then reg_key_1.Close()
            reg_key_1 = Registry.CurrentUser.CreateSubKey("SOFTWARE\MiniFB_ctrl")
        End If
        reg_key_1.SetValue("CommandLineArgs", strText)
        reg_key_1.Flush()
        reg_key_1.Close()
    End Sub
    ''' <summary>
    ''' MD5 of the UTF-8 bytes of the text, always 16 bytes long. ReadOptionFile compares the result
    ''' byte by byte with the stored hash.
    ''' </summary>
    Private Function StringHash(ByVal txt As String) As Byte()
        Dim UTFdata As UTF8Encoding
        Dim md5 As MD5CryptoServiceProvider
        UTFdata = New UTF8Encoding
        md5 = New MD5CryptoServiceProvider
        Return md5.ComputeHash(UTFdata.GetBytes(txt))
    End Function

    ''' <summary>
    ''' FileMode.Create truncates an existing file. The serializer type comes from param's runtime
    ''' type, so param must not be Nothing.
    ''' </summary>
    Public Sub WriteXML(ByVal path As String, ByRef param As Object)
        Dim tmpFile As FileStream = New FileStream(path, FileMode.Create)
        Dim mySerializer As XmlSerializer = New XmlSerializer(param.GetType())
        mySerializer.Serialize(tmpFile, param)
        tmpFile.Close()
    End Sub
    ''' <summary>
    ''' param serves twice: its runtime type selects the serializer, and it receives the result. The
    ''' caller must therefore pass an instance of the expected type, not Nothing.
    ''' </summary>
    Public Sub ReadXML(ByVal path As String, ByRef param As Object)
        Dim tmpFile As FileStream = New FileStream(path, FileMode.Open)
        Dim mySerializer As XmlSerializer = New XmlSerializer(param.GetType())
        param = mySerializer.Deserialize(tmpFile)
        tmpFile.Close()
    End Sub
    ''' <summary>
    ''' Entry point. It shows the splash, loads the English string table that every message in the
    ''' module reads, and ends the process at once if ChkAppRunning finds a rival. Application.Run
    ''' has no main form, so it returns only after Application.Exit from the Exit item. The lines
    ''' after it hide the icon and stop the threads and the WMI watcher.
    ''' </summary>
    <STAThread()> _
    Public Sub main()
        SplashScreen1.Visible = True
        ' DoEvents lets the splash paint before the slower setup starts.
        Application.DoEvents()
        _resources = New System.Resources.ResourceManager("MiniFB.dic_en", GetType(MiniFBTray).Assembly)
        'Ritorna l'argomento che è stato passato da riga di comando (prog.exe argomento) 
        If My.Application.CommandLineArgs.Count > 0 Then
            SaveCommandLineArgs(My.Application.CommandLineArgs.Item(0))
        End If
        If ChkAppRunning() Then
            End
        End If
        Init()
        nfiIcona.Visible = True
        ' Keeps the splash up for two more seconds on top of the setup time.
        Thread.Sleep(2000)
        SplashScreen1.Visible = False
        Application.DoEvents()

        Application.Run()


        nfiIcona.Visible = False
        nfiIcona.Dispose()
        ' The loops in these two threads never exit on their own.
        trdGestioneGui.Abort()
        trdGestioneDLL.Abort()
        ' Nothing when its setup in Init failed.
        If Watcher_DeviceChangeEvent IsNot Nothing Then
            Watcher_DeviceChangeEvent.Stop()
            Watcher_DeviceChangeEvent.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' One handler for every item, chosen by position in MenuContestuale as added in Init: 0 Print,
    ''' 1 Auto Print, 2 Options, 3 and 5 separators, 4 Advanced, 6 Exit. Reordering the AddRange
    ''' list changes what each case does.
    ''' </summary>
    Public Sub mnuMenuContestuale(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContPrinter.Click, _
                                                                                                mnuContOption.Click, _
                                                                                                mnuContAdvanced.Click, _
                                                                                                mnuContEsc.Click, _
                                                                                                mnuContAutoPrint.Click
        Dim tmpValue As MsgBoxResult

        Select Case CType(sender, MenuItem).Index

            Case 0 ' print 
                ' And and Or do not short-circuit here. The print window opens only when nothing
                ' is being sent and the last status was idle or after-printing.
                If Not send_image And (scenario = ScenarioPrinter.PRN_IDLE Or scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING) Then
                    'Apro Dialog per scegliere se cercare un file .prn da stampare oppure no
                    If Not GUIPrint_open Then
                        GUIPrint = New MiniFBPrint
                        GUIPrint_open = True
                    End If
                    GUIPrint.Visible = True
                    GUIPrint.Focus()

                Else
                    MsgBox(_resources.GetString("WarningPrinterBusy"), _
                           CType(vbInformation + vbSystemModal, MsgBoxStyle), _
                           _resources.GetString("WarningPrinterBusyT"))
                End If

            Case 1 ' Auto Print 
                ' Checked still holds the state from before this click, so unchecked means turn
                ' auto print on.
                If Not CType(sender, MenuItem).Checked Then
                    CType(sender, MenuItem).Checked = False
                    ' The watched folder comes from the registry. Without one, or with one no
                    ' longer there, auto print cannot start.
                    If auto_folder = "" OrElse Not Directory.Exists(auto_folder) Then
                        MsgBox(_resources.GetString("WarningAutoprint1"), _
                                  CType(vbInformation + vbSystemModal, MsgBoxStyle), _
                                  _resources.GetString("WarningAutoprint1Title"))
                        Exit Sub
                    End If
                    ' AutoPrintON and the tick happen only after a Yes. A No leaves the item
                    ' unchecked.
                    tmpValue = MsgBox(_resources.GetString("WarningAutoprint2"), _
                                    CType(vbYesNo + vbInformation + vbSystemModal, MsgBoxStyle), _
                                    _resources.GetString("WarningAutoprint2Title"))
                    If tmpValue = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    AutoPrintON()
                    CType(sender, MenuItem).Checked = True
                Else
                    AutoPrintOFF()
                    CType(sender, MenuItem).Checked = False
                End If

            Case 2 ' Option
                ' Options open only after InitPrinter has brought the printer on.
                If Printer_on Then
                    If Not GUIOption_open Then
                        GUIOption = New MiniFBOptions
                        GUIOption_open = True
                    End If
                    GUIOption.Visible = True
                    GUIOption.Focus()
                Else
                    MsgBox(_resources.GetString("WarningNoPrinterPannel"), _
                              CType(vbInformation + vbSystemModal, MsgBoxStyle), _
                              _resources.GetString("WarningNoPrinterTitle"))
                End If

            Case 4 ' Advanced
                ' Turning advanced mode off needs no login. Turning it on only shows the login
                ' form, and this handler does not set advanced_mode itself.
                If advanced_mode Then
                    CType(sender, MenuItem).Checked = False
                    advanced_mode = False
                Else
                    If Not GUILogin_open Then
                        GUILogin = New LoginAdvanced
                        GUILogin_open = True
                    End If
                    GUILogin.Visible = True
                    GUILogin.Focus()
                End If
            Case 3, 5
                Exit Select
            Case 6 ' Exit
                ' Exit is allowed with no printer on, or when nothing is being sent and the last
                ' status was idle or after-printing. Application.Exit raises ApplicationExit,
                ' whose handler saves the folder, and it makes Application.Run in main return.
                If Not Printer_on Or (Not send_image And (scenario = ScenarioPrinter.PRN_IDLE Or scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING)) Then
                    nfiIcona.Visible = False
                    Application.Exit()
                Else
                    MsgBox(_resources.GetString("WarningPrinterInProgress"), _
                  CType(vbInformation + vbSystemModal, MsgBoxStyle), _
                  _resources.GetString("CloseProgramTiltle"))
                End If
        End Select
    End Sub
    ''' <summary>
    ''' All three handlers save the same way, so the watched folder reaches the registry on a normal
    ''' exit and on logoff or shutdown alike. SaveInfoProgram may therefore run more than once.
    ''' </summary>
    Private Sub OnExiting(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveInfoProgram()
    End Sub
    Private Sub OnShuttingdown(ByVal sender As Object, ByVal e As SessionEndingEventArgs)
        SaveInfoProgram()
    End Sub

    Private Sub OnShutdown(ByVal sender As Object, ByVal e As SessionEndedEventArgs)
        SaveInfoProgram()
    End Sub
    ''' <summary>
    ''' Writes auto_folder back as ActiveDir. When it is Nothing or empty, an empty string is
    ''' written, so the value always exists as a string. It relies on the key that GetDataFromReg
    ''' ensures at startup.
    ''' </summary>
    Private Sub SaveInfoProgram()
        Dim reg_key As RegistryKey
        reg_key = Registry.CurrentUser.OpenSubKey("SOFTWARE\MiniFB_ctrl", True)
        If auto_folder <> "" Then
            'scrittura della variabile directory per attivazione autoprint
            reg_key.SetValue("ActiveDir", auto_folder)
        Else
            reg_key.SetValue("ActiveDir", "")
        End If

        reg_key.Close()
    End Sub

    ''' <summary>
    ''' Creates a new watcher on each call, after stopping the one before. It watches only
    ''' auto_folder itself, not subfolders, for .prn files, and its events arrive on thread-pool
    ''' threads. One copy usually raises several Created and Changed events, and logchange filters
    ''' the repeats.
    ''' </summary>
    Public Sub AutoPrintON()
        ' Calling this while a watcher is active first stops and disposes the old one, so only one
        ' watcher raises events.
        If auto_print Then AutoPrintOFF()
        auto_print = True
        watchfolder = New FileSystemWatcher
        watchfolder.Path = auto_folder
        watchfolder.NotifyFilter = (NotifyFilters.Attributes Or _
                                    NotifyFilters.FileName Or _
                                    NotifyFilters.LastWrite Or _
                                    NotifyFilters.CreationTime)

        ' The pattern match ignores case, unlike the extension check in logchange, so a .PRN file
        ' raises events that logchange then drops.
        watchfolder.Filter = "*.prn"
        AddHandler watchfolder.Changed, AddressOf logchange
        AddHandler watchfolder.Created, AddressOf logchange
        watchfolder.EnableRaisingEvents = True
    End Sub

    ''' <summary>
    ''' Turning events off before Dispose stops new callbacks. A logchange call already running
    ''' still runs to its end.
    ''' </summary>
    Public Sub AutoPrintOFF()
        watchfolder.EnableRaisingEvents = False
        auto_print = False
        watchfolder.Dispose()
    End Sub
    Private ReadOnly autoPrintLock As New Object
    Private Sub logchange(ByVal source As Object, ByVal e As FileSystemEventArgs)
        ' The watcher may raise the events of one copy on several threads at once: one at a time,
        ' the checks below filter the repeats.
        SyncLock autoPrintLock
        ' Only Created and Changed handlers are attached, so every event passes this test.
        If (e.ChangeType = WatcherChangeTypes.Created) Or (e.ChangeType = WatcherChangeTypes.Changed) Then
            Dim newInfoReader As FileInfo = My.Computer.FileSystem.GetFileInfo(e.FullPath)
            ' An event whose file has the same last write time as the last printed file is treated
            ' as a repeat and dropped. oldInfoReader changes only after a print ends, so repeats
            ' raised during a print wait for the lock and are dropped then.
            If oldInfoReader.LastWriteTime <> newInfoReader.LastWriteTime Then
                ' GetExtension keeps the case, so only a lowercase .prn goes on.
                If Path.GetExtension(e.FullPath) = ".prn" Then
                    ' strPrintFile holds the path only from the hand-off below until Print clears
                    ' it.
                    If strPrintFile = e.FullPath Then
                        'stampa già in corso 
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If

                ' A failed head check drops the file with no retry. A later event on the same
                ' file, with a new write time, tries again.
                If Not CheckAllowedPrint() Then
                    Exit Sub
                End If


                'Attende la fine della stampa precedente
                Do While (Not scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING And _
                          Not scenario = ScenarioPrinter.PRN_IDLE) Or _
                          InPrinting
                    Application.DoEvents()
                Loop

                'attende che il nuovo file sia pronto
                While Not FileFree(e.FullPath)
                    Application.DoEvents()
                End While
                ' FileInfo caches the size from when it was created, possibly before the copy
                ' finished, so it is refreshed first. Files under 10 bytes are rejected below.
                newInfoReader.Refresh()

                'check di consistenza del file .prn
                If newInfoReader.Length < 10 Then
                    MsgBox(_resources.GetString("WarningPRNCorrupt"), _
                          CType(vbCritical + vbSystemModal, MsgBoxStyle), _
                          _resources.GetString("WarningPRNCorruptTitle"))
                    Exit Sub
                End If

                ' Waits for ThreadDLLTask's sleep window, when semaforo is True.
                Do While Not semaforo
                    Application.DoEvents()
                Loop

                ' Blocks the Print item until ThreadGuiTask or a failed Print clears it.
                send_image = True

                strPrintFile = e.FullPath

                ' The DLL thread runs Print and then writes CMD_GET_STATUS. That ends this loop
                ' once Print has returned.
                ToDoPrn = Comandi.CMD_PRINT
                Do While ToDoPrn = Comandi.CMD_PRINT
                    Application.DoEvents()
                Loop
                'Printing

                scenario = ScenarioPrinter.PRN_PRINT

                ' scenario was set to PRN_PRINT just above, so this loop cannot end on a stale
                ' idle value. It ends once a later GetStatusPrn reports idle or after-printing and
                ' InPrinting is False.
                Do While (Not scenario = ScenarioPrinter.PRN_IN_AFTER_PRINTING And _
                          Not scenario = ScenarioPrinter.PRN_IDLE) Or _
                          InPrinting
                    Application.DoEvents()
                Loop

                'after printing save info
                oldInfoReader = My.Computer.FileSystem.GetFileInfo(e.FullPath)

            End If
        End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns True only when the file exists and opens for read and write with no sharing, which
    ''' means no other handle is open on it. Any exception, such as a sharing or access error, gives
    ''' False. logchange loops on it until the writer lets go.
    ''' </summary>
    Private Function FileFree(ByVal nomefile As String) As Boolean

        If File.Exists(nomefile) Then
            Try
                Dim stream As New FileStream(nomefile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                stream.Close()
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Toggles the status panel. Each opening makes a new frmStatus, with its right edge at the
    ''' primary screen's right edge and its top at that screen's bottom edge.
    ''' </summary>
    Private Sub nfiIcona_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nfiIcona.MouseDoubleClick
        If FrmStatusActive Then
            ' CloseFormSub stops the panel's worker before closing it, as a click on the panel does.
            CType(GUIStatus, frmStatus).CloseFormSub()
        Else
            GUIStatus = New frmStatus
            ' However the panel closes (here or by a click on it), the next double-click opens it.
            AddHandler GUIStatus.FormClosed, Sub() FrmStatusActive = False
            GUIStatus.Left = Screen.PrimaryScreen.Bounds.Width - GUIStatus.Width
            GUIStatus.Top = Screen.PrimaryScreen.Bounds.Height
            GUIStatus.Visible = True
            FrmStatusActive = True
        End If
    End Sub

    'Thread che gestisce le chiamate alla DLL
    Private Sub ThreadDLLTask()
        Do While True
            If MiniFBConnect Then
                ' Until the printer is on, InitPrinter overwrites any pending command.
                If Not Printer_on Then
                    InitPrinter()
                Else
                    Select Case ToDoPrn
                        Case Comandi.CMD_INIT_DEVICE
                            InitPrinter()
                        Case Comandi.CMD_PRINT
                            Print()
                            ' Resetting to status polling makes each requested command run once.
                            ToDoPrn = Comandi.CMD_GET_STATUS
                        Case Comandi.CMD_SERVICE
                            ServiceHeads()
                            ToDoPrn = Comandi.CMD_GET_STATUS
                        Case Comandi.CMD_CHANGE_HEADS
                            CangeHeads()
                            ToDoPrn = Comandi.CMD_GET_STATUS 'Ricerco le testine
                        Case Comandi.CMD_GET_STATUS
                            GetStatusPrn()
                            ToDoPrn = Comandi.CMD_GET_STATUS
                        Case Comandi.CMD_STOP_PRN
                            StopPrinter()
                            ToDoPrn = Comandi.CMD_GET_STATUS
                        Case Comandi.CMD_PRINT_IMG
                            PrintImg()
                            ToDoPrn = Comandi.CMD_GET_STATUS
                        Case Comandi.CMD_SET_PARAMITERS
                            SetPrinterParameterFunc()
                            ToDoPrn = Comandi.CMD_GET_STATUS
                    End Select
                End If
            End If
            ' semaforo is True only during this sleep. logchange waits for that window.
            semaforo = True
            Thread.Sleep(500)

            semaforo = False

        Loop
    End Sub


    ''' <summary>
    ''' On failure it leaves Printer_on False, so the next cycle retries. On success it reads the
    ''' status with read_param True, so GetStatusPrn also fills printer_info once, then loads
    ''' parameters from the device and returns to polling.
    ''' </summary>
    Private Sub InitPrinter()

        If dll_interface.InitDevice <= 0 Then
            Printer_on = False
            ToDoPrn = Comandi.CMD_INIT_DEVICE
            Exit Sub
        End If
        Printer_on = True
        read_param = True
        'Printer on
        'Alla connessione dello scanner eseguo sempre il GET_STATUS
        GetStatusPrn()
        InitStructure(parameters)
        ReadFPGAInfo(0, parameters)
        GetParameterFromFB(0, parameters)
        ToDoPrn = Comandi.CMD_GET_STATUS
    End Sub

    ''' <summary>
    ''' Reads the device state through GetPrinterStatus, GetPrinterInfo (only while read_param is
    ''' True), GetHeadsInfo, GetDropsInfo and GetSensorInfo, each writing into small unmanaged
    ''' buffers. It then copies the values into scenario, current_print, printer_info, Head and
    ''' Sensor. Buffers are 2 bytes for 16-bit outputs and 4 bytes for 32-bit ones.
    ''' </summary>
    Private Sub GetStatusPrn()
        Dim dll_error As Int16
        Dim p_nByte As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_nPkt As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Scenario As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Status_gbl As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_munC1 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_munC2 As IntPtr = Marshal.AllocHGlobal(2)

        Dim p_printer_number As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_customer_ As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Ink1 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Ink2 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Ink3 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Ink4 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_application1 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_application2 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_application3 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_application4 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_FillEnd1 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_FillEnd2 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_FillEnd3 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_FillEnd4 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_DT1 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_DT2 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_DT3 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_DT4 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_offset_x As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_offset_y As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_offset_z As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Zsubth As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Errory As IntPtr = Marshal.AllocHGlobal(2)

        Dim p_Hgroup1 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Hgroup2 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Hgroup3 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Hgroup4 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Tan1 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Tan2 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Tan3 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Tan4 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Tth1 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Tth2 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Tth3 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_Tth4 As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_numDrop1 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDrop2 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDrop3 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDrop4 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDropMax1 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDropMax2 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDropMax3 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDropMax4 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDropWarning1 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDropWarning2 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDropWarning3 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_numDropWarning4 As IntPtr = Marshal.AllocHGlobal(4)
        Dim p_drop As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_hall_l As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_hall_m As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_hall_r As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_IO As IntPtr = Marshal.AllocHGlobal(2)
        ' All the blocks above, freed at both exits.
        Dim blocks() As IntPtr = {p_nByte, p_nPkt, p_Scenario, p_Status_gbl, p_munC1, p_munC2, _
            p_printer_number, p_customer_, p_Ink1, p_Ink2, p_Ink3, p_Ink4, _
            p_application1, p_application2, p_application3, p_application4, p_FillEnd1, p_FillEnd2, p_FillEnd3, p_FillEnd4, _
            p_DT1, p_DT2, p_DT3, p_DT4, p_offset_x, p_offset_y, p_offset_z, p_Zsubth, p_Errory, _
            p_Hgroup1, p_Hgroup2, p_Hgroup3, p_Hgroup4, p_Tan1, p_Tan2, p_Tan3, p_Tan4, p_Tth1, p_Tth2, p_Tth3, p_Tth4, _
            p_numDrop1, p_numDrop2, p_numDrop3, p_numDrop4, p_numDropMax1, p_numDropMax2, p_numDropMax3, p_numDropMax4, _
            p_numDropWarning1, p_numDropWarning2, p_numDropWarning3, p_numDropWarning4, p_drop, p_hall_l, p_hall_m, p_hall_r, p_IO}

        dll_error = dll_interface.GetPrinterStatus(0, p_Scenario, _
                                                   p_Status_gbl, _
                                                   p_nByte, _
                                                   p_nPkt)

        ' Either code ends the read with PRN_NO_STATE, which is neither idle nor after-printing.
        ' Print, and Exit with the printer on, are then refused, and logchange keeps waiting.
        If dll_error = -205 Or dll_error = -1 Then
            scenario = ScenarioPrinter.PRN_NO_STATE
            For Each block As IntPtr In blocks
                Marshal.FreeHGlobal(block)
            Next
            Exit Sub
        End If

        ' A negative raw value is skipped and the previous field kept. The head and sensor reads
        ' below follow the same rule.
        If Marshal.ReadInt16(p_Scenario) >= 0 Then
            scenario = CType(Marshal.ReadInt16(p_Scenario), ScenarioPrinter)
        End If

        If Marshal.ReadInt16(p_Status_gbl) >= 0 Then
            current_print.StatusPrinter_glb = CType(Marshal.ReadInt32(p_Status_gbl), UInt16)
        End If

        ' Status bits override the reported scenario, and later checks win: bit 1 gives service,
        ' 16 init print, 32 print, and 128 or 256 change heads. With status 33 (1 + 32), the first
        ' check sets PRN_SERVICE and the third sets PRN_PRINT, which stands. Comparison binds
        ' tighter than And, and And tighter than Or, so each test means "bit set, or scenario
        ' already equal".
        If current_print.StatusPrinter_glb And 1 Or scenario = ScenarioPrinter.PRN_SERVICE Then
            scenario = ScenarioPrinter.PRN_SERVICE
        End If


        If current_print.StatusPrinter_glb And 16 Or scenario = ScenarioPrinter.PRN_INIT_PRINT Then
            scenario = ScenarioPrinter.PRN_INIT_PRINT
        End If

        If current_print.StatusPrinter_glb And 32 Or scenario = ScenarioPrinter.PRN_PRINT Then
            scenario = ScenarioPrinter.PRN_PRINT
        End If

        If current_print.StatusPrinter_glb And 128 Or _
            current_print.StatusPrinter_glb And 256 Or _
            scenario = ScenarioPrinter.PRN_CHANGE_HEADS Then
            scenario = ScenarioPrinter.PRN_CHANGE_HEADS
        End If

        If scenario = ScenarioPrinter.PRN_ERROR Then
            'Caso strano che non ho trovato.....
            scenario = ScenarioPrinter.PRN_ERROR
        End If
        ' The nPkt output goes to TotalImageStrip and nByte to ImageStrip. ThreadGuiTask
        ' overwrites both during a print.
        If Marshal.ReadInt16(p_nPkt) >= 0 Then
            current_print.TotalImageStrip = CType(Marshal.ReadInt16(p_nPkt), UInt16)
        End If

        If Marshal.ReadInt16(p_nByte) >= 0 Then
            current_print.ImageStrip = CType(Marshal.ReadInt16(p_nByte), UInt16)
        End If

        If read_param Then
            dll_interface.GetPrinterInfo(0, p_printer_number, _
                                    p_customer_, _
                                    p_Ink1, _
                                    p_Ink2, _
                                    p_Ink3, _
                                    p_Ink4, _
                                    p_application1, _
                                    p_application2, _
                                    p_application3, _
                                    p_application4, _
                                    p_FillEnd1, _
                                    p_FillEnd2, _
                                    p_FillEnd3, _
                                    p_FillEnd4, _
                                    p_DT1, _
                                    p_DT2, _
                                    p_DT3, _
                                    p_DT4, _
                                    p_offset_x, _
                                    p_offset_y, _
                                    p_offset_z, _
                                    p_Zsubth, _
                                    p_Errory)
            ' ReadInt16 is signed. And with the Integer &HFFFF widens it and keeps the low 16
            ' bits, so a raw -2 becomes 65534 and fits UInt16.
            printer_info.printer_number = CType(Marshal.ReadInt16(p_printer_number) And &HFFFF, UInt16)
            printer_info.customer = CType(Marshal.ReadInt16(p_customer_) And &HFFFF, UInt16)
            printer_info.Ink1 = CType(Marshal.ReadInt16(p_Ink1) And &HFFFF, UInt16)
            printer_info.Ink2 = CType(Marshal.ReadInt16(p_Ink2) And &HFFFF, UInt16)
            printer_info.Ink3 = CType(Marshal.ReadInt16(p_Ink3) And &HFFFF, UInt16)
            printer_info.Ink4 = CType(Marshal.ReadInt16(p_Ink4) And &HFFFF, UInt16)
            printer_info.Application1 = CType(Marshal.ReadInt16(p_application1) And &HFFFF, UInt16)
            printer_info.Application2 = CType(Marshal.ReadInt16(p_application2) And &HFFFF, UInt16)
            printer_info.Application3 = CType(Marshal.ReadInt16(p_application3) And &HFFFF, UInt16)
            printer_info.Application4 = CType(Marshal.ReadInt16(p_application4) And &HFFFF, UInt16)
            printer_info.FillEnd1 = CType(Marshal.ReadInt16(p_FillEnd1) And &HFFFF, UInt16)
            printer_info.FillEnd2 = CType(Marshal.ReadInt16(p_FillEnd2) And &HFFFF, UInt16)
            printer_info.FillEnd3 = CType(Marshal.ReadInt16(p_FillEnd3) And &HFFFF, UInt16)
            printer_info.FillEnd4 = CType(Marshal.ReadInt16(p_FillEnd4) And &HFFFF, UInt16)
            ' DT values are signed bytes: a raw byte of 246 gives -(256 - 246) = -10. A raw 128 is
            ' not above &H80 and stays 128.
            If Marshal.ReadByte(p_DT1) > &H80 Then
                printer_info.DT1 = -(&H100 - Marshal.ReadByte(p_DT1))
            Else
                printer_info.DT1 = Marshal.ReadByte(p_DT1)
            End If
            If Marshal.ReadByte(p_DT2) > &H80 Then
                printer_info.DT2 = -(&H100 - Marshal.ReadByte(p_DT2))
            Else
                printer_info.DT2 = Marshal.ReadByte(p_DT2)
            End If
            If Marshal.ReadByte(p_DT3) > &H80 Then
                printer_info.DT3 = -(&H100 - Marshal.ReadByte(p_DT3))
            Else
                printer_info.DT3 = Marshal.ReadByte(p_DT3)
            End If
            If Marshal.ReadByte(p_DT4) > &H80 Then
                printer_info.DT4 = -(&H100 - Marshal.ReadByte(p_DT4))
            Else
                printer_info.DT4 = Marshal.ReadByte(p_DT4)
            End If

            printer_info.offset_x = Marshal.ReadInt16(p_offset_x)
            printer_info.offset_y = Marshal.ReadInt16(p_offset_y)
            printer_info.offset_z = Marshal.ReadInt16(p_offset_z)
            printer_info.Zsubth = Marshal.ReadInt16(p_Zsubth)
            printer_info.ErrY = Marshal.ReadInt16(p_Errory)

            ' Cleared so that later polls skip GetPrinterInfo until the next InitPrinter.
            read_param = False
        End If

        'Head related variables
        dll_interface.GetHeadsInfo(0, p_Hgroup1, p_Hgroup2, p_Hgroup3, p_Hgroup4, _
                                      p_Tth1, p_Tth2, p_Tth3, p_Tth4, _
                                      p_Tan1, p_Tan2, p_Tan3, p_Tan4)

        If Marshal.ReadInt16(p_Hgroup1) >= 0 Then Head(0).Status = CType(Marshal.ReadInt16(p_Hgroup1), UInt16)
        If Marshal.ReadInt16(p_Hgroup2) >= 0 Then Head(1).Status = CType(Marshal.ReadInt16(p_Hgroup2), UInt16)
        If Marshal.ReadInt16(p_Hgroup3) >= 0 Then Head(2).Status = CType(Marshal.ReadInt16(p_Hgroup3), UInt16)
        If Marshal.ReadInt16(p_Hgroup4) >= 0 Then Head(3).Status = CType(Marshal.ReadInt16(p_Hgroup4), UInt16)

        If Marshal.ReadInt16(p_Tth1) >= 0 Then Head(0).TH = CType(Marshal.ReadInt16(p_Tth1), UInt16)
        If Marshal.ReadInt16(p_Tth2) >= 0 Then Head(1).TH = CType(Marshal.ReadInt16(p_Tth2), UInt16)
        If Marshal.ReadInt16(p_Tth3) >= 0 Then Head(2).TH = CType(Marshal.ReadInt16(p_Tth3), UInt16)
        If Marshal.ReadInt16(p_Tth4) >= 0 Then Head(3).TH = CType(Marshal.ReadInt16(p_Tth4), UInt16)

        If Marshal.ReadInt16(p_Tan1) >= 0 Then Head(0).TA = CType(Marshal.ReadInt16(p_Tan1), UInt16)
        If Marshal.ReadInt16(p_Tan2) >= 0 Then Head(1).TA = CType(Marshal.ReadInt16(p_Tan2), UInt16)
        If Marshal.ReadInt16(p_Tan3) >= 0 Then Head(2).TA = CType(Marshal.ReadInt16(p_Tan3), UInt16)
        If Marshal.ReadInt16(p_Tan4) >= 0 Then Head(3).TA = CType(Marshal.ReadInt16(p_Tan4), UInt16)

        'GetDropsInfo
        dll_interface.GetDropsInfo(0, p_numDrop1, p_numDrop2, p_numDrop3, p_numDrop4, _
                                     p_numDropMax1, p_numDropMax2, p_numDropMax3, p_numDropMax4, _
                                     p_numDropWarning1, p_numDropWarning2, p_numDropWarning3, p_numDropWarning4)
        ' Drop counters are 32-bit. A negative raw value is stored as 0 instead of keeping the old
        ' count.
        If Marshal.ReadInt32(p_numDrop1) < 0 Then
            Head(0).Drops = 0
        Else
            Head(0).Drops = CType(Marshal.ReadInt32(p_numDrop1), UInt32)
        End If
        If Marshal.ReadInt32((p_numDrop2)) < 0 Then
            Head(1).Drops = 0
        Else
            Head(1).Drops = CType(Marshal.ReadInt32(p_numDrop2), UInt32)
        End If
        If Marshal.ReadInt32(p_numDrop3) < 0 Then
            Head(2).Drops = 0
        Else
            Head(2).Drops = CType(Marshal.ReadInt32(p_numDrop3), UInt32)
        End If
        If Marshal.ReadInt32(p_numDrop4) < 0 Then
            Head(3).Drops = 0
        Else
            Head(3).Drops = CType(Marshal.ReadInt32(p_numDrop4), UInt32)
        End If

        If Marshal.ReadInt32(p_numDropMax1) < 0 Then
            Head(0).DropsMax = 0
        Else
            Head(0).DropsMax = CType(Marshal.ReadInt32(p_numDropMax1), UInt32)
        End If
        If Marshal.ReadInt32((p_numDropMax2)) < 0 Then
            Head(1).DropsMax = 0
        Else
            Head(1).DropsMax = CType(Marshal.ReadInt32(p_numDropMax2), UInt32)
        End If
        If Marshal.ReadInt32(p_numDropMax3) < 0 Then
            Head(2).DropsMax = 0
        Else
            Head(2).DropsMax = CType(Marshal.ReadInt32(p_numDropMax3), UInt32)
        End If
        If Marshal.ReadInt32(p_numDropMax4) < 0 Then
            Head(3).DropsMax = 0
        Else
            Head(3).DropsMax = CType(Marshal.ReadInt32(p_numDropMax4), UInt32)
        End If
        If Marshal.ReadInt32(p_numDropWarning1) < 0 Then
            Head(0).DropsWar = 0
        Else
            Head(0).DropsWar = CType(Marshal.ReadInt32(p_numDropWarning1), UInt32)
        End If
        If Marshal.ReadInt32((p_numDropWarning2)) < 0 Then
            Head(1).DropsWar = 0
        Else
            Head(1).DropsWar = CType(Marshal.ReadInt32(p_numDropWarning2), UInt32)
        End If
        If Marshal.ReadInt32(p_numDropWarning3) < 0 Then
            Head(2).DropsWar = 0
        Else
            Head(2).DropsWar = CType(Marshal.ReadInt32(p_numDropWarning3), UInt32)
        End If
        If Marshal.ReadInt32(p_numDropWarning4) < 0 Then
            Head(3).DropsWar = 0
        Else
            Head(3).DropsWar = CType(Marshal.ReadInt32(p_numDropWarning4), UInt32)
        End If


        dll_interface.GetSensorInfo(0, p_hall_l, p_hall_m, p_hall_r, p_IO)
        If Marshal.ReadInt16(p_hall_l) >= 0 Then Sensor.m1 = CType(Marshal.ReadInt16(p_hall_l), UInt16)
        If Marshal.ReadInt16(p_hall_m) >= 0 Then Sensor.m2 = CType(Marshal.ReadInt16(p_hall_m), UInt16)
        If Marshal.ReadInt16(p_hall_r) >= 0 Then Sensor.m3 = CType(Marshal.ReadInt16(p_hall_r), UInt16)
        If Marshal.ReadInt16(p_IO) >= 0 Then Sensor.IO = CType(Marshal.ReadInt16(p_IO), UInt16)
        For Each block As IntPtr In blocks
            Marshal.FreeHGlobal(block)
        Next

    End Sub

    Private Sub StopPrinter()
        dll_interface.StopPrint(0)
    End Sub
    ''' <summary>
    ''' The device index passed to the DLL is 0 here, as in every call in the module.
    ''' </summary>
    Private Sub CangeHeads()
        ChangeHeads(0)
    End Sub

    ''' <summary>
    ''' Sends the parameters from printer_info before the service call, the same way Print does
    ''' before printing.
    ''' </summary>
    Private Sub ServiceHeads()
        SetPrinterParameterFunc()
        Service(0)
    End Sub

    ''' <summary>
    ''' Runs on ThreadDLLTask for CMD_PRINT. It resets the device, sends the parameters from
    ''' printer_info, and passes strPrintFile as a pointer to PrnFile2Printer.
    ''' printHeight.CompareTo(False) gives 1 when True and 0 when False. strPrintFile is cleared
    ''' whatever the result. On an error, -207 and -208 show the X or Y dimension message, and
    ''' send_image is cleared so the Print item works again.
    ''' </summary>
    Public Sub Print()
        Dim FP As IntPtr
        Dim dll_error As Int16
        ResetCB(0)
        SetPrinterParameterFunc()
        FP = String2Pointer(strPrintFile)
        dll_error = PrnFile2Printer(0, FP, CShort(pOption.printHeight.CompareTo(False)))
        strPrintFile = ""
        If dll_error < 0 Then
            If dll_error = -207 Then
                MsgBox(_resources.GetString("WarningDimensionX"), _
                  CType(vbCritical + vbSystemModal, MsgBoxStyle), _
                  _resources.GetString("WarningDimensionTitle"))
            End If
            If dll_error = -208 Then
                MsgBox(_resources.GetString("WarningDimensionY"), _
                  CType(vbCritical + vbSystemModal, MsgBoxStyle), _
                  _resources.GetString("WarningDimensionTitle"))
            End If
            send_image = False
        End If
    End Sub
    ''' <summary>
    ''' Same steps for CMD_PRINT_IMG through ImgFile2Printer. The result is not checked, and
    ''' send_image is cleared at once.
    ''' </summary>
    Public Sub PrintImg()
        Dim FP As IntPtr
        Dim dll_error As Int16
        ResetCB(0)
        SetPrinterParameterFunc()
        FP = String2Pointer(strPrintFile)
        dll_error = ImgFile2Printer(0, FP)
        strPrintFile = ""
        send_image = False
    End Sub
    ''' <summary>
    ''' Sends the values last read into printer_info. Before the first successful InitPrinter they
    ''' are all zero.
    ''' </summary>
    Private Sub SetPrinterParameterFunc()
        dll_interface.SetPrintParameter(0, _
                                        printer_info.Zsubth, _
                                        printer_info.DT1, _
                                        printer_info.DT2, _
                                        printer_info.DT3, _
                                        printer_info.DT4, _
                                        printer_info.ErrY)

    End Sub

    Private Sub ThreadGuiTask()
        Dim p_ctrvarTotalblocks As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_ctrvarCurrentblocks As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_ctrvarTotalStripe As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_ctrvarCurrentStripe As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_status_gbl As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_fifo_printer_total As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_fifo_printer_out As IntPtr = Marshal.AllocHGlobal(2)
        Dim p_DllScenario As IntPtr = Marshal.AllocHGlobal(2)
        Do While True
            If ToDoPrn = Comandi.CMD_PRINT Or ToDoPrn = Comandi.CMD_PRINT_IMG Then
                'Eseguo update diretto delle variabili che vengono utilizzate dall'interfaccia utente
                dll_interface.ReadVariable(p_ctrvarTotalblocks, _
                                           p_ctrvarCurrentblocks, _
                                           p_ctrvarTotalStripe, _
                                           p_ctrvarCurrentStripe, _
                                           p_status_gbl, _
                                           p_fifo_printer_total, _
                                           p_fifo_printer_out, _
                                           p_DllScenario)

                ' Same widening as in GetStatusPrn: a raw -1 becomes 65535.
                current_print.TotalImagePacketToSend = CType(Marshal.ReadInt16(p_ctrvarTotalblocks) And &HFFFF, UInt16)
                current_print.ImagePacket = CType(Marshal.ReadInt16(p_ctrvarCurrentblocks) And &HFFFF, UInt16)
                current_print.TotalImageStrip = CType(Marshal.ReadInt16(p_ctrvarTotalStripe) And &HFFFF, UInt16)
                current_print.ImageStrip = CType(Marshal.ReadInt16(p_ctrvarCurrentStripe) And &HFFFF, UInt16)
                current_print.StatusPrinter_glb = CType(Marshal.ReadInt16(p_status_gbl) And &HFFFF, UInt16)
                current_print.TotalPrnStrip = CType(Marshal.ReadInt16(p_fifo_printer_total) And &HFFFF, UInt16)
                current_print.PrnStrip = CType(Marshal.ReadInt16(p_fifo_printer_out) And &HFFFF, UInt16)
                current_print.DllScenario = CType(Marshal.ReadInt16(p_DllScenario) And &HFFFF, UInt16)
                ' Once progress is read, the hand-off counts as taken, and the Print item's busy
                ' check then rests on scenario alone.
                send_image = False
            Else
                current_print.DllScenario = 3
            End If
            Thread.Sleep(500)
        Loop
    End Sub


    'Analizza lo stato delle testine prima di inviare il comando di stampa
    Public Function CheckAllowedPrint() As Boolean
        ' Checks heads in the order 3, 2, 1, 0, each only when its checkH option is on. It returns
        ' False at once, after a message, when a head's status is not &HF0 (for heads 0 to 2 only
        ' when bit &H8000 of Application4 is set), or when Drops is at or above DropsMax with a
        ' nonzero status. A past fill-end day, or Drops above DropsWar, only warns. Example:
        ' DropsMax 1000 and Drops 1000 with status &HF0 blocks the print, while Drops 950 with
        ' DropsWar 900 only warns.
        Dim NDay As Long
        Dim bNeedWarning() As Integer
        Dim strHeaderClass As String
        Dim lTypeMessage As Integer

        NDay = CalcolaNumeroDelGiorno()
        ReDim bNeedWarning(4)

        ' OK button, exclamation icon and system modal. Every message in this function uses this
        ' style.
        lTypeMessage = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal
        If pOption.checkH3 Then
            strHeaderClass = _resources.GetString("Black") + " "
            If Head(3).Status <> &HF0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningHeadNotPresent"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningHeadNotPresentTitle"))
                CheckAllowedPrint = False
                Exit Function
            ElseIf Head(3).Drops >= Head(3).DropsMax And Head(3).Status <> 0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningHeadEmpty"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningHeadEmptyTitle"))
                CheckAllowedPrint = False
                Exit Function
            End If
            ' Only a present head (status &HF0) gets the date and ink-level warnings, and neither
            ' warning stops the print.
            If printer_info.FillEnd4 < NDay And Head(3).Status = &HF0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningOutOfDate"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningOutOfDateTitle"))
            End If
            If Head(3).Drops > Head(3).DropsWar And Head(3).Status = &HF0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningInkCloseToEnd"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningInkCloseToEndTitle"))
            End If
        End If

        If pOption.checkH2 Then
            strHeaderClass = _resources.GetString("Magenta") + " "
            If Head(2).Status <> &HF0 And (printer_info.Application4 And &H8000) <> 0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningHeadNotPresent"), _
                       CType(lTypeMessage, MsgBoxStyle), _
                       _resources.GetString("WarningHeadNotPresentTitle"))
                CheckAllowedPrint = False
                Exit Function
            ElseIf Head(2).Drops >= Head(2).DropsMax And Head(2).Status <> 0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningHeadEmpty"), _
                       CType(lTypeMessage, MsgBoxStyle), _
                       _resources.GetString("WarningHeadEmptyTitle"))
                CheckAllowedPrint = False
                Exit Function
            End If
            If printer_info.FillEnd3 < NDay And Head(2).Status = &HF0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningOutOfDate"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningOutOfDateTitle"))
            End If
            If Head(2).Drops > Head(2).DropsWar And Head(2).Status = &HF0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningInkCloseToEnd"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningInkCloseToEndTitle"))
            End If
        End If


        If pOption.checkH1 Then
            strHeaderClass = _resources.GetString("Cyan") + " "
            If Head(1).Status <> &HF0 And (printer_info.Application4 And &H8000) <> 0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningHeadNotPresent"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningHeadNotPresentTitle"))
                CheckAllowedPrint = False
                Exit Function
            ElseIf Head(1).Drops >= Head(1).DropsMax And Head(1).Status <> 0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningHeadEmpty"), _
                       CType(lTypeMessage, MsgBoxStyle), _
                       _resources.GetString("WarningHeadEmptyTitle"))
                CheckAllowedPrint = False
                Exit Function
            End If
            If printer_info.FillEnd2 < NDay And Head(1).Status = &HF0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningOutOfDate"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningOutOfDateTitle"))
            End If
            If Head(1).Drops > Head(1).DropsWar And Head(1).Status = &HF0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningInkCloseToEnd"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningInkCloseToEndTitle"))
            End If
        End If
        If pOption.checkH0 Then
            strHeaderClass = _resources.GetString("Yellow") + " "
            If Head(0).Status <> &HF0 And (printer_info.Application4 And &H8000) <> 0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningHeadNotPresent"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningHeadNotPresentTitle"))
                CheckAllowedPrint = False
                Exit Function
            ElseIf Head(0).Drops >= Head(0).DropsMax And Head(0).Status <> 0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningHeadEmpty"), _
                        CType(lTypeMessage, MsgBoxStyle), _
                        _resources.GetString("WarningHeadEmptyTitle"))
                CheckAllowedPrint = False
                Exit Function
            End If
            If printer_info.FillEnd1 < NDay And Head(0).Status = &HF0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningOutOfDate"), _
                CType(lTypeMessage, MsgBoxStyle), _
                _resources.GetString("WarningOutOfDateTitle"))
            End If
            If Head(0).Drops > Head(0).DropsWar And Head(0).Status = &HF0 Then
                MsgBox(strHeaderClass + _resources.GetString("WarningInkCloseToEnd"), _
                       CType(lTypeMessage, MsgBoxStyle), _
                       _resources.GetString("WarningInkCloseToEndTitle"))
            End If
        End If
        CheckAllowedPrint = True
    End Function


    ''' <summary>
    ''' Checks all four heads regardless of the options, stopping at the first failure: presence
    ''' first (head 3 always, heads 0 to 2 under the same &amp;H8000 bit), then emptiness from head
    ''' 0 upward. If all pass, it warns for each expired head and shows one message naming every
    ''' head whose Drops exceed DropsWar, then returns True.
    ''' </summary>
    Function CheckAllowedPrintOLD() As Boolean
        Dim NDay As Long
        Dim bNeedWarning() As Integer
        Dim bWarningNotMoved As Boolean
        Dim strString As String

        ReDim bNeedWarning(4)
        strString = ""
        If Head(3).Status <> &HF0 Then
            MsgBox(_resources.GetString("Black") + " " + _resources.GetString("WarningHeadNotPresent"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningHeadNotPresentTitle"))
            CheckAllowedPrintOLD = False
        ElseIf Head(2).Status <> &HF0 And (printer_info.Application4 And &H8000) <> 0 Then
            MsgBox(_resources.GetString("Magenta") + " " + _resources.GetString("WarningHeadNotPresent"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningHeadNotPresentTitle"))
            CheckAllowedPrintOLD = False
        ElseIf Head(1).Status <> &HF0 And (printer_info.Application4 And &H8000) <> 0 Then
            MsgBox(_resources.GetString("Cyan") + " " + _resources.GetString("WarningHeadNotPresent"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningHeadNotPresentTitle"))
            CheckAllowedPrintOLD = False
        ElseIf Head(0).Status <> &HF0 And (printer_info.Application4 And &H8000) <> 0 Then
            MsgBox(_resources.GetString("Yellow") + " " + _resources.GetString("WarningHeadNotPresent"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningHeadNotPresentTitle"))
            CheckAllowedPrintOLD = False
        ElseIf Head(0).Drops >= Head(0).DropsMax And Head(0).Status <> 0 Then
            MsgBox(_resources.GetString("Yellow") + " " + _resources.GetString("WarningHeadEmpty"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningHeadEmptyTitle"))
            CheckAllowedPrintOLD = False
        ElseIf Head(1).Drops >= Head(1).DropsMax And Head(1).Status <> 0 Then
            MsgBox(_resources.GetString("Cyan") + " " + _resources.GetString("WarningHeadEmpty"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningHeadEmptyTitle"))
            CheckAllowedPrintOLD = False
        ElseIf Head(2).Drops >= Head(2).DropsMax And Head(2).Status <> 0 Then
            MsgBox(_resources.GetString("Magenta") + " " + _resources.GetString("WarningHeadEmpty"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningHeadEmptyTitle"))
            CheckAllowedPrintOLD = False
        ElseIf Head(3).Drops >= Head(3).DropsMax And Head(3).Status <> 0 Then
            MsgBox(_resources.GetString("Black") + " " + _resources.GetString("WarningHeadEmpty"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningHeadEmptyTitle"))
            CheckAllowedPrintOLD = False
        Else
            NDay = CalcolaNumeroDelGiorno()
            'Check Data di scadenza 
            'printer_info contiene il valore di tempo in giorni espresso dall'inizio dell'anno 2016
            If printer_info.FillEnd1 < NDay And Head(0).Status = &HF0 Then
                MsgBox(_resources.GetString("Yellow") + " " + _resources.GetString("WarningOutOfDate"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningOutOfDateTitle"))
            End If
            If printer_info.FillEnd2 < NDay And Head(1).Status = &HF0 Then
                MsgBox(_resources.GetString("Cyan") + " " + _resources.GetString("WarningOutOfDate"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningOutOfDateTitle"))
            End If
            If printer_info.FillEnd3 < NDay And Head(2).Status = &HF0 Then
                MsgBox(_resources.GetString("Magenta") + " " + _resources.GetString("WarningOutOfDate"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningOutOfDateTitle"))
            End If
            If printer_info.FillEnd4 < NDay And Head(3).Status = &HF0 Then
                MsgBox(_resources.GetString("Black") + " " + _resources.GetString("WarningOutOfDate"), CType(vbInformation + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningOutOfDateTitle"))
            End If

            'controllo capillarita delle teste
            bWarningNotMoved = False
            For i As Int32 = 0 To 3
                If Head(i).Drops > Head(i).DropsWar And Head(i).Status = &HF0 Then
                    bWarningNotMoved = True
                    bNeedWarning(i) = 1
                Else
                    bNeedWarning(i) = 0
                End If
            Next i
            If bWarningNotMoved Then
                strString = ""
                If bNeedWarning(0) = 1 Then
                    strString += _resources.GetString("Yellow")
                    strString += ", "
                End If
                If bNeedWarning(1) = 1 Then
                    strString += _resources.GetString("Cyan")
                    strString += ", "
                End If
                If bNeedWarning(2) = 1 Then
                    strString += _resources.GetString("Magenta")
                    strString += ", "
                End If
                If bNeedWarning(3) = 1 Then
                    strString += _resources.GetString("Black")
                    strString += ", "
                End If
                ' Removes the trailing comma and space: yellow and black give "Yellow, Black, ",
                ' which becomes "Yellow, Black". bWarningNotMoved guarantees at least one name is
                ' present.
                strString = strString.Remove(strString.Length - 2, 2)
                MsgBox(strString + " " + _resources.GetString("WarningInkCloseToEnd"), CType(vbCritical + vbQuestion + vbSystemModal, MsgBoxStyle), _resources.GetString("WarningInkCloseToEndTitle"))
            End If
            CheckAllowedPrintOLD = True
        End If

    End Function

    ''' <summary>
    ''' Day number in which the fixed start day itself counts as 1. DateDiff by days counts
    ''' calendar-day boundaries, so the next day gives 1 + 1 = 2 whatever the time of day. The week
    ''' arguments do not affect a day interval. CheckAllowedPrint compares the FillEnd values
    ''' against this number.
    ''' </summary>
    Public Function CalcolaNumeroDelGiorno() As Long
        Dim StartDate As Date
        Dim EndDate As Date
        StartDate = #1/1/2016#
        EndDate = VB.Now
        Return DateDiff(VB.DateInterval.Day, StartDate, EndDate, VB.FirstDayOfWeek.Monday, VB.FirstWeekOfYear.Jan1) + 1
    End Function

    ''' <summary>
    ''' Appends one entry of the given type to MFB.log under the local application data folder,
    ''' creating it if missing. Nothing is written while another process holds it.
    ''' </summary>
    Public Sub GestoreLogFile2(ByVal type_str As Type_log)
        Dim path As String, vFileStream As FileStream, vStreamWriter As StreamWriter
        Dim thisDate As Date

        ' A placeholder; only the rotation branch gives thisDate a real date.
        thisDate = New System.DateTime
        path = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        path = path & "\MiniFB"
        ' The folder is created the first time an entry is written.
        If Not Directory.Exists(path) Then
            System.IO.Directory.CreateDirectory(path)
        End If
        ' An existing log that another handle holds open is skipped, not waited on, so that entry
        ' is lost.
        If Not File.Exists(path & "\MFB.log") OrElse FileFree(path & "\MFB.log") Then
            vFileStream = New FileStream(path & "\MFB.log", FileMode.Append, FileAccess.Write)
            vStreamWriter = New StreamWriter(vFileStream, System.Text.Encoding.Default)
            ' Rotation threshold: 500 * 1024 * 1024 = 524,288,000 bytes. Past it, the log is
            ' copied to a name built from the day, month and year, then recreated, and the new
            ' entry starts the fresh log. A second rotation on the same day overwrites that copy.
            If vFileStream.Length > (500 * 1024 * 1024) Then
                thisDate = System.DateTime.Today
                Dim strDay As String, strMonth As String
                strMonth = thisDate.Month.ToString(System.Globalization.CultureInfo.CurrentCulture)
                Dim strYear As String
                strYear = thisDate.Year.ToString(System.Globalization.CultureInfo.CurrentCulture)
                strDay = thisDate.Day.ToString(System.Globalization.CultureInfo.CurrentCulture)
                ' The full log is kept as a dated copy and the log starts again empty.
                vStreamWriter.Close()
                File.Copy(path & "\MFB.log", path & "\MFB" & strDay & "-" & strMonth & "-" & strYear & "-" & ".log", True)
                vFileStream = New FileStream(path & "\MFB.log", FileMode.Create, FileAccess.Write)
                vStreamWriter = New StreamWriter(vFileStream, System.Text.Encoding.Default)
            End If
            ' LOG_INIT writes a snapshot of printer_info and Head(0) to Head(3) labelled H1 to H4,
            ' so it shows device values only after GetStatusPrn has read them.
            Select Case type_str
                Case Type_log.LOG_INIT
                    vStreamWriter.WriteLine("**********************************************************")
                    vStreamWriter.WriteLine(Now() + " Printer " + CStr(printer_info.printer_number) + " on!")
                    vStreamWriter.WriteLine(Now() + "      Customer " + CStr(printer_info.customer))
                    vStreamWriter.WriteLine(Now() + "      H1 (" + CStr(Head(0).Status) + ") " + CStr(printer_info.Application1) + " " + CStr(printer_info.Ink1) + " " + CStr(Head(0).Drops))
                    vStreamWriter.WriteLine(Now() + "      H2 (" + CStr(Head(1).Status) + ") " + CStr(printer_info.Application2) + " " + CStr(printer_info.Ink2) + " " + CStr(Head(1).Drops))
                    vStreamWriter.WriteLine(Now() + "      H3 (" + CStr(Head(2).Status) + ") " + CStr(printer_info.Application3) + " " + CStr(printer_info.Ink3) + " " + CStr(Head(2).Drops))
                    vStreamWriter.WriteLine(Now() + "      H4 (" + CStr(Head(3).Status) + ") " + CStr(printer_info.Application4) + " " + CStr(printer_info.Ink4) + " " + CStr(Head(3).Drops))
                    vStreamWriter.WriteLine("**********************************************************")
                Case Type_log.LOG_PRINT_START
                    vStreamWriter.WriteLine(Now() + " Print job start (" + strPrintFile + ")")
                Case Type_log.LOG_PRINT_END
                    vStreamWriter.WriteLine(Now() + " Print job end!")
                Case Type_log.LOG_SERVICE
                    vStreamWriter.WriteLine(Now() + " Service (" + CStr(Head(0).DropPurge) + " - " + CStr(Head(1).DropPurge) + " - " + CStr(Head(2).DropPurge) + " - " + CStr(Head(3).DropPurge) + ")")
                Case Type_log.LOG_CHANGE_HEADS
                    vStreamWriter.WriteLine(Now() + " Change Heads !")
                Case Type_log.LOG_CHANGE_PARAMETER
                    vStreamWriter.WriteLine(Now() + " Change parameter !")
            End Select

            vStreamWriter.Flush()
            vStreamWriter.Close()
            vFileStream.Close()

        End If

    End Sub

    ''' <summary>
    ''' Runs on a WMI thread for every system device change. Arrival and removal trigger a rescan,
    ''' other types are ignored, and any exception, including one from the rescan, is swallowed
    ''' here.
    ''' </summary>
    Private Sub Win32_DeviceChangeEvent(ByVal sender As Object, ByVal e As EventArrivedEventArgs)
        ' Determine the event type:
        '  1 - configuration changed
        '  2 - device arrival
        '  3 - device removal
        '  4 - docking
        Dim i As Integer
        Try
            ' CStr plus TryParse turns the boxed EventType into an Integer. A value that does not
            ' parse leads to no action.
            If Integer.TryParse(CStr(e.NewEvent.Properties("EventType").Value), i) = True Then
                Select Case i
                    Case 1
                    Case 4
                    Case 2 : DeviceArrival()
                    Case 3 : DeviceRemoval()
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Startup scan. DeviceConnected also sets MiniFBConnect, which lets ThreadDLLTask start
    ''' initializing the printer.
    ''' </summary>
    Private Sub CheckDevice()
        If DeviceConnected() Then DeviceAlreadyConnected = True
    End Sub
    ''' <summary>
    ''' Rescans only while the latch is clear. Once the device is found, arrivals of other devices
    ''' cause no scan.
    ''' </summary>
    Private Sub DeviceArrival()
        If Not DeviceAlreadyConnected Then
            If DeviceConnected() Then DeviceAlreadyConnected = True
        End If
    End Sub
    ''' <summary>
    ''' Rescans only while the latch is set. If the device is still listed, the removal was of some
    ''' other device and nothing changes.
    ''' </summary>
    Private Sub DeviceRemoval()
        If DeviceAlreadyConnected Then
            If Not DeviceConnected() Then DeviceAlreadyConnected = False
        End If
    End Sub
    Private Function DeviceConnected() As Boolean
        Dim DeviceFound As Boolean
        Dim HardwareIds As String()
        Try
            DeviceFound = False
            'Espongo query per ricerca delle periferiche USB nello spacename root\CIMV2
            Using objSearcher As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_PnPEntity")
                'Controllo se il device è connesso richiamando l'oggetto relativo alla query asseganta all'interno dell'oggetto searcher, inizialmente è posto False
                'scorro la lista di periferiche connesse 
                For Each objItem As ManagementObject In objSearcher.Get()
                    'Alla prima periferica connessa controllo se HardwareID non è null 
                    If Not objItem("HardwareID") Is Nothing Then
                        'E scorro la lista di periferiche connesse con ID che coincide con quello seguente
                        HardwareIds = DirectCast(objItem("HardwareID"), String())
                        For Each Id As String In HardwareIds
                            'If the MiniFB is connected do action...
                            If Id.Contains("VID_221A&PID_0100") Then
                                DeviceFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If DeviceFound Then Exit For
                Next
            End Using
            MiniFBConnect = DeviceFound
            If Not MiniFBConnect Then
                ' stato sconosciuto stabilito alla disconessione
                Printer_on = False
                read_param = False
                ToDoPrn = Comandi.CMD_INIT_DEVICE
            End If
            Return DeviceFound
        Catch ex As ManagementException
            ' operation not supported
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Handles a file passed on the command line by copying it into the auto-print folder, where
    ''' the folder watcher picks it up if auto print is on. The stored argument is then cleared so
    ''' the next start does not repeat it. A missing value reads as Nothing, which VB compares equal
    ''' to an empty string, so nothing happens.
    ''' </summary>
    Private Sub ThreadPrintAssociateFile()
        Dim strFile As String
        Dim reg_key As RegistryKey
        reg_key = Registry.CurrentUser.OpenSubKey("SOFTWARE\MiniFB_ctrl", True)
        strFile = reg_key.GetValue("CommandLineArgs", Nothing)
        If strFile <> "" Then
            'read directory from registry
            auto_folder = reg_key.GetValue("ActiveDir", Nothing)
            If auto_folder = "" Then
                'If the directory is empty (never use autoprint folders selection) 
                MsgBox("No autoprint folder selected")
                reg_key.Close()
                Exit Sub
            End If
            ' The watcher's print checks the heads, so the copy waits for the printer's first status.
            Do Until Printer_on And Not read_param
                Thread.Sleep(500)
            Loop
            ' The copy is named after the current millisecond, 0 to 999, for example 427.prn, and
            ' overwrites any file of that name.
            My.Computer.FileSystem.CopyFile(strFile, auto_folder & "\" & VB.Now().Millisecond & ".prn", True)
            ' Cleared only after the copy has been made.
            reg_key.SetValue("CommandLineArgs", "")
            reg_key.Flush()
        End If
        reg_key.Close()
    End Sub

    ''' <summary>
    ''' Four-part version string, the same form that GetDataFromReg stores as Versione.
    ''' </summary>
    Friend Function GetVersion() As String
        Return My.Application.Info.Version.ToString()
    End Function

    End Module
