<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatus))
        Me.lblHWT4 = New System.Windows.Forms.Label()
        Me.lblHWT3 = New System.Windows.Forms.Label()
        Me.lblHWT2 = New System.Windows.Forms.Label()
        Me.lblHWT1 = New System.Windows.Forms.Label()
        Me.lblHeadStatus_T4 = New System.Windows.Forms.Label()
        Me.prbInkLevel_T4 = New System.Windows.Forms.ProgressBar()
        Me.lblHeadStatus_T3 = New System.Windows.Forms.Label()
        Me.prbInkLevel_T3 = New System.Windows.Forms.ProgressBar()
        Me.lblHeadStatus_T2 = New System.Windows.Forms.Label()
        Me.prbInkLevel_T2 = New System.Windows.Forms.ProgressBar()
        Me.lblHeadStatus_T1 = New System.Windows.Forms.Label()
        Me.prbInkLevel_T1 = New System.Windows.Forms.ProgressBar()
        Me.pbBarSendingImg = New System.Windows.Forms.ProgressBar()
        Me.picPrinter = New System.Windows.Forms.PictureBox()
        Me.picPrinterStop = New System.Windows.Forms.PictureBox()
        Me.picWait = New System.Windows.Forms.PictureBox()
        Me.pbBarPrinting = New System.Windows.Forms.ProgressBar()
        Me.lblInfoPrinter = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        CType(Me.picPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPrinterStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHWT4
        '
        Me.lblHWT4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblHWT4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHWT4.Location = New System.Drawing.Point(41, 256)
        Me.lblHWT4.Name = "lblHWT4"
        Me.lblHWT4.Size = New System.Drawing.Size(25, 25)
        Me.lblHWT4.TabIndex = 239
        Me.lblHWT4.Text = "!"
        Me.lblHWT4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHWT4.Visible = False
        '
        'lblHWT3
        '
        Me.lblHWT3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblHWT3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHWT3.Location = New System.Drawing.Point(41, 284)
        Me.lblHWT3.Name = "lblHWT3"
        Me.lblHWT3.Size = New System.Drawing.Size(25, 25)
        Me.lblHWT3.TabIndex = 238
        Me.lblHWT3.Text = "!"
        Me.lblHWT3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHWT3.Visible = False
        '
        'lblHWT2
        '
        Me.lblHWT2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblHWT2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHWT2.Location = New System.Drawing.Point(41, 312)
        Me.lblHWT2.Name = "lblHWT2"
        Me.lblHWT2.Size = New System.Drawing.Size(25, 25)
        Me.lblHWT2.TabIndex = 237
        Me.lblHWT2.Text = "!"
        Me.lblHWT2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHWT2.Visible = False
        '
        'lblHWT1
        '
        Me.lblHWT1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblHWT1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHWT1.Location = New System.Drawing.Point(41, 341)
        Me.lblHWT1.Name = "lblHWT1"
        Me.lblHWT1.Size = New System.Drawing.Size(25, 25)
        Me.lblHWT1.TabIndex = 236
        Me.lblHWT1.Text = "!"
        Me.lblHWT1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHWT1.Visible = False
        '
        'lblHeadStatus_T4
        '
        Me.lblHeadStatus_T4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeadStatus_T4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadStatus_T4.Location = New System.Drawing.Point(10, 256)
        Me.lblHeadStatus_T4.Name = "lblHeadStatus_T4"
        Me.lblHeadStatus_T4.Size = New System.Drawing.Size(25, 25)
        Me.lblHeadStatus_T4.TabIndex = 235
        Me.lblHeadStatus_T4.Text = "T1"
        Me.lblHeadStatus_T4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prbInkLevel_T4
        '
        Me.prbInkLevel_T4.ForeColor = System.Drawing.Color.Black
        Me.prbInkLevel_T4.Location = New System.Drawing.Point(39, 256)
        Me.prbInkLevel_T4.Name = "prbInkLevel_T4"
        Me.prbInkLevel_T4.Size = New System.Drawing.Size(157, 25)
        Me.prbInkLevel_T4.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prbInkLevel_T4.TabIndex = 234
        '
        'lblHeadStatus_T3
        '
        Me.lblHeadStatus_T3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeadStatus_T3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadStatus_T3.Location = New System.Drawing.Point(10, 284)
        Me.lblHeadStatus_T3.Name = "lblHeadStatus_T3"
        Me.lblHeadStatus_T3.Size = New System.Drawing.Size(25, 25)
        Me.lblHeadStatus_T3.TabIndex = 233
        Me.lblHeadStatus_T3.Text = "T2"
        Me.lblHeadStatus_T3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prbInkLevel_T3
        '
        Me.prbInkLevel_T3.ForeColor = System.Drawing.Color.Magenta
        Me.prbInkLevel_T3.Location = New System.Drawing.Point(39, 284)
        Me.prbInkLevel_T3.Name = "prbInkLevel_T3"
        Me.prbInkLevel_T3.Size = New System.Drawing.Size(157, 25)
        Me.prbInkLevel_T3.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prbInkLevel_T3.TabIndex = 232
        '
        'lblHeadStatus_T2
        '
        Me.lblHeadStatus_T2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeadStatus_T2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadStatus_T2.Location = New System.Drawing.Point(10, 312)
        Me.lblHeadStatus_T2.Name = "lblHeadStatus_T2"
        Me.lblHeadStatus_T2.Size = New System.Drawing.Size(25, 25)
        Me.lblHeadStatus_T2.TabIndex = 231
        Me.lblHeadStatus_T2.Text = "T3"
        Me.lblHeadStatus_T2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prbInkLevel_T2
        '
        Me.prbInkLevel_T2.ForeColor = System.Drawing.Color.Cyan
        Me.prbInkLevel_T2.Location = New System.Drawing.Point(39, 312)
        Me.prbInkLevel_T2.Name = "prbInkLevel_T2"
        Me.prbInkLevel_T2.Size = New System.Drawing.Size(157, 25)
        Me.prbInkLevel_T2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prbInkLevel_T2.TabIndex = 230
        '
        'lblHeadStatus_T1
        '
        Me.lblHeadStatus_T1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeadStatus_T1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadStatus_T1.Location = New System.Drawing.Point(10, 341)
        Me.lblHeadStatus_T1.Name = "lblHeadStatus_T1"
        Me.lblHeadStatus_T1.Size = New System.Drawing.Size(25, 25)
        Me.lblHeadStatus_T1.TabIndex = 229
        Me.lblHeadStatus_T1.Text = "T4"
        Me.lblHeadStatus_T1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prbInkLevel_T1
        '
        Me.prbInkLevel_T1.ForeColor = System.Drawing.Color.Yellow
        Me.prbInkLevel_T1.Location = New System.Drawing.Point(39, 341)
        Me.prbInkLevel_T1.Name = "prbInkLevel_T1"
        Me.prbInkLevel_T1.Size = New System.Drawing.Size(157, 25)
        Me.prbInkLevel_T1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prbInkLevel_T1.TabIndex = 228
        '
        'pbBarSendingImg
        '
        Me.pbBarSendingImg.Location = New System.Drawing.Point(10, 132)
        Me.pbBarSendingImg.Name = "pbBarSendingImg"
        Me.pbBarSendingImg.Size = New System.Drawing.Size(186, 23)
        Me.pbBarSendingImg.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbBarSendingImg.TabIndex = 227
        '
        'picPrinter
        '
        Me.picPrinter.Image = CType(resources.GetObject("picPrinter.Image"), System.Drawing.Image)
        Me.picPrinter.InitialImage = CType(resources.GetObject("picPrinter.InitialImage"), System.Drawing.Image)
        Me.picPrinter.Location = New System.Drawing.Point(49, 12)
        Me.picPrinter.Name = "picPrinter"
        Me.picPrinter.Size = New System.Drawing.Size(107, 111)
        Me.picPrinter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPrinter.TabIndex = 226
        Me.picPrinter.TabStop = False
        '
        'picPrinterStop
        '
        Me.picPrinterStop.Image = CType(resources.GetObject("picPrinterStop.Image"), System.Drawing.Image)
        Me.picPrinterStop.InitialImage = CType(resources.GetObject("picPrinterStop.InitialImage"), System.Drawing.Image)
        Me.picPrinterStop.Location = New System.Drawing.Point(53, 17)
        Me.picPrinterStop.Name = "picPrinterStop"
        Me.picPrinterStop.Size = New System.Drawing.Size(100, 100)
        Me.picPrinterStop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPrinterStop.TabIndex = 225
        Me.picPrinterStop.TabStop = False
        '
        'picWait
        '
        Me.picWait.Image = CType(resources.GetObject("picWait.Image"), System.Drawing.Image)
        Me.picWait.Location = New System.Drawing.Point(51, 16)
        Me.picWait.Name = "picWait"
        Me.picWait.Size = New System.Drawing.Size(100, 100)
        Me.picWait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picWait.TabIndex = 224
        Me.picWait.TabStop = False
        '
        'pbBarPrinting
        '
        Me.pbBarPrinting.Location = New System.Drawing.Point(10, 162)
        Me.pbBarPrinting.Name = "pbBarPrinting"
        Me.pbBarPrinting.Size = New System.Drawing.Size(186, 23)
        Me.pbBarPrinting.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbBarPrinting.TabIndex = 223
        '
        'lblInfoPrinter
        '
        Me.lblInfoPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInfoPrinter.Location = New System.Drawing.Point(10, 188)
        Me.lblInfoPrinter.Name = "lblInfoPrinter"
        Me.lblInfoPrinter.Size = New System.Drawing.Size(186, 59)
        Me.lblInfoPrinter.TabIndex = 222
        Me.lblInfoPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(39, 369)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(157, 15)
        Me.lblVersion.TabIndex = 240
        Me.lblVersion.Text = "Version 0.0.0.0"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(207, 390)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblHWT4)
        Me.Controls.Add(Me.lblHWT3)
        Me.Controls.Add(Me.lblHWT2)
        Me.Controls.Add(Me.lblHWT1)
        Me.Controls.Add(Me.lblHeadStatus_T4)
        Me.Controls.Add(Me.prbInkLevel_T4)
        Me.Controls.Add(Me.lblHeadStatus_T3)
        Me.Controls.Add(Me.prbInkLevel_T3)
        Me.Controls.Add(Me.lblHeadStatus_T2)
        Me.Controls.Add(Me.prbInkLevel_T2)
        Me.Controls.Add(Me.lblHeadStatus_T1)
        Me.Controls.Add(Me.prbInkLevel_T1)
        Me.Controls.Add(Me.pbBarSendingImg)
        Me.Controls.Add(Me.picPrinter)
        Me.Controls.Add(Me.picPrinterStop)
        Me.Controls.Add(Me.picWait)
        Me.Controls.Add(Me.pbBarPrinting)
        Me.Controls.Add(Me.lblInfoPrinter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(207, 390)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(207, 376)
        Me.Name = "frmStatus"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Status"
        Me.TopMost = True
        CType(Me.picPrinter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrinterStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHWT4 As Label
    Friend WithEvents lblHWT3 As Label
    Friend WithEvents lblHWT2 As Label
    Friend WithEvents lblHWT1 As Label
    Friend WithEvents lblHeadStatus_T4 As Label
    Friend WithEvents prbInkLevel_T4 As ProgressBar
    Friend WithEvents lblHeadStatus_T3 As Label
    Friend WithEvents prbInkLevel_T3 As ProgressBar
    Friend WithEvents lblHeadStatus_T2 As Label
    Friend WithEvents prbInkLevel_T2 As ProgressBar
    Friend WithEvents lblHeadStatus_T1 As Label
    Friend WithEvents prbInkLevel_T1 As ProgressBar
    Friend WithEvents pbBarSendingImg As ProgressBar
    Friend WithEvents picPrinter As PictureBox
    Friend WithEvents picPrinterStop As PictureBox
    Friend WithEvents picWait As PictureBox
    Friend WithEvents pbBarPrinting As ProgressBar
    Friend WithEvents lblInfoPrinter As Label
    Friend WithEvents lblVersion As Label
End Class
