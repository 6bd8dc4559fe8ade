Partial Class DebugForm
    Inherits System.Windows.Forms.Form

    ' Text
    Private tb_DebugText As TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.tb_DebugText = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'tb_DebugText
        '
        Me.tb_DebugText.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.tb_DebugText.Location = New System.Drawing.Point(8, 72)
        Me.tb_DebugText.Multiline = True
        Me.tb_DebugText.Name = "tb_DebugText"
        Me.tb_DebugText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tb_DebugText.Size = New System.Drawing.Size(376, 248)
        Me.tb_DebugText.TabIndex = 1
        Me.tb_DebugText.Text = ""
        '
        'DebugForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(394, 395)
        Me.Controls.Add(Me.tb_DebugText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "DebugForm"
        Me.Text = "fObserver : Debug Information"
        Me.ResumeLayout(False)

    End Sub

End Class
