<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.cmbFPGAVer = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbDic = New System.Windows.Forms.ComboBox()
        Me.cmdPathPar = New System.Windows.Forms.Button()
        Me.lblPathPar = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.prgBarMain = New System.Windows.Forms.ProgressBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblFPGAVer = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblPrinterConfNumNew = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdUpdate = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblCBfwNew = New System.Windows.Forms.Label()
        Me.lblMCBfwNew = New System.Windows.Forms.Label()
        Me.lblPARfwNew = New System.Windows.Forms.Label()
        Me.lblMBfwNew = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPrinterConfNum = New System.Windows.Forms.Label()
        Me.lblCBfw = New System.Windows.Forms.Label()
        Me.lblMCBfw = New System.Windows.Forms.Label()
        Me.lblPARfw = New System.Windows.Forms.Label()
        Me.lblMBfw = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.lblPrinterNUmber = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FwMBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FwMCBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecoveryConfigurationFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveRecoveryConfigurationFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorDecodingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.picLogoJ3 = New System.Windows.Forms.PictureBox()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.pnlMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.cmdUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.picLogoJ3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.cmbFPGAVer)
        Me.pnlMain.Controls.Add(Me.Label6)
        Me.pnlMain.Controls.Add(Me.cmbDic)
        Me.pnlMain.Controls.Add(Me.cmdPathPar)
        Me.pnlMain.Controls.Add(Me.lblPathPar)
        Me.pnlMain.Controls.Add(Me.Label16)
        Me.pnlMain.Controls.Add(Me.Label14)
        Me.pnlMain.Location = New System.Drawing.Point(12, 36)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(287, 146)
        Me.pnlMain.TabIndex = 156
        '
        'cmbFPGAVer
        '
        Me.cmbFPGAVer.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFPGAVer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFPGAVer.FormattingEnabled = True
        Me.cmbFPGAVer.Location = New System.Drawing.Point(87, 115)
        Me.cmbFPGAVer.Name = "cmbFPGAVer"
        Me.cmbFPGAVer.Size = New System.Drawing.Size(148, 21)
        Me.cmbFPGAVer.TabIndex = 173
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(5, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 20)
        Me.Label6.TabIndex = 172
        Me.Label6.Text = "FPGA ver."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbDic
        '
        Me.cmbDic.FormattingEnabled = True
        Me.cmbDic.Location = New System.Drawing.Point(87, 88)
        Me.cmbDic.Name = "cmbDic"
        Me.cmbDic.Size = New System.Drawing.Size(148, 21)
        Me.cmbDic.TabIndex = 171
        '
        'cmdPathPar
        '
        Me.cmdPathPar.BackColor = System.Drawing.Color.Transparent
        Me.cmdPathPar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPathPar.Location = New System.Drawing.Point(241, 46)
        Me.cmdPathPar.Name = "cmdPathPar"
        Me.cmdPathPar.Size = New System.Drawing.Size(43, 39)
        Me.cmdPathPar.TabIndex = 165
        Me.cmdPathPar.Text = "..."
        Me.cmdPathPar.UseVisualStyleBackColor = False
        '
        'lblPathPar
        '
        Me.lblPathPar.BackColor = System.Drawing.Color.White
        Me.lblPathPar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPathPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPathPar.Location = New System.Drawing.Point(5, 46)
        Me.lblPathPar.Name = "lblPathPar"
        Me.lblPathPar.Size = New System.Drawing.Size(230, 39)
        Me.lblPathPar.TabIndex = 162
        Me.lblPathPar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(5, 6)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(279, 37)
        Me.Label16.TabIndex = 158
        Me.Label16.Text = "Update File"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Location = New System.Drawing.Point(5, 89)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 20)
        Me.Label14.TabIndex = 157
        Me.Label14.Text = "Dictionary"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'prgBarMain
        '
        Me.prgBarMain.Enabled = False
        Me.prgBarMain.Location = New System.Drawing.Point(12, 188)
        Me.prgBarMain.Name = "prgBarMain"
        Me.prgBarMain.Size = New System.Drawing.Size(454, 25)
        Me.prgBarMain.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgBarMain.TabIndex = 155
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblFPGAVer)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.lblPrinterConfNumNew)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.cmdUpdate)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.lblCBfwNew)
        Me.Panel1.Controls.Add(Me.lblMCBfwNew)
        Me.Panel1.Controls.Add(Me.lblPARfwNew)
        Me.Panel1.Controls.Add(Me.lblMBfwNew)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lblPrinterConfNum)
        Me.Panel1.Controls.Add(Me.lblCBfw)
        Me.Panel1.Controls.Add(Me.lblMCBfw)
        Me.Panel1.Controls.Add(Me.lblPARfw)
        Me.Panel1.Controls.Add(Me.lblMBfw)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label74)
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Location = New System.Drawing.Point(13, 219)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(453, 227)
        Me.Panel1.TabIndex = 157
        '
        'lblFPGAVer
        '
        Me.lblFPGAVer.BackColor = System.Drawing.Color.White
        Me.lblFPGAVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFPGAVer.Location = New System.Drawing.Point(105, 165)
        Me.lblFPGAVer.Name = "lblFPGAVer"
        Me.lblFPGAVer.Size = New System.Drawing.Size(64, 19)
        Me.lblFPGAVer.TabIndex = 162
        Me.lblFPGAVer.Text = "no data"
        Me.lblFPGAVer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(4, 165)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 19)
        Me.Label8.TabIndex = 161
        Me.Label8.Text = "FPGA ver."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPrinterConfNumNew
        '
        Me.lblPrinterConfNumNew.BackColor = System.Drawing.Color.White
        Me.lblPrinterConfNumNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinterConfNumNew.Location = New System.Drawing.Point(386, 140)
        Me.lblPrinterConfNumNew.Name = "lblPrinterConfNumNew"
        Me.lblPrinterConfNumNew.Size = New System.Drawing.Size(64, 19)
        Me.lblPrinterConfNumNew.TabIndex = 160
        Me.lblPrinterConfNumNew.Text = "no data"
        Me.lblPrinterConfNumNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(285, 140)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 19)
        Me.Label7.TabIndex = 159
        Me.Label7.Text = "Printer Conf. N."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdUpdate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmdUpdate.Enabled = False
        Me.cmdUpdate.Image = Global.Jack_Cube.My.Resources.Resources.update
        Me.cmdUpdate.Location = New System.Drawing.Point(185, 143)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(84, 62)
        Me.cmdUpdate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.cmdUpdate.TabIndex = 158
        Me.cmdUpdate.TabStop = False
        Me.cmdUpdate.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.Jack_Cube.My.Resources.Resources.freccia
        Me.PictureBox1.Location = New System.Drawing.Point(185, 68)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(84, 69)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 157
        Me.PictureBox1.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Yellow
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(285, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(165, 26)
        Me.Label5.TabIndex = 156
        Me.Label5.Text = "New  configuration"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCBfwNew
        '
        Me.lblCBfwNew.BackColor = System.Drawing.Color.White
        Me.lblCBfwNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCBfwNew.Location = New System.Drawing.Point(386, 115)
        Me.lblCBfwNew.Name = "lblCBfwNew"
        Me.lblCBfwNew.Size = New System.Drawing.Size(64, 19)
        Me.lblCBfwNew.TabIndex = 153
        Me.lblCBfwNew.Text = "no data"
        Me.lblCBfwNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMCBfwNew
        '
        Me.lblMCBfwNew.BackColor = System.Drawing.Color.White
        Me.lblMCBfwNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMCBfwNew.Location = New System.Drawing.Point(386, 90)
        Me.lblMCBfwNew.Name = "lblMCBfwNew"
        Me.lblMCBfwNew.Size = New System.Drawing.Size(64, 19)
        Me.lblMCBfwNew.TabIndex = 152
        Me.lblMCBfwNew.Text = "no data"
        Me.lblMCBfwNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPARfwNew
        '
        Me.lblPARfwNew.BackColor = System.Drawing.Color.White
        Me.lblPARfwNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPARfwNew.Location = New System.Drawing.Point(386, 65)
        Me.lblPARfwNew.Name = "lblPARfwNew"
        Me.lblPARfwNew.Size = New System.Drawing.Size(64, 19)
        Me.lblPARfwNew.TabIndex = 151
        Me.lblPARfwNew.Text = "no data"
        Me.lblPARfwNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMBfwNew
        '
        Me.lblMBfwNew.BackColor = System.Drawing.Color.White
        Me.lblMBfwNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMBfwNew.Location = New System.Drawing.Point(386, 40)
        Me.lblMBfwNew.Name = "lblMBfwNew"
        Me.lblMBfwNew.Size = New System.Drawing.Size(64, 19)
        Me.lblMBfwNew.TabIndex = 150
        Me.lblMBfwNew.Text = "no data"
        Me.lblMBfwNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Location = New System.Drawing.Point(285, 115)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(95, 19)
        Me.Label13.TabIndex = 149
        Me.Label13.Text = "CB FW version"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(285, 90)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(95, 19)
        Me.Label15.TabIndex = 148
        Me.Label15.Text = "MCB FW version"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Location = New System.Drawing.Point(285, 65)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 19)
        Me.Label18.TabIndex = 146
        Me.Label18.Text = "Par version"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Location = New System.Drawing.Point(285, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(95, 19)
        Me.Label20.TabIndex = 144
        Me.Label20.Text = "MB FW version"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Yellow
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(165, 26)
        Me.Label3.TabIndex = 143
        Me.Label3.Text = "Current  configuration"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPrinterConfNum
        '
        Me.lblPrinterConfNum.BackColor = System.Drawing.Color.White
        Me.lblPrinterConfNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinterConfNum.Location = New System.Drawing.Point(105, 140)
        Me.lblPrinterConfNum.Name = "lblPrinterConfNum"
        Me.lblPrinterConfNum.Size = New System.Drawing.Size(64, 19)
        Me.lblPrinterConfNum.TabIndex = 140
        Me.lblPrinterConfNum.Text = "no data"
        Me.lblPrinterConfNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCBfw
        '
        Me.lblCBfw.BackColor = System.Drawing.Color.White
        Me.lblCBfw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCBfw.Location = New System.Drawing.Point(105, 115)
        Me.lblCBfw.Name = "lblCBfw"
        Me.lblCBfw.Size = New System.Drawing.Size(64, 19)
        Me.lblCBfw.TabIndex = 139
        Me.lblCBfw.Text = "no data"
        Me.lblCBfw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMCBfw
        '
        Me.lblMCBfw.BackColor = System.Drawing.Color.White
        Me.lblMCBfw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMCBfw.Location = New System.Drawing.Point(105, 90)
        Me.lblMCBfw.Name = "lblMCBfw"
        Me.lblMCBfw.Size = New System.Drawing.Size(64, 19)
        Me.lblMCBfw.TabIndex = 138
        Me.lblMCBfw.Text = "no data"
        Me.lblMCBfw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPARfw
        '
        Me.lblPARfw.BackColor = System.Drawing.Color.White
        Me.lblPARfw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPARfw.Location = New System.Drawing.Point(105, 65)
        Me.lblPARfw.Name = "lblPARfw"
        Me.lblPARfw.Size = New System.Drawing.Size(64, 19)
        Me.lblPARfw.TabIndex = 137
        Me.lblPARfw.Text = "no data"
        Me.lblPARfw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMBfw
        '
        Me.lblMBfw.BackColor = System.Drawing.Color.White
        Me.lblMBfw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMBfw.Location = New System.Drawing.Point(105, 40)
        Me.lblMBfw.Name = "lblMBfw"
        Me.lblMBfw.Size = New System.Drawing.Size(64, 19)
        Me.lblMBfw.TabIndex = 136
        Me.lblMBfw.Text = "no data"
        Me.lblMBfw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(4, 115)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 19)
        Me.Label2.TabIndex = 135
        Me.Label2.Text = "CB FW version"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(4, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 19)
        Me.Label1.TabIndex = 133
        Me.Label1.Text = "MCB FW version"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(4, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 19)
        Me.Label4.TabIndex = 125
        Me.Label4.Text = "Par version"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label74
        '
        Me.Label74.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label74.Location = New System.Drawing.Point(4, 140)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(95, 19)
        Me.Label74.TabIndex = 119
        Me.Label74.Text = "Printer Conf. N."
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label44
        '
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label44.Location = New System.Drawing.Point(4, 40)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(95, 19)
        Me.Label44.TabIndex = 117
        Me.Label44.Text = "MB FW version"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPrinterNUmber
        '
        Me.lblPrinterNUmber.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterNUmber.Location = New System.Drawing.Point(308, 34)
        Me.lblPrinterNUmber.Name = "lblPrinterNUmber"
        Me.lblPrinterNUmber.Size = New System.Drawing.Size(157, 23)
        Me.lblPrinterNUmber.TabIndex = 173
        Me.lblPrinterNUmber.Text = "Printer N°: no data"
        Me.lblPrinterNUmber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Version
        '
        Me.Version.Location = New System.Drawing.Point(48, 457)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(153, 25)
        Me.Version.TabIndex = 162
        Me.Version.Text = "Version {0}.{1:00}.{2}.{3}"
        Me.Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProgress
        '
        Me.lblProgress.BackColor = System.Drawing.Color.Transparent
        Me.lblProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.ForeColor = System.Drawing.Color.Red
        Me.lblProgress.Location = New System.Drawing.Point(207, 457)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(258, 25)
        Me.lblProgress.TabIndex = 174
        Me.lblProgress.Text = "Progress"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateToolStripMenuItem, Me.RecoveryConfigurationFileToolStripMenuItem, Me.tsmiOption, Me.ErrorDecodingToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(478, 24)
        Me.MenuStrip1.TabIndex = 175
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FwMBToolStripMenuItem, Me.FwMCBToolStripMenuItem, Me.ParametersToolStripMenuItem})
        Me.UpdateToolStripMenuItem.Enabled = False
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.UpdateToolStripMenuItem.Text = "Update"
        '
        'FwMBToolStripMenuItem
        '
        Me.FwMBToolStripMenuItem.Name = "FwMBToolStripMenuItem"
        Me.FwMBToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.FwMBToolStripMenuItem.Text = "Fw MB"
        '
        'FwMCBToolStripMenuItem
        '
        Me.FwMCBToolStripMenuItem.Name = "FwMCBToolStripMenuItem"
        Me.FwMCBToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.FwMCBToolStripMenuItem.Text = "Fw MCB"
        '
        'ParametersToolStripMenuItem
        '
        Me.ParametersToolStripMenuItem.Name = "ParametersToolStripMenuItem"
        Me.ParametersToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ParametersToolStripMenuItem.Text = "Parameters"
        '
        'RecoveryConfigurationFileToolStripMenuItem
        '
        Me.RecoveryConfigurationFileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveRecoveryConfigurationFileToolStripMenuItem})
        Me.RecoveryConfigurationFileToolStripMenuItem.Name = "RecoveryConfigurationFileToolStripMenuItem"
        Me.RecoveryConfigurationFileToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.RecoveryConfigurationFileToolStripMenuItem.Text = "Recovery"
        '
        'SaveRecoveryConfigurationFileToolStripMenuItem
        '
        Me.SaveRecoveryConfigurationFileToolStripMenuItem.Name = "SaveRecoveryConfigurationFileToolStripMenuItem"
        Me.SaveRecoveryConfigurationFileToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.SaveRecoveryConfigurationFileToolStripMenuItem.Text = "Save Recovery Configuration File"
        '
        'tsmiOption
        '
        Me.tsmiOption.Name = "tsmiOption"
        Me.tsmiOption.Size = New System.Drawing.Size(56, 20)
        Me.tsmiOption.Text = "Option"
        '
        'ErrorDecodingToolStripMenuItem
        '
        Me.ErrorDecodingToolStripMenuItem.Name = "ErrorDecodingToolStripMenuItem"
        Me.ErrorDecodingToolStripMenuItem.Size = New System.Drawing.Size(98, 20)
        Me.ErrorDecodingToolStripMenuItem.Text = "Error Decoding"
        '
        'picLogoJ3
        '
        Me.picLogoJ3.Image = Global.Jack_Cube.My.Resources.Resources.j3d
        Me.picLogoJ3.Location = New System.Drawing.Point(12, 452)
        Me.picLogoJ3.Name = "picLogoJ3"
        Me.picLogoJ3.Size = New System.Drawing.Size(30, 30)
        Me.picLogoJ3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogoJ3.TabIndex = 161
        Me.picLogoJ3.TabStop = False
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(306, 62)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(160, 120)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogo.TabIndex = 172
        Me.picLogo.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 491)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.picLogoJ3)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.lblPrinterNUmber)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.prgBarMain)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "J3"
        Me.pnlMain.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.cmdUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.picLogoJ3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As Windows.Forms.OpenFileDialog
    Friend WithEvents pnlMain As Windows.Forms.Panel
    Friend WithEvents cmdPathPar As Windows.Forms.Button
    Friend WithEvents lblPathPar As Windows.Forms.Label
    Friend WithEvents Label16 As Windows.Forms.Label
    Friend WithEvents Label14 As Windows.Forms.Label
    Friend WithEvents prgBarMain As Windows.Forms.ProgressBar
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents Label44 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents lblCBfw As Windows.Forms.Label
    Friend WithEvents lblMCBfw As Windows.Forms.Label
    Friend WithEvents lblPARfw As Windows.Forms.Label
    Friend WithEvents lblMBfw As Windows.Forms.Label
    Friend WithEvents cmbDic As Windows.Forms.ComboBox
    Friend WithEvents picLogo As Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As Windows.Forms.PictureBox
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents lblCBfwNew As Windows.Forms.Label
    Friend WithEvents lblMCBfwNew As Windows.Forms.Label
    Friend WithEvents lblPARfwNew As Windows.Forms.Label
    Friend WithEvents lblMBfwNew As Windows.Forms.Label
    Friend WithEvents Label13 As Windows.Forms.Label
    Friend WithEvents Label15 As Windows.Forms.Label
    Friend WithEvents Label18 As Windows.Forms.Label
    Friend WithEvents Label20 As Windows.Forms.Label
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents cmdUpdate As Windows.Forms.PictureBox
    Friend WithEvents lblPrinterConfNum As Windows.Forms.Label
    Friend WithEvents Label74 As Windows.Forms.Label
    Friend WithEvents lblPrinterConfNumNew As Windows.Forms.Label
    Friend WithEvents Label7 As Windows.Forms.Label
    Friend WithEvents cmbFPGAVer As Windows.Forms.ComboBox
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents lblPrinterNUmber As Windows.Forms.Label
    Friend WithEvents picLogoJ3 As Windows.Forms.PictureBox
    Friend WithEvents Version As Windows.Forms.Label
    Friend WithEvents lblProgress As Windows.Forms.Label
    Friend WithEvents MenuStrip1 As Windows.Forms.MenuStrip
    Friend WithEvents UpdateToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents FwMBToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents FwMCBToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParametersToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecoveryConfigurationFileToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveRecoveryConfigurationFileToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblFPGAVer As Windows.Forms.Label
    Friend WithEvents Label8 As Windows.Forms.Label
    Friend WithEvents tsmiOption As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErrorDecodingToolStripMenuItem As Windows.Forms.ToolStripMenuItem
End Class
