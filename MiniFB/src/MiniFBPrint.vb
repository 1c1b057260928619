Public Class MiniFBPrint
    'gestione gui
    Dim trdGestioneGui As System.Threading.Thread
    Private filesToPrn As New List(Of String)
    Private multiplePrn As Boolean
    Private zoomForm As frmZoomImage


    Private Sub MiniFBPrint_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' This lets MiniFBTray know this window is no longer open.
        MiniFBTray.GUIPrint_open = False
        'thread gestionegui
        trdGestioneGui.Abort()
        zoomForm.Dispose()
        Me.Close()
    End Sub
    Private Sub MiniFBPrint_Load(sender As Object, e As EventArgs) Handles Me.Load
        'dichiaro zoom picture
        zoomForm = New frmZoomImage()
        'lingua
        Me.Text = MiniFBTray._resources.GetString("MenuPrint")
        Label1.Text = MiniFBTray._resources.GetString("CurJobLbl")
        cmdPrintImage.Text = MiniFBTray._resources.GetString("SiglePrnButton")
        cmdMultiplePrn.Text = MiniFBTray._resources.GetString("MultiplePrnButton")
        cmdStopMultiplePrn.Text = MiniFBTray._resources.GetString("StopMultiplePrn")
        cmdSinglePrnList.Text = MiniFBTray._resources.GetString("SinglePrnFromListButton")

        'carico il logo
        MiniFBTray.read_param = True
        ' This blocks until read_param is set back to False. DoEvents keeps the window responsive
        ' meanwhile.
        While MiniFBTray.read_param : System.Windows.Forms.Application.DoEvents() : End While
        Dim img As Image = My.Resources.logo_ico
        Me.LogoPictureBox.Image = img

        'creo il thread di gestione gui
        trdGestioneGui = New System.Threading.Thread(AddressOf ThreadGuiTask)
        ' As a background thread, the endless GUI loop does not keep the process alive.
        trdGestioneGui.IsBackground = True
        trdGestioneGui.Start()
    End Sub
    Private Sub cmdPrintImage_Click(sender As Object, e As EventArgs) Handles cmdPrintImage.Click
        Dim ofd As OpenFileDialog
        ofd = New OpenFileDialog
        ofd.Title = "File CadLink"
        ofd.Filter = "Print File(*.prn)| *.prn"
        ofd.RestoreDirectory = True

        If MiniFBTray.CheckAllowedPrint Then
            If ofd.ShowDialog = DialogResult.OK Then
                'se la dimensione del file prn è minore di 10 bytes significa che è danneggiato
                GestionePulsanti(False)
                If My.Computer.FileSystem.GetFileInfo(ofd.FileName).Length < 10 Then
                    MsgBox(MiniFBTray._resources.GetString("prnError"), MsgBoxStyle.Critical, "PRN FILE")
                    ' The rejected file never reaches MiniFBTray, so the buttons are restored
                    ' here.
                    GestionePulsanti(True)
                    lblOnPrn.Text = ""
                    Exit Sub
                End If

                BMBPreview(ofd.FileName)

                MiniFBTray.strPrintFile = ofd.FileName
                lblOnPrn.Text = System.IO.Path.GetFileName(ofd.FileName)
                ' A command is posted only while semaforo is True.
                While MiniFBTray.semaforo = False : System.Windows.Forms.Application.DoEvents() : End While
                MiniFBTray.send_image = True
                MiniFBTray.ToDoPrn = MiniFBTray.Comandi.CMD_PRINT
                While MiniFBTray.ToDoPrn = MiniFBTray.Comandi.CMD_PRINT : System.Windows.Forms.Application.DoEvents() : End While
                'nb lo scenario assume valori consistenti con 11 secondi di ritardo
                MiniFBTray.scenario = MiniFBTray.ScenarioPrinter.PRN_PRINT
                ' This reads as (neither after-printing nor idle) Or InPrinting. It ends only when
                ' the printer has settled and InPrinting is False.
                While ((MiniFBTray.scenario <> MiniFBTray.ScenarioPrinter.PRN_IN_AFTER_PRINTING) And (MiniFBTray.scenario <> MiniFBTray.ScenarioPrinter.PRN_IDLE)) Or MiniFBTray.InPrinting : System.Windows.Forms.Application.DoEvents() : End While
                GestionePulsanti(True)
                lblOnPrn.Text = ""

            End If
        End If
    End Sub
    Private Sub cmdPrintImage1bit_Click(sender As Object, e As EventArgs) Handles cmdPrintImage1bit.Click
        Dim ofd As OpenFileDialog
        ofd = New OpenFileDialog
        ofd.Title = "File BMP 1 bit"
        ofd.Filter = "Print File (*.bmp)| *.bmp"
        ofd.RestoreDirectory = True
        If ofd.ShowDialog = DialogResult.OK Then
            MiniFBTray.send_image = True
            MiniFBTray.strPrintFile = ofd.FileName
            While MiniFBTray.semaforo = False : System.Windows.Forms.Application.DoEvents() : End While
            MiniFBTray.ToDoPrn = MiniFBTray.Comandi.CMD_PRINT_IMG
            ' The form closes right after posting, without waiting for the command to be taken.
            Me.Close()
        End If
    End Sub
    Private Sub cmdAddFile_Click(sender As Object, e As EventArgs) Handles cmdAddFile.Click
        Dim ofd As OpenFileDialog
        'aggiunge alla listbox un elenco di file prn (prn Only)
        ofd = New OpenFileDialog
        ofd.Title = "File CadLink"
        ofd.Filter = "Print File (*.prn)| *.prn"
        ofd.RestoreDirectory = True
        ofd.Multiselect = True

        If ofd.ShowDialog = DialogResult.OK Then
            For Each nome_prn As String In ofd.FileNames
                If My.Computer.FileSystem.GetFileInfo(nome_prn).Length < 10 Then
                    MsgBox(MiniFBTray._resources.GetString("prnError") & " (" & nome_prn & ")", MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, "PRN FILE")
                    Continue For 'file non valido, dimensione minore di 10 bytes
                End If
                'aggiunge alla checklist gli elementi
                chkListBoxFilePrn.Items.Add(System.IO.Path.GetFileName(nome_prn))
                ' New entries start checked, so a multiple print includes them.
                chkListBoxFilePrn.SetItemCheckState(chkListBoxFilePrn.Items.Count - 1, CheckState.Checked)
                'aggiunge alla lista degli effettivi file da stampare nella lista
                filesToPrn.Add(nome_prn)
            Next
        End If
    End Sub
    Private Sub cmdDeleteFile_Click(sender As Object, e As EventArgs) Handles cmdDeleteFile.Click
        'rimuove dalla listbox tutti gli elementi check
        With chkListBoxFilePrn
            If .CheckedItems.Count > 0 Then
                For i As Integer = .CheckedItems.Count - 1 To 0 Step -1
                    ' This goes from the last checked item backwards, removing from filesToPrn
                    ' first. filesToPrn(i) must always hold the full path of Items(i), or previews
                    ' and printing pick the wrong file. Entries go by index: two files may share a
                    ' name.
                    filesToPrn.RemoveAt(.CheckedIndices(i))
                    .Items.RemoveAt(.CheckedIndices(i))
                Next
            End If
        End With
    End Sub
    Private Sub cmdMoveUpFile_Click(sender As Object, e As EventArgs) Handles cmdMoveUpFile.Click
        'sposta verso l'alto il file selezionato nella lista
        Dim pos As Integer
        Dim stto As CheckState
        If chkListBoxFilePrn.SelectedIndex > 0 Then
            pos = chkListBoxFilePrn.SelectedIndex - 1
            stto = chkListBoxFilePrn.GetItemCheckState(chkListBoxFilePrn.SelectedIndex)
            ' A copy is inserted above, and the original is then removed by its index, one further
            ' down. For example, moving index 3 inserts at 2, the original shifts to 4, and 4 is
            ' removed. filesToPrn mirrors each step.
            chkListBoxFilePrn.Items.Insert(pos, chkListBoxFilePrn.SelectedItem)
            filesToPrn.Insert(pos, filesToPrn(pos + 1))

            chkListBoxFilePrn.Items.RemoveAt(pos + 2)
            filesToPrn.RemoveAt(pos + 2)

            chkListBoxFilePrn.SelectedIndex = pos
            ' An inserted copy starts unchecked, so the saved state is put back.
            chkListBoxFilePrn.SetItemCheckState(pos, stto)
        End If
    End Sub
    Private Sub cmdMoveDownFile_Click(sender As Object, e As EventArgs) Handles cmdMoveDownFile.Click
        'sposta verso l'basso il file selezionato nella lista
        Dim pos As Integer
        Dim stto As CheckState
        ' The last item cannot move down.
        If chkListBoxFilePrn.SelectedIndex >= 0 AndAlso chkListBoxFilePrn.SelectedIndex < chkListBoxFilePrn.Items.Count - 1 Then
            pos = chkListBoxFilePrn.SelectedIndex + 2
            stto = chkListBoxFilePrn.GetItemCheckState(chkListBoxFilePrn.SelectedIndex)
            ' The copy goes after the next item. For example, from index 1 it is inserted at 3, 1
            ' is removed, and the copy ends at 2.
            chkListBoxFilePrn.Items.Insert(pos, chkListBoxFilePrn.SelectedItem)
            filesToPrn.Insert(pos, filesToPrn(chkListBoxFilePrn.SelectedIndex))

            chkListBoxFilePrn.Items.RemoveAt(chkListBoxFilePrn.SelectedIndex)
            filesToPrn.RemoveAt(pos - 2)

            chkListBoxFilePrn.SelectedIndex = pos - 1
            chkListBoxFilePrn.SetItemCheckState(pos - 1, stto)
        End If
    End Sub
    Private Sub cmdMultiplePrn_Click(sender As Object, e As EventArgs) Handles cmdMultiplePrn.Click
        Dim nome_prn As String
        multiplePrn = True
        GestionePulsanti(False)
        For i As Integer = 0 To filesToPrn.Count - 1
            'tutti i file della lista o selezionati della checkedlist
            If Not MiniFBTray.CheckAllowedPrint Then Exit For
            nome_prn = filesToPrn(i)
            ' Only checked entries print. Index i addresses both filesToPrn and the list.
            If chkListBoxFilePrn.GetItemCheckState(i) <> CheckState.Checked Then
                Continue For
            End If
            chkListBoxFilePrn.TopIndex = i

            'attende di essere in idle o di concludere una stampa
            Do While (MiniFBTray.scenario <> MiniFBTray.ScenarioPrinter.PRN_IN_AFTER_PRINTING) And (MiniFBTray.scenario <> MiniFBTray.ScenarioPrinter.PRN_IDLE) Or MiniFBTray.InPrinting
                System.Windows.Forms.Application.DoEvents()
            Loop

            'attende di poter inviare un dato e MiniFBTray.semaforo = True 
            While MiniFBTray.semaforo = False : System.Windows.Forms.Application.DoEvents() : End While
            ' Stop is honoured only between jobs. A job already sent runs to completion.
            If multiplePrn = False Then Exit For 'check se è stato usato stop

            MiniFBTray.strPrintFile = nome_prn
            lblOnPrn.Text = System.IO.Path.GetFileName(nome_prn)
            While MiniFBTray.semaforo = False  'carica ed invia ora l'immagine da stampare
                System.Windows.Forms.Application.DoEvents()
            End While
            MiniFBTray.send_image = True
            MiniFBTray.strPrintFile = nome_prn
            MiniFBTray.ToDoPrn = MiniFBTray.Comandi.CMD_PRINT

            While MiniFBTray.ToDoPrn = MiniFBTray.Comandi.CMD_PRINT : System.Windows.Forms.Application.DoEvents() : End While

            'nb lo scenario assume valori consistenti con 11 secondi di ritardo
            MiniFBTray.scenario = MiniFBTray.ScenarioPrinter.PRN_PRINT
            While ((MiniFBTray.scenario <> MiniFBTray.ScenarioPrinter.PRN_IN_AFTER_PRINTING) And (MiniFBTray.scenario <> MiniFBTray.ScenarioPrinter.PRN_IDLE)) Or MiniFBTray.InPrinting
                System.Windows.Forms.Application.DoEvents()
            End While
            ' Printed jobs are unchecked, so restarting the run skips them.
            chkListBoxFilePrn.SetItemCheckState(i, CheckState.Unchecked)
        Next
        lblOnPrn.Text = ""
        GestionePulsanti(True)
    End Sub
    Private Sub cmdStopMultiplePrn_Click(sender As Object, e As EventArgs) Handles cmdStopMultiplePrn.Click
        ' cmdStopMultiplePrn is left out of GestionePulsanti, so it stays clickable during a run.
        ' The DoEvents loops let this click execute.
        multiplePrn = False
    End Sub
    Public Sub GestionePulsanti(ByVal stato As Boolean)
        cmdPrintImage.Enabled = stato
        cmdAddFile.Enabled = stato
        cmdDeleteFile.Enabled = stato
        cmdMoveDownFile.Enabled = stato
        cmdMoveUpFile.Enabled = stato
        cmdMultiplePrn.Enabled = stato
        cmdSinglePrnList.Enabled = stato
        chkListBoxFilePrn.Enabled = stato
        ' The cover starts at zero height each time the buttons are disabled. ThreadGuiTask
        ' resizes it from there.
        If Not stato Then lblCover.Height = 0
        lblCover.Visible = Not stato
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub cmdSinglePrnList_Click(sender As Object, e As EventArgs) Handles cmdSinglePrnList.Click
        Dim k As Integer
        Dim nome_prn As String

        If MiniFBTray.CheckAllowedPrint Then
            k = chkListBoxFilePrn.SelectedIndex
            'stampa il file selezionato se appartiene alla lista
            If k < 0 Then Exit Sub

            nome_prn = filesToPrn(k)
            GestionePulsanti(False)

            MiniFBTray.strPrintFile = nome_prn
            lblOnPrn.Text = System.IO.Path.GetFileName(nome_prn)
            While MiniFBTray.semaforo = False   'carica immagine
                System.Windows.Forms.Application.DoEvents()
            End While
            MiniFBTray.send_image = True

            MiniFBTray.ToDoPrn = MiniFBTray.Comandi.CMD_PRINT
            While MiniFBTray.ToDoPrn = MiniFBTray.Comandi.CMD_PRINT : System.Windows.Forms.Application.DoEvents() : End While
            'attende la fine stampa

            'nb lo scenario assume valori consistenti con 11 secondi di ritardo
            MiniFBTray.scenario = MiniFBTray.ScenarioPrinter.PRN_PRINT
            While ((MiniFBTray.scenario <> MiniFBTray.ScenarioPrinter.PRN_IN_AFTER_PRINTING) And (MiniFBTray.scenario <> MiniFBTray.ScenarioPrinter.PRN_IDLE)) Or MiniFBTray.InPrinting
                System.Windows.Forms.Application.DoEvents()
            End While
            lblOnPrn.Text = ""
            GestionePulsanti(True)

        End If
    End Sub
    Private Sub BMBPreview(ByVal nome As String)
        ' The upper bound is 2, so the array has three bytes. Only the first two are read.
        Dim HeaderBMP(2) As Byte
        Dim bmp_file As System.IO.FileStream
        bmp_file = System.IO.File.Open(nome, System.IO.FileMode.Open, System.IO.FileAccess.Read)

        bmp_file.Read(HeaderBMP, 0, 2)

        bmp_file.Close()
        ' 0x42 0x4D is the BMP "BM" signature. Any other content shows the no-preview image.
        If ((HeaderBMP(0) = &H42) And (HeaderBMP(1) = &H4D)) Then 'file BMP
            Using fstr As New System.IO.FileStream(nome, System.IO.FileMode.Open, System.IO.FileAccess.Read), decoded As Image = Image.FromStream(fstr)
                ' Copying into a new Bitmap detaches it from the stream, so the stream and the
                ' decoded image can be released at End Using.
                Me.picPreview.Image = New Bitmap(decoded)
            End Using
        Else
            picPreview.Image = My.Resources.no_prv
        End If
    End Sub
    Private Sub chkListBoxFilePrn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chkListBoxFilePrn.SelectedIndexChanged
        Dim i = chkListBoxFilePrn.SelectedIndex
        If i >= 0 Then
            Dim nome_prn As String
            nome_prn = filesToPrn(i)
            BMBPreview(nome_prn)
        End If

    End Sub
    Private Sub ThreadGuiTask()
        Dim totalStrips, sentStrips As Integer
        Dim sentHeight As Integer

        'gestione gui
        While 1 = 1
            'identifica quale stato e fase deve essere applicato per la gestione della gui
            'scenario modulazione
            If MiniFBTray.Printer_on And ((MiniFBTray.scenario = MiniFBTray.ScenarioPrinter.PRN_PRINT) Or (MiniFBTray.scenario = MiniFBTray.ScenarioPrinter.PRN_IDLE Or MiniFBTray.scenario = MiniFBTray.ScenarioPrinter.PRN_IN_AFTER_PRINTING) And MiniFBTray.current_print.DllScenario = dll_interface.ScenarioType.SCENARIO_MODULATION) Then
                sentStrips = MiniFBTray.current_print.ImageStrip
                totalStrips = MiniFBTray.current_print.TotalImageStrip
                If totalStrips <> 0 Then
                    ' Progress is scaled to the 192-pixel preview height. For example, strip 48 of
                    ' 96 gives 96, so the cover is 96 high. A zero total leaves the cover full
                    ' height.
                    sentHeight = CInt((sentStrips * 192) / totalStrips)
                Else
                    sentHeight = 0
                End If
                ' The cover's bottom edge stays at 339, which is the bottom of picPreview (147 +
                ' 192). It shrinks from the top as strips are sent: 339 - (192 - 96) = 243 for the
                ' example above.
                LocationLabel(lblCover, New Point(382, 339 - (192 - sentHeight)))
                SizeLabel(lblCover, New Size(160, 192 - sentHeight))

            End If
            ' The cover is refreshed every 500 ms.
            Threading.Thread.Sleep(500)
        End While
    End Sub
    Private Sub SizeLabel(ByVal LB As Label, ByVal size As Size)
        If LB.InvokeRequired Then
            ' This runs on trdGestioneGui, so the change is marshalled to the UI thread that owns
            ' the label.
            LB.Invoke(New LabelSizeDelegate(AddressOf SizeLabel), LB, size)
        Else
            LB.Size = size
        End If
    End Sub
    Private Sub LocationLabel(ByVal LB As Label, ByVal location As Point)
        If LB.InvokeRequired Then
            LB.Invoke(New LabelLocationDelegate(AddressOf LocationLabel), LB, location)
        Else
            LB.Location = location
        End If
    End Sub
    Private Delegate Sub LabelSizeDelegate(ByVal LB As Label, size As Size)
    Private Delegate Sub LabelLocationDelegate(ByVal LB As Label, location As Point)

    Private Sub picPreview_DoubleClick(sender As Object, e As EventArgs) Handles picPreview.DoubleClick
        ' zoomForm is created once in Load and reused for every enlargement.
        zoomForm.originalImage = picPreview.Image
        zoomForm.Show()
    End Sub
End Class
