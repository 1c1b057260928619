<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtErrorDescription = New System.Windows.Forms.Label()
        Me.txtPrinterError = New System.Windows.Forms.TextBox()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.listError = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.txtLastError = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtErrorDescription
        '
        Me.txtErrorDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtErrorDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErrorDescription.Location = New System.Drawing.Point(164, 108)
        Me.txtErrorDescription.Name = "txtErrorDescription"
        Me.txtErrorDescription.Size = New System.Drawing.Size(288, 294)
        Me.txtErrorDescription.TabIndex = 1063
        Me.txtErrorDescription.Visible = True
        '
        'txtPrinterError
        '
        Me.txtPrinterError.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrinterError.Location = New System.Drawing.Point(179, 60)
        Me.txtPrinterError.Name = "txtPrinterError"
        Me.txtPrinterError.Size = New System.Drawing.Size(273, 21)
        Me.txtPrinterError.TabIndex = 1053
        '
        'Label94
        '
        Me.Label94.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label94.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label94.Location = New System.Drawing.Point(164, 86)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(288, 20)
        Me.Label94.TabIndex = 1051
        Me.Label94.Text = "Error description"
        Me.Label94.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label94.Visible = False
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label49.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label49.Location = New System.Drawing.Point(164, 34)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(288, 20)
        Me.Label49.TabIndex = 1052
        Me.Label49.Text = "Error code"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label78
        '
        Me.Label78.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label78.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label78.Location = New System.Drawing.Point(12, 34)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(148, 20)
        Me.Label78.TabIndex = 1050
        Me.Label78.Text = "Last Error"
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'listError
        '
        Me.listError.FormattingEnabled = True
        Me.listError.Location = New System.Drawing.Point(12, 86)
        Me.listError.Name = "listError"
        Me.listError.ScrollAlwaysVisible = True
        Me.listError.Size = New System.Drawing.Size(148, 316)
        Me.listError.TabIndex = 1049
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(164, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 21)
        Me.Label1.TabIndex = 1064
        Me.Label1.Text = "S"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnRead
        '
        Me.btnRead.Location = New System.Drawing.Point(12, 8)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(148, 23)
        Me.btnRead.TabIndex = 1065
        Me.btnRead.Text = "Read last MiniFB error"
        Me.btnRead.UseVisualStyleBackColor = True
        Me.btnRead.Visible = True
        '
        'txtLastError
        '
        Me.txtLastError.Location = New System.Drawing.Point(12, 60)
        Me.txtLastError.Name = "txtLastError"
        Me.txtLastError.ReadOnly = True
        Me.txtLastError.Size = New System.Drawing.Size(148, 20)
        Me.txtLastError.TabIndex = 1066
        '
        'ErrorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 431)
        Me.Controls.Add(Me.txtLastError)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtErrorDescription)
        Me.Controls.Add(Me.txtPrinterError)
        Me.Controls.Add(Me.Label94)
        Me.Controls.Add(Me.Label49)
        Me.Controls.Add(Me.Label78)
        Me.Controls.Add(Me.listError)
        Me.Name = "ErrorForm"
        Me.Text = "MiniFB Error Decoder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtErrorDescription As Label
    Friend WithEvents txtPrinterError As TextBox
    Friend WithEvents Label94 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents Label78 As Label
    Friend WithEvents listError As ListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnRead As Button
    Friend WithEvents txtLastError As TextBox
End Class
