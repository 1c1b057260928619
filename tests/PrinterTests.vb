''' <summary>
''' dll_interface's printer jobs and the rules of the parameter
''' block, through the printer stand-in (stubs/cypress_dll). Each test gets a printer of its own: a
''' fresh state folder that MINIFB_STATE_DIR names, removed afterwards.
''' </summary>
Public Class PrinterTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new class instance for each test, so the Guid gives each test its own
    ''' folder. The environment variable is process-wide, which is why the assembly turns off
    ''' parallel test runs.
    ''' </summary>
    Private ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "minifb_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' The variable has to be set before any call into the dll, so that every printer call in
        ' the test uses this folder.
        Environment.SetEnvironmentVariable("MINIFB_STATE_DIR", Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("MINIFB_STATE_DIR", Nothing)
        ' ChkFwRespondingAnswersOnlyWithAPrinter deletes the folder itself, so the Exists check
        ' keeps Dispose from throwing.
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
    End Sub

#Region "Helpers"
    Private Shared Function Fresh() As all_parameter
        Dim p As all_parameter
        InitStructure(p)
        Return p
    End Function

    Private Shared Sub Write(p As all_parameter)
        ' SetParameterInFB returns 1S on success, and every test that writes the block depends on
        ' this check.
        Assert.Equal(1S, SetParameterInFB(0, p))
    End Sub

    ''' <summary>
    ''' The printer's block in a fresh structure. A block that fails to unpack opens a message box,
    ''' which would hang the run, so the tests check the words they wrote before reading.
    ''' </summary>
    Private Shared Function Read() As all_parameter
        Dim q As all_parameter = Fresh()
        Assert.Equal(1S, GetParameterFromFB(0, q))
        Return q
    End Function

    ''' <summary>The whole structure as text, to compare every field at once.</summary>
    Private Shared Function AsXml(p As all_parameter) As String
        Dim w As New StringWriter()
        ' XmlSerializer writes out the public fields and the array elements, so comparing the two
        ' strings checks the whole structure in one assert.
        Call New System.Xml.Serialization.XmlSerializer(GetType(all_parameter)).Serialize(w, p)
        Return w.ToString()
    End Function

    Private Function Memory(name As String) As Byte()
        Return File.ReadAllBytes(IO.Path.Combine(Dir, name))
    End Function

    ''' <summary>The 32-bit word at a byte offset of the parameter block as the printer holds it.</summary>
    Private Function Word(offset As Integer) As UInt32
        ' BitConverter reads the four bytes in the machine's byte order. The offset is counted in
        ' bytes, so consecutive words sit 4 apart.
        Return BitConverter.ToUInt32(Memory("param.bin"), offset)
    End Function

#End Region

#Region "Parameter block"
    <Fact>
    Public Sub ParameterBlockComesBackEqual()
        Dim p As all_parameter = Fresh()
        With p.printer
            .status_printer = 3 : .FWversion = &H30323236 : .Parversion = &H30313035 : .printer_number = 4711
            .DT(3) = 12 : .DT_def(0) = 7 : .Errore_passo = 300 : .Customer = 42 : .Offset_z = 900 : .Zsubth = 25
            .Option2 = 6 : .Cnt_prints = 123456 : .Cnt_step = 654321 : .Printer_code = 75 : .FPGA_Type = 100
        End With
        p.head(3).Head_type = 9
        p.motor(2).position_max = 70000 : p.motor(2).motor_error = 2
        ' Values such as 1000000 and 65536 do not fit in 16 bits, so a field cut down to 16 bits
        ' on the way through would show up as a mismatch.
        p.drops(3).warning_number = 1000000
        p.X_head_distance = 555
        p.position_encoder_test(4) = 44
        p.CB.encoder.Rit_Z = 13 : p.CB.SDRAM.Last_Data_AddressT4 = 65536
        p.CB.HP(3).HeadStatus = &HF0 : p.CB.HP(3).MaxFreqPrn = 12000
        p.CB.purge_pattern(21) = 21 : p.CB.purge_drops_during_print(3) = 33
        Write(p)
        Assert.Equal(AsXml(p), AsXml(Read()))
    End Sub

    <Fact>
    Public Sub NegativeCorrectionsAreFoldedInTheBlockAndComeBack()
        Dim p As all_parameter = Fresh()
        With p.printer
            .DT(0) = -6 : .DT(3) = -128 : .Errore_passo = -6 : .Errore_passo_def = Short.MinValue : .Zsubth = -300 : .Offset_x = -5
        End With
        Write(p)
        ' DT in 8 bits, the step error and the Z threshold in 16, the offsets in all 32.
        Assert.Equal(250UI, Word(16))
        ' Each expected word is 2^bits plus the negative value: -6 in 8 bits gives 250, -128 gives
        ' 128, -6 in 16 bits gives 65530, Short.MinValue gives 32768, -300 gives 65236, and -5 in
        ' 32 bits gives &HFFFFFFFB.
        Assert.Equal(128UI, Word(28))
        Assert.Equal(65530UI, Word(32))
        Assert.Equal(32768UI, Word(52))
        Assert.Equal(65236UI, Word(2128))
        Assert.Equal(&HFFFFFFFBUI, Word(2116))
        Dim q As all_parameter = Read()
        ' Read unfolds each field with its own width. DT(1) and DT(2) were never set and stay 0.
        Assert.Equal(New Short() {-6, 0, 0, -128}, q.printer.DT)
        Assert.Equal(-6S, q.printer.Errore_passo)
        Assert.Equal(Short.MinValue, q.printer.Errore_passo_def)
        Assert.Equal(-300S, q.printer.Zsubth)
        Assert.Equal(-5S, q.printer.Offset_x)
    End Sub

    <Fact>
    Public Sub ApplicationAndInkListsAlwaysTake256Words()
        Dim p As all_parameter = Fresh()
        With p.printer
            .N_Applications = 3 : .Applications_list(0) = 11 : .Applications_list(2) = 13
            ' Only the first N_Applications entries are written, so entry 5 reads 0 both in the
            ' block and after Read.
            .Applications_list(5) = 99 ' beyond N_Applications: not written
            .N_inks = 256 : .Inks_list(0) = 21 : .Inks_list(255) = 22
            .Offset_x = 17
        End With
        Write(p)
        Assert.Equal(3UI, Word(60))
        Assert.Equal(13UI, Word(64 + 2 * 4))
        Assert.Equal(0UI, Word(64 + 5 * 4))
        ' The application list always takes 256 words starting at byte 64, so N_inks sits at 64 +
        ' 1024 = 1088 whether N_Applications is 3 or anything else. The inks then fill 1092 to
        ' 2115, and Offset_x lands at 2116.
        Assert.Equal(256UI, Word(1088))
        Assert.Equal(22UI, Word(1092 + 255 * 4))
        Assert.Equal(17UI, Word(2116))
        Dim q As all_parameter = Read()
        Assert.Equal(3US, q.printer.N_Applications)
        Assert.Equal(11US, q.printer.Applications_list(0))
        Assert.Equal(13US, q.printer.Applications_list(2))
        Assert.Equal(0US, q.printer.Applications_list(5))
        Assert.Equal(256US, q.printer.N_inks)
        Assert.Equal(22US, q.printer.Inks_list(255))
        Assert.Equal(17S, q.printer.Offset_x)
    End Sub

    <Fact>
    Public Sub ConversionFactorTakesEightBytesLowWordFirst()
        Dim p As all_parameter = Fresh()
        p.motor(0).sg_threshold = 77
        Write(p)
        ' Motor m starts at byte 2304 + 124 m; its factor takes bytes 92 to 99, sg_threshold follows.
        Dim block As Byte() = Memory("param.bin")
        For m = 0 To 2
            ' ToUInt64 reads the low word from bytes 92 to 95 and the high word from bytes 96 to
            ' 99. For motor 1, for example, the factor starts at 2304 + 124 + 92 = 2520.
            Assert.Equal(p.motor(m).conversion_factor_mm2step, BitConverter.ToUInt64(block, 2304 + 124 * m + 92))
        Next
        ' The factor ends at byte 92 + 8 = 100, so motor 0's sg_threshold is at 2304 + 100 = 2404.
        Assert.Equal(77UI, Word(2304 + 100))
        Dim q As all_parameter = Fresh()
        For m = 0 To 2
            ' The factors are zeroed first so that equal values afterwards can only have come from
            ' the block, not from InitStructure.
            q.motor(m).conversion_factor_mm2step = 0
        Next
        Assert.Equal(1S, GetParameterFromFB(0, q))
        For m = 0 To 2
            Assert.Equal(p.motor(m).conversion_factor_mm2step, q.motor(m).conversion_factor_mm2step)
        Next
        Assert.Equal(77US, q.motor(0).sg_threshold)
        ' The factors are the MM2STEP values scaled by 10^12.
        Assert.Equal(MM2STEP_X, q.motor(0).conversion_factor_mm2step / 10 ^ 12, 6)
        Assert.Equal(MM2STEP_Z, q.motor(2).conversion_factor_mm2step / 10 ^ 12, 6)
    End Sub
#End Region

#Region "Logo and dictionary"
    <Fact>
    Public Sub LogoAndDictionaryAreFlashed()
        Dim p As all_parameter = Fresh()
        p.config.logo_raw = New Byte() {66, 77, 0, 250}
        Assert.Equal(1, FlashLogo(0, p))
        ' The logo bytes are stored exactly as given, with no header or padding added.
        Assert.Equal(p.config.logo_raw, Memory("logo.bin"))

        With p.config.dictionary(0)
            .rows(0).title = Text.Encoding.ASCII.GetBytes("Ink low")
            .rows(0).text = Text.Encoding.ASCII.GetBytes("Change T1")
            .rows(1).be1 = 7
            .rows(41).sp = 9
        End With
        Assert.Equal(1, FlashDictionary(0, 0, p))
        ' 42 rows of 160 bytes: title 24, text 96, version 6, MachineName 11, number 6, b1..b4 3 each, be1..be4, sp.
        Dim d As Byte() = Memory("dictionary.bin")
        ' The field sizes add up to the row length: 24 + 96 + 6 + 11 + 6 + 12 = 155, then be1 to
        ' be4 take bytes 155 to 158 and sp takes byte 159. That places row 1's be1 at 160 + 155
        ' and row 41's sp at 41 * 160 + 159.
        Assert.Equal(42 * 160, d.Length)
        Assert.Equal("Ink low", Text.Encoding.ASCII.GetString(d, 0, 7))
        ' A title shorter than its 24 bytes is followed by zero bytes.
        Assert.Equal(0, d(7))
        Assert.Equal("Change T1", Text.Encoding.ASCII.GetString(d, 24, 9))
        Assert.Equal(7, d(160 + 155))
        Assert.Equal(9, d(41 * 160 + 159))
    End Sub
#End Region

#Region "FPGA"
    <Fact>
    Public Sub FpgaInfoDecodesVersionsAndReportsAnUnprogrammedFpga()
        Dim p As all_parameter = Fresh()
        p.FPGA.fw_mb = "02.26" : p.FPGA.dna = 5
        ' A new printer: no firmware, result -209.
        Assert.Equal(1S, ReadFPGAInfo(0, p))
        ' The call overwrites fw_mb and dna, which were set above, so none of the fields keep a
        ' value from before the read.
        Assert.Equal({"0", "0", "0", "0"}, {p.FPGA.fw_mb, p.FPGA.fw_mcb, p.FPGA.fw_cb, p.FPGA.fw_par})
        Assert.Equal(0UL, p.FPGA.dna)
        Assert.Equal(0US, p.FPGA.printer_code)

        p.printer.FWversion = &H30323236 : p.printer.Parversion = &H30313035 : p.printer.Printer_code = 75
        Write(p)
        ' The MCB and CB versions come from these text files as written, and the dna is parsed
        ' from hex text that carries a 0x prefix.
        File.WriteAllText(IO.Path.Combine(Dir, "mcb_version.txt"), "102")
        File.WriteAllText(IO.Path.Combine(Dir, "cb_version.txt"), "01.03")
        File.WriteAllText(IO.Path.Combine(Dir, "dna.txt"), "0x0123456789ABCDEF")
        Assert.Equal(1S, ReadFPGAInfo(0, p))
        Assert.Equal("02.26", p.FPGA.fw_mb)
        ' FWversion and Parversion are taken from the parameter block written above and come back
        ' as the dotted strings "02.26" and "01.05".
        Assert.Equal("01.05", p.FPGA.fw_par)
        Assert.Equal("01.03", p.FPGA.fw_cb)
        Assert.Equal("102", p.FPGA.fw_mcb)
        Assert.Equal(&H123456789ABCDEFUL, p.FPGA.dna)
        Assert.Equal(75US, p.FPGA.printer_code)
    End Sub
#End Region

#Region "Cartridge and error logs"
    <Fact>
    Public Sub CartridgeLogIsWrittenReadAndItsCountCapped()
        Dim db() As database_cartriage_str = Nothing
        InitDatabase(db)
        db(0) = New database_cartriage_str With {.header = 1, .k1 = 2, .k2 = 3, .k3 = 4, .drops = 123456789}
        db(339).drops = 9
        Assert.Equal(1S, WriteDatabaseCartriage(0, db, 2S))
        Dim back() As database_cartriage_str = Nothing
        InitDatabase(back)
        Dim n As Short
        Assert.Equal(1S, ReadDatabaseCartriage(0, back, n))
        Assert.Equal(2S, n)
        ' back equals db in full, db(339) included, even though the count written was 2.
        Assert.Equal(db, back)

        Assert.Equal(1S, WriteDatabaseCartriage(0, db, 341S))
        Assert.Equal(1S, ReadDatabaseCartriage(0, back, n))
        ' Asking for 341 entries, one more than the array holds, is read back as 340.
        Assert.Equal(340S, n)
    End Sub

    <Fact>
    Public Sub ErrorLogIsReadAndItsCountCapped()
        ' After the count, the arguments come in groups of four per entry: the printer code, then
        ' motorX, motorY and motorZ.
        PutErrorLog(Dir, 2, &HA02000E8UI, 1, 0, 0, &HF0000000UI, 0, 2, 3)
        Dim db() As database_error_str = Nothing
        InitErrorDatabase(db)
        Dim n As UShort
        Assert.Equal(1S, ReadDatabaseError(0, db, n))
        Assert.Equal(2US, n)
        Assert.Equal(New database_error_str With {.printer = &HA02000E8UI, .motorX = 1}, db(0))
        Assert.Equal(New database_error_str With {.printer = &HF0000000UI, .motorY = 2, .motorZ = 3}, db(1))

        PutErrorLog(Dir, 600)
        Assert.Equal(1S, ReadDatabaseError(0, db, n))
        ' 600 entries are written, but the count read back is capped at 500.
        Assert.Equal(500US, n)
    End Sub

    <Fact>
    Public Sub ReadErrorCountsPrinterAndMotorErrors()
        PutErrorLog(Dir, 3, &HA02000E8UI, 1, 0, 0, &HF0000000UI, 0, 2, 0, 5, 3, 0, 0)
        Dim printerN As UInt32
        Dim motorN(2) As UInt32
        Assert.Equal(1S, ReadError(0, printerN, motorN))
        Assert.Equal(3UI, printerN)
        ' Each motor total counts the entries with a non-zero value for that axis, not the sum of
        ' the values. X has 1 and 3, which gives 2, not 4.
        Assert.Equal(New UInt32() {2, 1, 0}, motorN)
    End Sub
#End Region

#Region "Firmware check"
    <Fact>
    Public Sub ChkFwRespondingAnswersOnlyWithAPrinter()
        Dim t As Threading.Thread = Nothing
        Assert.True(ChkFwResponding(t))
        ' Removing the state folder leaves no printer to answer, and Dispose allows for the
        ' missing folder.
        Directory.Delete(Dir, True)
        Assert.False(ChkFwResponding(t))
    End Sub
#End Region
End Class
