''' <summary>
''' TT_Utils' database jobs and the rules they rest on, on the MariaDB that
''' TT_DB_CONNSTRING names (README). Each test starts on empty tables and inserts its own rows.
''' </summary>
Public Class DatabaseTests
    Private Shared ReadOnly ConnString As String = Environment.GetEnvironmentVariable("TT_DB_CONNSTRING")
    Private Shared ReadOnly Tables As String() = {"Application", "Customer", "Ink", "Parameter", "Parameter_Application",
        "Parameter_Ink", "Motor", "CarriageBoard", "Custom", "Configuration", "FPGA", "Head", "HeadSnapshot", "Printer", "MemoryDump", "Log"}
    Private Shared ReadOnly Base As New Date(2016, 1, 1)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor empties every listed table
    ''' before each test runs, and each test sees only the rows it inserts itself.
    ''' </summary>
    Public Sub New()
        If ConnString Is Nothing Then Throw New InvalidOperationException("The database tests need TT_DB_CONNSTRING (see README).")
        For Each t In Tables
            Exec("DELETE FROM `" & t & "`")
        Next
    End Sub

#Region "Helpers"
    ''' <summary>Runs a statement with parameters @p0, @p1, ... and returns the key it inserted.</summary>
    Private Shared Function Exec(text As String, ParamArray args() As Object) As Long
        ' Each call opens and closes its own connection, so nothing is shared between statements
        ' and no transaction spans two calls.
        Using c As New MySql.Data.MySqlClient.MySqlConnection(ConnString)
            c.Open()
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(text, c)
            For i = 0 To args.Length - 1
                ' Arguments are bound by position: the first is @p0, the second @p1, and so on.
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            cmd.ExecuteNonQuery()
            Return cmd.LastInsertedId
        End Using
    End Function

    ''' <summary>The first row of a query (Nothing when there is none).</summary>
    Private Shared Function Row(text As String, ParamArray args() As Object) As Object()
        Using c As New MySql.Data.MySqlClient.MySqlConnection(ConnString)
            c.Open()
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(text, c)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Using r = cmd.ExecuteReader()
                ' Scalar indexes the result at once, so any query passed to Scalar must return at
                ' least one row.
                If Not r.Read() Then Return Nothing
                ' VB array bounds are upper indexes, so FieldCount - 1 gives exactly FieldCount
                ' slots for GetValues to fill.
                Dim v(r.FieldCount - 1) As Object
                r.GetValues(v)
                Return v
            End Using
        End Using
    End Function

    Private Shared Function Scalar(text As String, ParamArray args() As Object) As Object
        ' An array handed to a ParamArray parameter is passed on as the argument list itself, so
        ' the @pN numbering carries over to Row unchanged.
        Return Row(text, args)(0)
    End Function

    ''' <summary>The company's codings: applications 5 (black and white) and 7 (colour), customer
    ''' 12, inks 100 and 412. Returns the keys of application 5, 7, customer 12 and ink 412.</summary>
    Private Shared Function Codings() As Long()
        ' Exec returns LastInsertedId, so these variables hold the primary keys of the new rows,
        ' not the codes 5, 7, 12 or 412.
        Dim app5 = Exec("INSERT INTO Application (app_Name, app_Code, app_Color) VALUES ('Label', 5, 0)")
        Dim app7 = Exec("INSERT INTO Application (app_Name, app_Code, app_Color) VALUES ('Photo', 7, 1)")
        Dim cus = Exec("INSERT INTO Customer (cus_Name, cus_Code) VALUES ('ACME', 12)")
        Exec("INSERT INTO Ink (ink_Name, ink_Code) VALUES ('Dye cyan', 100)")
        Dim ink = Exec("INSERT INTO Ink (ink_Name, ink_Code) VALUES ('Pigment black', 412)")
        Return {app5, app7, cus, ink}
    End Function

    ''' <summary>A configuration as the programs build one: InitStructure, then values.</summary>
    Private Shared Function Param(name As String) As all_parameter
        Dim p As New all_parameter
        InitStructure(p)
        p.config.name = name
        p.config.description = "made by " & name
        p.config.logo = "logo.bmp"
        ' These bytes are compared whole after the read-back in
        ' ConfigurationIsStoredFoundListedAndReadBack.
        p.config.logo_raw = New Byte() {66, 77, 0, 216, 7}
        p.printer.FWversion = 226
        ' A negative value checks that signed fields survive storage with their sign.
        p.printer.DT(3) = -40
        p.Delta_z_step = 99
        ' 4000000000 lies above Int32's range, so the round trip shows the unsigned width is kept.
        p.motor(2).position_max = 4000000000UI
        p.CB.encoder.Rit_Z = 17
        p.CB.purge_drops(3) = 40
        Return p
    End Function

    ''' <summary>A head's chip: application 5, ink 412 at position 0, customer 12, filled on day
    ''' 430 (2017-03-06), expiring on day 795.</summary>
    Private Shared Function Chip(cart As UShort) As field_RFID_str
        ' GetHeadList in ChipsAreLoggedAsHeadsAndListed finds these heads on the fill day and none
        ' on the day after it.
        Return New field_RFID_str With {.application = 5, .ink = 412, .customer = 12, .fill_date = 430, .fill_end = 795,
            .batch = 9, .cart_number = cart, .max_drops = 3000000000UI, .war_drops = 2900000000UI, .head_type = 2,
            .head_t_fire = 30, .max_freq = 12000, .purge_time = 10, .n_purge_dp = 20}
    End Function

    ''' <summary>Decodes one chip in the three places that each carry their own copy of the
    ''' decoding: LogRFIDchip (stored as cartridge 1), BatchLogRFID (cartridge 2) and RFID2Head.
    ''' Each result is {application, ink, position, fill date, end date, vFire, pulse warming}.</summary>
    Private Shared Function ThreeWays(c As field_RFID_str) As Object()()
        ' Clearing Head first means the cartridge-number lookups below can only match the two rows
        ' logged here.
        Exec("DELETE FROM Head")
        ' The two stored copies differ only in cartridge number, which is how the queries below
        ' tell them apart.
        c.cart_number = 1
        LogRFIDchip(c)
        c.cart_number = 2
        BatchLogRFID(New List(Of field_RFID_str) From {c})
        ' This third decoding is compared from the returned value, not from a stored row.
        Dim h = RFID2Head(c)
        Dim cols = "SELECT head_Application, head_Ink, head_Position, head_FillDate, head_EndDate, head_VFire, head_PulseWarming FROM Head WHERE head_CartridgeNumber = @p0"
        Return {Row(cols, 1), Row(cols, 2), New Object() {h.application, h.ink, h.position, h.fillDate, h.expiryDate, h.vFire, h.pulseWarming}}
    End Function

    ''' <summary>Runs f while a watcher closes each form that opens (DB_InsertDump reports an
    ''' unknown printer with MsgBox); closed tells how many it closed.</summary>
    Private Shared Function ClosingDialogs(f As Func(Of UInt64), ByRef closed As Integer) As UInt64
        ' OpenForms is reached through reflection, so no form type is referenced directly;
        ' GetValue(Nothing) reads the shared property.
        Dim openForms = Type.GetType("System.Windows.Forms.Application, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089").GetProperty("OpenForms")
        ' Adding to seen succeeds only once per form, so each form gets a single Close request,
        ' and the set's size becomes the count returned.
        Dim seen As New HashSet(Of Object)
        Dim running = True
        Dim watcher As New Threading.Thread(
            Sub()
                While running
                    Threading.Thread.Sleep(100)
                    Try
                        ' The open-forms list is copied before it is walked, because a form
                        ' closing mid-walk changes it; when the copy itself fails, the next pass
                        ' retries.
                        For Each form In Linq.Enumerable.ToList(Linq.Enumerable.Cast(Of Object)(openForms.GetValue(Nothing)))
                            ' BeginInvoke needs a window handle and runs Close on the form's own
                            ' UI thread, so forms without a handle yet are left for a later pass.
                            If form.IsHandleCreated AndAlso seen.Add(form) Then form.BeginInvoke(New Action(Sub() form.Close()))
                        Next
                    Catch ex As InvalidOperationException ' the list changed while it was read: look again
                    End Try
                End While
            End Sub) With {.IsBackground = True}
        watcher.Start()
        Try
            ' f runs on the calling thread; Finally stops the watcher even when f throws.
            Return f()
        Finally
            running = False
            ' Join waits for the watcher's last pass, so seen is no longer written when it is
            ' counted.
            watcher.Join()
            closed = seen.Count
        End Try
    End Function
#End Region

#Region "Jobs"
    <Fact>
    Public Sub InternalCodingsAreReadAndSearched()
        Codings()
        ' The codings must already be in the tables when they are read into memory.
        FillInternalCoding()

        Dim cus As customer_str
        Assert.True(Customer_SearchByCode(12, cus))
        Assert.Equal("ACME", cus.name)
        Assert.False(Customer_SearchByCode(13, cus))
        ' Clearing cus makes the name search prove that it fills the structure itself.
        cus = Nothing
        Assert.True(Customer_SearchByName("acme", cus))
        Assert.Equal(12, cus.code)

        Dim app As application_str
        Assert.True(Application_SearchByCode(32775, app))
        Assert.Equal("Photo", app.name)
        Assert.Equal(app_type.Color, app.bwc)
        Assert.Equal(32775US, Applcation_MachineCode(app))
        Assert.False(Application_SearchByCode(7, app))

        Dim ink As ink_str
        Assert.True(Ink_SearchByCode(412, ink))
        Assert.Equal("Pigment black", ink.name)
        ' Code 412 is split into code_A and code_B here, and Ink_MachineCode joins them back into
        ' 412.
        Assert.Equal(ink_type.Water_Base_Pigment, ink.code_A)
        Assert.Equal(12US, ink.code_B)
        Assert.Equal(412US, Ink_MachineCode(ink))
    End Sub

    <Fact>
    Public Sub ConfigurationIsStoredFoundListedAndReadBack()
        Dim p = Param("Config A")
        Dim pk As UInt64
        Assert.False(DB_CheckConfiguration(p, pk))

        Dim stored = DB_InsertConfiguration(p)
        ' UInt64.MaxValue is the failure result, as the unknown-printer dump below shows.
        Assert.NotEqual(UInt64.MaxValue, stored)
        Assert.True(DB_CheckConfiguration(p, pk))
        Assert.Equal(stored, pk)

        Dim list = GetConfigurationList()
        ' Exactly one entry is expected, because the constructor emptied Configuration.
        Assert.Single(list)
        Assert.Equal(stored, list(0).pk)
        Assert.Equal("Config A", list(0).name)
        Assert.Equal("made by Config A", list(0).description)

        Dim back As New all_parameter
        InitStructure(back)
        GetConfiguration(back, stored)
        Assert.Equal("Config A", back.config.name)
        Assert.Equal(226UI, back.printer.FWversion)
        Assert.Equal(-40S, back.printer.DT(3))
        Assert.Equal(99UI, back.Delta_z_step)
        Assert.Equal(4000000000UI, back.motor(2).position_max)
        Assert.Equal(17US, back.CB.encoder.Rit_Z)
        Assert.Equal(40US, back.CB.purge_drops(3))
        Assert.Equal("logo.bmp", back.config.logo)
        Assert.Equal(p.config.logo_raw, back.config.logo_raw)
    End Sub

    <Fact>
    Public Sub ChipsAreLoggedAsHeadsAndListed()
        Dim keys = Codings()
        Dim one = LogRFIDchip(Chip(1))
        BatchLogRFID(New List(Of field_RFID_str) From {Chip(2), Chip(3)})
        Dim head = RFID2Head(Chip(4))
        LogRFIDchip_old(Chip(4))

        Assert.Equal(CLng(one), CLng(Scalar("SELECT head_PK FROM Head WHERE head_CartridgeNumber = 1")))
        ' A head holds the keys of its application, ink and customer rows, not their codes: 5
        ' gives keys(0), 412 gives keys(3), and 12 gives keys(2).
        Assert.Equal({CULng(keys(0)), CULng(keys(3)), CULng(keys(2)), 4UL}, {head.application, head.ink, head.customer, CULng(head.cartNumber)})
        ' Every logged head, alone or in a batch, starts with one snapshot of 0 drops.
        Assert.Equal("1:0,2:0,3:0,4:0", Scalar("SELECT GROUP_CONCAT(head_CartridgeNumber, ':', hdss_DropCount ORDER BY head_CartridgeNumber) FROM Head JOIN HeadSnapshot ON hdss_Head = head_PK"))
        Assert.Equal(4L, CLng(Scalar("SELECT COUNT(*) FROM Head WHERE head_Customer = @p0", keys(2))))

        Dim heads = GetHeadList(CULng(keys(3)), New Date(2017, 3, 6))
        ' The heads are sorted before comparing, so the test does not depend on the order
        ' GetHeadList returns.
        Assert.Equal({1UI, 2UI, 3UI, 4UI}, Linq.Enumerable.ToArray(Linq.Enumerable.OrderBy(Linq.Enumerable.Select(heads, Function(x) x.cartNumber), Function(n) n)))
        Assert.All(heads, Sub(x)
                              Assert.Equal(CULng(keys(0)), x.application)
                              Assert.Equal(3000000000UI, x.dropMax)
                              Assert.Equal(12000UI, x.frequencyMax)
                          End Sub)
        Assert.Empty(GetHeadList(CULng(keys(3)), New Date(2017, 3, 7)))
    End Sub

    <Fact>
    Public Sub DumpsAreStoredForKnownPrintersAndLogged()
        Codings()
        ' The dump is accepted only because a Printer row with this number exists.
        Dim printer = Exec("INSERT INTO Printer (prtr_Number) VALUES (4711)")
        LogRFIDchip(Chip(1))
        Dim p = Param("Dumped")
        p.printer.printer_number = 4711
        p.printer.Cnt_prints = 99
        ' Ink 412, fill day 430 and cartridge 1 are the same values as Chip(1), so the dump's head
        ' 1 resolves to that logged head.
        p.head(0).Ink = 412 : p.head(0).FillD = 430 : p.head(0).CartNo = 1
        p.drops(0).count_number = 1234

        Dim dump = DB_InsertDump(p)
        Assert.NotEqual(UInt64.MaxValue, dump)
        ' Head 1 is the chip logged above: the dump points at a new snapshot of its drops.
        Assert.Equal(printer & ",99,1234,1,none", Scalar("SELECT CONCAT_WS(',', mem_Printer, mem_PrintCount, hdss_DropCount, hdss_Head = (SELECT head_PK FROM Head), IFNULL(mem_InstalledHead2, 'none')) FROM MemoryDump JOIN HeadSnapshot ON hdss_PK = mem_InstalledHead1 WHERE mem_PK = @p0", dump))

        p.printer.printer_number = 4712
        Dim dialogs As Integer
        ' Printer 4712 has no row, so the dump fails with MaxValue after exactly one dialog, and
        ' the count of 1 shows no second dump row was written.
        Assert.Equal(UInt64.MaxValue, ClosingDialogs(Function() DB_InsertDump(p), dialogs))
        Assert.Equal(1, dialogs)
        Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM MemoryDump")))

        ' Passing Nothing for the dump and the configuration leaves both columns NULL, which the
        ' query shows as 'none'.
        Dim bare = DB_InsertLog("operator", New Date(2024, 5, 6, 7, 8, 9), "idle", "nothing attached", Nothing, Nothing)
        Assert.Equal({"operator", "2024-05-06 07:08:09", "idle", "nothing attached", "none", "none"},
            Row("SELECT log_User, DATE_FORMAT(log_Date, '%Y-%m-%d %T'), log_Action, log_Description, IFNULL(log_MemoryDump, 'none'), IFNULL(log_Configuration, 'none') FROM Log WHERE log_PK = @p0", bare))

        ' The printer number is set back to 4711 so that the dump inside DB_InsertLog finds its
        ' printer.
        p.printer.printer_number = 4711
        Dim full = DB_InsertLog("operator", Now, "update", "dump and configuration", p, p)
        Dim logged = Row("SELECT log_MemoryDump, log_Configuration FROM Log WHERE log_PK = @p0", full)
        Assert.Equal(4711L, CLng(Scalar("SELECT prtr_Number FROM MemoryDump JOIN Printer ON prtr_PK = mem_Printer WHERE mem_PK = @p0", logged(0))))
        Assert.Equal("Dumped", Scalar("SELECT conf_Name FROM Configuration WHERE conf_PK = @p0", logged(1)))
        ' The configuration is matched by name and description, so a second log reuses it.
        Dim again = DB_InsertLog("operator", Now, "update", "configuration only", Nothing, p)
        Assert.Equal(logged(1), Scalar("SELECT log_Configuration FROM Log WHERE log_PK = @p0", again))
    End Sub
#End Region

#Region "Rules"
    <Fact>
    Public Sub ExistingComponentRowsAreReusedByTheirHash()
        Dim p = Param("first")
        Dim first = DB_InsertConfiguration(p)
        p.config.name = "second"
        p.motor(1).ramp_emc = 5
        Dim second = DB_InsertConfiguration(p)
        Dim cols = "SELECT conf_Parameter, conf_MotorX, conf_MotorY, conf_MotorZ, conf_CB, conf_Custom FROM Configuration WHERE conf_PK = @p0"
        Dim a = Row(cols, first), b = Row(cols, second)
        ' Only motor Y changed: it gets a new row, every other component is the stored one.
        Assert.Equal({a(0), a(1), a(3), a(4), a(5)}, {b(0), b(1), b(3), b(4), b(5)})
        Assert.NotEqual(a(2), b(2))
        ' The first insert stored three motor rows and the second added one more for the changed
        ' motor, giving 4. Parameter, CarriageBoard and Custom each stayed at 1.
        Assert.Equal("1,4,1,1", Scalar("SELECT CONCAT_WS(',', (SELECT COUNT(*) FROM Parameter), (SELECT COUNT(*) FROM Motor), (SELECT COUNT(*) FROM CarriageBoard), (SELECT COUNT(*) FROM Custom))"))

        ' A dump of a printer holding that configuration points at the same rows.
        Exec("INSERT INTO Printer (prtr_Number) VALUES (4711)")
        p.printer.printer_number = 4711
        Dim dump = DB_InsertDump(p)
        ' The dump of the second configuration resolves to exactly the component keys that the
        ' second configuration row holds.
        Assert.Equal(b, Row("SELECT mem_Parameter, mem_MotorX, mem_MotorY, mem_MotorZ, mem_CB, mem_Custom FROM MemoryDump WHERE mem_PK = @p0", dump))
    End Sub

    <Fact>
    Public Sub BatchSnapshotsGoToTheirOwnHeadsWhenAnotherClientLogsOneMeanwhile()
        Codings()
        LogRFIDchip(Chip(1))
        Using other As New MySql.Data.MySqlClient.MySqlConnection(ConnString)
            other.Open()
            ' The other client locks the end of Head, so the batch waits until its own head is in.
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand("START TRANSACTION; SELECT COUNT(*) FROM Head WHERE head_PK > 0 FOR UPDATE", other)
            cmd.ExecuteScalar()
            ' The batch runs on its own task so that it can block on the lock while this thread
            ' goes on.
            Dim batch = Threading.Tasks.Task.Run(Sub() BatchLogRFID(New List(Of field_RFID_str) From {Chip(2), Chip(3)}))
            ' The loop polls PROCESSLIST until another connection is shown running an INSERT into
            ' Head, which means the batch is waiting on the lock.
            Do While CLng(Scalar("SELECT COUNT(*) FROM information_schema.PROCESSLIST WHERE DB = DATABASE() AND ID <> CONNECTION_ID() AND INFO LIKE '%INSERT INTO `Head`%'")) = 0
                Threading.Thread.Sleep(50)
            Loop
            ' Head 9 gets its key before the batch's heads do. COMMIT then releases the lock and
            ' lets the batch finish.
            cmd.CommandText = "INSERT INTO Head (head_CartridgeNumber) VALUES (9); COMMIT"
            cmd.ExecuteNonQuery()
            batch.Wait()
        End Using
        ' Heads 1, 2 and 3 each have one snapshot, and head 9 has none, so no batch snapshot was
        ' attached to the other client's head.
        Assert.Equal("1:1,2:1,3:1,9:0", Scalar("SELECT GROUP_CONCAT(head_CartridgeNumber, ':', (SELECT COUNT(*) FROM HeadSnapshot WHERE hdss_Head = head_PK) ORDER BY head_CartridgeNumber) FROM Head"))
    End Sub

    <Fact>
    Public Sub ApplicationColourBitIsDroppedInTheTablesAndRestoredFromAppColor()
        Dim keys = Codings()
        Dim p = Param("colour")
        p.printer.N_Applications = 2
        p.printer.Applications_list(0) = 5
        p.printer.Applications_list(1) = 32775
        p.printer.N_inks = 1
        p.printer.Inks_list(0) = 412
        Dim pk = DB_InsertConfiguration(p)
        ' Both 5 and 32775 are stored as plain application keys: keys(0) for 5, and keys(1) for
        ' 32775, once its bit 15 is dropped.
        Assert.Equal(keys(0) & "," & keys(1), Scalar("SELECT GROUP_CONCAT(Application_FK ORDER BY Application_FK) FROM Parameter_Application"))

        Dim back As New all_parameter
        InitStructure(back)
        GetConfiguration(back, pk)
        Assert.Equal(2US, back.printer.N_Applications)
        ' 32775 comes back because bit 15 is set again from the colour flag of application 7.
        Assert.Equal({5US, 32775US}, {back.printer.Applications_list(0), back.printer.Applications_list(1)})
        Assert.Equal(412US, back.printer.Inks_list(0))

        ' A chip's application word carries the same bit: &H8007 is application 7.
        Dim c = Chip(1)
        c.application = &H8007
        Assert.All(ThreeWays(c), Sub(h) Assert.Equal(keys(1), CLng(h(0))))
    End Sub

    <Fact>
    Public Sub ChipInkWordHoldsTheInkCodeAndTheHeadPosition()
        Dim keys = Codings()
        Dim c = Chip(1)
        ' &HC000 sets bits 14 and 15, giving position 3, and the low bits still hold 412.
        c.ink = &HC000 Or 412
        Assert.All(ThreeWays(c), Sub(h)
                                     Assert.Equal(keys(3), CLng(h(1)))
                                     Assert.Equal(3, CInt(h(2)))
                                 End Sub)
    End Sub

    <Fact>
    Public Sub ChipDatesCountDaysFromTheFirstOf2016()
        Codings()
        Dim c = Chip(1)
        ' Day 0 is Base itself. Because 2016 has 366 days, day 366 falls on the first day of the
        ' following year.
        c.fill_date = 0
        c.fill_end = 366
        Assert.All(ThreeWays(c), Sub(h)
                                     Assert.Equal(Base, CDate(h(3)))
                                     Assert.Equal(New Date(2017, 1, 1), CDate(h(4)))
                                 End Sub)
    End Sub

    <Fact>
    Public Sub ChipFireVoltageAndPulseWarmingAreDecoded()
        Codings()
        Dim c = Chip(1)
        ' 5 V + 10 x 0.2 V + 2 V for bit 8; warming 100 switched on by bit 15.
        c.head_v_fire = &H10A
        c.head_warm = &H8064
        Assert.All(ThreeWays(c), Sub(h) Assert.Equal({9D, 100D}, {CDec(h(5)), CDec(h(6))}))
        ' Bits 0-4 all set, bits 5-7 ignored: 13.2 V; bit 15 clear switches warming off.
        c.head_v_fire = &H1FF
        c.head_warm = &H7FFF
        Assert.All(ThreeWays(c), Sub(h) Assert.Equal({13.2D, 0D}, {CDec(h(5)), CDec(h(6))}))
    End Sub
#End Region
End Class
