''' <summary>
''' dll_interface in a few calls: reads the printer's parameter block, adds one to its printer
''' number, writes the block and reads it back. Off Windows the printer is the stand-in in
''' stubs/cypress_dll, whose memories live in the folder that MINIFB_STATE_DIR names.
''' </summary>
Module Program
    Sub Main()
        Dim p As all_parameter
        InitStructure(p)
        If GetParameterFromFB(0, p) <> 1 Then Console.WriteLine("No printer (with the stand-in: MINIFB_STATE_DIR must name a folder).") : Environment.ExitCode = 1 : Return
        Console.WriteLine("Printer number read:      " & p.printer.printer_number)
        p.printer.printer_number = (p.printer.printer_number + 1) Mod 65536
        Console.WriteLine("Written, result:          " & SetParameterInFB(0, p))
        Dim back As all_parameter
        InitStructure(back)
        GetParameterFromFB(0, back)
        Console.WriteLine("Printer number read back: " & back.printer.printer_number)
    End Sub
End Module
