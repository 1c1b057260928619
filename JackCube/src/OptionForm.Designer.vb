<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionForm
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
        Me.txtBelowZeroCapp = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtServiceTime = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkSound = New System.Windows.Forms.CheckBox()
        Me.Label213 = New System.Windows.Forms.Label()
        Me.Label238 = New System.Windows.Forms.Label()
        Me.Label239 = New System.Windows.Forms.Label()
        Me.Label240 = New System.Windows.Forms.Label()
        Me.txtCappingM3 = New System.Windows.Forms.TextBox()
        Me.txtPosMaxM3 = New System.Windows.Forms.TextBox()
        Me.txtCappingM2 = New System.Windows.Forms.TextBox()
        Me.txtPosMaxM2 = New System.Windows.Forms.TextBox()
        Me.txtCappingM1 = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtPosMaxM1 = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSaveConf = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnWrite = New System.Windows.Forms.Button()
        Me.chkStallGuard = New System.Windows.Forms.CheckBox()
        Me.txtSGValue = New System.Windows.Forms.TextBox()
        Me.txtSGLimitlow = New System.Windows.Forms.TextBox()
        Me.txtSGLimitHigh = New System.Windows.Forms.TextBox()
        Me.txtSGThreshold = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.nudOffsetX = New System.Windows.Forms.NumericUpDown()
        Me.nudOffsetY = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtPosMaxM1_FB = New System.Windows.Forms.TextBox()
        Me.txtCappingM1_FB = New System.Windows.Forms.TextBox()
        Me.txtPosMaxM2_FB = New System.Windows.Forms.TextBox()
        Me.txtCappingM2_FB = New System.Windows.Forms.TextBox()
        Me.txtPosMaxM3_FB = New System.Windows.Forms.TextBox()
        Me.txtCappingM3_FB = New System.Windows.Forms.TextBox()
        Me.txtBelowZeroCapp_FB = New System.Windows.Forms.TextBox()
        Me.txtOffsetX_FB = New System.Windows.Forms.TextBox()
        Me.txtOffsetY_FB = New System.Windows.Forms.TextBox()
        Me.txtServiceTime_FB = New System.Windows.Forms.TextBox()
        Me.chkSound_FB = New System.Windows.Forms.CheckBox()
        Me.txtSGThreshold_FB = New System.Windows.Forms.TextBox()
        Me.txtSGLimitHigh_FB = New System.Windows.Forms.TextBox()
        Me.txtSGLimitlow_FB = New System.Windows.Forms.TextBox()
        Me.txtSGValue_FB = New System.Windows.Forms.TextBox()
        Me.chkStallGuard_FB = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        CType(Me.nudOffsetX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudOffsetY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtBelowZeroCapp
        '
        Me.txtBelowZeroCapp.BackColor = System.Drawing.SystemColors.Window
        Me.txtBelowZeroCapp.Location = New System.Drawing.Point(134, 144)
        Me.txtBelowZeroCapp.Name = "txtBelowZeroCapp"
        Me.txtBelowZeroCapp.Size = New System.Drawing.Size(168, 20)
        Me.txtBelowZeroCapp.TabIndex = 422
        Me.txtBelowZeroCapp.Tag = "UInt16"
        Me.txtBelowZeroCapp.Text = "0"
        Me.txtBelowZeroCapp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Window
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(12, 144)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 20)
        Me.Label8.TabIndex = 423
        Me.Label8.Text = "Below zero capping"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtServiceTime
        '
        Me.txtServiceTime.Location = New System.Drawing.Point(134, 257)
        Me.txtServiceTime.Name = "txtServiceTime"
        Me.txtServiceTime.Size = New System.Drawing.Size(168, 20)
        Me.txtServiceTime.TabIndex = 421
        Me.txtServiceTime.Tag = "UInt16"
        Me.txtServiceTime.Text = "0"
        Me.txtServiceTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(12, 257)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 20)
        Me.Label1.TabIndex = 420
        Me.Label1.Text = "Service time"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSound
        '
        Me.chkSound.BackColor = System.Drawing.SystemColors.Window
        Me.chkSound.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSound.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkSound.Location = New System.Drawing.Point(12, 303)
        Me.chkSound.Name = "chkSound"
        Me.chkSound.Size = New System.Drawing.Size(116, 21)
        Me.chkSound.TabIndex = 419
        Me.chkSound.Text = "Sound"
        Me.chkSound.UseVisualStyleBackColor = False
        '
        'Label213
        '
        Me.Label213.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label213.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label213.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label213.Location = New System.Drawing.Point(12, 9)
        Me.Label213.Name = "Label213"
        Me.Label213.Size = New System.Drawing.Size(290, 19)
        Me.Label213.TabIndex = 418
        Me.Label213.Text = "Positions"
        Me.Label213.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label238
        '
        Me.Label238.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label238.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label238.ForeColor = System.Drawing.Color.Black
        Me.Label238.Location = New System.Drawing.Point(250, 32)
        Me.Label238.Name = "Label238"
        Me.Label238.Size = New System.Drawing.Size(52, 19)
        Me.Label238.TabIndex = 417
        Me.Label238.Text = "Motor Z"
        Me.Label238.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label239
        '
        Me.Label239.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label239.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label239.ForeColor = System.Drawing.Color.Black
        Me.Label239.Location = New System.Drawing.Point(192, 32)
        Me.Label239.Name = "Label239"
        Me.Label239.Size = New System.Drawing.Size(52, 19)
        Me.Label239.TabIndex = 416
        Me.Label239.Text = "Motor Y"
        Me.Label239.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label240
        '
        Me.Label240.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label240.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label240.ForeColor = System.Drawing.Color.Black
        Me.Label240.Location = New System.Drawing.Point(134, 32)
        Me.Label240.Name = "Label240"
        Me.Label240.Size = New System.Drawing.Size(52, 19)
        Me.Label240.TabIndex = 415
        Me.Label240.Text = "Motor X"
        Me.Label240.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCappingM3
        '
        Me.txtCappingM3.BackColor = System.Drawing.SystemColors.Window
        Me.txtCappingM3.Location = New System.Drawing.Point(250, 99)
        Me.txtCappingM3.Name = "txtCappingM3"
        Me.txtCappingM3.Size = New System.Drawing.Size(52, 20)
        Me.txtCappingM3.TabIndex = 414
        Me.txtCappingM3.Tag = "UInt32"
        Me.txtCappingM3.Text = "0"
        Me.txtCappingM3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPosMaxM3
        '
        Me.txtPosMaxM3.BackColor = System.Drawing.SystemColors.Window
        Me.txtPosMaxM3.Location = New System.Drawing.Point(250, 54)
        Me.txtPosMaxM3.Name = "txtPosMaxM3"
        Me.txtPosMaxM3.Size = New System.Drawing.Size(52, 20)
        Me.txtPosMaxM3.TabIndex = 411
        Me.txtPosMaxM3.Tag = "UInt32"
        Me.txtPosMaxM3.Text = "0"
        Me.txtPosMaxM3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCappingM2
        '
        Me.txtCappingM2.BackColor = System.Drawing.SystemColors.Window
        Me.txtCappingM2.Location = New System.Drawing.Point(192, 99)
        Me.txtCappingM2.Name = "txtCappingM2"
        Me.txtCappingM2.Size = New System.Drawing.Size(52, 20)
        Me.txtCappingM2.TabIndex = 413
        Me.txtCappingM2.Tag = "UInt32"
        Me.txtCappingM2.Text = "0"
        Me.txtCappingM2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPosMaxM2
        '
        Me.txtPosMaxM2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPosMaxM2.Location = New System.Drawing.Point(192, 54)
        Me.txtPosMaxM2.Name = "txtPosMaxM2"
        Me.txtPosMaxM2.Size = New System.Drawing.Size(52, 20)
        Me.txtPosMaxM2.TabIndex = 410
        Me.txtPosMaxM2.Tag = "UInt32"
        Me.txtPosMaxM2.Text = "0"
        Me.txtPosMaxM2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCappingM1
        '
        Me.txtCappingM1.BackColor = System.Drawing.SystemColors.Window
        Me.txtCappingM1.Location = New System.Drawing.Point(134, 99)
        Me.txtCappingM1.Name = "txtCappingM1"
        Me.txtCappingM1.Size = New System.Drawing.Size(52, 20)
        Me.txtCappingM1.TabIndex = 412
        Me.txtCappingM1.Tag = "UInt32"
        Me.txtCappingM1.Text = "0"
        Me.txtCappingM1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.SystemColors.Window
        Me.Label60.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label60.Location = New System.Drawing.Point(12, 99)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(116, 20)
        Me.Label60.TabIndex = 408
        Me.Label60.Text = "Position Capping"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPosMaxM1
        '
        Me.txtPosMaxM1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPosMaxM1.Location = New System.Drawing.Point(134, 54)
        Me.txtPosMaxM1.Name = "txtPosMaxM1"
        Me.txtPosMaxM1.Size = New System.Drawing.Size(52, 20)
        Me.txtPosMaxM1.TabIndex = 409
        Me.txtPosMaxM1.Tag = "UInt32"
        Me.txtPosMaxM1.Text = "0"
        Me.txtPosMaxM1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.SystemColors.Window
        Me.Label62.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label62.Location = New System.Drawing.Point(12, 54)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(116, 20)
        Me.Label62.TabIndex = 407
        Me.Label62.Text = "Position max"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 235)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(290, 19)
        Me.Label2.TabIndex = 418
        Me.Label2.Text = "Other"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSaveConf
        '
        Me.btnSaveConf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveConf.Location = New System.Drawing.Point(186, 330)
        Me.btnSaveConf.Name = "btnSaveConf"
        Me.btnSaveConf.Size = New System.Drawing.Size(116, 44)
        Me.btnSaveConf.TabIndex = 425
        Me.btnSaveConf.Text = "Save configuration"
        Me.btnSaveConf.UseVisualStyleBackColor = True
        '
        'btnWrite
        '
        Me.btnWrite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWrite.Location = New System.Drawing.Point(309, 330)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(110, 44)
        Me.btnWrite.TabIndex = 428
        Me.btnWrite.Text = "Write in MiniFB"
        Me.btnWrite.UseVisualStyleBackColor = True
        '
        'chkStallGuard
        '
        Me.chkStallGuard.BackColor = System.Drawing.SystemColors.Window
        Me.chkStallGuard.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkStallGuard.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkStallGuard.Location = New System.Drawing.Point(309, 212)
        Me.chkStallGuard.Name = "chkStallGuard"
        Me.chkStallGuard.Size = New System.Drawing.Size(116, 21)
        Me.chkStallGuard.TabIndex = 419
        Me.chkStallGuard.Text = "Activate"
        Me.chkStallGuard.UseVisualStyleBackColor = False
        '
        'txtSGValue
        '
        Me.txtSGValue.Location = New System.Drawing.Point(431, 167)
        Me.txtSGValue.Name = "txtSGValue"
        Me.txtSGValue.Size = New System.Drawing.Size(168, 20)
        Me.txtSGValue.TabIndex = 1050
        Me.txtSGValue.Tag = "UInt16"
        Me.txtSGValue.Text = "0"
        Me.txtSGValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSGLimitlow
        '
        Me.txtSGLimitlow.BackColor = System.Drawing.SystemColors.Window
        Me.txtSGLimitlow.Location = New System.Drawing.Point(431, 121)
        Me.txtSGLimitlow.Name = "txtSGLimitlow"
        Me.txtSGLimitlow.Size = New System.Drawing.Size(168, 20)
        Me.txtSGLimitlow.TabIndex = 1049
        Me.txtSGLimitlow.Tag = "UInt16"
        Me.txtSGLimitlow.Text = "0"
        Me.txtSGLimitlow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSGLimitHigh
        '
        Me.txtSGLimitHigh.Location = New System.Drawing.Point(431, 76)
        Me.txtSGLimitHigh.Name = "txtSGLimitHigh"
        Me.txtSGLimitHigh.Size = New System.Drawing.Size(168, 20)
        Me.txtSGLimitHigh.TabIndex = 1048
        Me.txtSGLimitHigh.Tag = "UInt16"
        Me.txtSGLimitHigh.Text = "0"
        Me.txtSGLimitHigh.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSGThreshold
        '
        Me.txtSGThreshold.BackColor = System.Drawing.SystemColors.Window
        Me.txtSGThreshold.Location = New System.Drawing.Point(431, 31)
        Me.txtSGThreshold.Name = "txtSGThreshold"
        Me.txtSGThreshold.Size = New System.Drawing.Size(168, 20)
        Me.txtSGThreshold.TabIndex = 1047
        Me.txtSGThreshold.Tag = "UInt16"
        Me.txtSGThreshold.Text = "0"
        Me.txtSGThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(309, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(290, 19)
        Me.Label3.TabIndex = 418
        Me.Label3.Text = "Stall Guard"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Window
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(309, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 20)
        Me.Label4.TabIndex = 407
        Me.Label4.Text = "Threshold"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Window
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(309, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 20)
        Me.Label5.TabIndex = 408
        Me.Label5.Text = "Limit High"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Window
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(309, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 20)
        Me.Label6.TabIndex = 423
        Me.Label6.Text = "Limit Low"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Window
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(309, 166)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 20)
        Me.Label7.TabIndex = 408
        Me.Label7.Text = "Gain"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Window
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(12, 189)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(116, 20)
        Me.Label9.TabIndex = 408
        Me.Label9.Text = "Zero Media"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudOffsetX
        '
        Me.nudOffsetX.DecimalPlaces = 1
        Me.nudOffsetX.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudOffsetX.Location = New System.Drawing.Point(134, 189)
        Me.nudOffsetX.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.nudOffsetX.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.nudOffsetX.Name = "nudOffsetX"
        Me.nudOffsetX.Size = New System.Drawing.Size(52, 20)
        Me.nudOffsetX.TabIndex = 1051
        Me.nudOffsetX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudOffsetY
        '
        Me.nudOffsetY.DecimalPlaces = 1
        Me.nudOffsetY.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudOffsetY.Location = New System.Drawing.Point(192, 189)
        Me.nudOffsetY.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.nudOffsetY.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.nudOffsetY.Name = "nudOffsetY"
        Me.nudOffsetY.Size = New System.Drawing.Size(52, 20)
        Me.nudOffsetY.TabIndex = 1051
        Me.nudOffsetY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(431, 212)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(116, 21)
        Me.Label11.TabIndex = 1052
        Me.Label11.Text = "in MiniFB"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPosMaxM1_FB
        '
        Me.txtPosMaxM1_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtPosMaxM1_FB.Enabled = False
        Me.txtPosMaxM1_FB.Location = New System.Drawing.Point(134, 74)
        Me.txtPosMaxM1_FB.Name = "txtPosMaxM1_FB"
        Me.txtPosMaxM1_FB.Size = New System.Drawing.Size(52, 20)
        Me.txtPosMaxM1_FB.TabIndex = 409
        Me.txtPosMaxM1_FB.Tag = "UInt32"
        Me.txtPosMaxM1_FB.Text = "0"
        Me.txtPosMaxM1_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCappingM1_FB
        '
        Me.txtCappingM1_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtCappingM1_FB.Enabled = False
        Me.txtCappingM1_FB.Location = New System.Drawing.Point(134, 119)
        Me.txtCappingM1_FB.Name = "txtCappingM1_FB"
        Me.txtCappingM1_FB.Size = New System.Drawing.Size(52, 20)
        Me.txtCappingM1_FB.TabIndex = 412
        Me.txtCappingM1_FB.Tag = "UInt32"
        Me.txtCappingM1_FB.Text = "0"
        Me.txtCappingM1_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPosMaxM2_FB
        '
        Me.txtPosMaxM2_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtPosMaxM2_FB.Enabled = False
        Me.txtPosMaxM2_FB.Location = New System.Drawing.Point(192, 74)
        Me.txtPosMaxM2_FB.Name = "txtPosMaxM2_FB"
        Me.txtPosMaxM2_FB.Size = New System.Drawing.Size(52, 20)
        Me.txtPosMaxM2_FB.TabIndex = 410
        Me.txtPosMaxM2_FB.Tag = "UInt32"
        Me.txtPosMaxM2_FB.Text = "0"
        Me.txtPosMaxM2_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCappingM2_FB
        '
        Me.txtCappingM2_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtCappingM2_FB.Enabled = False
        Me.txtCappingM2_FB.Location = New System.Drawing.Point(192, 119)
        Me.txtCappingM2_FB.Name = "txtCappingM2_FB"
        Me.txtCappingM2_FB.Size = New System.Drawing.Size(52, 20)
        Me.txtCappingM2_FB.TabIndex = 413
        Me.txtCappingM2_FB.Tag = "UInt32"
        Me.txtCappingM2_FB.Text = "0"
        Me.txtCappingM2_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPosMaxM3_FB
        '
        Me.txtPosMaxM3_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtPosMaxM3_FB.Enabled = False
        Me.txtPosMaxM3_FB.Location = New System.Drawing.Point(250, 74)
        Me.txtPosMaxM3_FB.Name = "txtPosMaxM3_FB"
        Me.txtPosMaxM3_FB.Size = New System.Drawing.Size(52, 20)
        Me.txtPosMaxM3_FB.TabIndex = 411
        Me.txtPosMaxM3_FB.Tag = "UInt32"
        Me.txtPosMaxM3_FB.Text = "0"
        Me.txtPosMaxM3_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCappingM3_FB
        '
        Me.txtCappingM3_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtCappingM3_FB.Enabled = False
        Me.txtCappingM3_FB.Location = New System.Drawing.Point(250, 119)
        Me.txtCappingM3_FB.Name = "txtCappingM3_FB"
        Me.txtCappingM3_FB.Size = New System.Drawing.Size(52, 20)
        Me.txtCappingM3_FB.TabIndex = 414
        Me.txtCappingM3_FB.Tag = "UInt32"
        Me.txtCappingM3_FB.Text = "0"
        Me.txtCappingM3_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBelowZeroCapp_FB
        '
        Me.txtBelowZeroCapp_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtBelowZeroCapp_FB.Enabled = False
        Me.txtBelowZeroCapp_FB.Location = New System.Drawing.Point(134, 164)
        Me.txtBelowZeroCapp_FB.Name = "txtBelowZeroCapp_FB"
        Me.txtBelowZeroCapp_FB.Size = New System.Drawing.Size(168, 20)
        Me.txtBelowZeroCapp_FB.TabIndex = 422
        Me.txtBelowZeroCapp_FB.Tag = "UInt16"
        Me.txtBelowZeroCapp_FB.Text = "0"
        Me.txtBelowZeroCapp_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOffsetX_FB
        '
        Me.txtOffsetX_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffsetX_FB.Enabled = False
        Me.txtOffsetX_FB.Location = New System.Drawing.Point(134, 209)
        Me.txtOffsetX_FB.Name = "txtOffsetX_FB"
        Me.txtOffsetX_FB.Size = New System.Drawing.Size(38, 20)
        Me.txtOffsetX_FB.TabIndex = 412
        Me.txtOffsetX_FB.Tag = "Int16"
        Me.txtOffsetX_FB.Text = "0,0"
        Me.txtOffsetX_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOffsetY_FB
        '
        Me.txtOffsetY_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffsetY_FB.Enabled = False
        Me.txtOffsetY_FB.Location = New System.Drawing.Point(192, 209)
        Me.txtOffsetY_FB.Name = "txtOffsetY_FB"
        Me.txtOffsetY_FB.Size = New System.Drawing.Size(38, 20)
        Me.txtOffsetY_FB.TabIndex = 413
        Me.txtOffsetY_FB.Tag = "Int16"
        Me.txtOffsetY_FB.Text = "0,0"
        Me.txtOffsetY_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtServiceTime_FB
        '
        Me.txtServiceTime_FB.Enabled = False
        Me.txtServiceTime_FB.Location = New System.Drawing.Point(134, 277)
        Me.txtServiceTime_FB.Name = "txtServiceTime_FB"
        Me.txtServiceTime_FB.Size = New System.Drawing.Size(168, 20)
        Me.txtServiceTime_FB.TabIndex = 421
        Me.txtServiceTime_FB.Tag = "UInt16"
        Me.txtServiceTime_FB.Text = "0"
        Me.txtServiceTime_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkSound_FB
        '
        Me.chkSound_FB.BackColor = System.Drawing.SystemColors.Control
        Me.chkSound_FB.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSound_FB.Enabled = False
        Me.chkSound_FB.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkSound_FB.Location = New System.Drawing.Point(250, 303)
        Me.chkSound_FB.Name = "chkSound_FB"
        Me.chkSound_FB.Size = New System.Drawing.Size(52, 21)
        Me.chkSound_FB.TabIndex = 419
        Me.chkSound_FB.UseVisualStyleBackColor = False
        '
        'txtSGThreshold_FB
        '
        Me.txtSGThreshold_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtSGThreshold_FB.Enabled = False
        Me.txtSGThreshold_FB.Location = New System.Drawing.Point(431, 51)
        Me.txtSGThreshold_FB.Name = "txtSGThreshold_FB"
        Me.txtSGThreshold_FB.Size = New System.Drawing.Size(168, 20)
        Me.txtSGThreshold_FB.TabIndex = 1047
        Me.txtSGThreshold_FB.Tag = "UInt16"
        Me.txtSGThreshold_FB.Text = "0"
        Me.txtSGThreshold_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSGLimitHigh_FB
        '
        Me.txtSGLimitHigh_FB.Enabled = False
        Me.txtSGLimitHigh_FB.Location = New System.Drawing.Point(431, 96)
        Me.txtSGLimitHigh_FB.Name = "txtSGLimitHigh_FB"
        Me.txtSGLimitHigh_FB.Size = New System.Drawing.Size(168, 20)
        Me.txtSGLimitHigh_FB.TabIndex = 1048
        Me.txtSGLimitHigh_FB.Tag = "UInt16"
        Me.txtSGLimitHigh_FB.Text = "0"
        Me.txtSGLimitHigh_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSGLimitlow_FB
        '
        Me.txtSGLimitlow_FB.BackColor = System.Drawing.SystemColors.Window
        Me.txtSGLimitlow_FB.Enabled = False
        Me.txtSGLimitlow_FB.Location = New System.Drawing.Point(431, 141)
        Me.txtSGLimitlow_FB.Name = "txtSGLimitlow_FB"
        Me.txtSGLimitlow_FB.Size = New System.Drawing.Size(168, 20)
        Me.txtSGLimitlow_FB.TabIndex = 1049
        Me.txtSGLimitlow_FB.Tag = "UInt16"
        Me.txtSGLimitlow_FB.Text = "0"
        Me.txtSGLimitlow_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSGValue_FB
        '
        Me.txtSGValue_FB.Enabled = False
        Me.txtSGValue_FB.Location = New System.Drawing.Point(431, 187)
        Me.txtSGValue_FB.Name = "txtSGValue_FB"
        Me.txtSGValue_FB.Size = New System.Drawing.Size(168, 20)
        Me.txtSGValue_FB.TabIndex = 1050
        Me.txtSGValue_FB.Tag = "UInt16"
        Me.txtSGValue_FB.Text = "0"
        Me.txtSGValue_FB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkStallGuard_FB
        '
        Me.chkStallGuard_FB.BackColor = System.Drawing.SystemColors.Control
        Me.chkStallGuard_FB.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkStallGuard_FB.Enabled = False
        Me.chkStallGuard_FB.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkStallGuard_FB.Location = New System.Drawing.Point(547, 212)
        Me.chkStallGuard_FB.Name = "chkStallGuard_FB"
        Me.chkStallGuard_FB.Size = New System.Drawing.Size(52, 21)
        Me.chkStallGuard_FB.TabIndex = 1053
        Me.chkStallGuard_FB.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(134, 303)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(116, 21)
        Me.Label10.TabIndex = 1054
        Me.Label10.Text = "in MiniFB"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnRefresh
        '
        Me.btnRefresh.Enabled = False
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.Location = New System.Drawing.Point(425, 330)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(110, 44)
        Me.btnRefresh.TabIndex = 428
        Me.btnRefresh.Text = "Refresh MiniFB values"
        Me.btnRefresh.UseVisualStyleBackColor = True
        Me.btnRefresh.Visible = False
        '
        'btnDefault
        '
        Me.btnDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefault.Location = New System.Drawing.Point(70, 330)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(110, 44)
        Me.btnDefault.TabIndex = 428
        Me.btnDefault.Text = "Default values"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'OptionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(611, 391)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.chkStallGuard_FB)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.nudOffsetY)
        Me.Controls.Add(Me.nudOffsetX)
        Me.Controls.Add(Me.txtSGValue_FB)
        Me.Controls.Add(Me.txtSGValue)
        Me.Controls.Add(Me.txtSGLimitlow_FB)
        Me.Controls.Add(Me.txtSGLimitlow)
        Me.Controls.Add(Me.txtSGLimitHigh_FB)
        Me.Controls.Add(Me.txtSGLimitHigh)
        Me.Controls.Add(Me.txtSGThreshold_FB)
        Me.Controls.Add(Me.txtSGThreshold)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnWrite)
        Me.Controls.Add(Me.btnSaveConf)
        Me.Controls.Add(Me.txtBelowZeroCapp_FB)
        Me.Controls.Add(Me.txtBelowZeroCapp)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtServiceTime_FB)
        Me.Controls.Add(Me.txtServiceTime)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkStallGuard)
        Me.Controls.Add(Me.chkSound_FB)
        Me.Controls.Add(Me.chkSound)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label213)
        Me.Controls.Add(Me.Label238)
        Me.Controls.Add(Me.Label239)
        Me.Controls.Add(Me.txtCappingM3_FB)
        Me.Controls.Add(Me.Label240)
        Me.Controls.Add(Me.txtPosMaxM3_FB)
        Me.Controls.Add(Me.txtCappingM3)
        Me.Controls.Add(Me.txtOffsetY_FB)
        Me.Controls.Add(Me.txtCappingM2_FB)
        Me.Controls.Add(Me.txtPosMaxM3)
        Me.Controls.Add(Me.txtPosMaxM2_FB)
        Me.Controls.Add(Me.txtCappingM2)
        Me.Controls.Add(Me.txtOffsetX_FB)
        Me.Controls.Add(Me.txtCappingM1_FB)
        Me.Controls.Add(Me.txtPosMaxM2)
        Me.Controls.Add(Me.txtCappingM1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtPosMaxM1_FB)
        Me.Controls.Add(Me.Label60)
        Me.Controls.Add(Me.txtPosMaxM1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label62)
        Me.Name = "OptionForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Option"
        CType(Me.nudOffsetX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudOffsetY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtBelowZeroCapp As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtServiceTime As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkSound As System.Windows.Forms.CheckBox
    Friend WithEvents Label213 As System.Windows.Forms.Label
    Friend WithEvents Label238 As System.Windows.Forms.Label
    Friend WithEvents Label239 As System.Windows.Forms.Label
    Friend WithEvents Label240 As System.Windows.Forms.Label
    Friend WithEvents txtCappingM3 As System.Windows.Forms.TextBox
    Friend WithEvents txtPosMaxM3 As System.Windows.Forms.TextBox
    Friend WithEvents txtCappingM2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPosMaxM2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCappingM1 As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents txtPosMaxM1 As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSaveConf As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnWrite As System.Windows.Forms.Button
    Friend WithEvents chkStallGuard As System.Windows.Forms.CheckBox
    Friend WithEvents txtSGValue As System.Windows.Forms.TextBox
    Friend WithEvents txtSGLimitlow As System.Windows.Forms.TextBox
    Friend WithEvents txtSGLimitHigh As System.Windows.Forms.TextBox
    Friend WithEvents txtSGThreshold As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents nudOffsetX As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudOffsetY As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPosMaxM1_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtCappingM1_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtPosMaxM2_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtCappingM2_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtPosMaxM3_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtCappingM3_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtBelowZeroCapp_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtOffsetX_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtOffsetY_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtServiceTime_FB As System.Windows.Forms.TextBox
    Friend WithEvents chkSound_FB As System.Windows.Forms.CheckBox
    Friend WithEvents txtSGThreshold_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtSGLimitHigh_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtSGLimitlow_FB As System.Windows.Forms.TextBox
    Friend WithEvents txtSGValue_FB As System.Windows.Forms.TextBox
    Friend WithEvents chkStallGuard_FB As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
End Class
