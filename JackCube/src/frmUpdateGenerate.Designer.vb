<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateGenerate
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFPGA100Path = New System.Windows.Forms.TextBox()
        Me.btnFW100 = New System.Windows.Forms.Button()
        Me.btnFW75 = New System.Windows.Forms.Button()
        Me.txtFPGA75Path = New System.Windows.Forms.TextBox()
        Me.btnFWmcb = New System.Windows.Forms.Button()
        Me.txtMCBPath = New System.Windows.Forms.TextBox()
        Me.btnXML = New System.Windows.Forms.Button()
        Me.txtXMLPath = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtXMLVer = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMCBVer = New System.Windows.Forms.TextBox()
        Me.txtMBVer = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtUpdateName = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnMake = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.nudUpdateType = New System.Windows.Forms.NumericUpDown()
        CType(Me.nudUpdateType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Main Board Path (100)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(12, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 30)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Main Board Path (75)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(12, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 30)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Motion Control board  Path"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFPGA100Path
        '
        Me.txtFPGA100Path.Location = New System.Drawing.Point(168, 15)
        Me.txtFPGA100Path.Name = "txtFPGA100Path"
        Me.txtFPGA100Path.Size = New System.Drawing.Size(256, 20)
        Me.txtFPGA100Path.TabIndex = 3
        '
        'btnFW100
        '
        Me.btnFW100.BackColor = System.Drawing.Color.Transparent
        Me.btnFW100.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFW100.Location = New System.Drawing.Point(430, 9)
        Me.btnFW100.Name = "btnFW100"
        Me.btnFW100.Size = New System.Drawing.Size(30, 30)
        Me.btnFW100.TabIndex = 166
        Me.btnFW100.Text = "..."
        Me.btnFW100.UseVisualStyleBackColor = False
        '
        'btnFW75
        '
        Me.btnFW75.BackColor = System.Drawing.Color.Transparent
        Me.btnFW75.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFW75.Location = New System.Drawing.Point(430, 39)
        Me.btnFW75.Name = "btnFW75"
        Me.btnFW75.Size = New System.Drawing.Size(30, 30)
        Me.btnFW75.TabIndex = 168
        Me.btnFW75.Text = "..."
        Me.btnFW75.UseVisualStyleBackColor = False
        '
        'txtFPGA75Path
        '
        Me.txtFPGA75Path.Location = New System.Drawing.Point(168, 45)
        Me.txtFPGA75Path.Name = "txtFPGA75Path"
        Me.txtFPGA75Path.Size = New System.Drawing.Size(256, 20)
        Me.txtFPGA75Path.TabIndex = 167
        '
        'btnFWmcb
        '
        Me.btnFWmcb.BackColor = System.Drawing.Color.Transparent
        Me.btnFWmcb.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFWmcb.Location = New System.Drawing.Point(430, 69)
        Me.btnFWmcb.Name = "btnFWmcb"
        Me.btnFWmcb.Size = New System.Drawing.Size(30, 30)
        Me.btnFWmcb.TabIndex = 170
        Me.btnFWmcb.Text = "..."
        Me.btnFWmcb.UseVisualStyleBackColor = False
        '
        'txtMCBPath
        '
        Me.txtMCBPath.Location = New System.Drawing.Point(168, 75)
        Me.txtMCBPath.Name = "txtMCBPath"
        Me.txtMCBPath.Size = New System.Drawing.Size(256, 20)
        Me.txtMCBPath.TabIndex = 169
        '
        'btnXML
        '
        Me.btnXML.BackColor = System.Drawing.Color.Transparent
        Me.btnXML.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnXML.Location = New System.Drawing.Point(430, 99)
        Me.btnXML.Name = "btnXML"
        Me.btnXML.Size = New System.Drawing.Size(30, 30)
        Me.btnXML.TabIndex = 173
        Me.btnXML.Text = "..."
        Me.btnXML.UseVisualStyleBackColor = False
        '
        'txtXMLPath
        '
        Me.txtXMLPath.Location = New System.Drawing.Point(168, 105)
        Me.txtXMLPath.Name = "txtXMLPath"
        Me.txtXMLPath.Size = New System.Drawing.Size(256, 20)
        Me.txtXMLPath.TabIndex = 172
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 30)
        Me.Label4.TabIndex = 171
        Me.Label4.Text = "Xml Parameter File Path"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXMLVer
        '
        Me.txtXMLVer.Location = New System.Drawing.Point(168, 212)
        Me.txtXMLVer.Name = "txtXMLVer"
        Me.txtXMLVer.Size = New System.Drawing.Size(79, 20)
        Me.txtXMLVer.TabIndex = 181
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(12, 206)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 30)
        Me.Label5.TabIndex = 180
        Me.Label5.Text = "Xml Parameter Version"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMCBVer
        '
        Me.txtMCBVer.Location = New System.Drawing.Point(168, 182)
        Me.txtMCBVer.Name = "txtMCBVer"
        Me.txtMCBVer.Size = New System.Drawing.Size(79, 20)
        Me.txtMCBVer.TabIndex = 179
        '
        'txtMBVer
        '
        Me.txtMBVer.Location = New System.Drawing.Point(168, 152)
        Me.txtMBVer.Name = "txtMBVer"
        Me.txtMBVer.Size = New System.Drawing.Size(79, 20)
        Me.txtMBVer.TabIndex = 177
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(12, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 30)
        Me.Label6.TabIndex = 176
        Me.Label6.Text = "Motion Control board FW  version"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(12, 146)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 30)
        Me.Label8.TabIndex = 174
        Me.Label8.Text = "Main Board FW version"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUpdateName
        '
        Me.txtUpdateName.Location = New System.Drawing.Point(168, 294)
        Me.txtUpdateName.Name = "txtUpdateName"
        Me.txtUpdateName.Size = New System.Drawing.Size(79, 20)
        Me.txtUpdateName.TabIndex = 183
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(12, 288)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 30)
        Me.Label7.TabIndex = 182
        Me.Label7.Text = "Update Name"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnMake
        '
        Me.btnMake.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMake.Location = New System.Drawing.Point(274, 152)
        Me.btnMake.Name = "btnMake"
        Me.btnMake.Size = New System.Drawing.Size(185, 131)
        Me.btnMake.TabIndex = 184
        Me.btnMake.Text = "MAKE"
        Me.btnMake.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(12, 236)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 30)
        Me.Label9.TabIndex = 182
        Me.Label9.Text = "Update Type"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudUpdateType
        '
        Me.nudUpdateType.Location = New System.Drawing.Point(168, 243)
        Me.nudUpdateType.Name = "nudUpdateType"
        Me.nudUpdateType.Size = New System.Drawing.Size(79, 20)
        Me.nudUpdateType.TabIndex = 185
        '
        'frmUpdateGenerate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 327)
        Me.Controls.Add(Me.nudUpdateType)
        Me.Controls.Add(Me.btnMake)
        Me.Controls.Add(Me.txtUpdateName)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtXMLVer)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMCBVer)
        Me.Controls.Add(Me.txtMBVer)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnXML)
        Me.Controls.Add(Me.txtXMLPath)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnFWmcb)
        Me.Controls.Add(Me.txtMCBPath)
        Me.Controls.Add(Me.btnFW75)
        Me.Controls.Add(Me.txtFPGA75Path)
        Me.Controls.Add(Me.btnFW100)
        Me.Controls.Add(Me.txtFPGA100Path)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmUpdateGenerate"
        Me.Text = "UpdateGenerate"
        CType(Me.nudUpdateType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txtFPGA100Path As TextBox
    Friend WithEvents btnFW100 As Button
    Friend WithEvents btnFW75 As Button
    Friend WithEvents txtFPGA75Path As TextBox
    Friend WithEvents btnFWmcb As Button
    Friend WithEvents txtMCBPath As TextBox
    Friend WithEvents btnXML As Button
    Friend WithEvents txtXMLPath As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtXMLVer As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtMCBVer As TextBox
    Friend WithEvents txtMBVer As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents txtUpdateName As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents btnMake As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Label9 As Label
    Friend WithEvents nudUpdateType As NumericUpDown
End Class
