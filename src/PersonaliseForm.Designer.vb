Partial Class PersonaliseForm
	Inherits System.Windows.Forms.Form
	
	'Windows Form Designer generated code
	
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PersonaliseForm))
        Me.tb_License = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'tb_License
        '
        Me.tb_License.Location = New System.Drawing.Point(48, 64)
        Me.tb_License.Name = "tb_License"
        Me.tb_License.Size = New System.Drawing.Size(264, 20)
        Me.tb_License.TabIndex = 0
        Me.tb_License.Text = ""
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.Color.Transparent
        Me.label1.Location = New System.Drawing.Point(48, 40)
        Me.label1.Name = "label1"
        Me.label1.TabIndex = 1
        Me.label1.Text = "License Number:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PersonaliseForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(600, 186)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.tb_License)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "PersonaliseForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Personalise"
        AddHandler Load, AddressOf Me.PersonaliseFormLoad
        Me.ResumeLayout(False)

    End Sub

    Private label1 As System.Windows.Forms.Label
    Private tb_License As System.Windows.Forms.TextBox
End Class
