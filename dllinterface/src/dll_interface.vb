' Wraps a native printer-control DLL. It declares the DLL's entry points and converts between
' managed structures and the flat little-endian byte buffers the DLL reads and writes. Each Get or
' Read helper allocates unmanaged memory, calls the DLL, unpacks the buffer field by field with
' the Leggi readers, which advance a shared offset, and then frees the memory. The Set, Write and
' Flash helpers pack data the other way with the Scrivi writers, in the same field order, before
' the call. InitStructure, InitDatabase and InitErrorDatabase must run first, because the packers
' index fixed-size arrays that only those routines allocate. ChkFwResponding runs a status query
' on a background thread and waits a few seconds for it to set the module-level risposto flag.
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' A public module, so every member is reachable without qualification. risposto and the MM2STEP
''' values each exist once per process and are shared by all callers and threads.
''' </summary>
Public Module dll_interface
#Region "ENUM"

    ''' <summary>
    ''' The values combine three bits: 1 blue, 2 green and 4 red. So CYAN 3 is 1+2, MAGENTA 5 is
    ''' 1+4, YELLOW 6 is 2+4, and WHITE 7 sets all three.
    ''' </summary>
    Public Enum COLOR_LED
        BLACK = 0
        BLUE = 1
        GREEN = 2
        CYAN = 3
        RED = 4
        MAGENTA = 5
        YELLOW = 6
        WHITE = 7
    End Enum

    Public Enum HEAD_MODUL_NUMBER
        T1 = 1
        T2 = 2
        T3 = 3
        T4 = 4
        MODULO = 5
        BUZZER = 6
    End Enum

    ''' <summary>
    ''' Scenario numbers the DLL reports for a print job. In SCENARIO_MODULATION the strips are
    ''' modulated and sent.
    ''' </summary>
    Public Enum ScenarioType
        SCENARIO_MODULATION = 2
    End Enum
#End Region
#Region "SW_internal_structure"
    ''' <summary>
    ''' The fields up to CB follow the order in which GetParameterFromFB and SetParameterInFB walk
    ''' the 3192-byte DLL block. FPGA is filled separately by ReadFPGAInfo, and config is sent by
    ''' FlashLogo and FlashDictionary. All arrays stay Nothing until InitStructure sizes them.
    ''' Serializable lets the whole structure be saved and restored with a .NET binary formatter.
    ''' </summary>
    <Serializable()>
    Public Structure all_parameter
        Dim printer As printer_info_str
        ''' <summary>
        ''' Four entries after InitStructure. The read loop always unpacks four, but the write loop
        ''' uses Length, so any other length shifts every later field in the block.
        ''' </summary>
        Dim head() As head_info_str
        ''' <summary>
        ''' Three axes, each taking 124 bytes in the block.
        ''' </summary>
        Dim motor() As axi_str
        ''' <summary>
        ''' Four counter sets of 12 bytes each.
        ''' </summary>
        Dim drops() As drops_str
        Dim positionxz As UInt32  'sensor with only NA(normally open)
        Dim speedpurge As UInt16
        Dim width_carriage As UInt32
        Dim overtravel_carriage As UInt32 'to control stall
        Dim below_zero_capping As UInt16
        Dim Delta_z_step As UInt32
        Dim X_head_distance As UInt32
        ''' <summary>
        ''' Five values, each stored in 4 bytes.
        ''' </summary>
        Dim position_encoder_test() As UInt16
        Dim CB As CB_info_str
        Dim FPGA As FPGA_info
        Dim config As config_info
    End Structure

    ''' <summary>
    ''' Packed first in the block: 15 four-byte fields, then a count and 256 four-byte application
    ''' slots, then a count and 256 ink slots, then 11 four-byte fields. That is 60 + 1028 + 1028 +
    ''' 44 = 2160 bytes.
    ''' </summary>
    <Serializable()>
    Public Structure printer_info_str
        Dim status_printer As UInt32
        Dim FWversion As UInt32
        Dim Parversion As UInt32
        Dim printer_number As UInt16
        ''' <summary>
        ''' Stored as 8-bit two's complement in the block, so each value must lie in -128..127 to
        ''' survive a round trip: -6 is written as 250 and read back as -6.
        ''' </summary>
        Dim DT() As Int16
        ''' <summary>
        ''' Stored as 16-bit two's complement, so the value must lie in -32768..32767.
        ''' </summary>
        Dim Errore_passo As Int16
        Dim DT_def() As Int16
        Dim Errore_passo_def As Int16
        Dim Customer As UInt16
        Dim N_Applications As UInt16
        ''' <summary>
        ''' 256 slots. Only the first N_Applications are meaningful, and SetParameterInFB writes
        ''' zeros to the rest.
        ''' </summary>
        Dim Applications_list() As UInt16
        Dim N_inks As UInt16
        Dim Inks_list() As UInt16
        ''' <summary>
        ''' The three offsets are written as full 32-bit two's complement and read back with CShort,
        ''' not through the 16-bit fold that Zsubth uses.
        ''' </summary>
        Dim Offset_x As Int16
        Dim Offset_y As Int16
        Dim Offset_z As Int16
        ''' <summary>
        ''' Stored as 16-bit two's complement, like Errore_passo.
        ''' </summary>
        Dim Zsubth As Int16
        Dim Option1 As UInt16
        Dim Option2 As UInt16
        Dim Cnt_prints As UInt32
        Dim Cnt_step As UInt32
        Dim Printer_code As UInt16
        Dim num_heads_installed As UInt16
        Dim FPGA_Type As UInt16
    End Structure

    ''' <summary>
    ''' Nine values per head, each taking 4 bytes: 36 bytes per head, 144 bytes for all four.
    ''' </summary>
    <Serializable()>
    Public Structure head_info_str
        Dim Application As UInt16
        Dim Ink As UInt16
        Dim FillD As UInt16
        Dim FillEnd As UInt16
        Dim Batch As UInt16
        Dim CartNo As UInt16
        Dim Purge_time As UInt16
        Dim Service_time As UInt16
        Dim Head_type As UInt16
    End Structure

    ''' <summary>
    ''' In the block this is 23 four-byte values, then the 8-byte conversion factor, then six more
    ''' four-byte values: 124 bytes per axis. Every UInt16 field must receive a raw value of at most
    ''' 65535 when read.
    ''' </summary>
    <Serializable()>
    Public Structure axi_str
        Dim position_max As UInt32
        Dim position_min As UInt32
        Dim position_capping As UInt32
        Dim position_change_head As UInt32
        Dim position_wiper_start As UInt32
        Dim position_wiper_end As UInt32
        Dim position_safety As UInt32
        Dim position_purge As UInt32
        Dim position_after_print As UInt32
        Dim position_mot_zero_media As UInt32
        Dim ramp_std As UInt16
        Dim ramp_emc As UInt16
        Dim ramp_setup As UInt16
        Dim resolution As UInt16
        Dim current_std As UInt16
        Dim current_setup As UInt16
        Dim Freq_max_std As UInt32
        Dim Freq_max_setup As UInt32
        Dim Freq_min_std As UInt32
        Dim Freq_min_setup As UInt32
        Dim sensor_zero_conf As UInt16
        Dim sensor_overtravel_conf As UInt16
        Dim status As UInt16
        ''' <summary>
        ''' Fixed point scaled by 10^12. InitStructure stores MM2STEP_X × 10^12, about 1.0667e15, so
        ''' dividing by 10^12 gives back steps per millimetre.
        ''' </summary>
        Dim conversion_factor_mm2step As UInt64
        Dim sg_threshold As UInt16
        Dim sg_limit_high As UInt16
        Dim sg_limit_low As UInt16
        Dim sg_value As UInt16
        Dim sg_value_read As UInt16
        Dim motor_error As UInt16
    End Structure

    ''' <summary>
    ''' Three four-byte counters per head, 12 bytes.
    ''' </summary>
    <Serializable()>
    Public Structure drops_str
        Dim count_number As UInt32
        Dim max_number As UInt32
        Dim warning_number As UInt32
    End Structure

    ''' <summary>
    ''' Thirteen four-byte values, 52 bytes.
    ''' </summary>
    <Serializable()>
    Public Structure encoder_str
        Dim SetUpEncoder As UInt16
        Dim StartT1 As UInt16
        Dim EndT1 As UInt16
        Dim StartT2 As UInt16
        Dim EndT2 As UInt16
        Dim StartT3 As UInt16
        Dim EndT3 As UInt16
        Dim StartT4 As UInt16
        Dim EndT4 As UInt16
        Dim Freqency As UInt16
        Dim Preset As UInt16
        Dim Div_encoder As UInt16
        Dim Rit_Z As UInt16
    End Structure

    ''' <summary>
    ''' Four four-byte addresses, 16 bytes.
    ''' </summary>
    <Serializable()>
    Public Structure SDRAM_str
        Dim Last_Data_AddressT1 As UInt32
        Dim Last_Data_AddressT2 As UInt32
        Dim Last_Data_AddressT3 As UInt32
        Dim Last_Data_AddressT4 As UInt32
    End Structure

    ''' <summary>
    ''' Eleven four-byte values, 44 bytes per head. Only MaxFreqPrn keeps the full 32 bits; the
    ''' UInt16 fields need raw values of at most 65535.
    ''' </summary>
    <Serializable()>
    Public Structure HP_info_str
        Dim HeadR10X As UInt16
        Dim T_head As UInt16
        Dim T_amb As UInt16
        Dim Vbase As UInt16
        Dim VFire As UInt16
        Dim Vsetpoint As UInt16
        Dim TFire As UInt16
        Dim TPwFire As UInt16
        Dim Pulsewarming As UInt16
        Dim HeadStatus As UInt16
        Dim MaxFreqPrn As UInt32
    End Structure

    ''' <summary>
    ''' Packed last: encoder 52, SDRAM 16, four HP records 176, then 4, 22 and 4 purge values (16,
    ''' 88 and 16 bytes). That is 364 bytes, so the layout ends at byte 3136 of the 3192 allocated.
    ''' </summary>
    <Serializable()>
    Public Structure CB_info_str
        Dim encoder As encoder_str
        Dim SDRAM As SDRAM_str
        Dim HP() As HP_info_str
        Dim purge_drops() As UInt16
        Dim purge_pattern() As UInt16
        Dim purge_drops_during_print() As UInt16
    End Structure

    <Serializable()>
    Public Structure FPGA_info
        Dim fw_mb As String
        Dim fw_mcb As String
        Dim fw_cb As String
        Dim fw_par As String
        Dim dna As UInt64
        Dim printer_code As UInt16
    End Structure

    ''' <summary>
    ''' logo_raw is sent byte for byte by FlashLogo. Each dictionary entry is sent by
    ''' FlashDictionary as 160-byte rows.
    ''' </summary>
    <Serializable()>
    Public Structure config_info
        Dim name As String
        Dim description As String
        Dim logo As String
        Dim logo_raw() As Byte
        Dim dictionary() As dictionary_str
    End Structure

    <Serializable()>
    Public Structure dictionary_str
        Dim language As String
        Dim rows() As row_dictionary
        Dim version As Int16
    End Structure

    ''' <summary>
    ''' FlashDictionary packs these arrays into fixed slots of 24, 96, 6, 11 and 6 bytes and four
    ''' slots of 3, followed by the five single bytes: 24+96+6+11+6+12+5 = 160 bytes per row.
    ''' </summary>
    <Serializable()>
    Public Structure row_dictionary
        Dim title() As Byte
        Dim text() As Byte
        Dim version() As Byte
        Dim MachineName() As Byte
        Dim number() As Byte
        Dim b1() As Byte
        Dim b2() As Byte
        Dim b3() As Byte
        Dim b4() As Byte
        Dim be1 As Byte
        Dim be2 As Byte
        Dim be3 As Byte
        Dim be4 As Byte
        Dim sp As Byte
    End Structure

    <Serializable()>
    Public Structure field_RFID_str
        Dim max_drops As UInt32
        Dim n_drops As UInt32
        Dim war_drops As UInt32
        Dim head_v_fire As UInt16
        Dim head_t_fire As UInt16
        Dim head_warm As UInt16
        Dim head_n_purge As UInt16
        Dim max_freq As UInt16
        Dim ink As UInt16
        Dim customer As UInt16
        Dim fill_date As UInt16
        Dim fill_end As UInt16
        Dim batch As UInt16
        Dim cart_number As UInt16
        Dim application As UInt16
        Dim reserved As Byte
        Dim used As Byte
        Dim head_type As UInt16
        Dim purge_time As UInt16
        Dim n_purge_dp As UInt16
        Dim void1 As UInt16
        Dim void2 As UInt16
    End Structure

    ''' <summary>
    ''' Each field takes 4 bytes in the DLL buffer: 20 bytes per record, and 340 records make 6800
    ''' bytes.
    ''' </summary>
    <Serializable()>
    Public Structure database_cartriage_str
        Dim header As UInt16
        Dim k1 As UInt16
        Dim k2 As UInt16
        Dim k3 As UInt16
        Dim drops As UInt32
    End Structure

    ''' <summary>
    ''' Four fields of 4 bytes: 16 bytes per record, and 500 records make 8000 bytes.
    ''' </summary>
    <Serializable()>
    Public Structure database_error_str
        Dim printer As UInt32
        Dim motorX As UInt16
        Dim motorY As UInt16
        Dim motorZ As UInt16
    End Structure

#End Region
#Region "internal_structure_setting"
    ''' <summary>
    ''' MM2STEP_X equals this constant × 1200 / 25.4: 22.57777778 steps per 1/1200 inch × 1200 per
    ''' inch / 25.4 mm per inch ≈ 1066.67 steps per mm. The Y pair works the same way: 41.68205128 ×
    ''' 1200 / 25.4 ≈ 1969.23.
    ''' </summary>
    Private Const CONV_X_1200DPI_TO_STEP As Double = 22.57777778 'Step X to 1/1200 inch
    Private Const CONV_Y_1200DPI_TO_STEP As Double = 41.68205128
    ''' <summary>
    ''' MM2STEP_Z is the reciprocal of this constant: 1 / 0.000054087 ≈ 18488.73.
    ''' </summary>
    Private Const CONV_Z_MM_TO_STEP As Double = 0.000054087

    ''' <summary>
    ''' These are public and writable. InitStructure reads them when it is called, so a change made
    ''' after that call does not reach a structure that is already initialised.
    ''' </summary>
    Public MM2STEP_X As Double = 1066.6666667716536
    Public MM2STEP_Y As Double = 1969.2307691338585
    Public MM2STEP_Z As Double = 18488.731118383344

#End Region
#Region "introductive_operation"

    ''' <summary>
    ''' Builds a null-terminated, one-byte-per-character copy of strP in unmanaged memory, for DLL
    ''' parameters typed IntPtr: "ab" becomes the 3 bytes 'a', 'b', 0. Asc maps each character
    ''' through the current ANSI code page. The caller owns the block and must release it with
    ''' Marshal.FreeHGlobal.
    ''' </summary>
    Public Function String2Pointer(strP As String) As IntPtr
        Dim len As Integer = strP.Length
        Dim pP As IntPtr
        ' The upper bound len gives len+1 elements; the extra last one holds the terminator.
        Dim str(len) As Byte
        Dim k As Integer
        For k = 0 To (len - 1)
            str(k) = Asc(strP.Substring(k, 1))
        Next
        str(len) = 0
        pP = Marshal.AllocHGlobal(len + 1)
        For k = 0 To len
            Marshal.WriteByte(pP, k, str(k))
        Next
        Return pP
    End Function

    ''' <summary>
    ''' Fills a 3192-byte block through ReadInfoPrinterFromDisk and unpacks it into param only when
    ''' the result is positive. Otherwise param is untouched and the result is returned as is. An
    ''' exception from the DLL call returns -1. param must already hold the arrays from
    ''' InitStructure, since fixed indices such as DT(3) or head(3) are written.
    ''' </summary>
    Public Function GetParameterFromFB(H As Short, ByRef param As all_parameter) As Short
        Dim PtrData As IntPtr
        ' The fields unpacked below cover 3136 bytes of this block.
        PtrData = Marshal.AllocHGlobal(3192)
        Dim res As Short, offset As Integer
        Try
            res = ReadInfoPrinterFromDisk(H, PtrData)
        Catch ex As Exception
            Marshal.FreeHGlobal(PtrData)
            GetParameterFromFB = -1
            Exit Function
        End Try
        Try
            If (res > 0) Then
                offset = 0 'Start
                ' offset is passed ByRef, and each reader advances it by 4 (Leggi8ByteUnsigned by
                ' 8). So the order of these statements is the byte layout: moving or removing one
                ' shifts every later field.
                With param.printer
                    .status_printer = Leggi4ByteUnsigned(PtrData, offset)
                    .FWversion = Leggi4ByteUnsigned(PtrData, offset)
                    .Parversion = Leggi4ByteUnsigned(PtrData, offset)
                    .printer_number = Leggi4ByteUnsigned(PtrData, offset)
                    ' 8-bit fold: a raw 250 with mask 255 becomes 250 - 256 = -6, while 100 stays
                    ' 100.
                    .DT(0) = NumToSigned(Leggi4Byte(PtrData, offset), &HFF&)
                    .DT(1) = NumToSigned(Leggi4Byte(PtrData, offset), &HFF&)
                    .DT(2) = NumToSigned(Leggi4Byte(PtrData, offset), &HFF&)
                    .DT(3) = NumToSigned(Leggi4Byte(PtrData, offset), &HFF&)
                    ' 16-bit fold: a raw 65530 becomes -6.
                    .Errore_passo = NumToSigned(Leggi4Byte(PtrData, offset), &HFFFF&)
                    .DT_def(0) = NumToSigned(Leggi4Byte(PtrData, offset), &HFF&)
                    .DT_def(1) = NumToSigned(Leggi4Byte(PtrData, offset), &HFF&)
                    .DT_def(2) = NumToSigned(Leggi4Byte(PtrData, offset), &HFF&)
                    .DT_def(3) = NumToSigned(Leggi4Byte(PtrData, offset), &HFF&)
                    .Errore_passo_def = NumToSigned(Leggi4Byte(PtrData, offset), &HFFFF&)
                    .Customer = Leggi4ByteUnsigned(PtrData, offset)
                    .N_Applications = Leggi4ByteUnsigned(PtrData, offset)
                    .N_Applications = .N_Applications And &HFFFF& 'estracto il vero numero di applicazioni
                    ' With N_Applications = 3, entries 0..2 are read (12 bytes) and the skip below
                    ' adds 253 × 4 = 1012, so the list always occupies 1024 bytes. With 0 the loop
                    ' does not run and all 1024 bytes are skipped. The count must not exceed 256,
                    ' the size of Applications_list.
                    For it = 0 To .N_Applications - 1 'Tolgo il 255
                        .Applications_list(it) = Leggi4ByteUnsigned(PtrData, offset)
                    Next
                    offset = offset + (256 - .N_Applications) * 4
                    .N_inks = Leggi4ByteUnsigned(PtrData, offset)
                    .N_inks = .N_inks And &HFFFF& 'estracto il vero numero di inchiostri
                    For it = 0 To .N_inks - 1 'Tolgo il 255
                        .Inks_list(it) = Leggi4ByteUnsigned(PtrData, offset)
                    Next
                    offset = offset + (256 - .N_inks) * 4
                    ' The full 32-bit signed value must fit in -32768..32767, or CShort throws and
                    ' the Catch below returns -1.
                    .Offset_x = CShort(Leggi4Byte(PtrData, offset))
                    .Offset_y = CShort(Leggi4Byte(PtrData, offset))
                    .Offset_z = CShort(Leggi4Byte(PtrData, offset))
                    .Zsubth = NumToSigned(Leggi4Byte(PtrData, offset), &HFFFF&)
                    .Option1 = Leggi4ByteUnsigned(PtrData, offset)
                    .Option2 = Leggi4ByteUnsigned(PtrData, offset)
                    .Cnt_prints = Leggi4ByteUnsigned(PtrData, offset)
                    .Cnt_step = Leggi4ByteUnsigned(PtrData, offset)
                    .Printer_code = Leggi4ByteUnsigned(PtrData, offset)
                    .num_heads_installed = Leggi4ByteUnsigned(PtrData, offset)
                    .FPGA_Type = Leggi4ByteUnsigned(PtrData, offset)
                End With
                ' Always four heads here, matching the four entries InitStructure allocates.
                For m = 0 To 3 'scrive ogni ogni testa
                    With param.head(m)
                        .Application = Leggi4ByteUnsigned(PtrData, offset)
                        .Ink = Leggi4ByteUnsigned(PtrData, offset)
                        .FillD = Leggi4ByteUnsigned(PtrData, offset)
                        .FillEnd = Leggi4ByteUnsigned(PtrData, offset)
                        .Batch = Leggi4ByteUnsigned(PtrData, offset)
                        .CartNo = Leggi4ByteUnsigned(PtrData, offset)
                        .Purge_time = Leggi4ByteUnsigned(PtrData, offset)
                        .Service_time = Leggi4ByteUnsigned(PtrData, offset)
                        .Head_type = Leggi4ByteUnsigned(PtrData, offset)
                    End With
                Next
                For m = 0 To 2 'y x z
                    With param.motor(m)
                        .position_max = Leggi4ByteUnsigned(PtrData, offset)
                        .position_min = Leggi4ByteUnsigned(PtrData, offset)
                        .position_capping = Leggi4ByteUnsigned(PtrData, offset)
                        .position_change_head = Leggi4ByteUnsigned(PtrData, offset)
                        .position_wiper_start = Leggi4ByteUnsigned(PtrData, offset)
                        .position_wiper_end = Leggi4ByteUnsigned(PtrData, offset)
                        .position_safety = Leggi4ByteUnsigned(PtrData, offset)
                        .position_purge = Leggi4ByteUnsigned(PtrData, offset)
                        .position_after_print = Leggi4ByteUnsigned(PtrData, offset)
                        .position_mot_zero_media = Leggi4ByteUnsigned(PtrData, offset)
                        .ramp_std = Leggi4ByteUnsigned(PtrData, offset)
                        .ramp_emc = Leggi4ByteUnsigned(PtrData, offset)
                        .ramp_setup = Leggi4ByteUnsigned(PtrData, offset)
                        .resolution = Leggi4ByteUnsigned(PtrData, offset)
                        .current_std = Leggi4ByteUnsigned(PtrData, offset)
                        .current_setup = Leggi4ByteUnsigned(PtrData, offset)
                        .Freq_max_std = Leggi4ByteUnsigned(PtrData, offset)
                        .Freq_max_setup = Leggi4ByteUnsigned(PtrData, offset)
                        .Freq_min_std = Leggi4ByteUnsigned(PtrData, offset)
                        .Freq_min_setup = Leggi4ByteUnsigned(PtrData, offset)
                        .sensor_zero_conf = Leggi4ByteUnsigned(PtrData, offset)
                        .sensor_overtravel_conf = Leggi4ByteUnsigned(PtrData, offset)
                        .status = Leggi4ByteUnsigned(PtrData, offset)
                        ' Read as two 4-byte words, low word first, matching Scrivi8ByteUnsigned.
                        .conversion_factor_mm2step = Leggi8ByteUnsigned(PtrData, offset)
                        .sg_threshold = Leggi4ByteUnsigned(PtrData, offset)
                        .sg_limit_high = Leggi4ByteUnsigned(PtrData, offset)
                        .sg_limit_low = Leggi4ByteUnsigned(PtrData, offset)
                        .sg_value = Leggi4ByteUnsigned(PtrData, offset)
                        .sg_value_read = Leggi4ByteUnsigned(PtrData, offset)
                        .motor_error = Leggi4ByteUnsigned(PtrData, offset)
                    End With
                Next
                For drp = 0 To 3 'scrive ogni ogni testa
                    With param.drops(drp)
                        .count_number = Leggi4ByteUnsigned(PtrData, offset)
                        .max_number = Leggi4ByteUnsigned(PtrData, offset)
                        .warning_number = Leggi4ByteUnsigned(PtrData, offset)
                    End With
                Next
                param.positionxz = Leggi4ByteUnsigned(PtrData, offset)
                param.speedpurge = Leggi4ByteUnsigned(PtrData, offset)
                param.width_carriage = Leggi4ByteUnsigned(PtrData, offset)
                param.overtravel_carriage = Leggi4ByteUnsigned(PtrData, offset)
                param.below_zero_capping = Leggi4ByteUnsigned(PtrData, offset)
                param.Delta_z_step = Leggi4ByteUnsigned(PtrData, offset)
                param.X_head_distance = Leggi4ByteUnsigned(PtrData, offset)
                ' Five positions, matching position_encoder_test(4).
                For test_num = 0 To 4
                    param.position_encoder_test(test_num) = Leggi4ByteUnsigned(PtrData, offset)
                Next

                With param.CB

                    With .encoder
                        .SetUpEncoder = Leggi4ByteUnsigned(PtrData, offset)
                        .StartT1 = Leggi4ByteUnsigned(PtrData, offset)
                        .EndT1 = Leggi4ByteUnsigned(PtrData, offset)
                        .StartT2 = Leggi4ByteUnsigned(PtrData, offset)
                        .EndT2 = Leggi4ByteUnsigned(PtrData, offset)
                        .StartT3 = Leggi4ByteUnsigned(PtrData, offset)
                        .EndT3 = Leggi4ByteUnsigned(PtrData, offset)
                        .StartT4 = Leggi4ByteUnsigned(PtrData, offset)
                        .EndT4 = Leggi4ByteUnsigned(PtrData, offset)
                        .Freqency = Leggi4ByteUnsigned(PtrData, offset)
                        .Preset = Leggi4ByteUnsigned(PtrData, offset)
                        .Div_encoder = Leggi4ByteUnsigned(PtrData, offset)
                        .Rit_Z = Leggi4ByteUnsigned(PtrData, offset)
                    End With

                    With .SDRAM
                        .Last_Data_AddressT1 = Leggi4ByteUnsigned(PtrData, offset)
                        .Last_Data_AddressT2 = Leggi4ByteUnsigned(PtrData, offset)
                        .Last_Data_AddressT3 = Leggi4ByteUnsigned(PtrData, offset)
                        .Last_Data_AddressT4 = Leggi4ByteUnsigned(PtrData, offset)
                    End With

                    For i = 0 To 3
                        With .HP(i)
                            .HeadR10X = Leggi4ByteUnsigned(PtrData, offset)
                            .T_head = Leggi4ByteUnsigned(PtrData, offset)
                            .T_amb = Leggi4ByteUnsigned(PtrData, offset)
                            .Vbase = Leggi4ByteUnsigned(PtrData, offset)
                            .VFire = Leggi4ByteUnsigned(PtrData, offset)
                            .Vsetpoint = Leggi4ByteUnsigned(PtrData, offset)
                            .TFire = Leggi4ByteUnsigned(PtrData, offset)
                            .TPwFire = Leggi4ByteUnsigned(PtrData, offset)
                            .Pulsewarming = Leggi4ByteUnsigned(PtrData, offset)
                            .HeadStatus = Leggi4ByteUnsigned(PtrData, offset)
                            .MaxFreqPrn = Leggi4ByteUnsigned(PtrData, offset)
                        End With
                    Next

                    For i = 0 To 3
                        .purge_drops(i) = Leggi4ByteUnsigned(PtrData, offset)
                    Next

                    ' Twenty-two entries, matching purge_pattern(21).
                    For i = 0 To 21
                        .purge_pattern(i) = Leggi4ByteUnsigned(PtrData, offset)
                    Next

                    For i = 0 To 3
                        .purge_drops_during_print(i) = Leggi4ByteUnsigned(PtrData, offset)
                    Next
                End With
            End If
        Catch eX As Exception
            ' An error while unpacking is shown in a message box and returned as -1: param can be
            ' partly updated.
            MsgBox(eX.Message)
            res = -1
        End Try
        ' Freed on both success and unpacking failure. res is then the DLL result or -1.
        Marshal.FreeHGlobal(PtrData)
        GetParameterFromFB = res
    End Function

    ''' <summary>
    ''' Packs param into a 3192-byte block in exactly the order GetParameterFromFB reads, then
    ''' passes it to WriteInfoPrinterToDisk. Returns that call's result, or -1 if the call throws.
    ''' The loops follow each array's Length, so every array must keep its InitStructure size for
    ''' the layout to match the reader.
    ''' </summary>
    Public Function SetParameterInFB(H As Short, param As all_parameter) As Short
        Dim res As Short
        Dim Ptrdata As IntPtr
        Dim offset As Integer
        Ptrdata = Marshal.AllocHGlobal(3192)
        offset = 0 'Start
        With param.printer
            ' Scrivi4Byte takes an Integer, so UInt32 fields such as status_printer or Cnt_prints
            ' must be at most 2147483647 to convert. Negative offsets are written as 32-bit two's
            ' complement; DT, Errore_passo and Zsubth are folded to the 8 or 16 bits that
            ' GetParameterFromFB reads back.
            Scrivi4Byte(Ptrdata, offset, .status_printer)
            Scrivi4Byte(Ptrdata, offset, .FWversion)
            Scrivi4Byte(Ptrdata, offset, .Parversion)
            Scrivi4Byte(Ptrdata, offset, .printer_number)
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.DT(0), &HFF&))
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.DT(1), &HFF&))
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.DT(2), &HFF&))
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.DT(3), &HFF&))
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.Errore_passo, &HFFFF&))
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.DT_def(0), &HFF&))
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.DT_def(1), &HFF&))
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.DT_def(2), &HFF&))
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.DT_def(3), &HFF&))
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.Errore_passo_def, &HFFFF&))
            Scrivi4Byte(Ptrdata, offset, .Customer)
            Scrivi4Byte(Ptrdata, offset, .N_Applications)
            ' With N_Applications = 3 this writes three entries, then the loop below writes zeros
            ' for slots 3..255. That is always 256 slots, 1024 bytes, which is what the reader
            ' skips over.
            For it = 0 To .N_Applications - 1 'Inizializzo tutti anche quelli senza applicazione
                Scrivi4Byte(Ptrdata, offset, .Applications_list(it))
            Next
            For it = .N_Applications To 255 'Inizializzo tutti anche quelli senza applicazione
                Scrivi4Byte(Ptrdata, offset, 0)
            Next
            Scrivi4Byte(Ptrdata, offset, .N_inks)
            For it = 0 To .N_inks - 1 'Inizializzo tutti anche quelli senza inchiostro
                Scrivi4Byte(Ptrdata, offset, .Inks_list(it))
            Next
            For it = .N_inks To 255 'Inizializzo tutti anche quelli senza inchiostro
                Scrivi4Byte(Ptrdata, offset, 0)
            Next
            ' Written as 32-bit two's complement, so -5 becomes FB FF FF FF.
            Scrivi4Byte(Ptrdata, offset, .Offset_x)
            Scrivi4Byte(Ptrdata, offset, .Offset_y)
            Scrivi4Byte(Ptrdata, offset, .Offset_z)
            Scrivi4Byte(Ptrdata, offset, SignedToNum(.Zsubth, &HFFFF&))
            Scrivi4Byte(Ptrdata, offset, .Option1)
            Scrivi4Byte(Ptrdata, offset, .Option2)
            Scrivi4Byte(Ptrdata, offset, .Cnt_prints)
            Scrivi4Byte(Ptrdata, offset, .Cnt_step)
            Scrivi4Byte(Ptrdata, offset, .Printer_code)
            Scrivi4Byte(Ptrdata, offset, .num_heads_installed)
            Scrivi4Byte(Ptrdata, offset, .FPGA_Type)
        End With
        For m = 0 To param.head.Length - 1 'scrive ogni ogni testa
            With param.head(m)
                Scrivi4Byte(Ptrdata, offset, .Application)
                Scrivi4Byte(Ptrdata, offset, .Ink)
                Scrivi4Byte(Ptrdata, offset, .FillD)
                Scrivi4Byte(Ptrdata, offset, .FillEnd)
                Scrivi4Byte(Ptrdata, offset, .Batch)
                Scrivi4Byte(Ptrdata, offset, .CartNo)
                Scrivi4Byte(Ptrdata, offset, .Purge_time)
                Scrivi4Byte(Ptrdata, offset, .Service_time)
                Scrivi4Byte(Ptrdata, offset, .Head_type)
            End With
        Next
        For m = 0 To param.motor.Length - 1 'y x z
            With param.motor(m)
                Scrivi4Byte(Ptrdata, offset, .position_max)
                Scrivi4Byte(Ptrdata, offset, .position_min)
                Scrivi4Byte(Ptrdata, offset, .position_capping)
                Scrivi4Byte(Ptrdata, offset, .position_change_head)
                Scrivi4Byte(Ptrdata, offset, .position_wiper_start)
                Scrivi4Byte(Ptrdata, offset, .position_wiper_end)
                Scrivi4Byte(Ptrdata, offset, .position_safety)
                Scrivi4Byte(Ptrdata, offset, .position_purge)
                Scrivi4Byte(Ptrdata, offset, .position_after_print)
                Scrivi4Byte(Ptrdata, offset, .position_mot_zero_media)
                Scrivi4Byte(Ptrdata, offset, .ramp_std)
                Scrivi4Byte(Ptrdata, offset, .ramp_emc)
                Scrivi4Byte(Ptrdata, offset, .ramp_setup)
                Scrivi4Byte(Ptrdata, offset, .resolution)
                Scrivi4Byte(Ptrdata, offset, .current_std)
                Scrivi4Byte(Ptrdata, offset, .current_setup)
                Scrivi4Byte(Ptrdata, offset, .Freq_max_std)
                Scrivi4Byte(Ptrdata, offset, .Freq_max_setup)
                Scrivi4Byte(Ptrdata, offset, .Freq_min_std)
                Scrivi4Byte(Ptrdata, offset, .Freq_min_setup)
                Scrivi4Byte(Ptrdata, offset, .sensor_zero_conf)
                Scrivi4Byte(Ptrdata, offset, .sensor_overtravel_conf)
                Scrivi4Byte(Ptrdata, offset, .status)
                ' Low word first, then high word, as Leggi8ByteUnsigned expects.
                Scrivi8ByteUnsigned(Ptrdata, offset, .conversion_factor_mm2step)
                Scrivi4Byte(Ptrdata, offset, .sg_threshold)
                Scrivi4Byte(Ptrdata, offset, .sg_limit_high)
                Scrivi4Byte(Ptrdata, offset, .sg_limit_low)
                Scrivi4Byte(Ptrdata, offset, .sg_value)
                Scrivi4Byte(Ptrdata, offset, .sg_value_read)
                Scrivi4Byte(Ptrdata, offset, .motor_error)
            End With
        Next
        For drp = 0 To param.drops.Length - 1 'scrive ogni ogni testa
            With param.drops(drp)
                Scrivi4Byte(Ptrdata, offset, .count_number)
                Scrivi4Byte(Ptrdata, offset, .max_number)
                Scrivi4Byte(Ptrdata, offset, .warning_number)
            End With
        Next
        Scrivi4Byte(Ptrdata, offset, param.positionxz)
        Scrivi4Byte(Ptrdata, offset, param.speedpurge)
        Scrivi4Byte(Ptrdata, offset, param.width_carriage)
        Scrivi4Byte(Ptrdata, offset, param.overtravel_carriage)
        Scrivi4Byte(Ptrdata, offset, param.below_zero_capping)
        Scrivi4Byte(Ptrdata, offset, param.Delta_z_step)
        Scrivi4Byte(Ptrdata, offset, param.X_head_distance)
        For test_num = 0 To param.position_encoder_test.Length - 1
            Scrivi4Byte(Ptrdata, offset, param.position_encoder_test(test_num))
        Next

        With param.CB
            With .encoder
                Scrivi4Byte(Ptrdata, offset, .SetUpEncoder)
                Scrivi4Byte(Ptrdata, offset, .StartT1)
                Scrivi4Byte(Ptrdata, offset, .EndT1)
                Scrivi4Byte(Ptrdata, offset, .StartT2)
                Scrivi4Byte(Ptrdata, offset, .EndT2)
                Scrivi4Byte(Ptrdata, offset, .StartT3)
                Scrivi4Byte(Ptrdata, offset, .EndT3)
                Scrivi4Byte(Ptrdata, offset, .StartT4)
                Scrivi4Byte(Ptrdata, offset, .EndT4)
                Scrivi4Byte(Ptrdata, offset, .Freqency)
                Scrivi4Byte(Ptrdata, offset, .Preset)
                Scrivi4Byte(Ptrdata, offset, .Div_encoder)
                Scrivi4Byte(Ptrdata, offset, .Rit_Z)
            End With
            With .SDRAM
                Scrivi4Byte(Ptrdata, offset, .Last_Data_AddressT1)
                Scrivi4Byte(Ptrdata, offset, .Last_Data_AddressT2)
                Scrivi4Byte(Ptrdata, offset, .Last_Data_AddressT3)
                Scrivi4Byte(Ptrdata, offset, .Last_Data_AddressT4)
            End With
            For i = 0 To .HP.Length - 1
                With .HP(i)
                    Scrivi4Byte(Ptrdata, offset, .HeadR10X)
                    Scrivi4Byte(Ptrdata, offset, .T_head)
                    Scrivi4Byte(Ptrdata, offset, .T_amb)
                    Scrivi4Byte(Ptrdata, offset, .Vbase)
                    Scrivi4Byte(Ptrdata, offset, .VFire)
                    Scrivi4Byte(Ptrdata, offset, .Vsetpoint)
                    Scrivi4Byte(Ptrdata, offset, .TFire)
                    Scrivi4Byte(Ptrdata, offset, .TPwFire)
                    Scrivi4Byte(Ptrdata, offset, .Pulsewarming)
                    Scrivi4Byte(Ptrdata, offset, .HeadStatus)
                    Scrivi4Byte(Ptrdata, offset, .MaxFreqPrn)
                End With
            Next

            For i = 0 To .purge_drops.Length - 1
                Scrivi4Byte(Ptrdata, offset, .purge_drops(i))
            Next

            For i = 0 To .purge_pattern.Length - 1
                Scrivi4Byte(Ptrdata, offset, .purge_pattern(i))
            Next

            For i = 0 To .purge_drops_during_print.Length - 1
                Scrivi4Byte(Ptrdata, offset, .purge_drops_during_print(i))
            Next
        End With
        res = 0
        Try
            res = WriteInfoPrinterToDisk(H, Ptrdata)
        Catch ex As Exception
            ' Freed before the early exit, since the normal free below is skipped.
            Marshal.FreeHGlobal(Ptrdata)
            SetParameterInFB = -1
            Exit Function
        End Try
        Marshal.FreeHGlobal(Ptrdata)
        SetParameterInFB = res
    End Function

    ''' <summary>
    ''' Copies logo_raw into an unmanaged block and passes the pointer and byte count to
    ''' WriteLogoToDisk, returning its result. The bytes go as they are, with nothing added. After
    ''' InitStructure, logo_raw holds a single byte.
    ''' </summary>
    Public Function FlashLogo(H As Short, ByRef param As all_parameter) As Integer
        Dim Ptrdata As IntPtr
        Ptrdata = Marshal.AllocHGlobal(param.config.logo_raw.Length)
        Marshal.Copy(param.config.logo_raw, 0, Ptrdata, param.config.logo_raw.Length)
        FlashLogo = WriteLogoToDisk(H, Ptrdata, param.config.logo_raw.Length)
        Marshal.FreeHGlobal(Ptrdata)
    End Function

    ''' <summary>
    ''' Serialises the rows of dictionary n into 160-byte records and passes the block with the row
    ''' count to WriteDicToDisk, returning its result. n must be a valid index. The 42 rows made by
    ''' InitStructure give 42 × 160 = 6720 bytes.
    ''' </summary>
    Public Function FlashDictionary(H As Short, n As Integer, ByRef param As all_parameter) As Integer
        Dim len As Integer
        ' 160 is the sum of the slot widths used in the loop below.
        len = param.config.dictionary(n).rows.Length * 160 'dimensione della struttura in byte
        'Alloco un blocco di memoria grande abbastanza da contenere la variabile
        Dim Ptrdata As IntPtr
        Ptrdata = Marshal.AllocHGlobal(len)
        ' A zero-filled managed staging array, so Buffer.BlockCopy checks bounds before one
        ' Marshal.Copy moves everything to unmanaged memory.
        Dim dic_bytes(len - 1) As Byte
        Dim offset As Integer

        With param.config.dictionary(n)

            offset = 0
            For i = 0 To .rows.Length - 1

                ' Each array is copied at its own length, but the offset always moves by the slot
                ' width. Shorter arrays leave zero padding, since dic_bytes starts zeroed. Each array
                ' must be no longer than its slot.
                Buffer.BlockCopy(.rows(i).title, 0, dic_bytes, offset, .rows(i).title.Length)
                offset += 24
                Buffer.BlockCopy(.rows(i).text, 0, dic_bytes, offset, .rows(i).text.Length)
                offset += 96
                Buffer.BlockCopy(.rows(i).version, 0, dic_bytes, offset, .rows(i).version.Length)
                offset += 6
                Buffer.BlockCopy(.rows(i).MachineName, 0, dic_bytes, offset, .rows(i).MachineName.Length)
                offset += 11
                Buffer.BlockCopy(.rows(i).number, 0, dic_bytes, offset, .rows(i).number.Length)
                offset += 6
                Buffer.BlockCopy(.rows(i).b1, 0, dic_bytes, offset, .rows(i).b1.Length)
                offset += 3
                Buffer.BlockCopy(.rows(i).b2, 0, dic_bytes, offset, .rows(i).b2.Length)
                offset += 3
                Buffer.BlockCopy(.rows(i).b3, 0, dic_bytes, offset, .rows(i).b3.Length)
                offset += 3
                Buffer.BlockCopy(.rows(i).b4, 0, dic_bytes, offset, .rows(i).b4.Length)
                offset += 3
                dic_bytes(offset) = .rows(i).be1
                offset += 1
                dic_bytes(offset) = .rows(i).be2
                offset += 1
                dic_bytes(offset) = .rows(i).be3
                offset += 1
                dic_bytes(offset) = .rows(i).be4
                offset += 1
                dic_bytes(offset) = .rows(i).sp
                offset += 1
            Next
        End With

        Marshal.Copy(dic_bytes, 0, Ptrdata, len)

        ' The row count is narrowed to Short, so it must stay within 32767.
        FlashDictionary = WriteDicToDisk(H, Ptrdata, CShort(param.config.dictionary(n).rows.Length))
        Marshal.FreeHGlobal(Ptrdata)
    End Function

    ''' <summary>
    ''' Allocates one small buffer per value (4, 2, 4, 4, 8 and 2 bytes), lets GetFPGAInfo fill
    ''' them, and decodes them into para.FPGA. A result of -209 is turned into success: every field
    ''' becomes "0" or 0 and 1 is returned. Any result other than 1 or -209 leaves para.FPGA
    ''' unchanged and is returned.
    ''' </summary>
    Public Function ReadFPGAInfo(H As Short, ByRef para As all_parameter) As Short
        Dim fw_mb, fw_cb, fw_par As IntPtr
        Dim fw_mcb As IntPtr
        Dim dna As IntPtr
        Dim printer_code As IntPtr
        fw_mb = Marshal.AllocHGlobal(4)
        fw_mcb = Marshal.AllocHGlobal(2)
        fw_cb = Marshal.AllocHGlobal(4)
        fw_par = Marshal.AllocHGlobal(4)
        dna = Marshal.AllocHGlobal(8)
        printer_code = Marshal.AllocHGlobal(2)
        Dim res As Short
        res = GetFPGAInfo(H, fw_mb, fw_mcb, fw_cb, fw_par, dna, printer_code)
        With para.FPGA
            If res = -209 Then
                .fw_mb = "0"
                .fw_cb = "0"
                .fw_mcb = "0"
                .fw_par = "0"
                .printer_code = 0
                .dna = 0
                res = 1
            ElseIf (res = 1) Then   'FPGA programmed
                ' Each version reads its four bytes from the highest to the lowest, with a dot
                ' after the second. Bytes 0..3 holding '3','2','1','0' give "01.23". Chr turns
                ' each byte into one character.
                .fw_mb = Chr(Marshal.ReadByte(fw_mb, 3)) & Chr(Marshal.ReadByte(fw_mb, 2)) & "." & Chr(Marshal.ReadByte(fw_mb, 1)) & Chr(Marshal.ReadByte(fw_mb, 0))
                .fw_cb = Chr(Marshal.ReadByte(fw_cb, 3)) & Chr(Marshal.ReadByte(fw_cb, 2)) & "." & Chr(Marshal.ReadByte(fw_cb, 1)) & Chr(Marshal.ReadByte(fw_cb, 0))
                ' ReadInt16 is signed. The And with &HFFFF widens it to Integer in 0..65535, so -1
                ' becomes 65535, and the number is stored as decimal text in the String field.
                .fw_mcb = Marshal.ReadInt16(fw_mcb) And &HFFFF
                .fw_par = Chr(Marshal.ReadByte(fw_par, 3)) & Chr(Marshal.ReadByte(fw_par, 2)) & "." & Chr(Marshal.ReadByte(fw_par, 1)) & Chr(Marshal.ReadByte(fw_par, 0))
                .printer_code = Marshal.ReadInt16(printer_code) And &HFFFF
                .dna = Marshal.ReadInt64(dna)
            End If

        End With
        ' Every buffer is freed, whatever the result.
        For Each p In {fw_mb, fw_mcb, fw_cb, fw_par, dna, printer_code}
            Marshal.FreeHGlobal(p)
        Next

        ReadFPGAInfo = res
    End Function

    ''' <summary>
    ''' Reads 340 records of 20 bytes and a 4-byte address through ReadDatabaseFromDisk. A negative
    ''' result is returned with db and addr untouched. db must hold 340 entries, as InitDatabase
    ''' makes.
    ''' </summary>
    Public Function ReadDatabaseCartriage(H As Short, ByRef db() As database_cartriage_str, ByRef addr As Short) As Short
        Dim res As Short
        Dim PtrData, PtrAddr As IntPtr
        PtrAddr = Marshal.AllocHGlobal(4)
        PtrData = Marshal.AllocHGlobal(6800)
        Dim offset As Integer
        offset = 0 'start
        res = ReadDatabaseFromDisk(H, PtrData, PtrAddr)
        If res < 0 Then
            Marshal.FreeHGlobal(PtrData) : Marshal.FreeHGlobal(PtrAddr)
            ReadDatabaseCartriage = res : Exit Function
        Else
            Dim offset_addr As Integer
            Dim locaddr As UInt32
            offset_addr = 0
            locaddr = Leggi4ByteUnsigned(PtrAddr, offset_addr)
            ' Clamped to the record count: 500 becomes 340, 12 stays 12. This also keeps the value
            ' within Short.
            If locaddr > 340 Then addr = 340 Else addr = locaddr
            For i = 0 To 339
                With db(i)
                    .header = Leggi4ByteUnsigned(PtrData, offset)
                    .k1 = Leggi4ByteUnsigned(PtrData, offset)
                    .k2 = Leggi4ByteUnsigned(PtrData, offset)
                    .k3 = Leggi4ByteUnsigned(PtrData, offset)
                    .drops = Leggi4ByteUnsigned(PtrData, offset)
                End With
            Next
            Marshal.FreeHGlobal(PtrData) : Marshal.FreeHGlobal(PtrAddr)
            ReadDatabaseCartriage = res
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Same pattern as ReadDatabaseCartriage, with 500 records of 16 bytes (8000 bytes). addr is
    ''' clamped to 500, and db must hold 500 entries, as InitErrorDatabase makes.
    ''' </summary>
    Public Function ReadDatabaseError(H As Short, ByRef db() As database_error_str, ByRef addr As UInt16) As Short
        Dim res As Short
        Dim PtrData, PtrAddr As IntPtr
        PtrAddr = Marshal.AllocHGlobal(4)
        PtrData = Marshal.AllocHGlobal(8000)
        Dim offset As Integer
        offset = 0
        res = ReadErrorDatabaseFromDisk(H, PtrData, PtrAddr)
        If res < 0 Then
            Marshal.FreeHGlobal(PtrData) : Marshal.FreeHGlobal(PtrAddr)
            ReadDatabaseError = res : Exit Function
        Else
            Dim offset_addr As Integer
            Dim locaddr As UInt32
            offset_addr = 0
            locaddr = Leggi4ByteUnsigned(PtrAddr, offset_addr)
            If locaddr > 500 Then addr = 500 Else addr = locaddr
            For i = 0 To 499
                With db(i)
                    .printer = Leggi4ByteUnsigned(PtrData, offset)
                    .motorX = Leggi4ByteUnsigned(PtrData, offset)
                    .motorY = Leggi4ByteUnsigned(PtrData, offset)
                    .motorZ = Leggi4ByteUnsigned(PtrData, offset)
                End With
            Next
            Marshal.FreeHGlobal(PtrData) : Marshal.FreeHGlobal(PtrAddr)
            ReadDatabaseError = res
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Each counter comes back in its own 4-byte buffer. motorN must have at least three elements,
    ''' which receive X, Y and Z at 0, 1 and 2. A negative result is returned with printerN and
    ''' motorN unchanged.
    ''' </summary>
    Public Function ReadError(H As Short, ByRef printerN As UInt32, ByRef motorN As UInt32()) As Short
        Dim printer, motorX, motorY, motorZ As IntPtr
        printer = Marshal.AllocHGlobal(4)
        motorX = Marshal.AllocHGlobal(4)
        motorY = Marshal.AllocHGlobal(4)
        motorZ = Marshal.AllocHGlobal(4)
        Dim res As Short
        Dim offset As Integer = 0
        res = GetErrorNumber(H, printer, motorX, motorY, motorZ)
        If res < 0 Then
            Marshal.FreeHGlobal(printer) : Marshal.FreeHGlobal(motorX) : Marshal.FreeHGlobal(motorY) : Marshal.FreeHGlobal(motorZ)
            ReadError = res : Exit Function
        Else
            printerN = Leggi4ByteUnsigned(printer, offset)
            ' Reset before each read, because every counter has its own buffer and the reader has
            ' just advanced offset by 4.
            offset = 0
            motorN(0) = Leggi4ByteUnsigned(motorX, offset)
            offset = 0
            motorN(1) = Leggi4ByteUnsigned(motorY, offset)
            offset = 0
            motorN(2) = Leggi4ByteUnsigned(motorZ, offset)
            Marshal.FreeHGlobal(printer) : Marshal.FreeHGlobal(motorX) : Marshal.FreeHGlobal(motorY) : Marshal.FreeHGlobal(motorZ)
            ReadError = res
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Packs 340 records in the same 20-byte layout ReadDatabaseCartriage reads, and passes addr by
    ''' value to WriteDatabaseToDisk. addr is not changed here despite ByRef. db must hold 340
    ''' entries.
    ''' </summary>
    Public Function WriteDatabaseCartriage(H As Short, ByRef db() As database_cartriage_str, ByRef addr As Short) As Short
        Dim res As Short
        Dim PtrData As IntPtr
        PtrData = Marshal.AllocHGlobal(6800)
        Dim offset As Integer
        offset = 0 'start
        For i = 0 To 339

            With db(i)
                ' Scrivi4Byte takes an Integer, so drops must be at most 2147483647 to convert.
                Scrivi4Byte(PtrData, offset, .header)
                Scrivi4Byte(PtrData, offset, .k1)
                Scrivi4Byte(PtrData, offset, .k2)
                Scrivi4Byte(PtrData, offset, .k3)
                Scrivi4Byte(PtrData, offset, .drops)
            End With

        Next
        res = WriteDatabaseToDisk(H, PtrData, addr)
        Marshal.FreeHGlobal(PtrData)
        WriteDatabaseCartriage = res
    End Function

    ''' <summary>
    ''' Treats num as a two's complement value whose width is given by the mask m: 255 means 8 bits,
    ''' 65535 means 16. With m = 255, 200 is above 127.5 and gives -(256 - 200) = -56, while 100
    ''' stays 100. num is expected in 0..m, since higher bits are not masked off.
    ''' </summary>
    Public Function NumToSigned(num As UInt32, m As Integer) As Integer
        If num > (m / 2) Then
            NumToSigned = -((m + 1) - CLng(num))
        Else
            NumToSigned = num
        End If
    End Function

    ''' <summary>
    ''' Inverse of NumToSigned. -56 with m = 255 gives 200, and non-negative values pass through
    ''' unchanged. s is expected within the signed range of that width.
    ''' </summary>
    Public Function SignedToNum(s As Integer, m As Integer) As UInt32
        Dim res As Integer
        If s < 0 Then
            res = s + (m + 1)
        Else
            res = s
        End If
        SignedToNum = res
    End Function

    ''' <summary>
    ''' Reads four bytes little-endian as a signed 32-bit value and advances offset by 4. Bytes FA
    ''' FF FF FF sum to 4294967290, which is above 2147483647, so subtracting 2^32 gives -6.
    ''' </summary>
    Private Function Leggi4Byte(ByRef ptr_data As IntPtr, ByRef offset As Integer) As Integer
        Dim b1, b2, b3, b4 As Byte
        b1 = Marshal.ReadByte(ptr_data, offset + 0)
        b2 = Marshal.ReadByte(ptr_data, offset + 1)
        b3 = Marshal.ReadByte(ptr_data, offset + 2)
        b4 = Marshal.ReadByte(ptr_data, offset + 3)
        Dim tmp_long As Long
        tmp_long = b4
        tmp_long = (tmp_long * (2 ^ 24))
        tmp_long = tmp_long + (b3 * (2 ^ 16))
        tmp_long = tmp_long + (b2 * (2 ^ 8))
        tmp_long = tmp_long + b1
        ' A Long is used so the unsigned sum, up to 4294967295, fits before the sign is folded.
        If tmp_long > 2147483647 Then tmp_long = tmp_long - 4294967296
        Leggi4Byte = tmp_long
        offset = offset + 4
    End Function

    ''' <summary>
    ''' Same little-endian read without the sign fold: bytes 10 27 00 00 give 10000. Callers storing
    ''' the result in a UInt16 field need a value of at most 65535.
    ''' </summary>
    Private Function Leggi4ByteUnsigned(ByRef ptr_data As IntPtr, ByRef offset As Integer) As UInt32
        Dim b1, b2, b3, b4 As Long
        b1 = Marshal.ReadByte(ptr_data, offset + 0)
        b2 = Marshal.ReadByte(ptr_data, offset + 1)
        b3 = Marshal.ReadByte(ptr_data, offset + 2)
        b4 = Marshal.ReadByte(ptr_data, offset + 3)
        Dim tmp_num As UInt32
        tmp_num = b4 * (2 ^ 24)
        tmp_num = tmp_num + (b3 * (2 ^ 16))
        tmp_num = tmp_num + (b2 * (2 ^ 8))
        tmp_num = tmp_num + b1
        Leggi4ByteUnsigned = tmp_num
        offset = offset + 4
    End Function

    ''' <summary>
    ''' Reads the low word, then the high word, and returns low + high × 4294967296. Low 1 with high
    ''' 2 gives 8589934593. offset advances by 8 through the two calls.
    ''' </summary>
    Private Function Leggi8ByteUnsigned(ByRef ptr_data As IntPtr, ByRef offset As Integer) As UInt64
        Dim tmp_num_low, tmp_num_hi As UInt32
        Dim multiply, tmp_num As UInt64
        multiply = UInt32.MaxValue + 1
        tmp_num_low = Leggi4ByteUnsigned(ptr_data, offset)
        tmp_num_hi = Leggi4ByteUnsigned(ptr_data, offset)
        tmp_num = tmp_num_low + (tmp_num_hi * multiply)
        Leggi8ByteUnsigned = tmp_num
    End Function

    ''' <summary>
    ''' A negative num has 2^32 added: -6 becomes 4294967290 and is written as FA FF FF FF, which
    ''' Leggi4Byte turns back into -6. Bytes go low first, and offset advances by 4. UInt16 and
    ''' UInt32 arguments are converted to Integer on the way in, so a UInt32 above 2147483647
    ''' throws.
    ''' </summary>
    Private Sub Scrivi4Byte(ByRef ptr_data As IntPtr, ByRef offset As Integer, ByVal num As Integer)
        Dim b1, b2, b3, b4 As Byte
        Dim tmp_num As Long
        If num < 0 Then
            tmp_num = UInt32.MaxValue + 1
            tmp_num += num
        Else
            tmp_num = num
        End If
        b1 = tmp_num And &HFF&
        b2 = (tmp_num And &HFF00&) >> 8
        b3 = (tmp_num And &HFF0000&) >> 16
        b4 = (tmp_num And &HFF000000&) >> 24
        Marshal.WriteByte(ptr_data, offset + 0, b1)
        Marshal.WriteByte(ptr_data, offset + 1, b2)
        Marshal.WriteByte(ptr_data, offset + 2, b3)
        Marshal.WriteByte(ptr_data, offset + 3, b4)
        offset = offset + 4
    End Sub

    ''' <summary>
    ''' Unsigned twin covering the full UInt32 range; Scrivi8ByteUnsigned uses it for each half.
    ''' </summary>
    Private Sub Scrivi4ByteUnsigned(ByRef ptr_data As IntPtr, ByRef offset As Integer, ByVal num As UInt32)
        Dim b1, b2, b3, b4 As Byte
        b1 = num And &HFF&
        b2 = (num And &HFF00&) >> 8
        b3 = (num And &HFF0000&) >> 16
        b4 = (num And &HFF000000&) >> 24
        Marshal.WriteByte(ptr_data, offset + 0, b1)
        Marshal.WriteByte(ptr_data, offset + 1, b2)
        Marshal.WriteByte(ptr_data, offset + 2, b3)
        Marshal.WriteByte(ptr_data, offset + 3, b4)
        offset = offset + 4
    End Sub

    ''' <summary>
    ''' Splits num into num Mod 2^32 and num \ 2^32 and writes the low half first: 8589934593
    ''' becomes low 1, high 2. Both halves are below 2^32, so they fit Scrivi4ByteUnsigned's UInt32
    ''' parameter.
    ''' </summary>
    Private Sub Scrivi8ByteUnsigned(ByRef ptr_data As IntPtr, ByRef offset As Integer, ByVal num As UInt64)
        Dim multiply, tmp_num_low, tmp_num_hi As UInt64
        multiply = UInt32.MaxValue + 1
        tmp_num_low = num Mod multiply
        Scrivi4ByteUnsigned(ptr_data, offset, tmp_num_low)
        tmp_num_hi = num \ multiply
        Scrivi4ByteUnsigned(ptr_data, offset, tmp_num_hi)
    End Sub

    ''' <summary>
    ''' Allocates every array at the size the packers expect: 4 DT and DT_def, 256-slot lists, 4
    ''' heads, 3 axes, 4 drop counters, 5 encoder tests, 4 HP records, and 4, 22 and 4 purge values.
    ''' It also seeds the conversion factors, empty strings, a one-byte logo, and one dictionary of
    ''' 42 rows. ReDim without Preserve drops existing array contents, while scalar fields keep
    ''' their values.
    ''' </summary>
    Public Sub InitStructure(ByRef myStructure As all_parameter)
        With myStructure.printer
            ReDim .DT(3)
            ReDim .DT_def(3)
            ReDim .Applications_list(255)
            ReDim .Inks_list(255)
        End With
        ReDim myStructure.head(3) 'campo per ogni testa
        ReDim myStructure.motor(2) 'campi x, y, z
        ' MM2STEP_X × 10^12 ≈ 1.0667e15, stored as a UInt64 with 12 implied decimals. It fits
        ' easily in the 8 bytes the block gives it.
        myStructure.motor(0).conversion_factor_mm2step = MM2STEP_X * (10 ^ 12)
        myStructure.motor(1).conversion_factor_mm2step = MM2STEP_Y * (10 ^ 12)
        myStructure.motor(2).conversion_factor_mm2step = MM2STEP_Z * (10 ^ 12)
        ReDim myStructure.drops(3) 'campo per parametro contagoce
        ReDim myStructure.position_encoder_test(4)

        With myStructure.CB
            ReDim .HP(3)
            ReDim .purge_drops(3)
            ReDim .purge_pattern(21)
            ReDim .purge_drops_during_print(3)
        End With

        With myStructure.FPGA
            .fw_mb = ""
            .fw_mcb = ""
            .fw_cb = ""
            .fw_par = ""
        End With
        With myStructure.config
            .name = ""
            .description = ""
            .logo = ""
            ReDim .logo_raw(0)
            ReDim .dictionary(0)

            With .dictionary(0)
                .language = ""
                ' Forty-two rows, so FlashDictionary would send 6720 bytes.
                ReDim .rows(41)

                For k = 0 To .rows.Length - 1
                    With .rows(k)
                        ' One-byte arrays: each lands at the start of its slot, and the rest of
                        ' the slot stays zero.
                        ReDim .title(0)
                        ReDim .text(0)
                        ReDim .version(0)
                        ReDim .MachineName(0)
                        ReDim .number(0)
                        ReDim .b1(0)
                        ReDim .b2(0)
                        ReDim .b3(0)
                        ReDim .b4(0)
                    End With
                Next

            End With

        End With
    End Sub

    ''' <summary>
    ''' Indices 0..339, matching the fixed 340-record loops in the read and write helpers.
    ''' </summary>
    Public Sub InitDatabase(ByRef myDatabase() As database_cartriage_str)
        ReDim myDatabase(339)
    End Sub

    ''' <summary>
    ''' Indices 0..499, matching the 500-record loop in ReadDatabaseError.
    ''' </summary>
    Public Sub InitErrorDatabase(ByRef myDatabase() As database_error_str)
        ReDim myDatabase(499)
    End Sub

    ''' <summary>
    ''' Set by FW_Responding_Thread on another thread and polled by ChkFwResponding, which clears it
    ''' at the start of each check.
    ''' </summary>
    Public risposto As Boolean
    ''' <summary>
    ''' Starts FW_Responding_Thread in the background and polls risposto once a second, returning
    ''' True as soon as it is set. It returns False once more than 3 seconds have passed: checks
    ''' fall at about 1, 2, 3 and 4 s, so a silent device costs about 4 s, and even a quick reply
    ''' costs at least 1 s. On timeout the thread keeps running and is still reachable through
    ''' myThread.
    ''' </summary>
    Public Function ChkFwResponding(ByRef myThread As Thread) As Boolean
        myThread = New Thread(AddressOf FW_Responding_Thread)
        ' A background thread does not keep the process alive if the DLL call never returns.
        myThread.IsBackground = True
        risposto = False
        Dim time As Date
        time = Now()
        myThread.Start()
        While Not risposto
            Thread.Sleep(1000)
            If (Now.Subtract(time).TotalSeconds > 3) Then ChkFwResponding = False : Exit Function
        End While
        ChkFwResponding = True
    End Function
    ''' <summary>
    ''' Opens the device and asks for status on handle 0. Only a result of 1 sets risposto; the
    ''' buffers just receive the outputs and are freed after the call, as in Jack Cube's copy.
    ''' </summary>
    Public Sub FW_Responding_Thread()
        Dim scenario, status, step_strip, step_strip_tot As IntPtr
        scenario = Marshal.AllocHGlobal(2)
        status = Marshal.AllocHGlobal(8)
        step_strip = Marshal.AllocHGlobal(2)
        step_strip_tot = Marshal.AllocHGlobal(2)
        ' InitDevice's result is not checked; only the status call below decides the outcome.
        InitDevice()
        Dim res As Integer = GetPrinterStatus(0, scenario, status, step_strip, step_strip_tot)
        Marshal.FreeHGlobal(scenario) : Marshal.FreeHGlobal(status) : Marshal.FreeHGlobal(step_strip) : Marshal.FreeHGlobal(step_strip_tot)
        If Not (IsNothing(res)) Then
            If (res = 1) Then
                risposto = True
            End If
        End If

    End Sub
#End Region

#Region "DLL declaration"
    'System device operations
    Public Declare Function InitDevice Lib "cypress_dll.dll" () As Short
    Public Declare Function CloseConnection Lib "cypress_dll.dll" () As Short
    ''' <summary>
    ''' DT and ErrPass go as plain Short arguments here, unlike the 8- and 16-bit folds used when
    ''' they travel inside the parameter block.
    ''' </summary>
    Public Declare Function SetPrintParameter Lib "cypress_dll.dll" (ByVal H As Short, ByVal Z_subth As Integer, ByVal DT1 As Short, ByVal DT2 As Short, ByVal DT3 As Short, ByVal DT4 As Short, ByVal ErrPass As short) As Short 'Changed Z_Subth form int to Integer
    'Printing operations
    Public Declare Function Service Lib "cypress_dll.dll" (ByVal H As Short) As Short
    Public Declare Function StopPrint Lib "cypress_dll.dll" (ByVal H As Short) As Short
    Public Declare Function ChangeHeads Lib "cypress_dll.dll" (ByVal H As Short) As Short

    'LED
    Public Declare Function LedIdentificationConf Lib "cypress_dll.dll" (ByVal H As Short, ByVal num_h As UInt16, ByVal color_h As UInt16, ByVal stato_h As UInt16, ByVal color_m As UInt16, ByVal stato_m As UInt16, ByVal speaker As UInt16) As Short

    'RESET from dll
    Public Declare Function ResetCB Lib "cypress_dll.dll" (ByVal H As Short) As Short
    Public Declare Function flashFirstFreeSector Lib "cypress_dll.dll" (ByVal H As Short) As Short
    Public Declare Function EraseDatabaseFromDisk Lib "cypress_dll.dll" (ByVal H As Short) As Short
    Public Declare Function EraseErrorDatabaseFromDisk Lib "cypress_dll.dll" (ByVal H As Short) As Short
    Public Declare Function EraseLCCalibrationFromDisk Lib "cypress_dll.dll" (ByVal H As Short) As Short
    Public Declare Function SetChannelNumber Lib "cypress_dll.dll" (ByVal H As Short, ByVal channel As Short) As Short
    Public Declare Function ResetFPGA Lib "cypress_dll.dll" (ByVal H As Short) As Short
    Public Declare Function ResetCypress Lib "cypress_dll.dll" (ByVal H As Short) As Short
    'Starting print from file operations
    <DllImport("cypress_dll.dll", EntryPoint:="PrnFile2Printer", CharSet:=CharSet.Ansi)>
    Public Function PrnFile2Printer(ByVal H As Short, ByVal StrImg As IntPtr, ByVal RipH As Short) As Short
    End Function
    ''' <summary>
    ''' StrImg is an unmanaged pointer, such as one from String2Pointer, which the caller frees
    ''' after the call. CharSet only affects String parameters, so it changes nothing for these
    ''' IntPtr signatures.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="ImgFile2Printer", CharSet:=CharSet.Ansi)>
    Public Function ImgFile2Printer(ByVal H As Short, ByVal StrImg As IntPtr) As Short
    End Function

    'Read functions
    <DllImport("cypress_dll.dll", EntryPoint:="GetPrinterStatus", CharSet:=CharSet.Ansi)>
    Public Function GetPrinterStatus(ByVal H As Short, ByVal scenario As IntPtr, ByVal Status As IntPtr, ByVal StepStrip As IntPtr, ByVal StepStripTot As IntPtr) As Short
    End Function
    ''' <summary>
    ''' Every output is a pointer to memory the caller allocates and frees.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="GetPrinterInfo", CharSet:=CharSet.Ansi)>
    Public Function GetPrinterInfo(ByVal H As Short, ByVal printer_number As IntPtr, ByVal customer As IntPtr, ByVal InkT1 As IntPtr, ByVal InkT2 As IntPtr, ByVal InkT3 As IntPtr, ByVal InkT4 As IntPtr, ByVal Application1 As IntPtr, ByVal Application2 As IntPtr, ByVal Application3 As IntPtr, ByVal Application4 As IntPtr, ByVal FillEnd1 As IntPtr, ByVal FillEnd2 As IntPtr, ByVal FillEnd3 As IntPtr, ByVal FillEnd4 As IntPtr, ByVal DT1 As IntPtr, ByVal DT2 As IntPtr, ByVal DT3 As IntPtr, ByVal DT4 As IntPtr, ByVal offset_x As IntPtr, ByVal offset_y As IntPtr, ByVal offset_z As IntPtr, ByVal Zsubth As IntPtr, ByVal ErrY As IntPtr) As Short
    End Function
    <DllImport("cypress_dll.dll", EntryPoint:="GetDropsInfo", CharSet:=CharSet.Ansi)>
    Public Function GetDropsInfo(ByVal H As Short, ByVal drops_T1 As IntPtr, ByVal drops_T2 As IntPtr, ByVal drops_T3 As IntPtr, ByVal drops_T4 As IntPtr, ByVal drops_max_T1 As IntPtr, ByVal drops_max_T2 As IntPtr, ByVal drops_max_T3 As IntPtr, ByVal drops_max_T4 As IntPtr, ByVal drops_warning_T1 As IntPtr, ByVal drops_warning_T2 As IntPtr, ByVal drops_warning_T3 As IntPtr, ByVal drops_warning_T4 As IntPtr) As Short
    End Function
    <DllImport("cypress_dll.dll", EntryPoint:="GetHeadsInfo", CharSet:=CharSet.Ansi)>
    Public Function GetHeadsInfo(ByVal H As Short, ByVal Head1_pres As IntPtr, ByVal Head2_pres As IntPtr, ByVal Head3_pres As IntPtr, ByVal Head4_pres As IntPtr, ByVal Head1_TH As IntPtr, ByVal Head2_TH As IntPtr, ByVal Head3_TH As IntPtr, ByVal Head4_TH As IntPtr, ByVal Head1_TA As IntPtr, ByVal Head2_TA As IntPtr, ByVal Head3_TA As IntPtr, ByVal Head4_TA As IntPtr) As Short
    End Function
    <DllImport("cypress_dll.dll", EntryPoint:="GetSensorInfo", CharSet:=CharSet.Ansi)>
    Public Function GetSensorInfo(ByVal H As Short, ByVal SensMotX As IntPtr, ByVal SensMotY As IntPtr, ByVal SensMotZ As IntPtr, ByVal SensGPIO As IntPtr) As Short
    End Function
    ''' <summary>
    ''' Takes no device handle, only eight output pointers.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="ReadVariable", CharSet:=CharSet.Ansi)>
    Public Sub ReadVariable(ByVal v1 As IntPtr, ByVal v2 As IntPtr, ByVal v3 As IntPtr, ByVal v4 As IntPtr, ByVal v5 As IntPtr, ByVal v6 As IntPtr, ByVal v7 As IntPtr, ByVal v8 As IntPtr)
    End Sub
    ''' <summary>
    ''' ReadFPGAInfo passes buffers of 4, 2, 4, 4, 8 and 2 bytes, in parameter order.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="GetFPGAInfo", CharSet:=CharSet.Ansi)>
    Public Function GetFPGAInfo(ByVal H As Short, ByVal MB As IntPtr, ByVal MCB As IntPtr, ByVal CB As IntPtr, ByVal PAR As IntPtr, ByVal DNA As IntPtr, ByVal PC As IntPtr) As Short
    End Function

    'uploading
    <DllImport("cypress_dll.dll", EntryPoint:="UploadBitstreamMB", CharSet:=CharSet.Ansi)>
    Public Function UploadBitstreamMB(ByVal H As Short, ByVal StrPass As IntPtr) As Short
    End Function
    ''' <summary>
    ''' size is the byte count of the logo block; FlashLogo passes logo_raw.Length.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="WriteLogoToDisk", CharSet:=CharSet.Ansi)>
    Public Function WriteLogoToDisk(ByVal H As Short, ByVal logo As IntPtr, ByVal size As Integer) As Short
    End Function
    ''' <summary>
    ''' nrighe is the number of 160-byte rows in StrDictionary.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="WriteDicToDisk", CharSet:=CharSet.Ansi)>
    Public Function WriteDicToDisk(ByVal H As Short, ByVal StrDictionary As IntPtr, ByVal nrighe As Short) As Short
    End Function
    <DllImport("cypress_dll.dll", EntryPoint:="UploadFWMCB", CharSet:=CharSet.Ansi)>
    Public Function UploadFWMCB(ByVal H As Short, ByVal StrPass As IntPtr) As Short
    End Function
    ''' <summary>
    ''' SetParameterInFB passes a 3192-byte block.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="WriteInfoPrinterToDisk", CharSet:=CharSet.Ansi)>
    Public Function WriteInfoPrinterToDisk(ByVal H As Short, ByVal Data As IntPtr) As Short
    End Function
    ''' <summary>
    ''' GetParameterFromFB passes a 3192-byte block and unpacks it only for a positive result.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="ReadInfoPrinterFromDisk", CharSet:=CharSet.Ansi)>
    Public Function ReadInfoPrinterFromDisk(ByVal H As Short, ByVal Data As IntPtr) As Short
    End Function
    ''' <summary>
    ''' addr_mem is passed by value, not as a pointer.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="WriteDatabaseToDisk", CharSet:=CharSet.Ansi)>
    Public Function WriteDatabaseToDisk(ByVal H As Short, ByVal db As IntPtr, ByVal addr_mem As Short) As Short
    End Function
    ''' <summary>
    ''' ReadDatabaseCartriage passes 6800 bytes for db and 4 bytes for addr_mem.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="ReadDatabaseFromDisk", CharSet:=CharSet.Ansi)>
    Public Function ReadDatabaseFromDisk(ByVal H As Short, ByVal db As IntPtr, ByVal addr_mem As IntPtr) As Short
    End Function
    ''' <summary>
    ''' ReadDatabaseError passes 8000 bytes for db and 4 bytes for addr_mem.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="ReadErrorDatabaseFromDisk", CharSet:=CharSet.Ansi)>
    Public Function ReadErrorDatabaseFromDisk(ByVal H As Short, ByVal db As IntPtr, ByVal addr_mem As IntPtr) As Short
    End Function

    <DllImport("cypress_dll.dll", EntryPoint:="GetChannelNumber", CharSet:=CharSet.Ansi)>
    Public Function GetChannelNumber(ByVal H As Short, ByVal StrPass As IntPtr) As Short
    End Function

    <DllImport("cypress_dll.dll", EntryPoint:="ImgFile2Stall", CharSet:=CharSet.Ansi)>
    Public Function ImgFile2Stall(ByVal H As Short, ByVal StrPass As IntPtr, ByVal ChessPrintStyle As UInt16) As Short
    End Function
    <DllImport("cypress_dll.dll", EntryPoint:="CImage2Image", CharSet:=CharSet.Ansi)>
    Public Function CImage2Image(ByVal H As Short, ByVal StrPass As IntPtr) As Short
    End Function

    ''' <summary>
    ''' ReadError passes one 4-byte buffer per counter.
    ''' </summary>
    <DllImport("cypress_dll.dll", EntryPoint:="GetErrorNumber", CharSet:=CharSet.Ansi)>
    Public Function GetErrorNumber(ByVal H As Short, ByVal printerN As IntPtr, ByVal motorXN As IntPtr, ByVal motorYN As IntPtr, ByVal motorZN As IntPtr) As Short
    End Function

#End Region
End Module
