''' <summary>
''' TT_Utils in a few calls: an update package made on the Desktop and opened again, an error code
''' decoded, and a configuration stored in and listed from the database that TT_DB_CONNSTRING names.
''' </summary>
Module Program
    Sub Main()
        ' The package is written to the Desktop (XDG_DESKTOP_DIR or $HOME/Desktop under Mono).
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Dim src = Path.Combine(Path.GetTempPath(), "TTUtilsExample")
        Directory.CreateDirectory(src)
        For Each f In {"par.xml", "mb100.bit", "mb75.bit", "mcb.hex"}
            File.WriteAllText(Path.Combine(src, f), f)
        Next
        Dim pkg As New update_str With {.strNomeUpdate = "Example", .MBFWVer = "02.26", .MCBFWVer = "01.05", .PARver = "02.15",
            .J3Version = "1.0.0.0", .updateType = UPDATETYPE_TT.MB_MCB_CB_PAR, .strXMLPath = Path.Combine(src, "par.xml"),
            .strMB100Path = Path.Combine(src, "mb100.bit"), .strMB75Path = Path.Combine(src, "mb75.bit"), .strMCBPath = Path.Combine(src, "mcb.hex")}
        CreaPacchettoDiAggiornamento(pkg)
        Dim tt = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "Example.TT")
        Dim opened As New update_str
        OpenPacchettoDiAggiornamento(opened, tt)
        Console.WriteLine("Package {0}: MB {1}, MCB {2}, parameters {3}, type {4}", tt, opened.MBFWVer, opened.MCBFWVer, opened.PARver, CType(opened.updateType, UPDATETYPE_TT))

        Console.WriteLine("Error A02000E8: " & FindError("A02000E8"))

        ' A configuration as the programs build one, stored once under its name and description.
        Dim cfg As New all_parameter
        InitStructure(cfg)
        cfg.config.name = "Example"
        cfg.config.description = "made by TTUtilsExample"
        Dim pk As UInt64
        If Not DB_CheckConfiguration(cfg, pk) Then pk = DB_InsertConfiguration(cfg)
        Console.WriteLine("Configuration stored with key " & pk)
        For Each c In GetConfigurationList()
            Console.WriteLine("  {0}: {1} ({2})", c.pk, c.name, c.description)
        Next
    End Sub
End Module
