' Shared helpers for a printer service tool, covering four areas: XML serialization of parameter
' objects, zip packaging of update packages and printer dumps, decoding of 8-digit hex error codes
' into readable text, and MySQL storage of configurations, dumps, RFID head records and log
' entries. The packaging routines build a folder under the temp path, fill it with WriteXML or
' copied files, zip it with Ionic.Zip and delete the folder. The opening routines reverse this
' through ExtractAllInside and ReadXML. FindError picks a decoder by the first digit, and nested
' decoders append " -> " segments to one ByRef string. The database routines share one connection
' and one RIPEMD-160 object, run every statement through the two executeSQL overloads, and look up
' a content hash before inserting so that identical rows are reused.
Imports System.IO
Imports Ionic.Zip
Imports System.Xml.Serialization
Imports MySql.Data.MySqlClient
Imports System.Security.Cryptography
Imports dll_interface.dll_interface

''' <summary>
''' Every member below shares the connection, the hash object and the coding tables declared here,
''' and nothing in the module locks them. Concurrent callers would therefore work on the same
''' MySqlConnection and the same RIPEMD160 instance.
''' </summary>
Public Module tt_utils
    ''' <summary>
    ''' The connection string comes from the TT_DB_CONNSTRING environment variable. If() falls back
    ''' to the built-in string only when GetEnvironmentVariable returns Nothing, that is, when the
    ''' variable is not defined at all.
    ''' </summary>
    Private ReadOnly connString As String = If(Environment.GetEnvironmentVariable("TT_DB_CONNSTRING"), "Server=203.0.113.10;Database=TT_DB;Uid=example_user;Pwd=<password>;")
    ''' <summary>
    ''' One RIPEMD-160 instance serves HashParameter, HashMotor, HashCB, HashCustom and HashFPGA.
    ''' ComputeHash hashes its whole input in one call and then reinitializes the object, so one
    ''' hash does not leak into the next.
    ''' </summary>
    Dim myRIPEMD160 As RIPEMD160 = RIPEMD160.Create
    ''' <summary>
    ''' A single connection object is reused by both executeSQL overloads. Each call assigns its
    ''' string, opens it and closes it in Finally, so the connection does not stay open between
    ''' statements.
    ''' </summary>
    Dim conn As New MySqlConnection


    ''' <summary>
    ''' Lookup tables for customer, ink and application codes, which the Customer_, Application_ and
    ''' Ink_ search functions scan. The arrays inside this structure stay Nothing until
    ''' FillInternalCoding assigns them, and a For Each over Nothing throws.
    ''' </summary>
    Public intCoding As internal_coding_str
    ''' <summary>
    ''' GetError reads this list, including its Count, so the list must be assigned before the first
    ''' lookup. It is public so a caller can load it, for example with ReadXML from the file
    ''' CreaDizionarioErrori writes.
    ''' </summary>
    Public errCoding As List(Of error_code)


#Region "Export Parameter File"
    ''' <summary>
    ''' The XmlSerializer is built for the runtime type of param, so the root element follows the
    ''' object actually passed rather than the declared Object type. FileMode.Create replaces an
    ''' existing file at path instead of appending to it.
    ''' </summary>
    Public Sub WriteXML(ByVal path As String, ByRef param As Object)
        Using _FileStream As New System.IO.FileStream(path, IO.FileMode.Create)
            Dim _Serializer As New XmlSerializer(param.GetType)
            _Serializer.Serialize(_FileStream, param)
        End Using
    End Sub

    ''' <summary>
    ''' The serializer type is taken from the current content of param, so param must already hold
    ''' an instance of the expected type; a Nothing argument fails on GetType. After the read, the
    ''' ByRef argument is replaced by the newly deserialized object.
    ''' </summary>
    Public Sub ReadXML(ByVal path As String, ByRef param As Object)
        Using _FileStream As New System.IO.FileStream(path, IO.FileMode.Open)
            Dim _Serializer As New XmlSerializer(param.GetType)
            param = _Serializer.Deserialize(_FileStream)
        End Using
    End Sub
#End Region

#Region "Software Update"

    ' apri o crea il pacchetto di aggiornamento (.TT) con path "strFileZip"
    Public Sub OpenPacchettoDiAggiornamento(ByRef UpdateInfo As update_str, ByVal strFileZip As String)
        ' estraggo il pacchetto in una cartella temporanea con lo stesso nome del file
        Dim dirTemp As String = System.IO.Path.GetTempPath
        Dim dirName As String = System.IO.Path.GetFileNameWithoutExtension(strFileZip)
        Dim fullPath As String = dirTemp + dirName

        ' A leftover folder from an earlier extraction is removed first. This keeps files from
        ' another package from mixing with this one, and ensures the info.xml read below is the
        ' one just extracted.
        If My.Computer.FileSystem.DirectoryExists(fullPath) Then
            My.Computer.FileSystem.DeleteDirectory(fullPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If

        My.Computer.FileSystem.CreateDirectory(fullPath)

        ' apro il pacchetto di update
        Using _extractor As Ionic.Zip.ZipFile = New ZipFile(strFileZip)
            ' No entry is written until every name in the archive has passed the folder check in
            ' ExtractAllInside.
            ExtractAllInside(_extractor, fullPath)
        End Using

        ' leggo il file contenente tutte le info dell'aggiornamento
        Dim strXMLInfo As String = fullPath + "\" + "info.xml"
        ' UpdateInfo is a structure, so it always holds an update_str instance, and ReadXML picks
        ' the matching serializer from it. The read replaces every field with the values stored in
        ' the package.
        ReadXML(strXMLInfo, UpdateInfo)

        ' aggiorno i path contenuti nella struttura update_info_str
        UpdateInfo.strMB100Path = fullPath + "\" + System.IO.Path.GetFileName(UpdateInfo.strMB100Path)
        UpdateInfo.strMB75Path = fullPath + "\" + System.IO.Path.GetFileName(UpdateInfo.strMB75Path)
        UpdateInfo.strMCBPath = fullPath + "\" + System.IO.Path.GetFileName(UpdateInfo.strMCBPath)
        UpdateInfo.strXMLPath = fullPath + "\" + System.IO.Path.GetFileName(UpdateInfo.strXMLPath)
    End Sub

    ''' <summary>
    ''' Checks the whole archive before extracting anything. Each entry name is combined with the
    ''' base folder and normalized by GetFullPath. If any result lies outside that folder,
    ''' InvalidDataException is thrown before ExtractAll runs, so a rejected archive writes no file
    ''' at all.
    ''' </summary>
    Private Sub ExtractAllInside(ByVal zip As Ionic.Zip.ZipFile, ByVal baseDir As String)
        Dim basePath As String = System.IO.Path.GetFullPath(baseDir).TrimEnd("\"c, "/"c) + System.IO.Path.DirectorySeparatorChar
        For Each entry As ZipEntry In zip
            Dim target As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(basePath, entry.FileName))
            ' An entry named ..\a.bin resolves to <temp>\a.bin, which lacks the prefix and aborts
            ' the extraction. The comparison ignores case because Windows file paths do.
            If Not target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidDataException("Archive entry outside of the extraction folder: " + entry.FileName)
            End If
        Next
        ' Reached only after every entry passed. ExtractAll writes into baseDir, the same folder
        ' the check resolved against.
        zip.ExtractAll(baseDir)
    End Sub

    ' crea il pacchetto di aggiornamento (.TT) partendo dalle informazioni caricate dall'utente su Row_Data_Connect
    Public Sub CreaPacchettoDiAggiornamento(ByRef UpdateInfo As update_str)
        ' Builds the package by copying the four source files into <temp>\<strNomeUpdate> and
        ' cutting their paths in UpdateInfo down to file names. It then writes info.xml and zips
        ' the folder to <Desktop>\<strNomeUpdate>.TT. Because UpdateInfo is ByRef, the caller's
        ' structure keeps the bare names after the call.
        Dim dirTemp As String = System.IO.Path.GetTempPath
        Dim dirDesktop As String = My.Computer.FileSystem.SpecialDirectories.Desktop
        Dim newDirTemp As String = dirTemp + UpdateInfo.strNomeUpdate

        ' An earlier folder with the same name is deleted first, so its files cannot go into the
        ' new package.
        If My.Computer.FileSystem.DirectoryExists(newDirTemp) Then
            My.Computer.FileSystem.DeleteDirectory(newDirTemp, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If

        ' creo la directory temporanea
        My.Computer.FileSystem.CreateDirectory(newDirTemp)

        ' copio i file nella cartella temporanea
        My.Computer.FileSystem.CopyFile(UpdateInfo.strXMLPath, newDirTemp + "\" + System.IO.Path.GetFileName(UpdateInfo.strXMLPath), True)
        ' CopyFile is called with overwrite set to True. If two of the four sources share a file
        ' name, only the copy made last remains in the package.
        My.Computer.FileSystem.CopyFile(UpdateInfo.strMB100Path, newDirTemp + "\" + System.IO.Path.GetFileName(UpdateInfo.strMB100Path), True)
        My.Computer.FileSystem.CopyFile(UpdateInfo.strMB75Path, newDirTemp + "\" + System.IO.Path.GetFileName(UpdateInfo.strMB75Path), True)
        My.Computer.FileSystem.CopyFile(UpdateInfo.strMCBPath, newDirTemp + "\" + System.IO.Path.GetFileName(UpdateInfo.strMCBPath), True)

        ' trovo i nomi dei file
        UpdateInfo.strXMLPath = System.IO.Path.GetFileName(UpdateInfo.strXMLPath)
        ' The paths are stripped only after copying, because the copies need the full source
        ' paths. info.xml then records names only, and OpenPacchettoDiAggiornamento rebases them
        ' onto its extraction folder.
        UpdateInfo.strMB100Path = System.IO.Path.GetFileName(UpdateInfo.strMB100Path)
        UpdateInfo.strMB75Path = System.IO.Path.GetFileName(UpdateInfo.strMB75Path)
        UpdateInfo.strMCBPath = System.IO.Path.GetFileName(UpdateInfo.strMCBPath)

        ' salvo il file delle info nella cartella temporanea
        Dim strXMLInfo As String = newDirTemp + "\" + "info.xml"
        ' WriteXML stores the already-stripped structure, together with the update name, the
        ' version strings, customParam and updateType.
        WriteXML(strXMLInfo, UpdateInfo)

        ' cancello se esiste già un file con lo stesso nome
        If My.Computer.FileSystem.FileExists(dirDesktop + "\" + UpdateInfo.strNomeUpdate + ".TT") Then
            ' An older package with the same name on the Desktop is deleted before the new archive
            ' is saved under that name.
            My.Computer.FileSystem.DeleteFile(dirDesktop + "\" + UpdateInfo.strNomeUpdate + ".TT")
        End If

        Using _compress As New ZipFile()
            ' AddDirectory adds the contents of the folder at the archive root. info.xml and the
            ' four files therefore sit side by side, which is where OpenPacchettoDiAggiornamento
            ' looks for info.xml after extraction.
            _compress.AddDirectory(newDirTemp)
            _compress.Save(dirDesktop + "\" + UpdateInfo.strNomeUpdate + ".TT")
        End Using

        ' alla chiusura del file cancello la directory temporanea
        My.Computer.FileSystem.DeleteDirectory(newDirTemp, FileIO.DeleteDirectoryOption.DeleteAllContents)
    End Sub

#End Region

#Region "Printer Memory Dump"

    ' apri o crea il file contenente il dump delle informazioni sulla stampante (file che identifica la stampante e contiene una specifica versione
    ' delle memorie unita a tutte le info sugli errori rintracciate al momento della creazione)
    Public Sub GeneraFileInfoPrinter(ByVal dbHead As Object, ByVal dbError As Object, ByVal param As Object)
        ' Writes three XML files (printer parameters, head database and error database) into a
        ' temp folder named after the printer number and the current time. It zips the folder to
        ' the Desktop as a .TiT file and deletes the folder. OpenRecoveryFile reads such an
        ' archive back by matching the file suffixes.
        Dim dirTemp As String = System.IO.Path.GetTempPath
        Dim dirDesktop As String = My.Computer.FileSystem.SpecialDirectories.Desktop

        ' creo la cartella temporanea per il programma
        Dim TimeOfDay As String = Format(DateTime.Now, "HH_mm_ss")
        Dim DateToday As String = Format(DateTime.Today, "dd_MM_yy")
        ' param is late-bound, so at run time it must expose printer.printer_number. For example,
        ' printer 12 saved at 14:05:09 gives P12-<dd_MM_yy>-14_05_09. Names have one-second
        ' resolution, so a second dump within the same second replaces the folder and the .TiT
        ' file of the first.
        Dim nameInfoPrinter As String = "P" & param.printer.printer_number & "-" & DateToday & "-" & TimeOfDay
        Dim pathTemp As String = dirTemp + nameInfoPrinter
        If My.Computer.FileSystem.DirectoryExists(pathTemp) Then
            My.Computer.FileSystem.DeleteDirectory(pathTemp, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If

        'Creare la nuova cartella con i file
        My.Computer.FileSystem.CreateDirectory(pathTemp)

        'Salvo il file  che identifica la stampante e salvo la directory in formato zip
        WriteXML(pathTemp + "\" + nameInfoPrinter + "_info.xml", param)
        ' OpenRecoveryFile matches on the suffixes _info.xml, _dbcart.xml and _dberror.xml, so
        ' renaming any of them here stops that file from being read back.
        WriteXML(pathTemp + "\" + nameInfoPrinter + "_dbcart.xml", dbHead)
        WriteXML(pathTemp + "\" + nameInfoPrinter + "_dberror.xml", dbError)

        ' cancello se esiste già un file con lo stesso nome
        If My.Computer.FileSystem.FileExists(dirDesktop + "\" + nameInfoPrinter + ".TiT") Then
            My.Computer.FileSystem.DeleteFile(dirDesktop + "\" + nameInfoPrinter + ".TiT")
        End If

        'Creazione dell'archivio
        Using _compress As New ZipFile()
            _compress.AddDirectory(pathTemp)
            ' The archive takes the folder's base name plus .TiT. When it is opened,
            ' OpenRecoveryFile extracts it to a temp folder with that same base name.
            _compress.Save(dirDesktop + "\" + nameInfoPrinter + ".TiT")
        End Using

        ' alla chiusura del file cancello la directory temporanea
        My.Computer.FileSystem.DeleteDirectory(pathTemp, FileIO.DeleteDirectoryOption.DeleteAllContents)
    End Sub

    ''' <summary>
    ''' Extracts a dump archive into &lt;temp&gt;\&lt;archive base name&gt; and fills the three
    ''' ByRef arguments by matching file suffixes. Each argument must already hold an instance of
    ''' the type stored in its file, because ReadXML builds the serializer from that instance. An
    ''' argument whose file is absent from the archive is left unchanged.
    ''' </summary>
    Public Sub OpenRecoveryFile(ByRef param As Object, ByRef headDB As Object, ByRef errorDB As Object, ByVal strFileZip As String)
        Dim dirTemp As String = System.IO.Path.GetTempPath

        ' estraggo il pacchetto in un cartella con lo stesso nome del file
        Dim dirName As String = System.IO.Path.GetFileNameWithoutExtension(strFileZip)
        Dim fullPath As String = dirTemp + dirName

        ' apro il pacchetto di recovery
        If My.Computer.FileSystem.DirectoryExists(fullPath) Then
            ' Clearing the folder first keeps files from an older extraction with the same name
            ' out of the matching loop below.
            My.Computer.FileSystem.DeleteDirectory(fullPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If

        My.Computer.FileSystem.CreateDirectory(fullPath)

        Using _extractor As Ionic.Zip.ZipFile = New ZipFile(strFileZip)
            ' The same all-or-nothing folder check as for update packages applies before any file
            ' is written.
            ExtractAllInside(_extractor, fullPath)
        End Using

        ' leggo i File nella cartella
        For Each FileName As String In Directory.GetFiles(fullPath)
            ' Only top-level files are listed, and EndsWith is case-sensitive here, so X_INFO.XML
            ' would not match. If several files share a suffix, the one listed last overwrites the
            ' earlier reads.
            If FileName.EndsWith("_info.xml") Then
                ReadXML(FileName, param)
            ElseIf FileName.EndsWith("_dbcart.xml") Then
                ReadXML(FileName, headDB)
            ElseIf FileName.EndsWith("_dberror.xml") Then
                ReadXML(FileName, errorDB)
            End If
        Next
    End Sub

    'Funzione per il salvataggio delle informazioni sulla stampante in un archivio zip
    Public Sub LogPrinterInfo(ByVal dbHead As Object, ByVal dbError As Object, ByVal param As Object, ByVal zipName As String, ByVal zipPath As String)
        ' Uses the same three-file layout as GeneraFileInfoPrinter. The difference is that the
        ' caller chooses the base name and the target folder, and the archive is written as
        ' <zipPath>\<zipName>.zip. The temp folder is deleted afterwards.
        Dim dirTemp As String = System.IO.Path.GetTempPath

        ' creo la cartella temporanea per il programma
        Dim nameInfoPrinter As String = zipName
        ' zipName names both the temp folder and every file inside it, so it must be a valid file
        ' name. An existing temp folder with that name is replaced.
        Dim pathTemp As String = dirTemp + nameInfoPrinter
        If My.Computer.FileSystem.DirectoryExists(pathTemp) Then
            My.Computer.FileSystem.DeleteDirectory(pathTemp, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If

        'Creare la nuova cartella con i file
        My.Computer.FileSystem.CreateDirectory(pathTemp)

        'Salvo il file  che identifica la stampante e salvo la directory in formato zip
        WriteXML(pathTemp + "\" + nameInfoPrinter + "_info.xml", param)
        WriteXML(pathTemp + "\" + nameInfoPrinter + "_dbcart.xml", dbHead)
        WriteXML(pathTemp + "\" + nameInfoPrinter + "_dberror.xml", dbError)

        'Creazione dell'archivio
        Using _compress As New ZipFile()
            _compress.AddDirectory(pathTemp)
            _compress.Save(zipPath + "\" + nameInfoPrinter + ".zip")
        End Using

        ' alla chiusura del file cancello la directory temporanea
        My.Computer.FileSystem.DeleteDirectory(pathTemp, FileIO.DeleteDirectoryOption.DeleteAllContents)
    End Sub

#End Region

#Region "Compare Parameter"
    ''' <summary>
    ''' Parameters count as equal when they serialize to the same XML, so every field and array
    ''' element is compared by its value.
    ''' </summary>
    Public Function compareParameter(ByVal paramA As Object, ByVal paramB As Object) As Boolean
        ' Both documents are written to StringWriters, so they get the same XML declaration.
        ' Objects of different types serialize with different root elements and therefore compare
        ' unequal even when their fields match.
        Dim xmlA As New IO.StringWriter, xmlB As New IO.StringWriter
        Call New XmlSerializer(paramA.GetType).Serialize(xmlA, paramA)
        Call New XmlSerializer(paramB.GetType).Serialize(xmlB, paramB)
        ' The comparison covers the whole text, so a single changed array element anywhere in
        ' either object makes the result False.
        If xmlA.ToString = xmlB.ToString Then
            Return True
        End If

        Return False
    End Function
#End Region

#Region "Internal Coding"

#Region "Customer Function"
    ''' <summary>
    ''' Scans intCoding.customer in order and returns the first entry whose code equals c. str is
    ''' left untouched when nothing matches, so callers must check the Boolean before using it.
    ''' </summary>
    Public Function Customer_SearchByCode(ByVal c As UInt16, ByRef str As customer_str) As Boolean
        For Each str_cust As customer_str In intCoding.customer
            If (str_cust.code = c) Then
                str = str_cust
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Uses the same scan by name, with String.Compare ignoring case, so red and RED match. If
    ''' several entries match, the first in table order wins; FillInternalCoding loads the table
    ''' sorted by code.
    ''' </summary>
    Public Function Customer_SearchByName(ByVal n As String, ByRef str As customer_str) As Boolean
        For Each str_cust As customer_str In intCoding.customer
            If (String.Compare(str_cust.name, n, True) = 0) Then
                str = str_cust
                Return True
            End If
        Next
        Return False
    End Function
#End Region

#Region "Application Function"
    ''' <summary>
    ''' A machine code packs the color flag into bit 15. The low 15 bits (Mod 32768) are the
    ''' application code, and the quotient, 0 or 1, is the app_type. For example, 32773 gives code 5
    ''' with Color, and 5 gives code 5 with BW; an entry must match both parts.
    ''' </summary>
    Public Function Application_SearchByCode(ByVal mc As UInt16, ByRef str As application_str) As Boolean
        Dim c As UInt16 = mc Mod 32768
        Dim bw As app_type = mc \ 32768

        For Each str_app As application_str In intCoding.application
            If (str_app.code = c And str_app.bwc = bw) Then
                str = str_app
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Inverse of Application_SearchByCode: the app_type times 32768 plus the code, so code 5 with
    ''' Color gives 32773. The sum fits the UInt16 result only while code stays below 32768.
    ''' </summary>
    Public Function Applcation_MachineCode(ByVal str As application_str) As UInt16
        Return CInt(str.bwc) * 32768 + str.code
    End Function
#End Region

#Region "Ink Function"
    ''' <summary>
    ''' Ink machine codes are decimal. The hundreds are code_A (the ink_type) and the last two
    ''' digits are code_B, so 412 gives A=4 and B=12. Integer division truncates, so 65535 splits as
    ''' 655 and 35; an entry must match both parts.
    ''' </summary>
    Public Function Ink_SearchByCode(ByVal mc As UInt16, ByRef str As ink_str) As Boolean
        Dim a As UInt16 = mc \ 100
        Dim b As UInt16 = mc Mod 100

        For Each str_ink As ink_str In intCoding.ink
            If (CInt(str_ink.code_A) = a And str_ink.code_B = b) Then
                str = str_ink
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Inverse of Ink_SearchByCode: 4 * 100 + 12 = 412. code_B has to stay below 100, otherwise one
    ''' code covers two pairs; for example, 4 with 112 and 5 with 12 both give 512.
    ''' </summary>
    Public Function Ink_MachineCode(ByVal str As ink_str) As UInt16
        Return CInt(str.code_A) * 100 + str.code_B
    End Function
#End Region

#Region "Error Function"

    ''' <summary>
    ''' Builds the error dictionary from two tab-separated text files and saves it as XML at
    ''' pathSave. Each row of pathEN holds a name with a hexadecimal value in its third non-empty
    ''' column. Each row of pathEC lists the names that make up one error. The error's code is the
    ''' sum of its names' values in hex, and its names form the funzione list.
    ''' </summary>
    Public Sub CreaDizionarioErrori(pathEN As String, pathEC As String, pathSave As String)
        Dim sr As IO.StreamReader
        ' This local list hides the module-level errCoding. The dictionary built here therefore
        ' reaches only the saved file, not GetError.
        Dim errCoding As New List(Of error_code)
        ' err is a structure reused for every row. Add stores a copy, and funzione receives a new
        ' list for each row, so earlier entries keep their own lists.
        Dim err As New error_code
        Dim row(), col(), src(), dst() As String
        Dim codeSum As UInt64 = 0
        ' Splitting on both CR and LF with RemoveEmptyEntries copes with CRLF, LF or CR line ends
        ' and drops blank lines.
        Dim charSeparator() As Char = {ControlChars.Cr, ControlChars.Lf}

        sr = My.Computer.FileSystem.OpenTextFileReader(pathEN)

        row = sr.ReadToEnd().Split(charSeparator, StringSplitOptions.RemoveEmptyEntries)
        sr.Close()

        ReDim src(row.Length - 1)
        ReDim dst(row.Length - 1)

        For i = 0 To row.Length - 1
            ' Tab splitting drops empty cells, so the indexes count only non-empty cells. In a row
            ' NAME, NOTE, 1A, index 0 is NAME and index 2 is 1A. An empty cell shifts the later
            ' columns left, and a row with fewer than three non-empty cells throws
            ' IndexOutOfRangeException.
            src(i) = row(i).Split(vbTab.ToCharArray, StringSplitOptions.RemoveEmptyEntries)(0)
            dst(i) = row(i).Split(vbTab.ToCharArray, StringSplitOptions.RemoveEmptyEntries)(2)
        Next

        sr = My.Computer.FileSystem.OpenTextFileReader(pathEC)

        row = sr.ReadToEnd().Split(charSeparator, StringSplitOptions.RemoveEmptyEntries)
        sr.Close()

        ' codeSum restarts at zero for each code row. Every token is kept in funzione, and when a
        ' token equals a name from pathEN its hex value is added. Tokens with no match are still
        ' listed but add nothing to the code.
        For i = 0 To row.Length - 1
            codeSum = 0
            col = row(i).Split(vbTab.ToCharArray, StringSplitOptions.RemoveEmptyEntries)

            err.funzione = New List(Of String)
            For Each val As String In col
                err.funzione.Add(val)
                For j = 0 To src.Length - 1
                    If (val = src(j)) Then
                        ' The third column is parsed as base 16, and Exit For stops at the first
                        ' name that matches. For example, names worth 10 and 2 sum to &H12, stored
                        ' below as the text 12.
                        codeSum += Convert.ToUInt64(dst(j), 16)
                        Exit For
                    End If
                Next
            Next
            ' Hex() returns upper-case digits without leading zeros. GetError compares codes by
            ' exact text, so lookups must use this same unpadded upper-case form.
            err.codice = Hex(codeSum)
            errCoding.Add(err)
        Next

        WriteXML(pathSave, errCoding)

        ' MsgBox blocks until the user closes it, which ties this routine to an interactive
        ' session.
        MsgBox("finito !")
    End Sub

    ''' <summary>
    ''' A linear search of the module-level errCoding by exact string. An unknown code gets a new
    ''' entry whose single funzione text is "Service Request: " plus the code.
    ''' </summary>
    Public Function GetError(ByVal code As String) As error_code
        For i = 0 To errCoding.Count - 1
            If errCoding(i).codice = code Then
                Return errCoding(i)
            End If
        Next

        Dim none As New error_code
        none.funzione = New List(Of String)
        none.funzione.Add("Service Request: " + code)

        Return none
    End Function

    ''' <summary>
    ''' Joins the names of the matched entry with ", ", so A, B and C become "A, B, C". Item(0)
    ''' needs at least one name; GetError's fallback entry has exactly one.
    ''' </summary>
    Public Function GetErrorText(ByVal code As String) As String
        Dim err As New error_code
        Dim res As String
        err = GetError(code)

        res = err.funzione.Item(0)
        For i = 1 To err.funzione.Count - 1
            res = res + ", " + err.funzione.Item(i)
        Next

        Return res
    End Function

    ''' <summary>
    ''' Decodes an 8-digit hex error code into a readable path. For example, 10000003 gives "Check
    ''' Devices -&gt; UART Lite - Setup Error". The first digit picks the phase decoder, and each
    ''' decoder appends its label and " -&gt; " before examining further digits. A Case Else at any
    ''' level replaces the whole text with "Service Request: " plus the code.
    ''' </summary>
    Public Function FindError(ByVal code As String) As String
        ' v is taken before the ToUpper call below, so the first-digit switch sees the code in the
        ' caller's case. A code starting with a lower-case a falls to Case Else, while the
        ' decoders further down receive the upper-cased code.
        Dim v() As Char = code.ToCharArray
        Dim res As String = ""

        ' The length is checked before any indexing, because the decoders read v(1) to v(7)
        ' without bounds checks.
        If code.Length <> 8 Then Return "Error code must be 8 characters long"

        code = code.ToUpper

        Select Case v(0)
            Case "1" : ErrPlatform(code, res)
            Case "2" : ErrEve(code, res)
            Case "3" : ErrParameter(code, res)
            Case "4" : ErrDebug(code, res)
            Case "5" : ErrInit(code, res)
            Case "6" : ErrIdle(code, res)
            Case "7" : ErrInitPrint(code, res)
            Case "8" : ErrPrint(code, res)
            Case "9" : ErrService(code, res)
            Case "A" : ErrCapping(code, res)
            Case "B" : ErrChangeHead(code, res)
            Case "C" : ErrPreAfterprint(code, res)
            Case "D" : ErrAfterprint(code, res)
            Case Else : res = "Service Request: " + code
        End Select

        Return res
    End Function

    ''' <summary>
    ''' Returns True when the last character sorts up to "A", which for a hex digit means 0 to A,
    ''' the motor communication and wait results. B to F give False.
    ''' </summary>
    Private Function IsMotor(ByVal code As String) As Boolean
        Dim v() As Char = code.ToCharArray

        ' Asc compares character codes. The digits 0 to 9 are 48 to 57 and A is 65, so only 0 to 9
        ' and A pass; B to F are 66 to 70.
        Return (Asc(v(7).ToString) <= Asc("A"))
    End Function


#Region "Errore Platform"

    ''' <summary>
    ''' Only the last digit is examined, and it names the device whose setup failed. For example,
    ''' 10000007 decodes to the Timer Control entry; digits 1 to 6 play no part here.
    ''' </summary>
    Private Sub ErrPlatform(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Check Devices -> "

        Select Case v(7)
            Case "1" : result += "Interrupt - Setup Error"
            Case "2" : result += "GPIO - Setup Error"
            Case "3" : result += "UART Lite - Setup Error"
            Case "4" : result += "SPI 1 - Setup Error"
            Case "5" : result += "SPI 2 - Setup Error"
            Case "6" : result += "SPI 3 - Setup Error"
            Case "7" : result += "Timer Control - Setup Error"
            Case "8" : result += "MCP23R17 - Setup Error"
            Case "9" : result += "SST26VF064B - Setup Error"
            Case Else : result = "Service Request: " + code
        End Select

    End Sub

#End Region

#Region "Errore Eve"

    ''' <summary>
    ''' Only a last digit of 1 is known. 20000001 gives "Check LCD Screen -&gt; Init Timeout", and
    ''' any other ending produces the service-request text.
    ''' </summary>
    Private Sub ErrEve(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Check LCD Screen -> "

        Select Case v(7)
            Case "1" : result += "Init Timeout"
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Errore Parameter"

    ''' <summary>
    ''' The last digit 1 asks for a parameter update and reboot. For example, 30000001 appends that
    ''' advice after "Check Parameters -&gt; ".
    ''' </summary>
    Private Sub ErrParameter(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Check Parameters -> "

        Select Case v(7)
            Case "1" : result += "Wrong Parameters: Try to Update Parameters and reboot the printer"
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Errore Debug"

    ''' <summary>
    ''' For debug codes the fourth digit (index 3) must be 1 to reach the test menu. For example,
    ''' 40011025 decodes to "Test -&gt; Test Menu -&gt; Test Motors -&gt; Absolute Movement -&gt;
    ''' Command transmission timed out. Communication Error".
    ''' </summary>
    Private Sub ErrDebug(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Test -> "

        Select Case v(3)
            Case "1" : ErrTestMenu(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Index 4 picks the test. For 0, index 5 picks setup (1) or memory init (2), and setup is then
    ''' split by the last digit: B to F go to the carriage-board decoder, 0 to A to the motor
    ''' decoder. Index 4 of 0 with any other index 5 matches no case and leaves the text ending in
    ''' "Test Menu -&gt; ".
    ''' </summary>
    Private Sub ErrTestMenu(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Test Menu -> "

        Select Case v(4)
            Case "0"
                Select Case v(5)
                    Case "1"
                        If (Asc(v(7).ToString) > Asc("A")) Then
                            ErrSetupCB(code, result)
                        Else
                            ErrSetupMotor(code, result)
                        End If
                    Case "2" : ErrInitMemoryCB(code, result)
                End Select
            Case "1" : ErrTestMotori(code, result)
            Case "2" : ErrTestIOExpander(code, result)
            Case "3" : ErrTestPurge(code, result)
            Case "4" : ErrTestEncoder(code, result)
            Case "5" : ErrTestStallGuard(code, result)
            Case "6" : ErrTestHomingZ(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#Region "Errore TestMotori"

    ''' <summary>
    ''' Index 6 holds the command: 2 for an absolute move, E for waiting on a move. The same two
    ''' sub-decoders are reused by most phases further down.
    ''' </summary>
    Private Sub ErrTestMotori(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Test Motors -> "

        Select Case v(6)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#Region "Errore AbsoluteMoveTo"

    ''' <summary>
    ''' The last digits 1 to 6 are the six serial-command failures shared by every motor command
    ''' decoder. Each leaf appends a final sentence with no trailing arrow.
    ''' </summary>
    Private Sub ErrAbsoluteMoveTo(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Absolute Movement -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Leaf decoders take code only to keep the same signature as the others. They append a fixed
    ''' sentence and never look at the code.
    ''' </summary>
    Private Sub ErrAckNotRead(ByVal code As String, ByRef result As String)
        result += "no ACK received. Communication Error"
    End Sub

    Private Sub ErrByteStartNotRead(ByVal code As String, ByRef result As String)
        result += "Command Start is wrong. Communication Error"
    End Sub

    Private Sub ErrWrongAddress(ByVal code As String, ByRef result As String)
        result += "Command Address is wrong. Communication Error"
    End Sub

    Private Sub ErrWrongChecksum(ByVal code As String, ByRef result As String)
        result += "Command Checksum is wrong. Communication Error"
    End Sub

    Private Sub ErrTimeoutTX(ByVal code As String, ByRef result As String)
        result += "Command transmission timed out. Communication Error"
    End Sub

    Private Sub ErrTimeoutRX(ByVal code As String, ByRef result As String)
        result += "Command reception timed out. Communication Error"
    End Sub

#End Region

#Region "Errore WaintMotorMoving"

    ''' <summary>
    ''' Waiting on a move adds the digits 7 to A to the six command failures; for example, a code
    ''' ending E9 reports media that is too tall. These extra digits are why IsMotor counts last
    ''' digits up to A as motor results.
    ''' </summary>
    Private Sub ErrWaitMotorMoving(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Waiting Motor Movement -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case "7" : ErrMCB(code, result)
            Case "8" : ErrTimeoutMovement(code, result)
            Case "9" : ErrExceedZMax(code, result)
            Case "A" : ErrObstacleFound(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    Private Sub ErrMCB(ByVal code As String, ByRef result As String)
        result += "Motion Control Board Error"
    End Sub

    Private Sub ErrTimeoutMovement(ByVal code As String, ByRef result As String)
        result += "Motor movement timed out"
    End Sub

    Private Sub ErrExceedZMax(ByVal code As String, ByRef result As String)
        result += "Printing media is too tall. Check media height or check laser function."
    End Sub

    Private Sub ErrObstacleFound(ByVal code As String, ByRef result As String)
        result += "Obstacle found. Remove any object from print area or check laser function."
    End Sub

#End Region

#End Region

#Region "Errore TestIOExpander"

    ''' <summary>
    ''' Only the motor-status command (C at index 6) is decoded for the I/O test.
    ''' </summary>
    Private Sub ErrTestIOExpander(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Test I/O -> "

        Select Case v(6)
            Case "C" : ErrGetMotorStatus(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Reading the motor status can fail with the same six serial-command errors, selected by the
    ''' last digit.
    ''' </summary>
    Private Sub ErrGetMotorStatus(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Getting Motor Status -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Errore TestPurge"

    Private Sub ErrTestPurge(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Test Purge -> "

        Select Case v(6)
            Case "2" ' attenzione bug di trovarsi entrambi riconducibili a 2 
                ' The last digit separates the two meanings of 2 at index 6. B to F are purge-head
                ' results, of which C and D are decoded; 0 to A are the absolute-move failures 1
                ' to 6.
                If (Asc(v(7).ToString) > Asc("A")) Then
                    ErrPurgeHead(code, result)
                Else
                    ErrAbsoluteMoveTo(code, result)
                End If
            Case "E" : ErrWaitMotorMoving(code, result)
            Case "8" : ErrWritePurgeConfig(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#Region "Errore PurgeHead"

    ''' <summary>
    ''' C is an SPI transfer failure and D a command-execution timeout. These two last digits recur
    ''' in every carriage-board decoder.
    ''' </summary>
    Private Sub ErrPurgeHead(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Purging -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case "D" : ErrTimeoutExec(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Shared leaf for every carriage-board and RFID command reached with a last digit of C.
    ''' </summary>
    Private Sub ErrSpiTxRx(ByVal code As String, ByRef result As String)
        result += "SPI TX/RX Error. Communication error."
    End Sub

    Private Sub ErrTimeoutExec(ByVal code As String, ByRef result As String)
        result += "Command execution timed out. Communication error."
    End Sub

#End Region

#End Region

#Region "Errore TestEncoder"

    ''' <summary>
    ''' Index 6 picks among the move commands, the encoder position read (9) and the self-test
    ''' itself (0 with last digit 1). For example, 40014001 ends in "Test Encoder -&gt; Test Encoder
    ''' failed. Try cleaning encoder strip."
    ''' </summary>
    Private Sub ErrTestEncoder(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Test Encoder -> "

        Select Case v(6)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case "9" : ErrGetEncoderPosition(code, result)
            ' Only last digit 1 is decoded when index 6 is 0. Any other last digit gives the
            ' service-request text.
            Case "0"
                Select Case v(7)
                    Case "1" : ErrDebugEncoder(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' The encoder position is read from the carriage board, so only SPI failure C is decoded.
    ''' </summary>
    Private Sub ErrGetEncoderPosition(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Getting Encoder Position -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    Private Sub ErrDebugEncoder(ByVal code As String, ByRef result As String)
        result += "Test Encoder failed. Try cleaning encoder strip."
    End Sub


#End Region

#Region "Errore TestStallGuard"

    ''' <summary>
    ''' Index 6 picks the motor command. When it is 0, the command sits in index 5 instead: 7 reads
    ''' and 8 sets the stall-guard values.
    ''' </summary>
    Private Sub ErrTestStallGuard(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Test Stall Guard -> "

        Select Case v(6)
            Case "6" : ErrSetSpeed(code, result)
            Case "8" : ErrGetPosition(code, result)
            Case "7" : ErrStopMove(code, result)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            ' A zero at index 6 moves the selector to index 5, the same convention used by motor
            ' setup, surface checks and capping.
            Case "0"
                Select Case v(5)
                    Case "7" : ErrReadStallGuard(code, result)
                    Case "8" : ErrSetStallGuard(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case Else : result = "Service Request: " + code
        End Select

    End Sub

    ''' <summary>
    ''' Uses the same six command failures as the absolute move. Capping, wiping, surface checks,
    ''' printing and head changes reuse this decoder.
    ''' </summary>
    Private Sub ErrSetSpeed(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Setting movement speed -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Reached from the stall-guard test, printer init, surface checks and step movement; the last
    ''' digit picks the serial failure.
    ''' </summary>
    Private Sub ErrGetPosition(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Getting current position -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Stopping a move reports the same six serial failures; reached from the stall-guard test and
    ''' from motor setup.
    ''' </summary>
    Private Sub ErrStopMove(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Stop movement -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Reached only from the stall-guard test, with index 6 of 0 and index 5 of 7.
    ''' </summary>
    Private Sub ErrReadStallGuard(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Reading Stall Guard values -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Reached from the stall-guard test (index 5 of 8), motor setup, surface checks and both
    ''' capping decoders (index 5 of 6).
    ''' </summary>
    Private Sub ErrSetStallGuard(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Setting Stall Guard values -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Errore TestHomingZ"

    ''' <summary>
    ''' Its label repeats "Test Motors -&gt; ", so homing codes read like motor-test codes and
    ''' differ only in the later segments. Index 6 adds 3 for a relative move, A for the zero search
    ''' and B for overtravel.
    ''' </summary>
    Private Sub ErrTestHomingZ(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Test Motors -> "

        Select Case v(6)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case "3" : ErrRelativeMoveTo(code, result)
            Case "A" : ErrAzzeramento(code, result)
            Case "B" : ErrSetOvertravel(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' A relative move is decoded like the absolute move, but only for last digits 1 to 6.
    ''' </summary>
    Private Sub ErrRelativeMoveTo(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Relative Movement -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' The zero search is reused by motor setup and reports the same six serial failures.
    ''' </summary>
    Private Sub ErrAzzeramento(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Searching motor zero point -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Setting overtravel appears in homing, motor setup, init, surface checks, capping and
    ''' finalize; each path ends in the same six failures.
    ''' </summary>
    Private Sub ErrSetOvertravel(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Setting Overtravel value -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Errore InitMemoryCB"

    ''' <summary>
    ''' Index 6, from 5 to 8, names which carriage-board block was being written. Each block decodes
    ''' only SPI failure C.
    ''' </summary>
    Private Sub ErrInitMemoryCB(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Carriage Board BRAM init -> "

        Select Case v(6)
            Case "5" : ErrWriteHeadConfig(code, result)
            Case "6" : ErrWriteEncoderConfig(code, result)
            Case "7" : ErrWriteCbSdramConfig(code, result)
            Case "8" : ErrWritePurgeConfig(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Head configuration writes are also decoded inside print init and printing, where they are
    ''' reached for last digits B to F.
    ''' </summary>
    Private Sub ErrWriteHeadConfig(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Writing Head Configuration -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    Private Sub ErrWriteEncoderConfig(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Writing Encoder Configuration -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    Private Sub ErrWriteCbSdramConfig(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Writing Carriage Board SDRAM Configuration -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    Private Sub ErrWritePurgeConfig(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Writing Purge Configuration -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#End Region

#Region "Setup Errors"

#Region "Setup Dell CB"

    ''' <summary>
    ''' Reached when the last digit is above A, or directly from printing with index 5 of 1. Index 6
    ''' of 0 with D is a bare execution timeout.
    ''' </summary>
    Private Sub ErrSetupCB(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Carriage Board Setup -> "

        Select Case v(6)
            Case "1" : ErrCheckCbStatus(code, result)
            Case "3" : ErrResetMico8(code, result)
            Case "0"
                Select Case v(7)
                    Case "D" : ErrTimeoutExec(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Reached from carriage-board setup (index 6 of 1); only SPI failure C is decoded.
    ''' </summary>
    Private Sub ErrCheckCbStatus(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Checking Carriage Board Status -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' The reset reports either SPI failure C or timeout D; it is also reached from a head change
    ''' with index 6 of 3.
    ''' </summary>
    Private Sub ErrResetMico8(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Resetting Mico8 -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case "D" : ErrTimeoutExec(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Setup Dell Motor"

    ''' <summary>
    ''' Reached for last digits 0 to A. Index 6 picks the motor command, and a 0 there defers to
    ''' index 5, where 8 means setting the stall guard.
    ''' </summary>
    Private Sub ErrSetupMotor(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Motor Setup -> "

        Select Case v(6)
            Case "7" : ErrStopMove(code, result)
            Case "9" : ErrSetupParameterMotor(code, result)
            Case "B" : ErrSetOvertravel(code, result)
            Case "0"
                Select Case v(5)
                    Case "8" : ErrSetStallGuard(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "A" : ErrAzzeramento(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Index 6 of 9 under motor setup. The parameter write ends in one of the six serial failures.
    ''' </summary>
    Private Sub ErrSetupParameterMotor(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Setup Motor Parameters -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub


#End Region

#End Region

#Region "Init Errors "

    ''' <summary>
    ''' Index 2 splits init codes. 1 leads to the printer-init tree, and 0 holds three direct
    ''' commands chosen by index 6. Under 0, an unknown index 6 has no Case Else, so the text stays
    ''' "Initialisation -&gt; ".
    ''' </summary>
    Private Sub ErrInit(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Initialisation -> "

        Select Case v(2)
            Case "0"
                Select Case v(6)
                    Case "B" : ErrSetOvertravel(code, result)
                    Case "3" : ErrRelativeMoveTo(code, result)
                    Case "C" : ErrGetHeadStatus(code, result)
                End Select
            Case "1" : ErrInitPrinter(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#Region "Errore Init Printer"

    ''' <summary>
    ''' Index 5 reuses the test-menu layout, with 1 for setup split by the last digit and 2 for
    ''' memory init. For 0, index 4 of 4 reruns the encoder test decoder, and index 4 of 0 lets
    ''' index 6 choose among carriage-board and motor commands.
    ''' </summary>
    Private Sub ErrInitPrinter(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Init Printer -> "

        Select Case v(5)
            Case "1"
                If (Asc(v(7).ToString) > Asc("A")) Then
                    ErrSetupCB(code, result)
                Else
                    ErrSetupMotor(code, result)
                End If
            Case "2" : ErrInitMemoryCB(code, result)
            Case "0"
                Select Case v(4)
                    Case "0"
                        Select Case v(6)
                            Case "4" : ErrCheckCbDdrStatus(code, result)
                            Case "B" : ErrResetCbEbrmDrops(code, result)
                            Case "8" : ErrGetPosition(code, result)
                            Case "2" : ErrAbsoluteMoveTo(code, result)
                            Case "E" : ErrWaitMotorMoving(code, result)
                            Case Else : result = "Service Request: " + code
                        End Select
                    Case "4" : ErrTestEncoder(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case Else : result = "Service Request: " + code

        End Select
    End Sub

    Private Sub ErrCheckCbDdrStatus(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Checking Carriage Board DDR status -> "

        Select Case v(6)
            Case "0"
                Select Case v(7)
                    Case "E" : ErrDdrCbConfig(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "1" : ErrCheckCbStatus(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    Private Sub ErrDdrCbConfig(ByVal code As String, ByRef result As String)
        result += "Wrong Carriage Board DDR configuration."
    End Sub

    Private Sub ErrResetCbEbrmDrops(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Resetting Carriage Board Drop Count on E-BRAM -> "

        Select Case v(6)
            Case "1" : ErrCheckCbStatus(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Reached from init (index 6 of C) and from a head change; only SPI failure C is decoded.
    ''' </summary>
    Private Sub ErrGetHeadStatus(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Getting Head Status -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#End Region

#Region "Idle Errors"

    ''' <summary>
    ''' Idle codes decode only with index 2 of 3, the exit-capping sequence shared with capping mode
    ''' and after-print.
    ''' </summary>
    Private Sub ErrIdle(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Idle -> "

        Select Case v(2)
            Case "3" : ErrExitCapping(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Leaving the cap moves the axes, so index 6 picks overtravel (B), the absolute move (2) or
    ''' the wait for movement (E).
    ''' </summary>
    Private Sub ErrExitCapping(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Exit Capping -> "

        Select Case v(6)
            Case "B" : ErrSetOvertravel(code, result)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Init Before Printing"

    ''' <summary>
    ''' Code 7 tests index 5 first, then index 2, then index 1. When all three are 0, the last digit
    ''' splits carriage-board writes (B to F) from the set-speed command (0 to A). Index 1 of 1 goes
    ''' to purging, index 2 of 6 or 7 to strip printing or spacing, and index 5 of 4 to the surface
    ''' check.
    ''' </summary>
    Private Sub ErrInitPrint(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Idle -> "

        Select Case v(5)
            Case "0"
                Select Case v(2)
                    Case "0"
                        Select Case v(1)
                            Case "0"
                                ' The same above-A test as IsMotor, with the branches swapped: B
                                ' to F lead to carriage-board writes, 0 to A to the motor command.
                                If (Asc(v(7).ToString) > Asc("A")) Then

                                    Select Case v(6)
                                        Case "5" : ErrWriteHeadConfig(code, result)
                                        Case "6" : ErrWriteEncoderConfig(code, result)
                                        Case "7" : ErrWriteCbSdramConfig(code, result)
                                        Case "0"
                                            Select Case v(7)
                                                Case "2" : ErrMaxRepeatImgSendTimeCrc(code, result)
                                                Case Else : result = "Service Request: " + code
                                            End Select
                                        Case Else : result = "Service Request: " + code
                                    End Select
                                Else
                                    Select Case v(6)
                                        Case "6" : ErrSetSpeed(code, result)
                                        Case Else : result = "Service Request: " + code
                                    End Select

                                End If

                            ' Index 1 values other than 0 and 1 match no case here, and the text
                            ' stops at the label added on entry.
                            Case "1" : ErrPurging(code, result)
                        End Select
                    Case "6" : ErrStartPrintOneStrip(code, result)
                    Case "7" : ErrSpacing(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "4" : ErrCheckSurface(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#Region "Check Surface"

    ''' <summary>
    ''' Index 6 picks the command used while probing the media surface. A 0 there defers to index 5,
    ''' where 6 means setting the stall guard.
    ''' </summary>
    Private Sub ErrCheckSurface(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Checking print area surface -> "

        Select Case v(6)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case "6" : ErrSetSpeed(code, result)
            Case "0"
                Select Case v(5)
                    Case "6" : ErrSetStallGuard(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "8" : ErrGetPosition(code, result)
            Case "4" : ErrJumpCake(code, result)
            Case "B" : ErrSetOvertravel(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Index 6 of 4 during the surface check; the last digit gives the serial failure.
    ''' </summary>
    Private Sub ErrJumpCake(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Overtaking the print media -> "

        Select Case v(7)
            Case "1" : ErrAckNotRead(code, result)
            Case "2" : ErrByteStartNotRead(code, result)
            Case "3" : ErrWrongAddress(code, result)
            Case "4" : ErrWrongChecksum(code, result)
            Case "5" : ErrTimeoutTX(code, result)
            Case "6" : ErrTimeoutRX(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Spacing"

    ''' <summary>
    ''' Spacing only moves and waits, so index 6 must be 2 or E.
    ''' </summary>
    Private Sub ErrSpacing(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Spacing -> "

        Select Case v(6)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Purging"

    ''' <summary>
    ''' IsMotor splits on the last digit. 0 to A decode motor commands, and B to F decode purge-head
    ''' and carriage-board writes. In both branches, index 6 of 0 defers to index 2, where 4 is
    ''' saving drop counts and 0 with index 5 of 2 is the step movement.
    ''' </summary>
    Private Sub ErrPurging(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Spacing -> "

        ' Sharing the index 6 value 2 between the absolute move and the purge head is resolved
        ' here by the last digit, as in the purge test.
        If IsMotor(code) Then
            Select Case v(6)
                Case "2" : ErrAbsoluteMoveTo(code, result)
                Case "E" : ErrWaitMotorMoving(code, result)
                Case "0"
                    Select Case v(2)
                        Case "0"
                            Select Case v(5)
                                Case "2" : ErrStepMovement(code, result)
                            End Select

                        Case "4" : ErrSaveDropsToDisk(code, result)
                        Case Else : result = "Service Request: " + code
                    End Select
                Case Else : result = "Service Request: " + code
            End Select
        Else
            Select Case v(6)
                Case "2" : ErrPurgeHead(code, result)
                Case "8" : ErrWritePurgeConfig(code, result)
                Case "6" : ErrWriteEncoderConfig(code, result)
                Case "0"
                    Select Case v(2)
                        Case "0"
                            Select Case v(5)
                                Case "2" : ErrStepMovement(code, result)
                            End Select
                        Case "4" : ErrSaveDropsToDisk(code, result)
                        Case Else : result = "Service Request: " + code
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Index 4 of 0 with last digit 1 means the head record was not found in the database. Index 4
    ''' of 1 means the RFID status write failed.
    ''' </summary>
    Private Sub ErrSaveDropsToDisk(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Saving Drops count into disk -> "

        Select Case v(4)
            Case "0"
                Select Case v(7)
                    Case "1" : ErrDbHeadNotFound(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "1" : ErrRfidSetStatusHead(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Setting the head status always goes through an RFID command, so only index 6 of E is
    ''' decoded.
    ''' </summary>
    Private Sub ErrRfidSetStatusHead(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Setting Head status in RFID -> "

        Select Case v(6)
            Case "E" : ErrSendRfidCommand(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' RFID commands report either SPI failure C or execution timeout D.
    ''' </summary>
    Private Sub ErrSendRfidCommand(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Sending a command to the RFID -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case "D" : ErrTimeoutExec(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Reached through drop saving with index 4 of 0 and last digit 1.
    ''' </summary>
    Private Sub ErrDbHeadNotFound(ByVal code As String, ByRef result As String)
        result += "Cannot find the Head in the Database."
    End Sub


    ''' <summary>
    ''' Index 6 picks reading the position (8), the absolute move (2) or the wait (E).
    ''' </summary>
    Private Sub ErrStepMovement(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Step movement -> "

        Select Case v(6)
            Case "8" : ErrGetPosition(code, result)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Start print one strip"
    ''' <summary>
    ''' Reached with index 6 of 0 and last digit 2 during printing, and under the above-A branch of
    ''' print init.
    ''' </summary>
    Private Sub ErrMaxRepeatImgSendTimeCrc(ByVal code As String, ByRef result As String)
        result += "Sending image packet to Carriage Board has failed too many times. Comunication error."
    End Sub

    ''' <summary>
    ''' F at index 6 is the print command sent to the carriage board, and 2 is the move that goes
    ''' with it.
    ''' </summary>
    Private Sub ErrStartPrintOneStrip(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Printing the strip -> "

        Select Case v(6)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "F" : ErrPrintCommand(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Only C (SPI) and D (timeout) are decoded for the print command.
    ''' </summary>
    Private Sub ErrPrintCommand(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Sending 'Print' command to Carriage Board -> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case "D" : ErrTimeoutExec(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub
#End Region

#End Region

#Region "In Printing"

    ''' <summary>
    ''' Index 5 of 1 goes to carriage-board setup without the last-digit split used elsewhere. Index
    ''' 5 of 0 then tests index 1 (1 is purging) and index 2 (6 strip print, 7 spacing, 0 the
    ''' IsMotor split). For example, 80000023 gives "In Printing -&gt; Absolute Movement -&gt;
    ''' Command Address is wrong. Communication Error".
    ''' </summary>
    Private Sub ErrPrint(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "In Printing -> "

        Select Case v(5)
            Case "1" : ErrSetupCB(code, result)
            Case "0"
                Select Case v(1)
                    Case "1" : ErrPurging(code, result)
                    Case "0"
                        Select Case v(2)
                            Case "0"
                                ' In the motor half, index 6 of 0 with last digit 2 gives the
                                ' image-resend message and 3 the repeated print failure. For
                                ' example, 80000003 ends in "Printing failed too many times...".
                                If IsMotor(code) Then

                                    Select Case v(6)
                                        Case "2" : ErrAbsoluteMoveTo(code, result)
                                        Case "0"
                                            Select Case v(7)
                                                Case "2" : ErrMaxRepeatImgSendTimeCrc(code, result)
                                                Case "3" : ErrTwoErrorDuringPrint(code, result)
                                                Case Else : result = "Service Request: " + code
                                            End Select
                                        Case "E" : ErrWaitMotorMoving(code, result)
                                        Case Else : result = "Service Request: " + code
                                    End Select
                                Else

                                    Select Case v(6)
                                        Case "5" : ErrWriteHeadConfig(code, result)
                                        Case "6" : ErrWriteEncoderConfig(code, result)
                                        Case "7" : ErrWriteCbSdramConfig(code, result)
                                        Case "0"
                                            Select Case v(7)
                                                Case "2" : ErrMaxRepeatImgSendTimeCrc(code, result)
                                                Case "3" : ErrTwoErrorDuringPrint(code, result)
                                                Case Else : result = "Service Request: " + code
                                            End Select
                                        Case Else : result = "Service Request: " + code
                                    End Select

                                End If

                            Case "6" : ErrStartPrintOneStrip(code, result)
                            Case "7" : ErrSpacing(code, result)
                            Case Else : result = "Service Request: " + code
                        End Select

                    Case Else : result = "Service Request: " + code
                End Select

            Case Else : result = "Service Request: " + code
        End Select

    End Sub

    Private Sub ErrTwoErrorDuringPrint(ByVal code As String, ByRef result As String)
        result += "Printing failed too many times. Probably the encoder strip isn't clean (try cleaning it) or communication error"
    End Sub

#End Region

#Region "Service"

    ''' <summary>
    ''' Index 1 of 0 with index 2 of 5 is wiping; index 1 of 1 is the purge tree shared with
    ''' printing and print init.
    ''' </summary>
    Private Sub ErrService(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Service -> "

        Select Case v(1)
            Case "0"
                Select Case v(2)
                    Case "5" : ErrWiping(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "1" : ErrPurging(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#Region "Wiping"

    ''' <summary>
    ''' Wiping moves the wiper axis, so index 6 chooses speed (6), move (2) or wait (E).
    ''' </summary>
    Private Sub ErrWiping(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Wiping -> "

        Select Case v(6)
            Case "6" : ErrSetSpeed(code, result)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#End Region

#Region "Capping Mode"

    ''' <summary>
    ''' Index 2 picks entering (2) or exiting (3) capping. For 0, the command is in index 5 (6 sets
    ''' the stall guard), or, with index 5 of 0, in index 6, where 6 sets the speed.
    ''' </summary>
    Private Sub ErrCapping(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Capping Mode -> "

        Select Case v(2)
            Case "2" : ErrEnterCapping(code, result)
            Case "0"
                Select Case v(5)
                    Case "0"
                        Select Case v(6)
                            Case "6" : ErrSetSpeed(code, result)
                            Case Else : result = "Service Request: " + code
                        End Select
                    Case "6" : ErrSetStallGuard(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "3" : ErrExitCapping(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Entering the cap combines motor moves, speed, overtravel and the stall guard. A 0 at index 6
    ''' defers to index 5.
    ''' </summary>
    Private Sub ErrEnterCapping(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Enter Capping -> "

        Select Case v(6)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case "6" : ErrSetSpeed(code, result)
            Case "0"
                Select Case v(5)
                    Case "6" : ErrSetStallGuard(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "B" : ErrSetOvertravel(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "Change Head"

    ''' <summary>
    ''' Only index 1 of 2, the head-changing sequence, is decoded.
    ''' </summary>
    Private Sub ErrChangeHead(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Change Head Mode -> "

        Select Case v(1)
            Case "2" : ErrChangingHead(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' IsMotor splits again, and both halves share the RFID branch at index 6 of 0. There, index 2
    ''' of 0 leads to index 3 (1 init, 4 read parameter, 0 with index 4 of 1 status write), and
    ''' index 2 of 4 leads to saving drop counts. The 0 to A half adds motor commands; the B to F
    ''' half adds the carriage-board reset (3) and head status (C).
    ''' </summary>
    Private Sub ErrChangingHead(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Changing Heads -> "

        If IsMotor(code) Then
            Select Case v(6)
                Case "2" : ErrAbsoluteMoveTo(code, result)
                Case "E" : ErrWaitMotorMoving(code, result)
                Case "6" : ErrSetSpeed(code, result)
                Case "0"
                    Select Case v(2)
                        Case "0"
                            Select Case v(3)
                                Case "1" : ErrRfidInit(code, result)
                                Case "4" : ErrRfidReadParameter(code, result)
                                Case "0"
                                    Select Case v(4)
                                        Case "1" : ErrRfidSetStatusHead(code, result)
                                        Case Else : result = "Service Request: " + code
                                    End Select
                                Case Else : result = "Service Request: " + code
                            End Select
                        Case "4" : ErrSaveDropsToDisk(code, result)
                        Case Else : result = "Service Request: " + code
                    End Select
                Case Else : result = "Service Request: " + code
            End Select
        Else
            Select Case v(6)
                Case "0"
                    Select Case v(2)
                        Case "0"
                            Select Case v(3)
                                Case "1" : ErrRfidInit(code, result)
                                Case "4" : ErrRfidReadParameter(code, result)
                                Case "0"
                                    Select Case v(4)
                                        Case "1" : ErrRfidSetStatusHead(code, result)
                                        Case Else : result = "Service Request: " + code
                                    End Select
                                Case Else : result = "Service Request: " + code
                            End Select
                        Case "4" : ErrSaveDropsToDisk(code, result)
                        Case Else : result = "Service Request: " + code
                    End Select
                Case "3" : ErrResetMico8(code, result)
                Case "C" : ErrGetHeadStatus(code, result)
                Case Else : result = "Service Request: " + code
            End Select
        End If
    End Sub

#Region "Rfid Functions"
    ''' <summary>
    ''' Index 4 of 0 with index 6 of E is a failed RFID command, and index 4 of 1 is the status
    ''' write.
    ''' </summary>
    Private Sub ErrRfidInit(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "RFID init -> "

        Select Case v(4)
            Case "0"
                Select Case v(6)
                    Case "E" : ErrSendRfidCommand(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "1" : ErrRfidSetStatusHead(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' Only the CRC read (index 4 of 2) is decoded under parameter reading.
    ''' </summary>
    Private Sub ErrRfidReadParameter(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Reading RFID Parameter -> "

        Select Case v(4)
            Case "2" : ErrRfidGetCrcData(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    ''' <summary>
    ''' The CRC data comes through an RFID command, so index 6 must be E.
    ''' </summary>
    Private Sub ErrRfidGetCrcData(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Getting CRC data from RFID -> "

        Select Case v(6)
            Case "E" : ErrSendRfidCommand(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub
#End Region

#End Region

#Region "Finalize Printing"

    ''' <summary>
    ''' Index 6 of A reads the drop counters from the carriage board and B sets overtravel. A 0
    ''' defers to index 2: 0 with index 5 of 3 is the three-axis move, and 4 is saving drop counts.
    ''' </summary>
    Private Sub ErrPreAfterprint(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Finalize Printing -> "

        Select Case v(6)
            Case "A" : ErrGetDropsCount(code, result)
            Case "0"
                Select Case v(2)
                    Case "0"
                        Select Case v(5)
                            Case "3" : ErrThreeAxesMove(code, result)
                            Case Else : result = "Service Request: " + code
                        End Select

                    Case "4" : ErrSaveDropsToDisk(code, result)
                    Case Else : result = "Service Request: " + code
                End Select
            Case "B" : ErrSetOvertravel(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub
    ''' <summary>
    ''' The drop counters come over SPI, so only last digit C is decoded.
    ''' </summary>
    Private Sub ErrGetDropsCount(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Getting Drops count from Carriage Board-> "

        Select Case v(7)
            Case "C" : ErrSpiTxRx(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

    Private Sub ErrThreeAxesMove(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "Getting Drops count -> "

        Select Case v(6)
            Case "2" : ErrAbsoluteMoveTo(code, result)
            Case "E" : ErrWaitMotorMoving(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub

#End Region

#Region "After Print"
    ''' <summary>
    ''' After-print codes decode only the exit-capping sequence, with index 2 of 3.
    ''' </summary>
    Private Sub ErrAfterprint(ByVal code As String, ByRef result As String)
        Dim v() As Char = code.ToCharArray

        result += "After Print -> "

        Select Case v(2)
            Case "3" : ErrExitCapping(code, result)
            Case Else : result = "Service Request: " + code
        End Select
    End Sub
#End Region

#End Region

#End Region

#Region "Database Functions"
    ''' <summary>
    ''' Runs a SELECT through a data adapter into dt. Failures are not thrown; they are reported
    ''' through sResult as "ERROR: " plus the message. dt then holds whatever Fill had loaded, none
    ''' if Open failed, which is why the check functions below treat a failed query like no match.
    ''' </summary>
    Private Sub executeSQL(ByVal sComm As MySqlCommand, ByRef sResult As String, ByRef dt As DataTable)
        Dim da As New MySqlDataAdapter

        Try
            ' The string can be assigned on every call because Finally closed the connection after
            ' the previous statement.
            conn.ConnectionString = connString
            conn.Open()

            ' The caller's command is bound to the shared connection here, so commands are built
            ' without a connection of their own.
            sComm.Connection = conn
            da.SelectCommand = sComm
            da.Fill(dt)

            sResult = "SUCCESS"
        Catch ex As Exception
            sResult = "ERROR: " + ex.Message
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The non-query overload returns the command's LastInsertedId. On any exception it returns
    ''' UInt64.MaxValue and sets an "ERROR: " message, so MaxValue is the failure marker, which
    ''' ShipHead tests and the DB_Check* functions also use for "none".
    ''' </summary>
    Private Function executeSQL(ByVal sComm As MySqlCommand, ByRef sResult As String) As UInt64
        Dim primaryKey As UInt64 = 0

        Try
            conn.ConnectionString = connString
            conn.Open()

            sComm.Connection = conn
            sComm.ExecuteNonQuery()

            ' LastInsertedId is the auto-increment key of the row this command inserted, and the
            ' DB_Insert* functions return it as the new row's key.
            primaryKey = sComm.LastInsertedId

            sResult = "SUCCESS"
        Catch ex As Exception
            sResult = "ERROR: " + ex.Message
            primaryKey = UInt64.MaxValue
        Finally
            conn.Close()
        End Try

        Return primaryKey
    End Function
#End Region

#Region "Hashi IDs"

#Region "Hash Parameter struct"
    ''' <summary>
    ''' Builds a fingerprint of the parameter block. The ToString of every hashed field is
    ''' concatenated without separators, encoded as UTF-8, hashed to 20 RIPEMD-160 bytes, and turned
    ''' back into a string through UTF8.GetChars. DB_CheckParameter searches by this string and
    ''' DB_InsertParameter stores it, so both must keep using this function for matches to occur.
    ''' Fields left out, such as printer_number and the counters, do not change it.
    ''' </summary>
    Private Function HashParameter(ByRef param As all_parameter) As String
        Dim istr As String = ""

        With param.printer
            istr += .FWversion.ToString
            istr += .Parversion.ToString
            istr += .DT(0).ToString
            istr += .DT(1).ToString
            istr += .DT(2).ToString
            istr += .DT(3).ToString
            istr += .Errore_passo.ToString
            istr += .DT_def(0).ToString
            istr += .DT_def(1).ToString
            istr += .DT_def(2).ToString
            istr += .DT_def(3).ToString
            istr += .Errore_passo_def.ToString
            istr += .Customer.ToString
            istr += .N_Applications.ToString

            ' Only the first N_Applications entries count, so unused slots beyond the count leave
            ' the hash unchanged. N_Applications must not exceed the list length.
            For i = 0 To .N_Applications - 1
                istr += .Applications_list(i).ToString
            Next

            istr += .N_inks.ToString

            ' The inks follow the same rule: only the first N_inks entries enter the hash.
            For j = 0 To .N_inks - 1
                istr += .Inks_list(j).ToString
            Next

            istr += .Offset_x.ToString
            istr += .Offset_y.ToString
            istr += .Offset_z.ToString
            istr += .Zsubth.ToString
            istr += .Option1.ToString
            istr += .Option2.ToString
        End With

        istr += param.positionxz.ToString
        istr += param.speedpurge.ToString
        istr += param.width_carriage.ToString
        istr += param.overtravel_carriage.ToString
        istr += param.below_zero_capping.ToString
        istr += param.Delta_z_step.ToString

        Dim data As Byte()
        Dim result As Byte()
        data = System.Text.Encoding.UTF8.GetBytes(istr)
        result = myRIPEMD160.ComputeHash(data)

        Return New String(System.Text.Encoding.UTF8.GetChars(result))
    End Function
#End Region

#Region "Hash Motor struct"
    ''' <summary>
    ''' Uses the same scheme for one motor's settings.
    ''' </summary>
    Private Function HashMotor(ByRef param As all_parameter, ByVal axi As UInt16) As String
        Dim istr As String = ""

        With param.motor(axi)
            istr += .position_max.ToString
            istr += .position_min.ToString
            istr += .position_capping.ToString
            istr += .position_change_head.ToString
            istr += .position_wiper_start.ToString
            istr += .position_wiper_end.ToString
            istr += .position_safety.ToString
            istr += .position_purge.ToString
            istr += .position_after_print.ToString
            istr += .position_mot_zero_media.ToString
            istr += .ramp_std.ToString
            istr += .ramp_emc.ToString
            istr += .ramp_setup.ToString
            istr += .resolution.ToString
            istr += .current_std.ToString
            istr += .current_setup.ToString
            istr += .Freq_max_std.ToString
            istr += .Freq_max_setup.ToString
            istr += .Freq_min_std.ToString
            istr += .Freq_min_setup.ToString
            istr += .sensor_zero_conf.ToString
            istr += .sensor_overtravel_conf.ToString
            istr += .status.ToString
        End With

        ' axi is appended last, so identical settings on axes 0, 1 and 2 still give three hashes
        ' and three Motor rows, each carrying its axis.
        istr += axi.ToString

        Dim data As Byte()
        Dim result As Byte()
        data = System.Text.Encoding.UTF8.GetBytes(istr)
        result = myRIPEMD160.ComputeHash(data)

        Return New String(System.Text.Encoding.UTF8.GetChars(result))
    End Function
#End Region

#Region "Hash CB"
    ''' <summary>
    ''' Hashes the encoder timing, the four SDRAM end addresses and both purge-drop arrays. The HP
    ''' head values and purge_pattern are not included, and GetConfiguration resets both to
    ''' defaults.
    ''' </summary>
    Private Function HashCB(ByRef param As all_parameter) As String
        Dim istr As String = ""

        With param.CB
            With .encoder
                istr += .SetUpEncoder.ToString
                istr += .StartT1.ToString
                istr += .EndT1.ToString
                istr += .StartT2.ToString
                istr += .EndT2.ToString
                istr += .StartT3.ToString
                istr += .EndT3.ToString
                istr += .StartT4.ToString
                istr += .EndT4.ToString
                istr += .Freqency.ToString
                istr += .Preset.ToString
                istr += .Div_encoder.ToString
                istr += .Rit_Z.ToString
            End With

            With .SDRAM
                istr += .Last_Data_AddressT1.ToString
                istr += .Last_Data_AddressT2.ToString
                istr += .Last_Data_AddressT3.ToString
                istr += .Last_Data_AddressT4.ToString
            End With

            istr += .purge_drops(0).ToString
            istr += .purge_drops(1).ToString
            istr += .purge_drops(2).ToString
            istr += .purge_drops(3).ToString
            istr += .purge_drops_during_print(0).ToString
            istr += .purge_drops_during_print(1).ToString
            istr += .purge_drops_during_print(2).ToString
            istr += .purge_drops_during_print(3).ToString

        End With

        Dim data As Byte()
        Dim result As Byte()
        data = System.Text.Encoding.UTF8.GetBytes(istr)
        result = myRIPEMD160.ComputeHash(data)

        Return New String(System.Text.Encoding.UTF8.GetChars(result))
    End Function
#End Region

#Region "Hash Custom"
    ''' <summary>
    ''' Hashes the raw logo bytes directly, so configurations with the same logo bytes share one
    ''' Custom row. logo_raw must not be Nothing, because ComputeHash rejects a null buffer.
    ''' </summary>
    Private Function HashCustom(ByRef param As all_parameter) As String
        Dim result As Byte()

        Dim logo As Byte() = param.config.logo_raw
        result = myRIPEMD160.ComputeHash(logo)

        Return New String(System.Text.Encoding.UTF8.GetChars(result))
    End Function
#End Region

#Region "Hash FPGA"
    ''' <summary>
    ''' Hashes the three firmware fields, the parameter version and dna, so a board is stored once
    ''' per distinct combination of these values.
    ''' </summary>
    Private Function HashFPGA(ByRef param As all_parameter) As String
        Dim istr As String = ""

        With param.FPGA
            istr += .fw_mb.ToString
            istr += .fw_mcb.ToString
            istr += .fw_cb.ToString
            istr += .fw_par.ToString
            istr += .dna.ToString
        End With

        Dim data As Byte()
        Dim result As Byte()
        data = System.Text.Encoding.UTF8.GetBytes(istr)
        result = myRIPEMD160.ComputeHash(data)

        Return New String(System.Text.Encoding.UTF8.GetChars(result))
    End Function
#End Region

#End Region

#Region "Insert Parameter"
    ''' <summary>
    ''' Returns True with the row key only when exactly one Parameter row has this hash. No row,
    ''' several rows or a failed query all give False with pk set to UInt64.MaxValue. Every
    ''' DB_Check* function below follows the same pattern.
    ''' </summary>
    Private Function DB_CheckParameter(ByRef param As all_parameter, ByRef pk As UInt64) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim hash As String = HashParameter(param)
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `pri_PK` FROM `Parameter` WHERE `pri_Hash` = @hash"
        i_cmd.Parameters.AddWithValue("@hash", hash)
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If

    End Function

    ''' <summary>
    ''' Inserts one Parameter row holding the same fields the hash covers, plus the hash itself, and
    ''' returns the new key, or MaxValue on failure. The application and ink lists go into link
    ''' tables afterwards through DB_InsertApplication and DB_InsertInk, which need this key.
    ''' </summary>
    Private Function DB_InsertParameter(ByRef param As all_parameter) As UInt64
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""
        Dim hash As String

        i_cmd.CommandText = "INSERT INTO `Parameter` (`pri_Firmware`, `pri_Parameter`, `pri_DT1`, `pri_DT2`, `pri_DT3`, `pri_DT4`, `pri_StepError`,`pri_DT1_std`, `pri_DT2_std`, `pri_DT3_std`, `pri_DT4_std`, `pri_StepError_std`, `pri_Customer`, `pri_ApplicationCount`,`pri_InkCount`, `pri_OffsetX`, `pri_OffsetY`, `pri_OffsetZ`, `pri_ZSubthreshold`, `pri_Option1`, `pri_Option2`,`pri_PositionXZ`, `pri_PurgeSpeed`, `pri_CarriageWidth`, `pri_CarriageOvertravel`, `pri_BelowZeroCapping`, `pri_DeltaZStep`, `pri_Hash`) VALUES (@fwversion, @parversion, @dt1, @dt2, @dt3, @dt4, @errorepasso, @dt1def, @dt2def, @dt3def, @dt4def, @errorepassodef, @customer, @napplication, @nink, @offsetx, @offsety, @offsetz, @zsubth, @option1, @option2, @positionxz, @speedpurge, @widthcarriage, @overtravel, @belowzero, @deltazstep, @hash)"

        With param.printer
            i_cmd.Parameters.AddWithValue("@fwversion", .FWversion)
            i_cmd.Parameters.AddWithValue("@parversion", .Parversion)
            i_cmd.Parameters.AddWithValue("@dt1", .DT(0))
            i_cmd.Parameters.AddWithValue("@dt2", .DT(1))
            i_cmd.Parameters.AddWithValue("@dt3", .DT(2))
            i_cmd.Parameters.AddWithValue("@dt4", .DT(3))
            i_cmd.Parameters.AddWithValue("@errorepasso", .Errore_passo)
            i_cmd.Parameters.AddWithValue("@dt1def", .DT_def(0))
            i_cmd.Parameters.AddWithValue("@dt2def", .DT_def(1))
            i_cmd.Parameters.AddWithValue("@dt3def", .DT_def(2))
            i_cmd.Parameters.AddWithValue("@dt4def", .DT_def(3))
            i_cmd.Parameters.AddWithValue("@errorepassodef", .Errore_passo_def)
            i_cmd.Parameters.AddWithValue("@customer", .Customer)
            i_cmd.Parameters.AddWithValue("@napplication", .N_Applications)
            i_cmd.Parameters.AddWithValue("@nink", .N_inks)
            i_cmd.Parameters.AddWithValue("@offsetx", .Offset_x)
            i_cmd.Parameters.AddWithValue("@offsety", .Offset_y)
            i_cmd.Parameters.AddWithValue("@offsetz", .Offset_z)
            i_cmd.Parameters.AddWithValue("@zsubth", .Zsubth)
            i_cmd.Parameters.AddWithValue("@option1", .Option1)
            i_cmd.Parameters.AddWithValue("@option2", .Option2)
        End With

        i_cmd.Parameters.AddWithValue("@positionxz", param.positionxz)
        i_cmd.Parameters.AddWithValue("@speedpurge", param.speedpurge)
        i_cmd.Parameters.AddWithValue("@widthcarriage", param.width_carriage)
        i_cmd.Parameters.AddWithValue("@overtravel", param.overtravel_carriage)
        i_cmd.Parameters.AddWithValue("@belowzero", param.below_zero_capping)
        i_cmd.Parameters.AddWithValue("@deltazstep", param.Delta_z_step)

        hash = HashParameter(param)
        i_cmd.Parameters.AddWithValue("@hash", hash)

        Return executeSQL(i_cmd, result)
    End Function

    ''' <summary>
    ''' For each of the first N_Applications codes, clears the color bit, looks up the Application
    ''' key for that code and writes a Parameter_Application link row. Each code must exist in
    ''' Application: an empty result makes Rows(0) throw, and the remaining links are not written.
    ''' </summary>
    Private Sub DB_InsertApplication(ByRef param As all_parameter, ByVal pk As UInt64)
        Dim i_cmd As MySqlCommand
        Dim i_dt As DataTable
        Dim result As String = ""
        Dim fk As UInt64 = 0
        Dim code As UInt16

        With param.printer
            For i = 0 To .N_Applications - 1
                i_cmd = New MySqlCommand
                i_dt = New DataTable

                i_cmd.CommandText = "SELECT `app_PK` FROM `Application` WHERE `app_Code` = @code"

                ' Subtracting 32768 from values above 32767 clears bit 15, giving the same result
                ' as the And &H7FFF mask used in the RFID routines; 32773 becomes 5.
                If (.Applications_list(i) > 32767) Then
                    code = .Applications_list(i) - 32768
                Else
                    code = .Applications_list(i)
                End If
                i_cmd.Parameters.AddWithValue("@code", code)

                executeSQL(i_cmd, result, i_dt)
                fk = CULng(i_dt.Rows(0).Item(0))

                i_cmd = New MySqlCommand
                i_cmd.CommandText = "INSERT INTO `Parameter_Application` (`Parameter_FK`, `Application_FK`)VALUES (@parameterfk, @applicationfk)"
                i_cmd.Parameters.AddWithValue("parameterfk", pk)
                i_cmd.Parameters.AddWithValue("applicationfk", fk)

                executeSQL(i_cmd, result)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Works like the application links, but ink codes are looked up as stored, without masking.
    ''' Each code must exist in Ink, or Rows(0) throws.
    ''' </summary>
    Private Sub DB_InsertInk(ByRef param As all_parameter, ByVal pk As UInt64)
        Dim i_cmd As MySqlCommand
        Dim i_dt As DataTable
        Dim result As String = ""
        Dim fk As UInt64 = 0

        With param.printer
            For i = 0 To .N_inks - 1
                i_cmd = New MySqlCommand
                i_dt = New DataTable

                i_cmd.CommandText = "SELECT `ink_PK` FROM `Ink` WHERE `ink_Code` = @code"
                i_cmd.Parameters.AddWithValue("@code", .Inks_list(i))
                executeSQL(i_cmd, result, i_dt)
                fk = CULng(i_dt.Rows(0).Item(0))

                i_cmd = New MySqlCommand
                i_cmd.CommandText = "INSERT INTO `Parameter_Ink`(`Parameter_FK`, `Ink_FK`)VALUES (@parameterfk, @inkfk)"
                i_cmd.Parameters.AddWithValue("parameterfk", pk)
                i_cmd.Parameters.AddWithValue("inkfk", fk)
                executeSQL(i_cmd, result)
            Next
        End With
    End Sub
#End Region

#Region "Insert Motor"
    ''' <summary>
    ''' Motor rows are found by the hash of one axis's settings; the hash already includes the axis
    ''' number.
    ''' </summary>
    Private Function DB_CheckMotor(ByRef param As all_parameter, ByRef pk As UInt64, ByVal axi As UInt16) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim hash As String = HashMotor(param, axi)
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `mot_PK` FROM `Motor` WHERE `mot_Hash` = @hash"
        i_cmd.Parameters.AddWithValue("@hash", hash)
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If

    End Function

    ''' <summary>
    ''' Inserts one axis of param.motor with the same fields HashMotor covers and returns the new
    ''' Motor key.
    ''' </summary>
    Private Function DB_InsertMotor(ByRef param As all_parameter, ByVal axi As UInt16) As UInt64
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""
        Dim hash As String

        i_cmd.CommandText = "INSERT INTO `Motor`(`mot_MaxPosition`, `mot_MinPosition`, `mot_CappingPosition`, `mot_ChangeHeadPosition`, `mot_WiperStartPosition`, `mot_WiperEndPosition`, `mot_SafetyPosition`, `mot_PurgePosition`, `mot_AfterPrintPosition`, `mot_ZeroMediaPosition`, `mot_Ramp_std`, `mot_Ramp_emc`, `mot_Ramp_setup`, `mot_Resolution`, `mot_Current_std`, `mot_Current_setup`, `mot_MaxFrequency_std`, `mot_MaxFrequency_setup`, `mot_MinFrequency_std`, `mot_MinFrequency_setup`, `mot_SensorZero`, `mot_SensorOvertravel`, `mot_Status`, `mot_Axi`, `mot_Hash`)VALUES (@maxposition, @minposition, @capping, @changehead, @wiperstart, @wiperend, @safety, @purge, @afterprint, @zeromedia, @rampstd, @rampemc, @rampsetup, @resolution, @currentstd, @currentsetup, @maxfrequencystd, @maxfrequencysetup, @minfrequencystd, @minfrequencysetup, @sensorzero, @sensorovertravel, @status, @axi, @hash)"
        With param.motor(axi)
            i_cmd.Parameters.AddWithValue("@maxposition", .position_max)
            i_cmd.Parameters.AddWithValue("@minposition", .position_min)
            i_cmd.Parameters.AddWithValue("@capping", .position_capping)
            i_cmd.Parameters.AddWithValue("@changehead", .position_change_head)
            i_cmd.Parameters.AddWithValue("@wiperstart", .position_wiper_start)
            i_cmd.Parameters.AddWithValue("@wiperend", .position_wiper_end)
            i_cmd.Parameters.AddWithValue("@safety", .position_safety)
            i_cmd.Parameters.AddWithValue("@purge", .position_purge)
            i_cmd.Parameters.AddWithValue("@afterprint", .position_after_print)
            i_cmd.Parameters.AddWithValue("@zeromedia", .position_mot_zero_media)
            i_cmd.Parameters.AddWithValue("@rampstd", .ramp_std)
            i_cmd.Parameters.AddWithValue("@rampemc", .ramp_emc)
            i_cmd.Parameters.AddWithValue("@rampsetup", .ramp_setup)
            i_cmd.Parameters.AddWithValue("@resolution", .resolution)
            i_cmd.Parameters.AddWithValue("@currentstd", .current_std)
            i_cmd.Parameters.AddWithValue("@currentsetup", .current_setup)
            i_cmd.Parameters.AddWithValue("@maxfrequencystd", .Freq_max_std)
            i_cmd.Parameters.AddWithValue("@maxfrequencysetup", .Freq_max_setup)
            i_cmd.Parameters.AddWithValue("@minfrequencystd", .Freq_min_std)
            i_cmd.Parameters.AddWithValue("@minfrequencysetup", .Freq_min_setup)
            i_cmd.Parameters.AddWithValue("@sensorzero", .sensor_zero_conf)
            i_cmd.Parameters.AddWithValue("@sensorovertravel", .sensor_overtravel_conf)
            i_cmd.Parameters.AddWithValue("@status", .status)
        End With

        ' The axis is stored in its own column as well as entering the hash.
        i_cmd.Parameters.AddWithValue("@axi", axi)

        hash = HashMotor(param, axi)
        i_cmd.Parameters.AddWithValue("@hash", hash)

        Return executeSQL(i_cmd, result)

    End Function
#End Region

#Region "Insert CB"

    ''' <summary>
    ''' Carriage-board rows are matched by HashCB, so head values and purge patterns play no part in
    ''' reuse.
    ''' </summary>
    Private Function DB_CheckCB(ByRef param As all_parameter, ByRef pk As UInt64) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim hash As String = HashCB(param)
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `cb_PK` FROM `CarriageBoard` WHERE `cb_Hash` = @hash"
        i_cmd.Parameters.AddWithValue("@hash", hash)
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inserts the encoder, SDRAM and purge-drop fields in the order that GetConfiguration later
    ''' reads back by position.
    ''' </summary>
    Private Function DB_InsertCB(ByRef param As all_parameter) As UInt64
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""
        Dim hash As String

        i_cmd.CommandText = "INSERT INTO `CarriageBoard` (`cb_SetupEncoder`, `cb_StartT1`, `cb_EndT1`, `cb_StartT2`, `cb_EndT2`, `cb_StartT3`, `cb_EndT3`, `cb_StartT4`, `cb_EndT4`, `cb_Frequency`, `cb_Preset`, `cb_EncoderDivision`, `cb_ZDelay`, `cb_SDRAM1`, `cb_SDRAM2`, `cb_SDRAM3`, `cb_SDRAM4`, `cb_PurgeDrops1`, `cb_PurgeDrops2`, `cb_PurgeDrops3`, `cb_PurgeDrops4`, `cb_PurgeDropsPrint1`, `cb_PurgeDropsPrint2`, `cb_PurgeDropsPrint3`, `cb_PurgeDropsPrint4`, `cb_Hash`)VALUES (@setupencoder, @startt1, @endt1, @startt2, @endt2, @startt3, @endt3, @startt4, @endt4, @frequency, @preset, @encoderdivision, @zdelay, @sdram1, @sdram2,@sdram3, @sdram4, @purgedrops1, @purgedrops2, @purgedrops3, @purgedrops4, @purgedropsprint1, @purgedropsprint2, @purgedropsprint3, @purgedropsprint4, @hash)"

        With param.CB
            With .encoder
                i_cmd.Parameters.AddWithValue("@setupencoder", .SetUpEncoder)
                i_cmd.Parameters.AddWithValue("@startt1", .StartT1)
                i_cmd.Parameters.AddWithValue("@endt1", .EndT1)
                i_cmd.Parameters.AddWithValue("@startt2", .StartT2)
                i_cmd.Parameters.AddWithValue("@endt2", .EndT2)
                i_cmd.Parameters.AddWithValue("@startt3", .StartT3)
                i_cmd.Parameters.AddWithValue("@endt3", .EndT3)
                i_cmd.Parameters.AddWithValue("@startt4", .StartT4)
                i_cmd.Parameters.AddWithValue("@endt4", .EndT4)
                i_cmd.Parameters.AddWithValue("@frequency", .Freqency)
                i_cmd.Parameters.AddWithValue("@preset", .Preset)
                i_cmd.Parameters.AddWithValue("@encoderdivision", .Div_encoder)
                i_cmd.Parameters.AddWithValue("@zdelay", .Rit_Z)
            End With

            With .SDRAM
                i_cmd.Parameters.AddWithValue("@sdram1", .Last_Data_AddressT1)
                i_cmd.Parameters.AddWithValue("@sdram2", .Last_Data_AddressT2)
                i_cmd.Parameters.AddWithValue("@sdram3", .Last_Data_AddressT3)
                i_cmd.Parameters.AddWithValue("@sdram4", .Last_Data_AddressT4)
            End With

            i_cmd.Parameters.AddWithValue("@purgedrops1", .purge_drops(0))
            i_cmd.Parameters.AddWithValue("@purgedrops2", .purge_drops(1))
            i_cmd.Parameters.AddWithValue("@purgedrops3", .purge_drops(2))
            i_cmd.Parameters.AddWithValue("@purgedrops4", .purge_drops(3))
            i_cmd.Parameters.AddWithValue("@purgedropsprint1", .purge_drops_during_print(0))
            i_cmd.Parameters.AddWithValue("@purgedropsprint2", .purge_drops_during_print(1))
            i_cmd.Parameters.AddWithValue("@purgedropsprint3", .purge_drops_during_print(2))
            i_cmd.Parameters.AddWithValue("@purgedropsprint4", .purge_drops_during_print(3))

        End With

        hash = HashCB(param)
        i_cmd.Parameters.AddWithValue("@hash", hash)

        Return executeSQL(i_cmd, result)

    End Function
#End Region

#Region "Insert Custom"
    ''' <summary>
    ''' Custom rows are matched only by the hash of logo_raw.
    ''' </summary>
    Private Function DB_CheckCustom(ByRef param As all_parameter, ByRef pk As UInt64) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim hash As String = HashCustom(param)
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `cstm_PK` FROM `Custom` WHERE `cstm_Hash` = @hash"
        i_cmd.Parameters.AddWithValue("@hash", hash)
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If
    End Function

    ''' <summary>
    ''' Both the logo field and its raw bytes are stored, but only the bytes enter the hash.
    ''' </summary>
    Private Function DB_InsertCustom(ByRef param As all_parameter) As UInt64
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""
        Dim hash As String

        i_cmd.CommandText = "INSERT INTO `Custom` (`cstm_Logo`, `cstm_LogoRaw`, `cstm_Hash`) VALUES (@logo, @logoraw, @hash)"

        With param.config
            i_cmd.Parameters.AddWithValue("@logo", .logo)
            i_cmd.Parameters.AddWithValue("@logoraw", .logo_raw)
        End With

        hash = HashCustom(param)
        i_cmd.Parameters.AddWithValue("@hash", hash)

        Return executeSQL(i_cmd, result)

    End Function
#End Region

#Region "Insert Configuration"
    ''' <summary>
    ''' Configurations are identified by name plus description, not by a hash. Exactly one match
    ''' returns its key.
    ''' </summary>
    Public Function DB_CheckConfiguration(ByRef param As all_parameter, ByRef pk As UInt64) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As DataTable
        Dim result As String

        i_cmd.CommandText = "SELECT `conf_PK` FROM `Configuration` WHERE (`conf_Name` = @name AND `conf_Description` = @desc)"
        With param.config
            i_cmd.Parameters.AddWithValue("@name", .name)
            i_cmd.Parameters.AddWithValue("@desc", .description)
        End With

        i_dt = New DataTable
        result = ""
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If
    End Function

    ''' <summary>
    ''' Resolves or creates each component row in turn: the parameters (with link rows only when the
    ''' parameters are new), motors X, Y and Z, the carriage board and the custom data. It then
    ''' inserts a Configuration row pointing at them, with name and description. pk is reused for
    ''' every lookup, but each value goes into AddWithValue before the next lookup overwrites it.
    ''' Returns the new Configuration key, or MaxValue.
    ''' </summary>
    Public Function DB_InsertConfiguration(ByRef param As all_parameter) As UInt64
        Dim pk As UInt64 = 0
        Dim result As String = ""
        Dim x_cmd As New MySqlCommand

        x_cmd.CommandText = "INSERT INTO `Configuration` (`conf_Parameter`, `conf_MotorX`, `conf_MotorY`, `conf_MotorZ`, `conf_CB`, `conf_Custom`, `conf_Name`, `conf_Description`) VALUES (@parameter, @motorx, @motory, @motorz, @cb, @custom, @name, @description)"

        ' The application and ink links are written only for a new Parameter row. A reused row
        ' keeps the links written when it was created.
        If (DB_CheckParameter(param, pk)) Then
            x_cmd.Parameters.AddWithValue("@parameter", pk)
        Else
            pk = DB_InsertParameter(param)
            x_cmd.Parameters.AddWithValue("@parameter", pk)
            DB_InsertApplication(param, pk)
            DB_InsertInk(param, pk)
        End If

        ' DB_CheckMotor overwrites pk through ByRef, so the parameter key left in it plays no part
        ' in the motor lookup.
        If (DB_CheckMotor(param, pk, 0)) Then
            x_cmd.Parameters.AddWithValue("@motorx", pk)
        Else
            pk = DB_InsertMotor(param, 0)
            x_cmd.Parameters.AddWithValue("@motorx", pk)
        End If

        If (DB_CheckMotor(param, pk, 1)) Then
            x_cmd.Parameters.AddWithValue("@motory", pk)
        Else
            pk = DB_InsertMotor(param, 1)
            x_cmd.Parameters.AddWithValue("@motory", pk)
        End If

        If (DB_CheckMotor(param, pk, 2)) Then
            x_cmd.Parameters.AddWithValue("@motorz", pk)
        Else
            pk = DB_InsertMotor(param, 2)
            x_cmd.Parameters.AddWithValue("@motorz", pk)
        End If

        If (DB_CheckCB(param, pk)) Then
            x_cmd.Parameters.AddWithValue("@cb", pk)
        Else
            pk = DB_InsertCB(param)
            x_cmd.Parameters.AddWithValue("@cb", pk)
        End If

        If (DB_CheckCustom(param, pk)) Then
            x_cmd.Parameters.AddWithValue("@custom", pk)
        Else
            pk = DB_InsertCustom(param)
            x_cmd.Parameters.AddWithValue("@custom", pk)
        End If

        With param.config
            x_cmd.Parameters.AddWithValue("@name", .name)
            x_cmd.Parameters.AddWithValue("@description", .description)
        End With

        Return executeSQL(x_cmd, result)

    End Function

    ''' <summary>
    ''' Runs the same name-and-description query as DB_CheckConfiguration. DB_InsertLog uses it to
    ''' reuse an existing configuration.
    ''' </summary>
    Private Function DB_SearchConfiguration(ByRef pk As UInt64, ByRef param As all_parameter) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `conf_PK` FROM `Configuration` WHERE (`conf_Name` = @name AND `conf_Description` = @desc)"

        With param.config
            i_cmd.Parameters.AddWithValue("@name", .name)
            i_cmd.Parameters.AddWithValue("@desc", .description)
        End With

        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns every Configuration row as key, name and description. On a failed query the list
    ''' comes back empty.
    ''' </summary>
    Public Function GetConfigurationList() As List(Of DB_config)
        Dim retList As New List(Of DB_config)
        ' DB_config is a structure, so each Add stores a separate copy even though the same
        ' variable is refilled on every row.
        Dim cfg As New DB_config

        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `conf_PK`, `conf_Name`, `conf_Description`  FROM `Configuration`"

        executeSQL(i_cmd, result, i_dt)

        For Each row In i_dt.Rows
            cfg.pk = row.Item(0)
            cfg.name = row.Item(1)
            cfg.description = row.Item(2)

            retList.Add(cfg)
        Next

        Return retList
    End Function

#End Region

#Region "Fill Parameter Struct"
    ''' <summary>
    ''' Fills param from a Configuration key by reading each referenced row: the parameters, their
    ''' application and ink links, three Motor rows, the carriage board and the custom data. Columns
    ''' are read by position, so each table's column order must match these indexes. Runtime-only
    ''' fields get defaults. If a row is missing, the method stops there and leaves the later parts
    ''' of param unchanged.
    ''' </summary>
    Public Sub GetConfiguration(ByRef param As all_parameter, ByVal pk As UInt64)
        Dim s_cmd As New MySqlCommand
        Dim s_dt As New DataTable
        Dim f_dt As DataTable
        Dim result As String = ""

        s_cmd.CommandText = "SELECT * FROM `Configuration` WHERE `conf_PK` = @pk"
        s_cmd.Parameters.AddWithValue("@pk", pk)
        executeSQL(s_cmd, result, s_dt)

        If s_dt.Rows.Count = 1 Then                         'trovato configuration del pk inserito

            'setta nome e descrizione
            With param.config
                .name = s_dt.Rows(0).Item("conf_Name")
                .description = s_dt.Rows(0).Item("conf_Description")
            End With

            s_cmd = New MySqlCommand
            f_dt = New DataTable
            s_cmd.CommandText = "SELECT * FROM `Parameter` WHERE `pri_PK` = @pk"
            ' Configuration columns are read partly by name and partly by position. Item 1 below
            ' is used as this same parameter key, items 2 to 4 as the motor keys, item 5 as the
            ' carriage board and item 6 as the custom record.
            s_cmd.Parameters.AddWithValue("@pk", s_dt.Rows(0).Item("conf_Parameter"))
            executeSQL(s_cmd, result, f_dt)

            If f_dt.Rows.Count = 1 Then                         'trovato parameter

                With param.printer
                    .status_printer = 0                             'default valore
                    ' Parameter items 1 to 27 follow the column order of DB_InsertParameter. Item
                    ' 0 is the key, and the hash after item 27 is not read.
                    .FWversion = f_dt.Rows(0).Item(1)
                    .Parversion = f_dt.Rows(0).Item(2)
                    .printer_number = 0                             'default valore
                    .DT(0) = f_dt.Rows(0).Item(3)
                    .DT(1) = f_dt.Rows(0).Item(4)
                    .DT(2) = f_dt.Rows(0).Item(5)
                    .DT(3) = f_dt.Rows(0).Item(6)
                    .Errore_passo = f_dt.Rows(0).Item(7)
                    .DT_def(0) = f_dt.Rows(0).Item(8)
                    .DT_def(1) = f_dt.Rows(0).Item(9)
                    .DT_def(2) = f_dt.Rows(0).Item(10)
                    .DT_def(3) = f_dt.Rows(0).Item(11)
                    .Errore_passo_def = f_dt.Rows(0).Item(12)
                    .Customer = f_dt.Rows(0).Item(13)
                    .N_Applications = f_dt.Rows(0).Item(14)
                    .N_inks = f_dt.Rows(0).Item(15)
                    .Offset_x = f_dt.Rows(0).Item(16)
                    .Offset_y = f_dt.Rows(0).Item(17)
                    .Offset_z = f_dt.Rows(0).Item(18)
                    .Zsubth = f_dt.Rows(0).Item(19)
                    .Option1 = f_dt.Rows(0).Item(20)
                    .Option2 = f_dt.Rows(0).Item(21)

                    .Cnt_prints = 0                                 'default valore
                    .Cnt_step = 0                                   'default valore
                    .Printer_code = 0                               'default valore
                    .num_heads_installed = 0                        'default valore
                End With

                param.positionxz = f_dt.Rows(0).Item(22)
                param.speedpurge = f_dt.Rows(0).Item(23)
                param.width_carriage = f_dt.Rows(0).Item(24)
                param.overtravel_carriage = f_dt.Rows(0).Item(25)
                param.below_zero_capping = f_dt.Rows(0).Item(26)
                param.Delta_z_step = f_dt.Rows(0).Item(27)

                '-------------------------------------------------------------------------------------------------
                ' Application List
                '-------------------------------------------------------------------------------------------------

                s_cmd = New MySqlCommand
                f_dt = New DataTable
                s_cmd.CommandText = "SELECT `Application_FK` FROM `Parameter_Application` WHERE `Parameter_FK` = @fk"
                ' Item 1 of the Configuration row is the parameter key, the same value read by
                ' name as conf_Parameter above.
                s_cmd.Parameters.AddWithValue("@fk", s_dt.Rows(0).Item(1))     'serve paramter_fk
                executeSQL(s_cmd, result, f_dt)

                ' Link rows fill Applications_list from index 0 in the order the query returns
                ' them. The array must be at least as long as the number of links.
                For i = 0 To f_dt.Rows.Count - 1
                    Dim u_cmd As New MySqlCommand
                    Dim u_dt As New DataTable
                    u_cmd.CommandText = "SELECT `app_Code`, `app_Color` FROM `Application` WHERE `app_PK` = @pk"
                    u_cmd.Parameters.AddWithValue("@pk", f_dt.Rows(i).Item(0))
                    executeSQL(u_cmd, result, u_dt)

                    Dim code As UInt16 = u_dt.Rows(0).Item("app_Code")
                    If CBool(u_dt.Rows(0).Item("app_Color")) Then
                        ' The stored code has no color bit, so it is added back here: code 5 with
                        ' app_Color true becomes 32773, the form Application_SearchByCode expects.
                        code = code + 32768
                    End If

                    param.printer.Applications_list(i) = code
                Next

                '-------------------------------------------------------------------------------------------------
                ' Ink List
                '-------------------------------------------------------------------------------------------------

                s_cmd = New MySqlCommand
                f_dt = New DataTable
                s_cmd.CommandText = "SELECT `Ink_FK` FROM `Parameter_Ink` WHERE `Parameter_FK` = @fk"
                s_cmd.Parameters.AddWithValue("@fk", s_dt.Rows(0).Item(1))     'serve paramter_fk
                executeSQL(s_cmd, result, f_dt)

                For i = 0 To f_dt.Rows.Count - 1
                    Dim u_cmd As New MySqlCommand
                    Dim u_dt As New DataTable
                    u_cmd.CommandText = "SELECT `ink_Code` FROM `Ink` WHERE `ink_PK` = @pk"
                    u_cmd.Parameters.AddWithValue("@pk", f_dt.Rows(i).Item(0))
                    executeSQL(u_cmd, result, u_dt)

                    param.printer.Inks_list(i) = u_dt.Rows(0).Item("ink_Code")
                Next


                '-------------------------------------------------------------------------------------------------
                ' Motor 0 1 2
                '-------------------------------------------------------------------------------------------------
                Dim axis As Integer = 0
                ' Makes three passes, for axes 0 to 2, with the Motor keys taken from
                ' Configuration items 2, 3 and 4. A missing Motor row exits the whole method, so
                ' the carriage board and custom data are then not loaded.
                Do
                    Dim m_cmd As New MySqlCommand
                    Dim m_dt As New DataTable

                    m_cmd.CommandText = "SELECT * FROM `Motor` WHERE `mot_PK` = @pk"
                    m_cmd.Parameters.AddWithValue("@pk", s_dt.Rows(0).Item(axis + 2))
                    executeSQL(m_cmd, result, m_dt)

                    If m_dt.Rows.Count = 1 Then                             'trovato il motore
                        With param.motor(axis)
                            ' Motor items 1 to 23 follow the column order of DB_InsertMotor. The
                            ' axis and hash columns after them are not read.
                            .position_max = m_dt.Rows(0).Item(1)
                            .position_min = m_dt.Rows(0).Item(2)
                            .position_capping = m_dt.Rows(0).Item(3)
                            .position_change_head = m_dt.Rows(0).Item(4)
                            .position_wiper_start = m_dt.Rows(0).Item(5)
                            .position_wiper_end = m_dt.Rows(0).Item(6)
                            .position_safety = m_dt.Rows(0).Item(7)
                            .position_purge = m_dt.Rows(0).Item(8)
                            .position_after_print = m_dt.Rows(0).Item(9)
                            .position_mot_zero_media = m_dt.Rows(0).Item(10)
                            .ramp_std = m_dt.Rows(0).Item(11)
                            .ramp_emc = m_dt.Rows(0).Item(12)
                            .ramp_setup = m_dt.Rows(0).Item(13)
                            .resolution = m_dt.Rows(0).Item(14)
                            .current_std = m_dt.Rows(0).Item(15)
                            .current_setup = m_dt.Rows(0).Item(16)
                            .Freq_max_std = m_dt.Rows(0).Item(17)
                            .Freq_max_setup = m_dt.Rows(0).Item(18)
                            .Freq_min_std = m_dt.Rows(0).Item(19)
                            .Freq_min_setup = m_dt.Rows(0).Item(20)
                            .sensor_zero_conf = m_dt.Rows(0).Item(21)
                            .sensor_overtravel_conf = m_dt.Rows(0).Item(22)
                            .status = m_dt.Rows(0).Item(23)
                        End With
                    Else
                        Exit Sub
                    End If

                    axis = axis + 1
                Loop While (axis <= 2)


                '-------------------------------------------------------------------------------------------------
                ' Carriage Board
                '-------------------------------------------------------------------------------------------------

                Dim c_cmd As New MySqlCommand
                Dim c_dt As New DataTable


                c_cmd.CommandText = "SELECT * FROM `CarriageBoard` WHERE `cb_PK` = @pk"
                c_cmd.Parameters.AddWithValue("@pk", s_dt.Rows(0).Item(5))
                executeSQL(c_cmd, result, c_dt)

                If (c_dt.Rows.Count = 1) Then                                   'trovata carriage board

                    With param.CB
                        With .encoder
                            .SetUpEncoder = c_dt.Rows(0).Item(1)
                            .StartT1 = c_dt.Rows(0).Item(2)
                            .EndT1 = c_dt.Rows(0).Item(3)
                            .StartT2 = c_dt.Rows(0).Item(4)
                            .EndT2 = c_dt.Rows(0).Item(5)
                            .StartT3 = c_dt.Rows(0).Item(6)
                            .EndT3 = c_dt.Rows(0).Item(7)
                            .StartT4 = c_dt.Rows(0).Item(8)
                            .EndT4 = c_dt.Rows(0).Item(9)
                            .Freqency = c_dt.Rows(0).Item(10)
                            .Preset = c_dt.Rows(0).Item(11)
                            .Div_encoder = c_dt.Rows(0).Item(12)
                            .Rit_Z = c_dt.Rows(0).Item(13)
                        End With

                        With .SDRAM
                            .Last_Data_AddressT1 = c_dt.Rows(0).Item(14)
                            .Last_Data_AddressT2 = c_dt.Rows(0).Item(15)
                            .Last_Data_AddressT3 = c_dt.Rows(0).Item(16)
                            .Last_Data_AddressT4 = c_dt.Rows(0).Item(17)
                        End With

                        Dim iHead As Integer = 0
                        ' Runs four passes, for heads 0 to 3. The HP values are reset because the
                        ' database stores none of them, while the purge drop counts come from
                        ' CarriageBoard items 18 to 21 and 22 to 25.
                        Do
                            With .HP(iHead)
                                .HeadR10X = 0 'default valore
                                .T_head = 0 'default valore
                                .T_amb = 0 'default valore
                                .Vbase = 0 'default valore
                                .VFire = 0 'default valore
                                .Vsetpoint = 0 'default valore
                                .TFire = 0 'default valore
                                .TPwFire = 0 'default valore
                                .Pulsewarming = 0 'default valore
                                .HeadStatus = 0 'default valore
                                .MaxFreqPrn = 0 'default valore
                            End With

                            .purge_drops(iHead) = c_dt.Rows(0).Item(18 + iHead)
                            .purge_drops_during_print(iHead) = c_dt.Rows(0).Item(22 + iHead)

                            iHead = iHead + 1
                        Loop While (iHead <= 3)



                        Dim iPurge As Integer = 0
                        ' All 22 purge_pattern entries (0 to 21) get the same default, because
                        ' patterns are not stored.
                        Do
                            .purge_pattern(iPurge) = 16383  'default valore pattern pulito
                            iPurge = iPurge + 1
                        Loop While iPurge <= 21

                    End With

                    '-------------------------------------------------------------------------------------------------
                    ' Customer Information
                    '-------------------------------------------------------------------------------------------------

                    Dim k_cmd As New MySqlCommand
                    Dim k_dt As New DataTable
                    k_cmd.CommandText = "SELECT * FROM `Custom` WHERE `cstm_PK` = @pk"
                    k_cmd.Parameters.AddWithValue("@pk", s_dt.Rows(0).Item(6))
                    executeSQL(k_cmd, result, k_dt)

                    If (k_dt.Rows.Count = 1) Then                                   'trovata custom board
                        With param.config
                            .logo = k_dt.Rows(0).Item(1)
                            ' logo_raw comes back as the bytes DB_InsertCustom stored.
                            .logo_raw = k_dt.Rows(0).Item(2)
                        End With

                    End If

                End If
            End If
        End If
    End Sub
#End Region

#Region "Fill Internal Coding Structure"
    ''' <summary>
    ''' Loads the Application, Customer and Ink tables into intCoding, each sorted by code,
    ''' replacing the previous arrays. It must run before the Customer_, Application_ and Ink_
    ''' search functions. A failed query leaves an empty array for that table instead of throwing.
    ''' </summary>
    Public Sub FillInternalCoding()
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim result As String = ""
        Dim appList As List(Of application_str)
        Dim inkList As List(Of ink_str)
        Dim customerList As List(Of customer_str)

        ' prendo la tabella applicazione
        i_cmd.CommandText = "SELECT `app_Name`, `app_Code`, `app_Color` FROM `Application` ORDER BY `app_Code`"
        executeSQL(i_cmd, result, i_dt)

        appList = New List(Of application_str)

        For Each r In i_dt.Rows
            Dim app As New application_str
            app.name = r.Item(0)
            app.code = r.Item(1)
            ' app_Color converts to 0 (BW) or 1 (Color), the two values of app_type.
            app.bwc = CInt(r.Item(2))
            appList.Add(app)
        Next

        intCoding.application = appList.ToArray

        ' prendo la tabella customer
        i_cmd = New MySqlCommand
        i_dt = New DataTable
        i_cmd.CommandText = "SELECT `cus_Name`, `cus_Code` FROM `Customer` ORDER BY `cus_Code`"
        executeSQL(i_cmd, result, i_dt)

        customerList = New List(Of customer_str)

        For Each r In i_dt.Rows
            Dim cust As New customer_str
            cust.name = r.Item(0)
            cust.code = CInt(r.Item(1))
            customerList.Add(cust)
        Next

        intCoding.customer = customerList.ToArray

        ' prendo la tabella ink
        i_cmd = New MySqlCommand
        i_dt = New DataTable
        i_cmd.CommandText = "SELECT `ink_Name`, `ink_Code` FROM `Ink` ORDER BY `ink_Code`"
        executeSQL(i_cmd, result, i_dt)

        inkList = New List(Of ink_str)

        For Each r In i_dt.Rows
            Dim ink_new As New ink_str
            ink_new.name = r.Item(0)
            ' Stored ink codes are whole numbers split as in Ink_SearchByCode, so 412 becomes
            ' code_A 4 and code_B 12.
            ink_new.code_A = CInt(r.Item(1)) \ 100
            ink_new.code_B = CInt(r.Item(1)) Mod 100
            inkList.Add(ink_new)
        Next

        intCoding.ink = inkList.ToArray
    End Sub
#End Region

#Region "Insert FPGA"
    ''' <summary>
    ''' FPGA rows are matched by HashFPGA; only DB_InsertDump uses them.
    ''' </summary>
    Private Function DB_CheckFPGA(ByRef param As all_parameter, ByRef pk As UInt64) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim hash As String = HashFPGA(param)
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `fpga_PK` FROM `FPGA` WHERE `fpga_Hash` = @hash"
        i_cmd.Parameters.AddWithValue("@hash", hash)
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inserts the firmware fields, dna and the hash, returning the new FPGA key.
    ''' </summary>
    Private Function DB_InsertFPGA(ByRef param As all_parameter) As UInt64
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""
        Dim hash As String

        i_cmd.CommandText = "INSERT INTO `FPGA` (`fpga_FW_MB`, `fpga_FW_MCB`, `fpga_FW_CB`, `fpga_FW_Parameter`, `fpga_DNA`, `fpga_Hash`) VALUES (@fwmb, @fwmcb, @fwcb, @fwpar, @dna, @hash)"

        With param.FPGA
            i_cmd.Parameters.AddWithValue("@fwmb", .fw_mb)
            i_cmd.Parameters.AddWithValue("@fwmcb", .fw_mcb)
            i_cmd.Parameters.AddWithValue("@fwcb", .fw_cb)
            i_cmd.Parameters.AddWithValue("@fwpar", .fw_par)
            i_cmd.Parameters.AddWithValue("@dna", .dna)
        End With

        hash = HashFPGA(param)
        i_cmd.Parameters.AddWithValue("@hash", hash)

        Return executeSQL(i_cmd, result)
    End Function
#End Region

#Region "Insert DUMP"

#Region "Insert Head"

    ''' <summary>
    ''' RFID chips store dates as a day count, and the result is the fixed base date plus filldate
    ''' days. 0 gives the base date itself, and 30 gives thirty days later.
    ''' </summary>
    Private Function GetFillDate(ByVal filldate As UInt32) As Date
        Dim d As New DateTime(2016, 1, 1)
        Return d.AddDays(filldate)
    End Function

    ''' <summary>
    ''' Finds a head by ink code, fill date and cartridge number. The ink code is first turned into
    ''' its Ink table key, because Head stores keys. An unknown code returns False without querying
    ''' Head.
    ''' </summary>
    Private Function DB_SearchHead(ByRef pk As UInt64, ByVal ink As UInt32, ByVal filldate As Date, ByVal cartn As UInt32) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `ink_PK` FROM `Ink` WHERE `ink_Code` = @ink"
        i_cmd.Parameters.AddWithValue("@ink", ink)
        executeSQL(i_cmd, result, i_dt)

        If (i_dt.Rows.Count <> 1) Then
            pk = UInt64.MaxValue
            Return False                            'Non esiste la combo ink, fill date e cart number
        Else
            ' The ink parameter is reused to hold the table key, so the Head query below matches
            ' on the key, not on the chip's code.
            ink = CUInt(i_dt.Rows(0).Item(0))       'ho recuperato il PK dell'ink
        End If

        i_cmd = New MySqlCommand
        i_dt = New DataTable
        i_cmd.CommandText = "SELECT `head_PK` FROM `Head` WHERE (`head_Ink` = @ink AND `head_FillDate` = @filldate AND `head_CartridgeNumber` = @cartn)"
        i_cmd.Parameters.AddWithValue("@ink", ink)
        i_cmd.Parameters.AddWithValue("@filldate", filldate)
        i_cmd.Parameters.AddWithValue("@cartn", cartn)
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inserts a head whose application, ink and customer fields already hold table keys, as
    ''' RFID2Head produces them, then records a starting snapshot of 0 drops using the key just
    ''' returned.
    ''' </summary>
    Private Function DB_InsertHead(ByVal head As DB_head_str) As UInt64
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""
        Dim pk As UInt64

        i_cmd.CommandText = "INSERT INTO `Head` (`head_Application`, `head_Ink`, `head_Customer`, `head_Position`, `head_FillDate`, `head_EndDate`, `head_Batch`, `head_CartridgeNumber`, `head_PurgeTime`, `head_ServiceTime`, `head_DropMax`, `head_DropWarning`, `head_Type`, `head_VFire`, `head_TFire`, `head_PulseWarming`, `head_MaxFrequency`) VALUES (@app, @ink, @customer, @position, @filldate, @enddate, @batch, @cartnumb, @purgetime, @servicetime, @maxdrop, @warningdrop, @type, @vfire, @tfire, @pulsewarm, @maxfreq)"
        i_cmd.Parameters.AddWithValue("@app", head.application)
        i_cmd.Parameters.AddWithValue("@ink", head.ink)
        i_cmd.Parameters.AddWithValue("@customer", head.customer)
        i_cmd.Parameters.AddWithValue("@position", head.position)
        i_cmd.Parameters.AddWithValue("@filldate", head.fillDate)
        i_cmd.Parameters.AddWithValue("@enddate", head.expiryDate)
        i_cmd.Parameters.AddWithValue("@batch", head.batch)
        i_cmd.Parameters.AddWithValue("@cartnumb", head.cartNumber)
        i_cmd.Parameters.AddWithValue("@purgetime", head.purgeTime)
        i_cmd.Parameters.AddWithValue("@servicetime", head.serviceTime)
        i_cmd.Parameters.AddWithValue("@maxdrop", head.dropMax)
        i_cmd.Parameters.AddWithValue("@warningdrop", head.dropWarning)
        i_cmd.Parameters.AddWithValue("@type", head.headType)
        i_cmd.Parameters.AddWithValue("@vfire", head.vFire)
        i_cmd.Parameters.AddWithValue("@tfire", head.tFire)
        i_cmd.Parameters.AddWithValue("@pulsewarm", head.pulseWarming)
        i_cmd.Parameters.AddWithValue("@maxfreq", head.frequencyMax)

        pk = executeSQL(i_cmd, result)                      'pk del head appena loggato

        DB_InsertHeadSnap(pk, 0)                            'ho appena loggato la head, inserisco lo snap a 0 drops

        Return pk
    End Function

    ''' <summary>
    ''' Logs many chips in one round trip. For each chip, a Head insert and a zero-drop HeadSnapshot
    ''' insert are appended to one command text, and a single executeSQL call runs them all. The
    ''' field decoding matches LogRFIDchip.
    ''' </summary>
    Public Sub BatchLogRFID(ByRef chips As List(Of field_RFID_str))
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""

        '-----------------------------------------------------------------------------------------------------
        ' Inserimento LOG HEAD
        '-----------------------------------------------------------------------------------------------------
        i_cmd.CommandText = ""

        With chips
            For i = 0 To .Count - 1
                Dim chip As field_RFID_str = .Item(i)

                ' All chips go into one command of several INSERT statements. Each parameter name
                ' carries the chip index (@app0, @app1, ...) so the values of different chips
                ' cannot clash. A code missing from its table makes its subselect return no row,
                ' which SQL turns into NULL. Each head is followed by its starting snapshot of 0
                ' drops, which takes the head's own key from LAST_INSERT_ID().
                i_cmd.CommandText += vbCrLf + "INSERT INTO `Head`(`head_Application`, `head_Ink`, `head_Position`, `Head_Customer`, `head_FillDate`, `head_EndDate`, `head_Batch`, `head_CartridgeNumber`, `head_PurgeTime`, `head_ServiceTime`, `head_DropMax`, `head_DropWarning`, `head_Type`, `head_VFire`, `head_TFire`, `head_PulseWarming`, `head_MaxFrequency`) VALUES ((SELECT `app_PK` FROM `Application` WHERE `app_Code`=@app" & i & "), (SELECT `ink_PK` FROM `Ink` WHERE `ink_Code`=@ink" & i & "), @position" & i & ", (SELECT `cus_PK` FROM `Customer` WHERE `cus_Code`=@customer" & i & "), @filldate" & i & ", @enddate" & i & ", @batch" & i & ", @cartnumb" & i & ", @purgetime" & i & ", @servicetime" & i & ", @maxdrop" & i & ", @warningdrop" & i & ", @type" & i & ", @vfire" & i & ", @tfire" & i & ", @pulsewarm" & i & ", @maxfreq" & i & ");"
                i_cmd.CommandText += vbCrLf + "INSERT INTO `HeadSnapshot` (`hdss_Head`, `hdss_DropCount`) VALUES (LAST_INSERT_ID(), 0);"

                ' Bit 15 of the application word is the color flag and is cleared before the
                ' lookup, so &H8005 looks up code 5.
                i_cmd.Parameters.AddWithValue("@app" & i, chip.application And &H7FFF)
                i_cmd.Parameters.AddWithValue("@ink" & i, chip.ink And &H3FFF)
                i_cmd.Parameters.AddWithValue("@customer" & i, chip.customer)
                ' The ink word packs the position into bits 14 and 15 and the ink code into the
                ' low 14 bits. For example, &H4019 gives ink code 25 at position 1.
                i_cmd.Parameters.AddWithValue("@position" & i, (chip.ink And &HC000) >> 14)
                i_cmd.Parameters.AddWithValue("@filldate" & i, GetFillDate(chip.fill_date))
                i_cmd.Parameters.AddWithValue("@enddate" & i, GetFillDate(chip.fill_end))
                i_cmd.Parameters.AddWithValue("@batch" & i, chip.batch)
                i_cmd.Parameters.AddWithValue("@cartnumb" & i, chip.cart_number)
                i_cmd.Parameters.AddWithValue("@purgetime" & i, chip.purge_time)
                i_cmd.Parameters.AddWithValue("@servicetime" & i, chip.n_purge_dp)
                i_cmd.Parameters.AddWithValue("@maxdrop" & i, chip.max_drops)
                i_cmd.Parameters.AddWithValue("@warningdrop" & i, chip.war_drops)
                i_cmd.Parameters.AddWithValue("@type" & i, chip.head_type)

                ' v_fire packs a 5-bit step count (bits 0 to 4) and a high-range flag (bit 8). The
                ' voltage is 5, plus 0.2 per step, plus 2 when the flag is set, so &H10A has 10
                ' steps and the flag: 5 + 2 + 2 = 9. The 0.2D literal keeps the sum in Decimal.
                Dim temp1 As UInt16 = (chip.head_v_fire And &H100) >> 8
                Dim temp2 As UInt16 = chip.head_v_fire And &H1F

                i_cmd.Parameters.AddWithValue("@vfire" & i, 5 + temp2 * 0.2D + temp1 * 2)
                i_cmd.Parameters.AddWithValue("@tfire" & i, chip.head_t_fire)

                ' The warm value is bits 0 to 8, and bit 15 enables it. Multiplying by the flag
                ' gives 0 when disabled, so &H8064 gives 100 and &H0064 gives 0.
                temp1 = chip.head_warm And &H1FF
                temp2 = (chip.head_warm And &H8000) >> 15
                i_cmd.Parameters.AddWithValue("@pulsewarm" & i, temp1 * temp2)

                i_cmd.Parameters.AddWithValue("@maxfreq" & i, chip.max_freq)
            Next
        End With

        ' The returned key and the result text are not used, so the caller receives no report of
        ' how the batch went.
        executeSQL(i_cmd, result)
    End Sub

    ''' <summary>
    ''' The single-chip form of BatchLogRFID. Subselects inside the INSERT turn the codes into keys,
    ''' the returned Head key is used for the zero-drop snapshot, and that key is returned.
    ''' </summary>
    Public Function LogRFIDchip(ByVal rfid As field_RFID_str) As UInt64
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""

        i_cmd.CommandText = "INSERT INTO `Head`(`head_Application`, `head_Ink`, `head_Position`, `Head_Customer`, `head_FillDate`, `head_EndDate`, `head_Batch`, `head_CartridgeNumber`, `head_PurgeTime`, `head_ServiceTime`, `head_DropMax`, `head_DropWarning`, `head_Type`, `head_VFire`, `head_TFire`, `head_PulseWarming`, `head_MaxFrequency`) VALUES ((SELECT `app_PK` FROM `Application` WHERE `app_Code`=@app), (SELECT `ink_PK` FROM `Ink` WHERE `ink_Code`=@ink), @position, (SELECT `cus_PK` FROM `Customer` WHERE `cus_Code`=@customer), @filldate, @enddate, @batch, @cartnumb, @purgetime, @servicetime, @maxdrop, @warningdrop, @type, @vfire, @tfire, @pulsewarm, @maxfreq)"

        i_cmd.Parameters.AddWithValue("@app", rfid.application And &H7FFF)
        i_cmd.Parameters.AddWithValue("@ink", rfid.ink And &H3FFF)
        i_cmd.Parameters.AddWithValue("@customer", rfid.customer)
        i_cmd.Parameters.AddWithValue("@position", (rfid.ink And &HC000) >> 14)
        i_cmd.Parameters.AddWithValue("@filldate", GetFillDate(rfid.fill_date))
        i_cmd.Parameters.AddWithValue("@enddate", GetFillDate(rfid.fill_end))
        i_cmd.Parameters.AddWithValue("@batch", rfid.batch)
        i_cmd.Parameters.AddWithValue("@cartnumb", rfid.cart_number)
        i_cmd.Parameters.AddWithValue("@purgetime", rfid.purge_time)
        i_cmd.Parameters.AddWithValue("@servicetime", rfid.n_purge_dp)
        i_cmd.Parameters.AddWithValue("@maxdrop", rfid.max_drops)
        i_cmd.Parameters.AddWithValue("@warningdrop", rfid.war_drops)
        i_cmd.Parameters.AddWithValue("@type", rfid.head_type)

        Dim vFireHighBit As UInt16 = (rfid.head_v_fire And &H100) >> 8
        Dim vFireSteps As UInt16 = rfid.head_v_fire And &H1F

        i_cmd.Parameters.AddWithValue("@vfire", 5 + vFireSteps * 0.2D + vFireHighBit * 2)
        i_cmd.Parameters.AddWithValue("@tfire", rfid.head_t_fire)

        Dim warmValue As UInt16 = rfid.head_warm And &H1FF
        Dim warmEnabled As UInt16 = (rfid.head_warm And &H8000) >> 15
        i_cmd.Parameters.AddWithValue("@pulsewarm", warmValue * warmEnabled)
        i_cmd.Parameters.AddWithValue("@maxfreq", rfid.max_freq)

        ' A failed insert returns MaxValue, which is then passed on to the snapshot insert and
        ' returned to the caller.
        Dim pk As UInt64 = executeSQL(i_cmd, result)                      'pk del head appena loggato

        DB_InsertHeadSnap(pk, 0)

        Return pk
    End Function

    ''' <summary>
    ''' Updates application and customer on the head identified by ink, fill date and cartridge
    ''' number. The head fields must already hold table keys. Returns True unless executeSQL reports
    ''' failure with MaxValue.
    ''' </summary>
    Private Function ShipHead(ByVal head As DB_head_str) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""

        i_cmd.CommandText = "UPDATE `Head` SET `head_Application`=@app,`head_Customer`=@customer WHERE `head_Ink`=@ink AND `head_FillDate`=@filldate AND `head_CartridgeNumber`=@cartnumb"
        i_cmd.Parameters.AddWithValue("@app", head.application)
        i_cmd.Parameters.AddWithValue("@customer", head.customer)
        i_cmd.Parameters.AddWithValue("@ink", head.ink)
        i_cmd.Parameters.AddWithValue("@filldate", head.fillDate)
        i_cmd.Parameters.AddWithValue("@cartnumb", head.cartNumber)

        If executeSQL(i_cmd, result) = UInt64.MaxValue Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

#Region "Insert Head Snapshot"

    ''' <summary>
    ''' Matches a snapshot by head key and exact drop count; as in the other checks, anything other
    ''' than one row gives False and MaxValue.
    ''' </summary>
    Private Function DB_CheckHeadSnap(ByVal head As UInt64, ByVal drops As UInt32, ByRef pk As UInt64) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `hdss_PK` FROM `HeadSnapshot` WHERE (`hdss_Head` = @head AND `hdss_DropCount` = @drops)"
        i_cmd.Parameters.AddWithValue("@head", head)
        i_cmd.Parameters.AddWithValue("@drops", drops)
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the new snapshot key. DB_InsertDump stores that key as the installed head reference.
    ''' </summary>
    Private Function DB_InsertHeadSnap(ByVal head As UInt64, ByVal drops As UInt32) As UInt64
        Dim i_cmd As New MySqlCommand
        Dim result As String = ""
        Dim pk As UInt64

        i_cmd.CommandText = "INSERT INTO `HeadSnapshot` (`hdss_Head`, `hdss_DropCount`) VALUES (@head, @drops)"

        i_cmd.Parameters.AddWithValue("@head", head)
        i_cmd.Parameters.AddWithValue("@drops", drops)

        pk = executeSQL(i_cmd, result)                      'pk del head snap appena loggato

        Return pk
    End Function
#End Region

#Region "Get Head"
    ''' <summary>
    ''' Returns all heads with the given ink key and fill date, reading columns by position. ink is
    ''' a table key, not the chip code. The list is empty when nothing matches or the query fails.
    ''' </summary>
    Public Function GetHeadList(ByVal ink As UInt64, ByVal fillDate As DateTime) As List(Of DB_head_str)
        Dim retList As New List(Of DB_head_str)
        Dim retItem As DB_head_str

        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim result As String = ""

        i_cmd.CommandText = "SELECT * FROM `Head` WHERE (`head_Ink` = @ink AND `head_FillDate` = @fillDate)"
        i_cmd.Parameters.AddWithValue("@ink", ink)
        i_cmd.Parameters.AddWithValue("@fillDate", fillDate)
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count > 0 Then
            For Each row In i_dt.Rows
                retItem = New DB_head_str
                retItem.pk = row.Item(0)
                retItem.application = row.Item(1)
                retItem.ink = row.Item(2)
                retItem.fillDate = row.Item(3)
                retItem.expiryDate = row.Item(4)
                retItem.batch = row.Item(5)
                retItem.cartNumber = row.Item(6)
                retItem.purgeTime = row.Item(7)
                retItem.serviceTime = row.Item(8)
                retItem.dropMax = row.Item(9)
                retItem.dropWarning = row.Item(10)
                retItem.headType = row.Item(11)
                retItem.vFire = row.Item(12)
                retItem.tFire = row.Item(13)
                retItem.pulseWarming = row.Item(14)
                retItem.frequencyMax = row.Item(15)

                retList.Add(retItem)
            Next
        End If
        Return retList
    End Function
#End Region

#Region "Log RFID Chip"

    ''' <summary>
    ''' Converts a chip record into DB_head_str. The application, ink and customer codes are
    ''' replaced by their table keys through three lookups, and the packed fields are decoded as in
    ''' LogRFIDchip. Each code must exist, because Rows(0) on an empty result throws.
    ''' </summary>
    Public Function RFID2Head(ByVal rfid As field_RFID_str) As DB_head_str
        Dim head As New DB_head_str
        Dim code As UInt16
        Dim pk_app As UInt64
        Dim pk_ink As UInt64
        Dim pk_cus As UInt64

        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim result As String = ""

        'This must be done for every object foreign key (es. Application, ink, Customer) in the log
        'Retrieve Primary Key for Application from selected code
        i_cmd.CommandText = "SELECT `app_PK` FROM `Application` WHERE `app_Code` = @appcode"

        code = rfid.application And &H7FFF              'maschero bit di colore
        i_cmd.Parameters.AddWithValue("@appcode", code)
        executeSQL(i_cmd, result, i_dt)

        pk_app = i_dt.Rows(0).Item(0)
        head.application = pk_app

        'Retrieve Primary Key for Ink from selected code
        i_dt = New DataTable
        ' The same command object is reused with new text. Each query uses a differently named
        ' parameter, so it finds its own value among those added earlier.
        i_cmd.CommandText = "SELECT `ink_PK` FROM `Ink` WHERE `ink_Code` = @inkcode"

        code = rfid.ink And &H3FFF              'maschero il bit di posizione
        i_cmd.Parameters.AddWithValue("@inkcode", code)
        executeSQL(i_cmd, result, i_dt)

        pk_ink = i_dt.Rows(0).Item(0)
        head.ink = pk_ink

        'Retrieve Primary Key for Customer from selected code
        i_dt = New DataTable
        i_cmd.CommandText = "SELECT `cus_PK` FROM `Customer` WHERE `cus_Code` = @cuscode"
        i_cmd.Parameters.AddWithValue("@cuscode", rfid.customer)                'customer non ha bit di colore nè maschere
        executeSQL(i_cmd, result, i_dt)

        pk_cus = i_dt.Rows(0).Item(0)
        head.customer = pk_cus

        ' The top two bits of the ink word give the position, so &H8019 yields position 2.
        head.position = (rfid.ink And &HC000) >> 14         'estraggo i bit di posizione del record ink

        head.fillDate = GetFillDate(rfid.fill_date)
        head.expiryDate = GetFillDate(rfid.fill_end)
        head.batch = rfid.batch

        head.cartNumber = rfid.cart_number
        head.purgeTime = rfid.purge_time
        head.serviceTime = rfid.n_purge_dp
        head.dropMax = rfid.max_drops
        head.dropWarning = rfid.war_drops
        head.headType = rfid.head_type

        Dim vFireHighBit As UInt16 = (rfid.head_v_fire And &H100) >> 8
        Dim vFireSteps As UInt16 = rfid.head_v_fire And &H1F
        head.vFire = 5 + vFireSteps * 0.2D + vFireHighBit * 2

        Dim warmValue As UInt16 = rfid.head_warm And &H1FF
        Dim warmEnabled As UInt16 = (rfid.head_warm And &H8000) >> 15
        head.pulseWarming = warmValue * warmEnabled
        head.tFire = rfid.head_t_fire
        head.frequencyMax = rfid.max_freq

        Return head
    End Function

    ''' <summary>
    ''' Logs through RFID2Head and DB_InsertHead, so the key lookups happen in code rather than in
    ''' SQL subselects. The returned key is discarded.
    ''' </summary>
    Public Sub LogRFIDchip_old(chip As field_RFID_str)
        Dim head As DB_head_str

        head = RFID2Head(chip)

        'Log head into database

        DB_InsertHead(head)
    End Sub

#End Region

#End Region

#Region "Insert Memory Dump"
    ''' <summary>
    ''' Printers must already be registered; the number is matched exactly and yields the Printer
    ''' key.
    ''' </summary>
    Private Function DB_SearchPrinter(ByRef pk As UInt64, ByVal printn As UInt32) As Boolean
        Dim i_cmd As New MySqlCommand
        Dim i_dt As New DataTable
        Dim result As String = ""

        i_cmd.CommandText = "SELECT `prtr_PK` FROM `Printer` WHERE `prtr_Number` = @printn"
        i_cmd.Parameters.AddWithValue("@printn", printn)
        executeSQL(i_cmd, result, i_dt)

        If i_dt.Rows.Count = 1 Then
            pk = CULng(i_dt.Rows(0).Item(0))
            Return True
        Else
            pk = UInt64.MaxValue
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stores a memory dump for a registered printer. Each component row is reused by hash or
    ''' inserted, as in DB_InsertConfiguration, with an FPGA row added. For each of the four heads
    ''' found by ink, fill date and cartridge number, a new snapshot with the current drop count is
    ''' inserted and referenced. A head that is not found stores NULL. Returns the MemoryDump key.
    ''' </summary>
    Public Function DB_InsertDump(ByRef param As all_parameter) As UInt64
        Dim pk As UInt64 = 0
        Dim result As String = ""
        Dim x_cmd As New MySqlCommand

        x_cmd.CommandText = "INSERT INTO `MemoryDump` (`mem_Printer`,`mem_Parameter`,`mem_MotorX`,`mem_MotorY`,`mem_MotorZ`,`mem_CB`,`mem_FPGA`,`mem_Custom`,`mem_InstalledHead1`,`mem_InstalledHead2`,`mem_InstalledHead3`,`mem_InstalledHead4`,`mem_PrintCount`,`meme_StepCount`,`mem_HeadCount`)VALUES (@printer, @parameter, @motorx, @motory, @motorz, @cb, @fpga, @custom, @head1, @head2, @head3, @head4, @printcount, @stepcount, @headcount)"

        'Check Printer

        If (DB_SearchPrinter(pk, param.printer.printer_number)) Then
            x_cmd.Parameters.AddWithValue("@printer", pk)
        Else
            ' The message box blocks until closed. Nothing is inserted for an unknown printer
            ' number, and the caller receives MaxValue.
            MsgBox("Stampante inesistente")
            Return UInt64.MaxValue
        End If

        ' Check Parameter
        If (DB_CheckParameter(param, pk)) Then
            x_cmd.Parameters.AddWithValue("@parameter", pk)
        Else
            pk = DB_InsertParameter(param)
            x_cmd.Parameters.AddWithValue("@parameter", pk)
            DB_InsertApplication(param, pk)
            DB_InsertInk(param, pk)
        End If

        'Check Motor X (0)
        If (DB_CheckMotor(param, pk, 0)) Then
            x_cmd.Parameters.AddWithValue("@motorx", pk)
        Else
            pk = DB_InsertMotor(param, 0)
            x_cmd.Parameters.AddWithValue("@motorx", pk)
        End If

        'Check Motor Y (1)
        If (DB_CheckMotor(param, pk, 1)) Then
            x_cmd.Parameters.AddWithValue("@motory", pk)
        Else
            pk = DB_InsertMotor(param, 1)
            x_cmd.Parameters.AddWithValue("@motory", pk)
        End If

        'Check Motor Z (2)
        If (DB_CheckMotor(param, pk, 2)) Then
            x_cmd.Parameters.AddWithValue("@motorz", pk)
        Else
            pk = DB_InsertMotor(param, 2)
            x_cmd.Parameters.AddWithValue("@motorz", pk)
        End If

        ' Check Carriage Board
        If (DB_CheckCB(param, pk)) Then
            x_cmd.Parameters.AddWithValue("@cb", pk)
        Else
            pk = DB_InsertCB(param)
            x_cmd.Parameters.AddWithValue("@cb", pk)
        End If

        If (DB_CheckFPGA(param, pk)) Then
            x_cmd.Parameters.AddWithValue("@fpga", pk)
        Else
            pk = DB_InsertFPGA(param)
            x_cmd.Parameters.AddWithValue("@fpga", pk)
        End If

        ' Check Custom Board
        If (DB_CheckCustom(param, pk)) Then
            x_cmd.Parameters.AddWithValue("@custom", pk)
        Else
            pk = DB_InsertCustom(param)
            x_cmd.Parameters.AddWithValue("@custom", pk)
        End If

        Dim pkHead As UInt64

        ' Check Head 1
        If (DB_SearchHead(pk, param.head(0).Ink, GetFillDate(param.head(0).FillD), param.head(0).CartNo)) Then

            ' pk now holds the head key from DB_SearchHead. The dump references the new snapshot,
            ' so the drop count at dump time survives later dumps of the same head.
            pkHead = DB_InsertHeadSnap(pk, param.drops(0).count_number)

            x_cmd.Parameters.AddWithValue("@head1", pkHead)
        Else
            ' For a head that is not found, Nothing is passed as the value, and the column
            ' receives NULL.
            x_cmd.Parameters.AddWithValue("@head1", Nothing)
        End If

        ' Check Head 2
        If (DB_SearchHead(pk, param.head(1).Ink, GetFillDate(param.head(1).FillD), param.head(1).CartNo)) Then

            pkHead = DB_InsertHeadSnap(pk, param.drops(1).count_number)

            x_cmd.Parameters.AddWithValue("@head2", pkHead)
        Else
            x_cmd.Parameters.AddWithValue("@head2", Nothing)
        End If

        ' Check Head 3
        If (DB_SearchHead(pk, param.head(2).Ink, GetFillDate(param.head(2).FillD), param.head(2).CartNo)) Then

            pkHead = DB_InsertHeadSnap(pk, param.drops(2).count_number)

            x_cmd.Parameters.AddWithValue("@head3", pkHead)
        Else
            x_cmd.Parameters.AddWithValue("@head3", Nothing)
        End If

        ' Check Head 4
        If (DB_SearchHead(pk, param.head(3).Ink, GetFillDate(param.head(3).FillD), param.head(3).CartNo)) Then

            pkHead = DB_InsertHeadSnap(pk, param.drops(3).count_number)

            x_cmd.Parameters.AddWithValue("@head4", pkHead)
        Else
            x_cmd.Parameters.AddWithValue("@head4", Nothing)
        End If

        ' These counters are stored with the dump but are not part of any hash, so they never
        ' cause a component row to be reused or duplicated.
        With param.printer
            x_cmd.Parameters.AddWithValue("@printcount", .Cnt_prints)
            x_cmd.Parameters.AddWithValue("@stepcount", .Cnt_step)
            x_cmd.Parameters.AddWithValue("@headcount", .num_heads_installed)
        End With

        Return executeSQL(x_cmd, result)
    End Function
#End Region

#Region "Log Operations"
    ''' <summary>
    ''' dump and conf are optional, and Nothing stores NULL in the matching column. At run time both
    ''' must be all_parameter values, because they are converted to it when passed on.
    ''' </summary>
    Public Function DB_InsertLog(user As String, time As Date, action As String, description As String, ByRef dump As Object, ByRef conf As Object) As UInt64
        Dim pk As UInt64 = 0
        Dim result As String = ""
        Dim x_cmd As New MySqlCommand

        x_cmd.CommandText = "INSERT INTO `Log` (`log_User`, `log_Date`, `log_Action`, `log_Description`, `log_MemoryDump`, `log_Configuration`) VALUES (@user, @time, @action, @description, @dump, @conf)"

        x_cmd.Parameters.AddWithValue("@user", user)
        x_cmd.Parameters.AddWithValue("@time", time)
        x_cmd.Parameters.AddWithValue("@action", action)
        x_cmd.Parameters.AddWithValue("@description", description)

        If (dump IsNot Nothing) Then
            ' The dump is stored first so that its key can go into the log row. A failed dump puts
            ' MaxValue there.
            pk = DB_InsertDump(dump)
            x_cmd.Parameters.AddWithValue("@dump", pk)
        Else
            x_cmd.Parameters.AddWithValue("@dump", Nothing)
        End If

        If (conf IsNot Nothing) Then
            ' An existing configuration with the same name and description is reused. Otherwise a
            ' new one is built from the components of conf.
            If (Not DB_SearchConfiguration(pk, conf)) Then
                pk = DB_InsertConfiguration(conf)
            End If

            x_cmd.Parameters.AddWithValue("@conf", pk)
        Else
            x_cmd.Parameters.AddWithValue("@conf", Nothing)
        End If

        Return executeSQL(x_cmd, result)
    End Function
#End Region

#Region "Structure"

    ''' <summary>
    ''' codice is the hex sum text from CreaDizionarioErrori. funzione holds the names that form it,
    ''' or the single "Service Request" text from GetError's fallback.
    ''' </summary>
    <Serializable()>
    Public Structure error_code
        Public codice As String
        Public funzione As List(Of String)
    End Structure

    <Serializable()>
    Public Structure customer_str
        ''' <summary>
        ''' The customer code that Customer_SearchByCode compares with; FillInternalCoding fills it
        ''' from cus_Code.
        ''' </summary>
        Public code As Integer
        Public name As String
        Public note As String
    End Structure

    <Serializable()>
    Public Structure ink_str
        ''' <summary>
        ''' The hundreds part of the ink machine code, typed as ink_type; code_B holds the last two
        ''' digits.
        ''' </summary>
        Public code_A As ink_type
        Public code_B As UInt16
        Public name As String
        Public note As String
    End Structure

    ''' <summary>
    ''' The values match bit 15 of an application machine code and the app_Color column.
    ''' </summary>
    Public Enum app_type
        BW = 0
        Color = 1
    End Enum

    <Serializable()>
    Public Structure application_str
        ''' <summary>
        ''' Holds the code without the color bit; the color lives in bwc.
        ''' </summary>
        Public code As UInt16
        Public name As String
        Public bwc As app_type
        Public note As String
    End Structure

    ''' <summary>
    ''' The three lookup tables held in intCoding, each loaded sorted by code.
    ''' </summary>
    <Serializable()>
    Public Structure internal_coding_str
        Public customer() As customer_str
        Public ink() As ink_str
        Public application() As application_str
    End Structure

    Public Enum ink_type
        Not_Used = 0
        Water_Base_Dye = 1
        Solvent_Base_Dye = 2
        Food = 3
        Water_Base_Pigment = 4
        Sublimation = 5
        Mexar_Cotton = 6
        Laboratory_Empty = 10
        '11 .. 99 -> not used
    End Enum

    ''' <summary>
    ''' Serialized as info.xml inside .TT packages. The four path fields hold full paths before
    ''' packing, bare names inside the package, and extraction paths after opening.
    ''' </summary>
    <Serializable()>
    Public Structure update_str
        Public strNomeUpdate As String
        Public strXMLPath As String
        Public strMB100Path As String
        Public strMB75Path As String
        Public strMCBPath As String
        Public MBFWVer As String
        Public MCBFWVer As String
        Public PARver As String
        Public J3Version As String
        Public customParam As Boolean
        ''' <summary>
        ''' Holds an UPDATETYPE_TT value as an Integer.
        ''' </summary>
        Public updateType As Integer
    End Structure

    ''' <summary>
    ''' The kind of an update package, kept in update_str.updateType.
    ''' </summary>
    Public Enum UPDATETYPE_TT
        ''' <summary>
        ''' The kind of update, stored as its number in update_str.updateType.
        ''' </summary>
        MB_MCB_CB_PAR = 0
        MB_PAR = 1
        MB_MCB_CB = 2
        NO_UPDATE = 3
    End Enum

    <Serializable()>
    Public Structure DB_config
        ''' <summary>
        ''' The Configuration table key, returned by GetConfigurationList for use with
        ''' GetConfiguration.
        ''' </summary>
        Public pk As UInt64
        Public name As String
        Public description As String
    End Structure

    ''' <summary>
    ''' Struttura che rappresenta una testina nel database
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    Public Structure DB_head_str
        Public pk As UInt64
        ''' <summary>
        ''' application, ink and customer hold table keys, as RFID2Head fills them, not the chip
        ''' codes.
        ''' </summary>
        Public application As UInt64
        Public ink As UInt64
        Public customer As UInt64
        ''' <summary>
        ''' The two-bit head position, 0 to 3, taken from the top bits of the chip's ink word.
        ''' </summary>
        Public position As Byte
        Public fillDate As Date
        Public expiryDate As Date
        Public batch As UInt32
        Public dropMax As UInt32
        Public dropWarning As UInt32
        Public cartNumber As UInt32
        Public purgeTime As UInt32
        Public serviceTime As UInt32
        Public headType As UInt64
        ''' <summary>
        ''' The firing voltage in Decimal, computed from the chip's packed v_fire value.
        ''' </summary>
        Public vFire As Decimal
        Public tFire As UInt32
        Public pulseWarming As UInt32
        Public frequencyMax As UInt32
    End Structure

#End Region

End Module
