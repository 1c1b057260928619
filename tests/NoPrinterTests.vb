<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The library jobs that need no printer and no database.
''' </summary>
Public Class NoPrinterTests

    <Fact>
    Public Sub SignFoldingRoundTrips()
        ' NumToSigned folds any value above half the range into a negative one: 200 with 255 gives
        ' 200 - 256 = -56, 127 stays as it is, and 128 is the first value that folds, giving -128.
        Assert.Equal(-56, NumToSigned(200, 255))
        Assert.Equal(127, NumToSigned(127, 255))
        Assert.Equal(-128, NumToSigned(128, 255))
        ' SignedToNum undoes the fold by adding the range plus one to a negative value: -56 with
        ' 255 gives 256 - 56 = 200, and -1 with 65535 gives 65535.
        Assert.Equal(200UI, SignedToNum(-56, 255))
        Assert.Equal(65535UI, SignedToNum(-1, 65535))
    End Sub

    <Fact>
    Public Sub String2PointerWritesZeroTerminatedBytes()
        ' In Visual Basic the backslash is not an escape, so "a\b" has three characters and the
        ' terminating zero sits at byte offset 3.
        Dim p As IntPtr = String2Pointer("a\b")
        Assert.Equal("a\b", Runtime.InteropServices.Marshal.PtrToStringAnsi(p))
        Assert.Equal(0, Runtime.InteropServices.Marshal.ReadByte(p, 3))
        Runtime.InteropServices.Marshal.FreeHGlobal(p)
    End Sub

    <Fact>
    Public Sub FindErrorDecodesAnEightCharacterCode()
        Assert.Equal("Capping Mode -> Enter Capping -> Waiting Motor Movement -> Motor movement timed out", FindError("A02000E8"))
        ' The length is checked before any decoding, so a short code gives back a message instead
        ' of throwing.
        Assert.Equal("Error code must be 8 characters long", FindError("A02"))
        Assert.StartsWith("Service Request: ", FindError("F0000000"))
        ' A last digit of 1 to A is a motor error, C or D a carriage board one.
        Assert.Equal("In Printing -> Absolute Movement -> no ACK received. Communication Error", FindError("80000021"))
        ' The same E8 ending as the A0 code gives the same motor-timeout text under a different
        ' mode path, so the leading characters choose the mode.
        Assert.Equal("Change Head Mode -> Changing Heads -> Waiting Motor Movement -> Motor movement timed out", FindError("B20000E8"))
        Assert.Equal("Change Head Mode -> Changing Heads -> Resetting Mico8 -> SPI TX/RX Error. Communication error.", FindError("B200003C"))
    End Sub

    <Fact>
    Public Sub CompareParameterLooksAtEveryField()
        Dim a As New all_parameter, b As New all_parameter
        InitStructure(a)
        InitStructure(b)
        Assert.True(compareParameter(a, b))
        b.CB.purge_drops(3) = 40
        ' Changing a single element of an array inside CB is enough to make the comparison fail.
        Assert.False(compareParameter(a, b))
    End Sub

    <Fact>
    Public Sub XmlRoundTripKeepsAStructure()
        Dim path As String = IO.Path.GetTempFileName()
        Dim u As New update_str With {.MBFWVer = "02.10", .updateType = UPDATETYPE_TT.MB_PAR}
        WriteXML(path, u)
        Dim back As New update_str
        ReadXML(path, back)
        Assert.Equal("02.10", back.MBFWVer)
        ' The enum member MB_PAR comes back as the number 1.
        Assert.Equal(1, back.updateType)
        File.Delete(path)
    End Sub
End Class
