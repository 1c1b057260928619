<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MiniFBOptions
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tbpgHeads = New System.Windows.Forms.TabPage()
        Me.lblHWT4 = New System.Windows.Forms.Label()
        Me.lblHWT3 = New System.Windows.Forms.Label()
        Me.lblHWT2 = New System.Windows.Forms.Label()
        Me.lblHWT1 = New System.Windows.Forms.Label()
        Me.cmdWiper = New System.Windows.Forms.Button()
        Me.lblDropCnt_T4 = New System.Windows.Forms.Label()
        Me.lblDropCnt_T3 = New System.Windows.Forms.Label()
        Me.lblDropCnt_T2 = New System.Windows.Forms.Label()
        Me.lblDropCnt_T1 = New System.Windows.Forms.Label()
        Me.lblHeadStatus_T4 = New System.Windows.Forms.Label()
        Me.prbInkLevel_T4 = New System.Windows.Forms.ProgressBar()
        Me.lblHeadStatus_T3 = New System.Windows.Forms.Label()
        Me.prbInkLevel_T3 = New System.Windows.Forms.ProgressBar()
        Me.lblHeadStatus_T2 = New System.Windows.Forms.Label()
        Me.prbInkLevel_T2 = New System.Windows.Forms.ProgressBar()
        Me.lblHeadStatus_T1 = New System.Windows.Forms.Label()
        Me.prbInkLevel_T1 = New System.Windows.Forms.ProgressBar()
        Me.cmdNozleTest = New System.Windows.Forms.Button()
        Me.cmdChangeHeads = New System.Windows.Forms.Button()
        Me.tbpgActive = New System.Windows.Forms.TabPage()
        Me.txtAutoFolder = New System.Windows.Forms.TextBox()
        Me.chkAutoPrint = New System.Windows.Forms.CheckBox()
        Me.cmdSelecFolder = New System.Windows.Forms.Button()
        Me.tbpgAllignament = New System.Windows.Forms.TabPage()
        Me.txtValIpo = New System.Windows.Forms.Label()
        Me.txtOffsetStepY = New System.Windows.Forms.Label()
        Me.txtDT4 = New System.Windows.Forms.Label()
        Me.txtDT1 = New System.Windows.Forms.Label()
        Me.txtDT2 = New System.Windows.Forms.Label()
        Me.txtDT3 = New System.Windows.Forms.Label()
        Me.cntThrZ = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmdSetCorrectionValue = New System.Windows.Forms.Button()
        Me.cmdAllignStep = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdAllignVert = New System.Windows.Forms.Button()
        Me.cmdAllignOri = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tbpPrinterInfo = New System.Windows.Forms.TabPage()
        Me.lblPrinterConfNum = New System.Windows.Forms.Label()
        Me.lblCBfw = New System.Windows.Forms.Label()
        Me.lblMCBfw = New System.Windows.Forms.Label()
        Me.lblPARfw = New System.Windows.Forms.Label()
        Me.lblMBfw = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tbpgSensor = New System.Windows.Forms.TabPage()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.lblSensorAZ2 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.lblSensorAZ1 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.lblSensorHZ = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.lblSensorSY = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.lblSensorOY = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.lblSensorHY = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblSensorAX2 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblSensorAX1 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.lblSensorHX = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblSensorGP7 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblSensorGP6 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblSensorAL = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblSensorHL = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblSensorAH = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblSensorDoor = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblSensorLaser = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblSensorHH = New System.Windows.Forms.Label()
        Me.tmrDropsCount = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.tbpgHeads.SuspendLayout()
        Me.tbpgActive.SuspendLayout()
        Me.tbpgAllignament.SuspendLayout()
        CType(Me.cntThrZ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpPrinterInfo.SuspendLayout()
        Me.tbpgSensor.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tbpgHeads)
        Me.TabControl1.Controls.Add(Me.tbpgActive)
        Me.TabControl1.Controls.Add(Me.tbpgAllignament)
        Me.TabControl1.Controls.Add(Me.tbpPrinterInfo)
        Me.TabControl1.Controls.Add(Me.tbpgSensor)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(487, 200)
        Me.TabControl1.TabIndex = 1
        '
        'tbpgHeads
        '
        Me.tbpgHeads.Controls.Add(Me.lblHWT4)
        Me.tbpgHeads.Controls.Add(Me.lblHWT3)
        Me.tbpgHeads.Controls.Add(Me.lblHWT2)
        Me.tbpgHeads.Controls.Add(Me.lblHWT1)
        Me.tbpgHeads.Controls.Add(Me.cmdWiper)
        Me.tbpgHeads.Controls.Add(Me.lblDropCnt_T4)
        Me.tbpgHeads.Controls.Add(Me.lblDropCnt_T3)
        Me.tbpgHeads.Controls.Add(Me.lblDropCnt_T2)
        Me.tbpgHeads.Controls.Add(Me.lblDropCnt_T1)
        Me.tbpgHeads.Controls.Add(Me.lblHeadStatus_T4)
        Me.tbpgHeads.Controls.Add(Me.prbInkLevel_T4)
        Me.tbpgHeads.Controls.Add(Me.lblHeadStatus_T3)
        Me.tbpgHeads.Controls.Add(Me.prbInkLevel_T3)
        Me.tbpgHeads.Controls.Add(Me.lblHeadStatus_T2)
        Me.tbpgHeads.Controls.Add(Me.prbInkLevel_T2)
        Me.tbpgHeads.Controls.Add(Me.lblHeadStatus_T1)
        Me.tbpgHeads.Controls.Add(Me.prbInkLevel_T1)
        Me.tbpgHeads.Controls.Add(Me.cmdNozleTest)
        Me.tbpgHeads.Controls.Add(Me.cmdChangeHeads)
        Me.tbpgHeads.Location = New System.Drawing.Point(4, 22)
        Me.tbpgHeads.Name = "tbpgHeads"
        Me.tbpgHeads.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpgHeads.Size = New System.Drawing.Size(479, 174)
        Me.tbpgHeads.TabIndex = 1
        Me.tbpgHeads.Text = "Heads"
        Me.tbpgHeads.UseVisualStyleBackColor = True
        '
        'lblHWT4
        '
        Me.lblHWT4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblHWT4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHWT4.Location = New System.Drawing.Point(167, 6)
        Me.lblHWT4.Name = "lblHWT4"
        Me.lblHWT4.Size = New System.Drawing.Size(25, 25)
        Me.lblHWT4.TabIndex = 209
        Me.lblHWT4.Text = "!"
        Me.lblHWT4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHWT4.Visible = False
        '
        'lblHWT3
        '
        Me.lblHWT3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblHWT3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHWT3.Location = New System.Drawing.Point(167, 41)
        Me.lblHWT3.Name = "lblHWT3"
        Me.lblHWT3.Size = New System.Drawing.Size(25, 25)
        Me.lblHWT3.TabIndex = 208
        Me.lblHWT3.Text = "!"
        Me.lblHWT3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHWT3.Visible = False
        '
        'lblHWT2
        '
        Me.lblHWT2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblHWT2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHWT2.Location = New System.Drawing.Point(167, 77)
        Me.lblHWT2.Name = "lblHWT2"
        Me.lblHWT2.Size = New System.Drawing.Size(25, 25)
        Me.lblHWT2.TabIndex = 207
        Me.lblHWT2.Text = "!"
        Me.lblHWT2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHWT2.Visible = False
        '
        'lblHWT1
        '
        Me.lblHWT1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblHWT1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHWT1.Location = New System.Drawing.Point(167, 110)
        Me.lblHWT1.Name = "lblHWT1"
        Me.lblHWT1.Size = New System.Drawing.Size(25, 25)
        Me.lblHWT1.TabIndex = 206
        Me.lblHWT1.Text = "!"
        Me.lblHWT1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHWT1.Visible = False
        '
        'cmdWiper
        '
        Me.cmdWiper.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdWiper.Location = New System.Drawing.Point(6, 58)
        Me.cmdWiper.Name = "cmdWiper"
        Me.cmdWiper.Size = New System.Drawing.Size(111, 46)
        Me.cmdWiper.TabIndex = 205
        Me.cmdWiper.Text = "Service"
        Me.cmdWiper.UseVisualStyleBackColor = True
        '
        'lblDropCnt_T4
        '
        Me.lblDropCnt_T4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDropCnt_T4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDropCnt_T4.Location = New System.Drawing.Point(333, 6)
        Me.lblDropCnt_T4.Name = "lblDropCnt_T4"
        Me.lblDropCnt_T4.Size = New System.Drawing.Size(121, 25)
        Me.lblDropCnt_T4.TabIndex = 200
        Me.lblDropCnt_T4.Text = "0"
        Me.lblDropCnt_T4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDropCnt_T3
        '
        Me.lblDropCnt_T3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDropCnt_T3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDropCnt_T3.Location = New System.Drawing.Point(333, 41)
        Me.lblDropCnt_T3.Name = "lblDropCnt_T3"
        Me.lblDropCnt_T3.Size = New System.Drawing.Size(121, 25)
        Me.lblDropCnt_T3.TabIndex = 199
        Me.lblDropCnt_T3.Text = "0"
        Me.lblDropCnt_T3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDropCnt_T2
        '
        Me.lblDropCnt_T2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDropCnt_T2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDropCnt_T2.Location = New System.Drawing.Point(333, 77)
        Me.lblDropCnt_T2.Name = "lblDropCnt_T2"
        Me.lblDropCnt_T2.Size = New System.Drawing.Size(121, 25)
        Me.lblDropCnt_T2.TabIndex = 198
        Me.lblDropCnt_T2.Text = "0"
        Me.lblDropCnt_T2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDropCnt_T1
        '
        Me.lblDropCnt_T1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDropCnt_T1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDropCnt_T1.Location = New System.Drawing.Point(333, 110)
        Me.lblDropCnt_T1.Name = "lblDropCnt_T1"
        Me.lblDropCnt_T1.Size = New System.Drawing.Size(121, 25)
        Me.lblDropCnt_T1.TabIndex = 197
        Me.lblDropCnt_T1.Text = "0"
        Me.lblDropCnt_T1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHeadStatus_T4
        '
        Me.lblHeadStatus_T4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeadStatus_T4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadStatus_T4.Location = New System.Drawing.Point(138, 5)
        Me.lblHeadStatus_T4.Name = "lblHeadStatus_T4"
        Me.lblHeadStatus_T4.Size = New System.Drawing.Size(25, 25)
        Me.lblHeadStatus_T4.TabIndex = 196
        Me.lblHeadStatus_T4.Text = "T1"
        Me.lblHeadStatus_T4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prbInkLevel_T4
        '
        Me.prbInkLevel_T4.ForeColor = System.Drawing.Color.Black
        Me.prbInkLevel_T4.Location = New System.Drawing.Point(167, 6)
        Me.prbInkLevel_T4.Name = "prbInkLevel_T4"
        Me.prbInkLevel_T4.Size = New System.Drawing.Size(160, 25)
        Me.prbInkLevel_T4.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prbInkLevel_T4.TabIndex = 195
        '
        'lblHeadStatus_T3
        '
        Me.lblHeadStatus_T3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeadStatus_T3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadStatus_T3.Location = New System.Drawing.Point(138, 41)
        Me.lblHeadStatus_T3.Name = "lblHeadStatus_T3"
        Me.lblHeadStatus_T3.Size = New System.Drawing.Size(25, 25)
        Me.lblHeadStatus_T3.TabIndex = 194
        Me.lblHeadStatus_T3.Text = "T2"
        Me.lblHeadStatus_T3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prbInkLevel_T3
        '
        Me.prbInkLevel_T3.ForeColor = System.Drawing.Color.Magenta
        Me.prbInkLevel_T3.Location = New System.Drawing.Point(167, 41)
        Me.prbInkLevel_T3.Name = "prbInkLevel_T3"
        Me.prbInkLevel_T3.Size = New System.Drawing.Size(160, 25)
        Me.prbInkLevel_T3.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prbInkLevel_T3.TabIndex = 193
        '
        'lblHeadStatus_T2
        '
        Me.lblHeadStatus_T2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeadStatus_T2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadStatus_T2.Location = New System.Drawing.Point(138, 77)
        Me.lblHeadStatus_T2.Name = "lblHeadStatus_T2"
        Me.lblHeadStatus_T2.Size = New System.Drawing.Size(25, 25)
        Me.lblHeadStatus_T2.TabIndex = 192
        Me.lblHeadStatus_T2.Text = "T3"
        Me.lblHeadStatus_T2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prbInkLevel_T2
        '
        Me.prbInkLevel_T2.ForeColor = System.Drawing.Color.Cyan
        Me.prbInkLevel_T2.Location = New System.Drawing.Point(167, 77)
        Me.prbInkLevel_T2.Name = "prbInkLevel_T2"
        Me.prbInkLevel_T2.Size = New System.Drawing.Size(160, 25)
        Me.prbInkLevel_T2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prbInkLevel_T2.TabIndex = 191
        '
        'lblHeadStatus_T1
        '
        Me.lblHeadStatus_T1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeadStatus_T1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadStatus_T1.Location = New System.Drawing.Point(138, 110)
        Me.lblHeadStatus_T1.Name = "lblHeadStatus_T1"
        Me.lblHeadStatus_T1.Size = New System.Drawing.Size(25, 25)
        Me.lblHeadStatus_T1.TabIndex = 190
        Me.lblHeadStatus_T1.Text = "T4"
        Me.lblHeadStatus_T1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prbInkLevel_T1
        '
        Me.prbInkLevel_T1.ForeColor = System.Drawing.Color.Yellow
        Me.prbInkLevel_T1.Location = New System.Drawing.Point(167, 110)
        Me.prbInkLevel_T1.Name = "prbInkLevel_T1"
        Me.prbInkLevel_T1.Size = New System.Drawing.Size(160, 25)
        Me.prbInkLevel_T1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prbInkLevel_T1.TabIndex = 189
        '
        'cmdNozleTest
        '
        Me.cmdNozleTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdNozleTest.Location = New System.Drawing.Point(6, 6)
        Me.cmdNozleTest.Name = "cmdNozleTest"
        Me.cmdNozleTest.Size = New System.Drawing.Size(111, 46)
        Me.cmdNozleTest.TabIndex = 188
        Me.cmdNozleTest.Text = "Nozzle test"
        Me.cmdNozleTest.UseVisualStyleBackColor = True
        '
        'cmdChangeHeads
        '
        Me.cmdChangeHeads.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdChangeHeads.Location = New System.Drawing.Point(6, 110)
        Me.cmdChangeHeads.Name = "cmdChangeHeads"
        Me.cmdChangeHeads.Size = New System.Drawing.Size(111, 46)
        Me.cmdChangeHeads.TabIndex = 187
        Me.cmdChangeHeads.Text = "Change heads"
        Me.cmdChangeHeads.UseVisualStyleBackColor = True
        '
        'tbpgActive
        '
        Me.tbpgActive.Controls.Add(Me.txtAutoFolder)
        Me.tbpgActive.Controls.Add(Me.chkAutoPrint)
        Me.tbpgActive.Controls.Add(Me.cmdSelecFolder)
        Me.tbpgActive.Location = New System.Drawing.Point(4, 22)
        Me.tbpgActive.Name = "tbpgActive"
        Me.tbpgActive.Size = New System.Drawing.Size(479, 174)
        Me.tbpgActive.TabIndex = 2
        Me.tbpgActive.Text = "Active Directory"
        Me.tbpgActive.UseVisualStyleBackColor = True
        '
        'txtAutoFolder
        '
        Me.txtAutoFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.txtAutoFolder.Location = New System.Drawing.Point(129, 59)
        Me.txtAutoFolder.Name = "txtAutoFolder"
        Me.txtAutoFolder.ReadOnly = True
        Me.txtAutoFolder.Size = New System.Drawing.Size(285, 23)
        Me.txtAutoFolder.TabIndex = 192
        '
        'chkAutoPrint
        '
        Me.chkAutoPrint.AutoSize = True
        Me.chkAutoPrint.Enabled = False
        Me.chkAutoPrint.Location = New System.Drawing.Point(12, 13)
        Me.chkAutoPrint.Name = "chkAutoPrint"
        Me.chkAutoPrint.Size = New System.Drawing.Size(72, 17)
        Me.chkAutoPrint.TabIndex = 191
        Me.chkAutoPrint.Text = "Auto Print"
        Me.chkAutoPrint.UseVisualStyleBackColor = True
        '
        'cmdSelecFolder
        '
        Me.cmdSelecFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSelecFolder.Location = New System.Drawing.Point(12, 36)
        Me.cmdSelecFolder.Name = "cmdSelecFolder"
        Me.cmdSelecFolder.Size = New System.Drawing.Size(111, 46)
        Me.cmdSelecFolder.TabIndex = 190
        Me.cmdSelecFolder.Text = "Select Folder"
        Me.cmdSelecFolder.UseVisualStyleBackColor = True
        '
        'tbpgAllignament
        '
        Me.tbpgAllignament.Controls.Add(Me.txtValIpo)
        Me.tbpgAllignament.Controls.Add(Me.txtOffsetStepY)
        Me.tbpgAllignament.Controls.Add(Me.txtDT4)
        Me.tbpgAllignament.Controls.Add(Me.txtDT1)
        Me.tbpgAllignament.Controls.Add(Me.txtDT2)
        Me.tbpgAllignament.Controls.Add(Me.txtDT3)
        Me.tbpgAllignament.Controls.Add(Me.cntThrZ)
        Me.tbpgAllignament.Controls.Add(Me.Label3)
        Me.tbpgAllignament.Controls.Add(Me.Label18)
        Me.tbpgAllignament.Controls.Add(Me.cmdSetCorrectionValue)
        Me.tbpgAllignament.Controls.Add(Me.cmdAllignStep)
        Me.tbpgAllignament.Controls.Add(Me.Label7)
        Me.tbpgAllignament.Controls.Add(Me.Label8)
        Me.tbpgAllignament.Controls.Add(Me.Label5)
        Me.tbpgAllignament.Controls.Add(Me.Label6)
        Me.tbpgAllignament.Controls.Add(Me.Label4)
        Me.tbpgAllignament.Controls.Add(Me.cmdAllignVert)
        Me.tbpgAllignament.Controls.Add(Me.cmdAllignOri)
        Me.tbpgAllignament.Controls.Add(Me.Label2)
        Me.tbpgAllignament.Controls.Add(Me.Label40)
        Me.tbpgAllignament.Controls.Add(Me.Label30)
        Me.tbpgAllignament.Location = New System.Drawing.Point(4, 22)
        Me.tbpgAllignament.Name = "tbpgAllignament"
        Me.tbpgAllignament.Size = New System.Drawing.Size(479, 174)
        Me.tbpgAllignament.TabIndex = 3
        Me.tbpgAllignament.Text = "Alignment"
        Me.tbpgAllignament.UseVisualStyleBackColor = True
        '
        'txtValIpo
        '
        Me.txtValIpo.BackColor = System.Drawing.Color.White
        Me.txtValIpo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtValIpo.Location = New System.Drawing.Point(338, 55)
        Me.txtValIpo.Name = "txtValIpo"
        Me.txtValIpo.Size = New System.Drawing.Size(60, 20)
        Me.txtValIpo.TabIndex = 201
        Me.txtValIpo.Text = "250"
        Me.txtValIpo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOffsetStepY
        '
        Me.txtOffsetStepY.BackColor = System.Drawing.Color.White
        Me.txtOffsetStepY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOffsetStepY.Location = New System.Drawing.Point(206, 55)
        Me.txtOffsetStepY.Name = "txtOffsetStepY"
        Me.txtOffsetStepY.Size = New System.Drawing.Size(60, 20)
        Me.txtOffsetStepY.TabIndex = 200
        Me.txtOffsetStepY.Text = "0"
        Me.txtOffsetStepY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDT4
        '
        Me.txtDT4.BackColor = System.Drawing.Color.White
        Me.txtDT4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDT4.Location = New System.Drawing.Point(338, 31)
        Me.txtDT4.Name = "txtDT4"
        Me.txtDT4.Size = New System.Drawing.Size(60, 20)
        Me.txtDT4.TabIndex = 199
        Me.txtDT4.Text = "0"
        Me.txtDT4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDT4.Visible = False
        '
        'txtDT1
        '
        Me.txtDT1.BackColor = System.Drawing.Color.White
        Me.txtDT1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDT1.Location = New System.Drawing.Point(272, 31)
        Me.txtDT1.Name = "txtDT1"
        Me.txtDT1.Size = New System.Drawing.Size(60, 20)
        Me.txtDT1.TabIndex = 198
        Me.txtDT1.Text = "0"
        Me.txtDT1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDT2
        '
        Me.txtDT2.BackColor = System.Drawing.Color.White
        Me.txtDT2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDT2.Location = New System.Drawing.Point(206, 31)
        Me.txtDT2.Name = "txtDT2"
        Me.txtDT2.Size = New System.Drawing.Size(60, 20)
        Me.txtDT2.TabIndex = 197
        Me.txtDT2.Text = "0"
        Me.txtDT2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDT3
        '
        Me.txtDT3.BackColor = System.Drawing.Color.White
        Me.txtDT3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDT3.Location = New System.Drawing.Point(140, 31)
        Me.txtDT3.Name = "txtDT3"
        Me.txtDT3.Size = New System.Drawing.Size(60, 20)
        Me.txtDT3.TabIndex = 196
        Me.txtDT3.Text = "0"
        Me.txtDT3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cntThrZ
        '
        Me.cntThrZ.DecimalPlaces = 1
        Me.cntThrZ.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.cntThrZ.Location = New System.Drawing.Point(74, 87)
        Me.cntThrZ.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.cntThrZ.Minimum = New Decimal(New Integer() {4, 0, 0, -2147483648})
        Me.cntThrZ.Name = "cntThrZ"
        Me.cntThrZ.Size = New System.Drawing.Size(67, 20)
        Me.cntThrZ.TabIndex = 195
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(8, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.TabIndex = 194
        Me.Label3.Text = "Z subth."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Location = New System.Drawing.Point(272, 55)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 20)
        Me.Label18.TabIndex = 193
        Me.Label18.Text = "instead of"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSetCorrectionValue
        '
        Me.cmdSetCorrectionValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSetCorrectionValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSetCorrectionValue.Location = New System.Drawing.Point(359, 125)
        Me.cmdSetCorrectionValue.Name = "cmdSetCorrectionValue"
        Me.cmdSetCorrectionValue.Size = New System.Drawing.Size(111, 46)
        Me.cmdSetCorrectionValue.TabIndex = 191
        Me.cmdSetCorrectionValue.Text = "Set Value"
        Me.cmdSetCorrectionValue.UseVisualStyleBackColor = False
        '
        'cmdAllignStep
        '
        Me.cmdAllignStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAllignStep.Location = New System.Drawing.Point(242, 125)
        Me.cmdAllignStep.Name = "cmdAllignStep"
        Me.cmdAllignStep.Size = New System.Drawing.Size(111, 46)
        Me.cmdAllignStep.TabIndex = 190
        Me.cmdAllignStep.Text = "Step Alignment test"
        Me.cmdAllignStep.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Fuchsia
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(170, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 20)
        Me.Label7.TabIndex = 189
        Me.Label7.Text = "T2"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Black
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(140, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 20)
        Me.Label8.TabIndex = 188
        Me.Label8.Text = "T1"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Cyan
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(236, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 20)
        Me.Label5.TabIndex = 187
        Me.Label5.Text = "T3"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Black
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(206, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 20)
        Me.Label6.TabIndex = 186
        Me.Label6.Text = "T1"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Yellow
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(302, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 20)
        Me.Label4.TabIndex = 185
        Me.Label4.Text = "T4"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdAllignVert
        '
        Me.cmdAllignVert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAllignVert.Location = New System.Drawing.Point(125, 125)
        Me.cmdAllignVert.Name = "cmdAllignVert"
        Me.cmdAllignVert.Size = New System.Drawing.Size(111, 46)
        Me.cmdAllignVert.TabIndex = 184
        Me.cmdAllignVert.Text = "Vertical Alignment test"
        Me.cmdAllignVert.UseVisualStyleBackColor = True
        '
        'cmdAllignOri
        '
        Me.cmdAllignOri.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAllignOri.Location = New System.Drawing.Point(8, 125)
        Me.cmdAllignOri.Name = "cmdAllignOri"
        Me.cmdAllignOri.Size = New System.Drawing.Size(111, 46)
        Me.cmdAllignOri.TabIndex = 183
        Me.cmdAllignOri.Text = "Horizontal Alignment test"
        Me.cmdAllignOri.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 43)
        Me.Label2.TabIndex = 182
        Me.Label2.Text = "X correction alignments "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Black
        Me.Label40.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label40.ForeColor = System.Drawing.Color.White
        Me.Label40.Location = New System.Drawing.Point(272, 7)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(30, 20)
        Me.Label40.TabIndex = 178
        Me.Label40.Text = "T1"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label30
        '
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label30.Location = New System.Drawing.Point(8, 55)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(192, 20)
        Me.Label30.TabIndex = 176
        Me.Label30.Text = "Y correction (value measured in mm)"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbpPrinterInfo
        '
        Me.tbpPrinterInfo.Controls.Add(Me.lblPrinterConfNum)
        Me.tbpPrinterInfo.Controls.Add(Me.lblCBfw)
        Me.tbpPrinterInfo.Controls.Add(Me.lblMCBfw)
        Me.tbpPrinterInfo.Controls.Add(Me.lblPARfw)
        Me.tbpPrinterInfo.Controls.Add(Me.lblMBfw)
        Me.tbpPrinterInfo.Controls.Add(Me.Label1)
        Me.tbpPrinterInfo.Controls.Add(Me.Label9)
        Me.tbpPrinterInfo.Controls.Add(Me.Label12)
        Me.tbpPrinterInfo.Controls.Add(Me.Label74)
        Me.tbpPrinterInfo.Controls.Add(Me.Label14)
        Me.tbpPrinterInfo.Location = New System.Drawing.Point(4, 22)
        Me.tbpPrinterInfo.Name = "tbpPrinterInfo"
        Me.tbpPrinterInfo.Size = New System.Drawing.Size(479, 174)
        Me.tbpPrinterInfo.TabIndex = 7
        Me.tbpPrinterInfo.Text = "Printer Info"
        Me.tbpPrinterInfo.UseVisualStyleBackColor = True
        '
        'lblPrinterConfNum
        '
        Me.lblPrinterConfNum.BackColor = System.Drawing.Color.White
        Me.lblPrinterConfNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinterConfNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterConfNum.Location = New System.Drawing.Point(173, 139)
        Me.lblPrinterConfNum.Name = "lblPrinterConfNum"
        Me.lblPrinterConfNum.Size = New System.Drawing.Size(70, 30)
        Me.lblPrinterConfNum.TabIndex = 150
        Me.lblPrinterConfNum.Text = "0"
        Me.lblPrinterConfNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCBfw
        '
        Me.lblCBfw.BackColor = System.Drawing.Color.White
        Me.lblCBfw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCBfw.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCBfw.Location = New System.Drawing.Point(173, 105)
        Me.lblCBfw.Name = "lblCBfw"
        Me.lblCBfw.Size = New System.Drawing.Size(70, 30)
        Me.lblCBfw.TabIndex = 149
        Me.lblCBfw.Text = "0"
        Me.lblCBfw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMCBfw
        '
        Me.lblMCBfw.BackColor = System.Drawing.Color.White
        Me.lblMCBfw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMCBfw.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMCBfw.Location = New System.Drawing.Point(173, 73)
        Me.lblMCBfw.Name = "lblMCBfw"
        Me.lblMCBfw.Size = New System.Drawing.Size(70, 30)
        Me.lblMCBfw.TabIndex = 148
        Me.lblMCBfw.Text = "0"
        Me.lblMCBfw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPARfw
        '
        Me.lblPARfw.BackColor = System.Drawing.Color.White
        Me.lblPARfw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPARfw.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPARfw.Location = New System.Drawing.Point(173, 41)
        Me.lblPARfw.Name = "lblPARfw"
        Me.lblPARfw.Size = New System.Drawing.Size(70, 30)
        Me.lblPARfw.TabIndex = 147
        Me.lblPARfw.Text = "0"
        Me.lblPARfw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMBfw
        '
        Me.lblMBfw.BackColor = System.Drawing.Color.White
        Me.lblMBfw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMBfw.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMBfw.Location = New System.Drawing.Point(173, 9)
        Me.lblMBfw.Name = "lblMBfw"
        Me.lblMBfw.Size = New System.Drawing.Size(70, 30)
        Me.lblMBfw.TabIndex = 146
        Me.lblMBfw.Text = "0"
        Me.lblMBfw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 30)
        Me.Label1.TabIndex = 145
        Me.Label1.Text = "CB FW version"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(7, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(160, 30)
        Me.Label9.TabIndex = 144
        Me.Label9.Text = "MCB FW version"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(7, 41)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(160, 30)
        Me.Label12.TabIndex = 143
        Me.Label12.Text = "Par version"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label74
        '
        Me.Label74.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(7, 139)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(160, 30)
        Me.Label74.TabIndex = 142
        Me.Label74.Text = "Printer Conf. N."
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(7, 9)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(160, 30)
        Me.Label14.TabIndex = 141
        Me.Label14.Text = "MB FW version"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbpgSensor
        '
        Me.tbpgSensor.Controls.Add(Me.Label48)
        Me.tbpgSensor.Controls.Add(Me.lblSensorAZ2)
        Me.tbpgSensor.Controls.Add(Me.Label50)
        Me.tbpgSensor.Controls.Add(Me.lblSensorAZ1)
        Me.tbpgSensor.Controls.Add(Me.Label55)
        Me.tbpgSensor.Controls.Add(Me.lblSensorHZ)
        Me.tbpgSensor.Controls.Add(Me.Label37)
        Me.tbpgSensor.Controls.Add(Me.lblSensorSY)
        Me.tbpgSensor.Controls.Add(Me.Label39)
        Me.tbpgSensor.Controls.Add(Me.lblSensorOY)
        Me.tbpgSensor.Controls.Add(Me.Label44)
        Me.tbpgSensor.Controls.Add(Me.lblSensorHY)
        Me.tbpgSensor.Controls.Add(Me.Label29)
        Me.tbpgSensor.Controls.Add(Me.lblSensorAX2)
        Me.tbpgSensor.Controls.Add(Me.Label32)
        Me.tbpgSensor.Controls.Add(Me.lblSensorAX1)
        Me.tbpgSensor.Controls.Add(Me.Label35)
        Me.tbpgSensor.Controls.Add(Me.lblSensorHX)
        Me.tbpgSensor.Controls.Add(Me.Label27)
        Me.tbpgSensor.Controls.Add(Me.lblSensorGP7)
        Me.tbpgSensor.Controls.Add(Me.Label21)
        Me.tbpgSensor.Controls.Add(Me.lblSensorGP6)
        Me.tbpgSensor.Controls.Add(Me.Label19)
        Me.tbpgSensor.Controls.Add(Me.lblSensorAL)
        Me.tbpgSensor.Controls.Add(Me.Label17)
        Me.tbpgSensor.Controls.Add(Me.lblSensorHL)
        Me.tbpgSensor.Controls.Add(Me.Label15)
        Me.tbpgSensor.Controls.Add(Me.lblSensorAH)
        Me.tbpgSensor.Controls.Add(Me.Label13)
        Me.tbpgSensor.Controls.Add(Me.lblSensorDoor)
        Me.tbpgSensor.Controls.Add(Me.Label11)
        Me.tbpgSensor.Controls.Add(Me.lblSensorLaser)
        Me.tbpgSensor.Controls.Add(Me.Label10)
        Me.tbpgSensor.Controls.Add(Me.lblSensorHH)
        Me.tbpgSensor.Location = New System.Drawing.Point(4, 22)
        Me.tbpgSensor.Name = "tbpgSensor"
        Me.tbpgSensor.Size = New System.Drawing.Size(479, 174)
        Me.tbpgSensor.TabIndex = 6
        Me.tbpgSensor.Text = "Sensor Status"
        Me.tbpgSensor.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label48.Location = New System.Drawing.Point(299, 40)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(100, 15)
        Me.Label48.TabIndex = 33
        Me.Label48.Text = "AUX Z AXES"
        '
        'lblSensorAZ2
        '
        Me.lblSensorAZ2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorAZ2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorAZ2.Location = New System.Drawing.Point(278, 40)
        Me.lblSensorAZ2.Name = "lblSensorAZ2"
        Me.lblSensorAZ2.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorAZ2.TabIndex = 32
        Me.lblSensorAZ2.Text = "1"
        Me.lblSensorAZ2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label50
        '
        Me.Label50.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label50.Location = New System.Drawing.Point(299, 25)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(100, 15)
        Me.Label50.TabIndex = 31
        Me.Label50.Text = "AUX Z AXES"
        '
        'lblSensorAZ1
        '
        Me.lblSensorAZ1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorAZ1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorAZ1.Location = New System.Drawing.Point(278, 25)
        Me.lblSensorAZ1.Name = "lblSensorAZ1"
        Me.lblSensorAZ1.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorAZ1.TabIndex = 30
        Me.lblSensorAZ1.Text = "1"
        Me.lblSensorAZ1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label55
        '
        Me.Label55.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label55.Location = New System.Drawing.Point(299, 10)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(100, 15)
        Me.Label55.TabIndex = 29
        Me.Label55.Text = "HOME Z AXES"
        '
        'lblSensorHZ
        '
        Me.lblSensorHZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorHZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorHZ.Location = New System.Drawing.Point(278, 10)
        Me.lblSensorHZ.Name = "lblSensorHZ"
        Me.lblSensorHZ.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorHZ.TabIndex = 28
        Me.lblSensorHZ.Text = "1"
        Me.lblSensorHZ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label37.Location = New System.Drawing.Point(167, 115)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(100, 15)
        Me.Label37.TabIndex = 27
        Me.Label37.Text = "STOP Y"
        '
        'lblSensorSY
        '
        Me.lblSensorSY.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorSY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorSY.Location = New System.Drawing.Point(146, 115)
        Me.lblSensorSY.Name = "lblSensorSY"
        Me.lblSensorSY.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorSY.TabIndex = 26
        Me.lblSensorSY.Text = "1"
        Me.lblSensorSY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label39.Location = New System.Drawing.Point(167, 100)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(100, 15)
        Me.Label39.TabIndex = 25
        Me.Label39.Text = "OVERTRAVEL Y"
        '
        'lblSensorOY
        '
        Me.lblSensorOY.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorOY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorOY.Location = New System.Drawing.Point(146, 100)
        Me.lblSensorOY.Name = "lblSensorOY"
        Me.lblSensorOY.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorOY.TabIndex = 24
        Me.lblSensorOY.Text = "1"
        Me.lblSensorOY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label44
        '
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label44.Location = New System.Drawing.Point(167, 85)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(100, 15)
        Me.Label44.TabIndex = 23
        Me.Label44.Text = "HOME Y AXES"
        '
        'lblSensorHY
        '
        Me.lblSensorHY.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorHY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorHY.Location = New System.Drawing.Point(146, 85)
        Me.lblSensorHY.Name = "lblSensorHY"
        Me.lblSensorHY.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorHY.TabIndex = 22
        Me.lblSensorHY.Text = "1"
        Me.lblSensorHY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Location = New System.Drawing.Point(167, 40)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(100, 15)
        Me.Label29.TabIndex = 21
        Me.Label29.Text = "AUX X AXES"
        '
        'lblSensorAX2
        '
        Me.lblSensorAX2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorAX2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorAX2.Location = New System.Drawing.Point(146, 40)
        Me.lblSensorAX2.Name = "lblSensorAX2"
        Me.lblSensorAX2.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorAX2.TabIndex = 20
        Me.lblSensorAX2.Text = "1"
        Me.lblSensorAX2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label32.Location = New System.Drawing.Point(167, 25)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(100, 15)
        Me.Label32.TabIndex = 19
        Me.Label32.Text = "AUX X AXES"
        '
        'lblSensorAX1
        '
        Me.lblSensorAX1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorAX1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorAX1.Location = New System.Drawing.Point(146, 25)
        Me.lblSensorAX1.Name = "lblSensorAX1"
        Me.lblSensorAX1.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorAX1.TabIndex = 18
        Me.lblSensorAX1.Text = "1"
        Me.lblSensorAX1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label35.Location = New System.Drawing.Point(167, 10)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(100, 15)
        Me.Label35.TabIndex = 17
        Me.Label35.Text = "HOME X AXES"
        '
        'lblSensorHX
        '
        Me.lblSensorHX.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorHX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorHX.Location = New System.Drawing.Point(146, 10)
        Me.lblSensorHX.Name = "lblSensorHX"
        Me.lblSensorHX.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorHX.TabIndex = 16
        Me.lblSensorHX.Text = "1"
        Me.lblSensorHX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.Location = New System.Drawing.Point(35, 115)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(100, 15)
        Me.Label27.TabIndex = 15
        Me.Label27.Text = "GPB7"
        '
        'lblSensorGP7
        '
        Me.lblSensorGP7.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorGP7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorGP7.Location = New System.Drawing.Point(14, 115)
        Me.lblSensorGP7.Name = "lblSensorGP7"
        Me.lblSensorGP7.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorGP7.TabIndex = 14
        Me.lblSensorGP7.Text = "1"
        Me.lblSensorGP7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Location = New System.Drawing.Point(35, 100)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(100, 15)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "GPB6"
        '
        'lblSensorGP6
        '
        Me.lblSensorGP6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorGP6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorGP6.Location = New System.Drawing.Point(14, 100)
        Me.lblSensorGP6.Name = "lblSensorGP6"
        Me.lblSensorGP6.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorGP6.TabIndex = 12
        Me.lblSensorGP6.Text = "1"
        Me.lblSensorGP6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Location = New System.Drawing.Point(35, 85)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(100, 15)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "AUX LIFT"
        '
        'lblSensorAL
        '
        Me.lblSensorAL.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorAL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorAL.Location = New System.Drawing.Point(14, 85)
        Me.lblSensorAL.Name = "lblSensorAL"
        Me.lblSensorAL.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorAL.TabIndex = 10
        Me.lblSensorAL.Text = "1"
        Me.lblSensorAL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(35, 70)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 15)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "HOME LIFT"
        '
        'lblSensorHL
        '
        Me.lblSensorHL.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorHL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorHL.Location = New System.Drawing.Point(14, 70)
        Me.lblSensorHL.Name = "lblSensorHL"
        Me.lblSensorHL.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorHL.TabIndex = 8
        Me.lblSensorHL.Text = "1"
        Me.lblSensorHL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(35, 55)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 15)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "AUX HEAD"
        '
        'lblSensorAH
        '
        Me.lblSensorAH.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorAH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorAH.Location = New System.Drawing.Point(14, 55)
        Me.lblSensorAH.Name = "lblSensorAH"
        Me.lblSensorAH.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorAH.TabIndex = 6
        Me.lblSensorAH.Text = "1"
        Me.lblSensorAH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Location = New System.Drawing.Point(35, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 15)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "DOOR"
        '
        'lblSensorDoor
        '
        Me.lblSensorDoor.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorDoor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorDoor.Location = New System.Drawing.Point(14, 40)
        Me.lblSensorDoor.Name = "lblSensorDoor"
        Me.lblSensorDoor.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorDoor.TabIndex = 4
        Me.lblSensorDoor.Text = "1"
        Me.lblSensorDoor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(35, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 15)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "LASER"
        '
        'lblSensorLaser
        '
        Me.lblSensorLaser.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorLaser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorLaser.Location = New System.Drawing.Point(14, 25)
        Me.lblSensorLaser.Name = "lblSensorLaser"
        Me.lblSensorLaser.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorLaser.TabIndex = 2
        Me.lblSensorLaser.Text = "1"
        Me.lblSensorLaser.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(35, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 15)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "HOME HEAD"
        '
        'lblSensorHH
        '
        Me.lblSensorHH.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSensorHH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSensorHH.Location = New System.Drawing.Point(14, 10)
        Me.lblSensorHH.Name = "lblSensorHH"
        Me.lblSensorHH.Size = New System.Drawing.Size(15, 15)
        Me.lblSensorHH.TabIndex = 0
        Me.lblSensorHH.Text = "1"
        Me.lblSensorHH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrDropsCount
        '
        Me.tmrDropsCount.Enabled = True
        Me.tmrDropsCount.Interval = 1000
        '
        'MiniFBOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 207)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(508, 246)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(508, 246)
        Me.Name = "MiniFBOptions"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options panel"
        Me.TabControl1.ResumeLayout(False)
        Me.tbpgHeads.ResumeLayout(False)
        Me.tbpgActive.ResumeLayout(False)
        Me.tbpgActive.PerformLayout()
        Me.tbpgAllignament.ResumeLayout(False)
        CType(Me.cntThrZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpPrinterInfo.ResumeLayout(False)
        Me.tbpgSensor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tbpgHeads As TabPage
    Friend WithEvents lblHWT4 As Label
    Friend WithEvents lblHWT3 As Label
    Friend WithEvents lblHWT2 As Label
    Friend WithEvents lblHWT1 As Label
    Friend WithEvents cmdWiper As Button
    Friend WithEvents lblDropCnt_T4 As Label
    Friend WithEvents lblDropCnt_T3 As Label
    Friend WithEvents lblDropCnt_T2 As Label
    Friend WithEvents lblDropCnt_T1 As Label
    Friend WithEvents lblHeadStatus_T4 As Label
    Friend WithEvents prbInkLevel_T4 As ProgressBar
    Friend WithEvents lblHeadStatus_T3 As Label
    Friend WithEvents prbInkLevel_T3 As ProgressBar
    Friend WithEvents lblHeadStatus_T2 As Label
    Friend WithEvents prbInkLevel_T2 As ProgressBar
    Friend WithEvents lblHeadStatus_T1 As Label
    Friend WithEvents prbInkLevel_T1 As ProgressBar
    Friend WithEvents cmdNozleTest As Button
    Friend WithEvents cmdChangeHeads As Button
    Friend WithEvents tbpgActive As TabPage
    Friend WithEvents txtAutoFolder As TextBox
    Friend WithEvents chkAutoPrint As CheckBox
    Friend WithEvents cmdSelecFolder As Button
    Friend WithEvents tbpgAllignament As TabPage
    Friend WithEvents txtValIpo As Label
    Friend WithEvents txtOffsetStepY As Label
    Friend WithEvents txtDT4 As Label
    Friend WithEvents txtDT1 As Label
    Friend WithEvents txtDT2 As Label
    Friend WithEvents txtDT3 As Label
    Friend WithEvents cntThrZ As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents cmdSetCorrectionValue As Button
    Friend WithEvents cmdAllignStep As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents cmdAllignVert As Button
    Friend WithEvents cmdAllignOri As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents tbpPrinterInfo As TabPage
    Friend WithEvents lblPrinterConfNum As Label
    Friend WithEvents lblCBfw As Label
    Friend WithEvents lblMCBfw As Label
    Friend WithEvents lblPARfw As Label
    Friend WithEvents lblMBfw As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label74 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents tbpgSensor As TabPage
    Friend WithEvents Label48 As Label
    Friend WithEvents lblSensorAZ2 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents lblSensorAZ1 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents lblSensorHZ As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents lblSensorSY As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents lblSensorOY As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents lblSensorHY As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents lblSensorAX2 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents lblSensorAX1 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents lblSensorHX As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents lblSensorGP7 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents lblSensorGP6 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents lblSensorAL As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents lblSensorHL As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents lblSensorAH As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents lblSensorDoor As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents lblSensorLaser As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents lblSensorHH As Label
    Friend WithEvents tmrDropsCount As Timer
End Class
