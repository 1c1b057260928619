<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class j3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picJ3 = New System.Windows.Forms.PictureBox()
        CType(Me.picJ3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picJ3
        '
        Me.picJ3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picJ3.Image = Global.Jack_Cube.My.Resources.Resources.j3d
        Me.picJ3.Name = "picJ3"
        Me.picJ3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picJ3.TabStop = False
        '
        'j3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 300)
        Me.Controls.Add(Me.picJ3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "j3"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "j3"
        CType(Me.picJ3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picJ3 As System.Windows.Forms.PictureBox
End Class
