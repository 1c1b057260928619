<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MiniFBPrint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MiniFBPrint))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdStopMultiplePrn = New System.Windows.Forms.Button()
        Me.cmdSinglePrnList = New System.Windows.Forms.Button()
        Me.cmdMultiplePrn = New System.Windows.Forms.Button()
        Me.lblCover = New System.Windows.Forms.Label()
        Me.lblOnPrn = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdMoveDownFile = New System.Windows.Forms.Button()
        Me.cmdMoveUpFile = New System.Windows.Forms.Button()
        Me.cmdDeleteFile = New System.Windows.Forms.Button()
        Me.cmdAddFile = New System.Windows.Forms.Button()
        Me.chkListBoxFilePrn = New System.Windows.Forms.CheckedListBox()
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.cmdPrintImage1bit = New System.Windows.Forms.Button()
        Me.cmdPrintImage = New System.Windows.Forms.Button()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.cmdStopMultiplePrn)
        Me.Panel1.Controls.Add(Me.cmdSinglePrnList)
        Me.Panel1.Controls.Add(Me.cmdMultiplePrn)
        Me.Panel1.Location = New System.Drawing.Point(135, 75)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(372, 50)
        Me.Panel1.TabIndex = 100
        '
        'cmdStopMultiplePrn
        '
        Me.cmdStopMultiplePrn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdStopMultiplePrn.Location = New System.Drawing.Point(249, 3)
        Me.cmdStopMultiplePrn.Name = "cmdStopMultiplePrn"
        Me.cmdStopMultiplePrn.Size = New System.Drawing.Size(117, 40)
        Me.cmdStopMultiplePrn.TabIndex = 85
        Me.cmdStopMultiplePrn.Text = "Stop Multiple print"
        Me.cmdStopMultiplePrn.UseVisualStyleBackColor = True
        '
        'cmdSinglePrnList
        '
        Me.cmdSinglePrnList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSinglePrnList.Location = New System.Drawing.Point(3, 3)
        Me.cmdSinglePrnList.Name = "cmdSinglePrnList"
        Me.cmdSinglePrnList.Size = New System.Drawing.Size(117, 40)
        Me.cmdSinglePrnList.TabIndex = 84
        Me.cmdSinglePrnList.Text = "Single Print from list"
        Me.cmdSinglePrnList.UseVisualStyleBackColor = True
        '
        'cmdMultiplePrn
        '
        Me.cmdMultiplePrn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdMultiplePrn.Location = New System.Drawing.Point(126, 3)
        Me.cmdMultiplePrn.Name = "cmdMultiplePrn"
        Me.cmdMultiplePrn.Size = New System.Drawing.Size(117, 40)
        Me.cmdMultiplePrn.TabIndex = 79
        Me.cmdMultiplePrn.Text = "Multiple print"
        Me.cmdMultiplePrn.UseVisualStyleBackColor = True
        '
        'lblCover
        '
        Me.lblCover.BackColor = System.Drawing.Color.White
        Me.lblCover.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCover.Location = New System.Drawing.Point(382, 338)
        Me.lblCover.Name = "lblCover"
        Me.lblCover.Size = New System.Drawing.Size(160, 1)
        Me.lblCover.TabIndex = 99
        '
        'lblOnPrn
        '
        Me.lblOnPrn.BackColor = System.Drawing.Color.White
        Me.lblOnPrn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOnPrn.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblOnPrn.Location = New System.Drawing.Point(100, 352)
        Me.lblOnPrn.Name = "lblOnPrn"
        Me.lblOnPrn.Size = New System.Drawing.Size(442, 28)
        Me.lblOnPrn.TabIndex = 97
        Me.lblOnPrn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 361)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "Current Print job"
        '
        'cmdMoveDownFile
        '
        Me.cmdMoveDownFile.BackColor = System.Drawing.Color.White
        Me.cmdMoveDownFile.BackgroundImage = CType(resources.GetObject("cmdMoveDownFile.BackgroundImage"), System.Drawing.Image)
        Me.cmdMoveDownFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdMoveDownFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdMoveDownFile.Location = New System.Drawing.Point(12, 293)
        Me.cmdMoveDownFile.Name = "cmdMoveDownFile"
        Me.cmdMoveDownFile.Size = New System.Drawing.Size(40, 40)
        Me.cmdMoveDownFile.TabIndex = 95
        Me.cmdMoveDownFile.UseVisualStyleBackColor = False
        '
        'cmdMoveUpFile
        '
        Me.cmdMoveUpFile.BackColor = System.Drawing.Color.White
        Me.cmdMoveUpFile.BackgroundImage = CType(resources.GetObject("cmdMoveUpFile.BackgroundImage"), System.Drawing.Image)
        Me.cmdMoveUpFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdMoveUpFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdMoveUpFile.Location = New System.Drawing.Point(12, 247)
        Me.cmdMoveUpFile.Name = "cmdMoveUpFile"
        Me.cmdMoveUpFile.Size = New System.Drawing.Size(40, 40)
        Me.cmdMoveUpFile.TabIndex = 94
        Me.cmdMoveUpFile.UseVisualStyleBackColor = False
        '
        'cmdDeleteFile
        '
        Me.cmdDeleteFile.BackColor = System.Drawing.Color.White
        Me.cmdDeleteFile.BackgroundImage = CType(resources.GetObject("cmdDeleteFile.BackgroundImage"), System.Drawing.Image)
        Me.cmdDeleteFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdDeleteFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdDeleteFile.Location = New System.Drawing.Point(12, 201)
        Me.cmdDeleteFile.Name = "cmdDeleteFile"
        Me.cmdDeleteFile.Size = New System.Drawing.Size(40, 40)
        Me.cmdDeleteFile.TabIndex = 93
        Me.cmdDeleteFile.UseVisualStyleBackColor = False
        '
        'cmdAddFile
        '
        Me.cmdAddFile.BackColor = System.Drawing.Color.White
        Me.cmdAddFile.BackgroundImage = CType(resources.GetObject("cmdAddFile.BackgroundImage"), System.Drawing.Image)
        Me.cmdAddFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdAddFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAddFile.Location = New System.Drawing.Point(12, 155)
        Me.cmdAddFile.Name = "cmdAddFile"
        Me.cmdAddFile.Size = New System.Drawing.Size(40, 40)
        Me.cmdAddFile.TabIndex = 92
        Me.cmdAddFile.UseVisualStyleBackColor = False
        '
        'chkListBoxFilePrn
        '
        Me.chkListBoxFilePrn.AllowDrop = True
        Me.chkListBoxFilePrn.FormattingEnabled = True
        Me.chkListBoxFilePrn.Location = New System.Drawing.Point(58, 155)
        Me.chkListBoxFilePrn.Name = "chkListBoxFilePrn"
        Me.chkListBoxFilePrn.Size = New System.Drawing.Size(312, 184)
        Me.chkListBoxFilePrn.TabIndex = 91
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Location = New System.Drawing.Point(13, 34)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(116, 85)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LogoPictureBox.TabIndex = 90
        Me.LogoPictureBox.TabStop = False
        '
        'cmdPrintImage1bit
        '
        Me.cmdPrintImage1bit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintImage1bit.Location = New System.Drawing.Point(13, 34)
        Me.cmdPrintImage1bit.Name = "cmdPrintImage1bit"
        Me.cmdPrintImage1bit.Size = New System.Drawing.Size(117, 86)
        Me.cmdPrintImage1bit.TabIndex = 89
        Me.cmdPrintImage1bit.Text = "Print image (BMP 1 bit)"
        Me.cmdPrintImage1bit.UseVisualStyleBackColor = True
        Me.cmdPrintImage1bit.Visible = True
        '
        'cmdPrintImage
        '
        Me.cmdPrintImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdPrintImage.Location = New System.Drawing.Point(135, 11)
        Me.cmdPrintImage.Name = "cmdPrintImage"
        Me.cmdPrintImage.Size = New System.Drawing.Size(117, 40)
        Me.cmdPrintImage.TabIndex = 88
        Me.cmdPrintImage.Text = "Single Print from file"
        Me.cmdPrintImage.UseVisualStyleBackColor = True
        '
        'picPreview
        '
        Me.picPreview.Image = CType(resources.GetObject("picPreview.Image"), System.Drawing.Image)
        Me.picPreview.Location = New System.Drawing.Point(382, 147)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(160, 192)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview.TabIndex = 98
        Me.picPreview.TabStop = False
        '
        'MiniFBPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 391)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblCover)
        Me.Controls.Add(Me.lblOnPrn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdMoveDownFile)
        Me.Controls.Add(Me.cmdMoveUpFile)
        Me.Controls.Add(Me.cmdDeleteFile)
        Me.Controls.Add(Me.cmdAddFile)
        Me.Controls.Add(Me.chkListBoxFilePrn)
        Me.Controls.Add(Me.cmdPrintImage1bit)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.Controls.Add(Me.cmdPrintImage)
        Me.Controls.Add(Me.picPreview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(570, 430)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(570, 430)
        Me.Name = "MiniFBPrint"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MiniFB Print"
        Me.Panel1.ResumeLayout(False)
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents cmdStopMultiplePrn As Button
    Friend WithEvents cmdSinglePrnList As Button
    Friend WithEvents cmdMultiplePrn As Button
    Friend WithEvents lblCover As Label
    Friend WithEvents lblOnPrn As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdMoveDownFile As Button
    Friend WithEvents cmdMoveUpFile As Button
    Friend WithEvents cmdDeleteFile As Button
    Friend WithEvents cmdAddFile As Button
    Friend WithEvents chkListBoxFilePrn As CheckedListBox
    Friend WithEvents LogoPictureBox As PictureBox
    Friend WithEvents cmdPrintImage1bit As Button
    Friend WithEvents cmdPrintImage As Button
    Friend WithEvents picPreview As PictureBox
End Class
