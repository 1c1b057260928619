''' <summary>
''' Update packages (.TT) made on the Desktop, which the tests point at a temporary folder.
''' </summary>
Public Class UpdatePackageTests

    ''' <summary>
    ''' Each call makes a fresh, empty folder with a random name under the system temp path; the
    ''' test uses one for source files and one as the Desktop.
    ''' </summary>
    Public Shared Function TempFolder() As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub PackageMadeOnTheDesktopOpensWithItsVersionsAndFiles()
        Dim src As String = TempFolder()
        ' The package is written to this second folder, and the package path is later read back
        ' from the same variable.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", TempFolder())
        Dim u As New update_str With {.strNomeUpdate = "pkg" & IO.Path.GetFileName(src), .MBFWVer = "02.26", .MCBFWVer = "01.05",
            .PARver = "02.15", .J3Version = "1.0.0.0", .updateType = UPDATETYPE_TT.MB_MCB_CB}
        For Each f In {"par.xml", "mb100.bit", "mb75.bit", "mcb.hex"}
            ' Each file holds its own name, so the last assertion can tell which file came back.
            File.WriteAllText(IO.Path.Combine(src, f), f)
        Next
        u.strXMLPath = IO.Path.Combine(src, "par.xml") : u.strMB100Path = IO.Path.Combine(src, "mb100.bit")
        u.strMB75Path = IO.Path.Combine(src, "mb75.bit") : u.strMCBPath = IO.Path.Combine(src, "mcb.hex")
        CreaPacchettoDiAggiornamento(u)

        Dim tt As String = IO.Path.Combine(Environment.GetEnvironmentVariable("XDG_DESKTOP_DIR"), u.strNomeUpdate & ".TT")
        Assert.True(File.Exists(tt))
        Dim back As New update_str
        OpenPacchettoDiAggiornamento(back, tt)
        Assert.Equal("02.26", back.MBFWVer)
        Assert.Equal(CInt(UPDATETYPE_TT.MB_MCB_CB), back.updateType)
        ' Backslashes become forward slashes before the returned path is opened.
        Assert.Equal("mb75.bit", File.ReadAllText(back.strMB75Path.Replace("\", "/")))
    End Sub
End Class
