Partial Class PreferencesForm
    Inherits System.Windows.Forms.Form

    Private label1 As System.Windows.Forms.Label
    Private chk_Paint As System.Windows.Forms.CheckBox

    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PreferencesForm))
        Me.chk_Paint = New System.Windows.Forms.CheckBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chk_Paint
        '
        Me.chk_Paint.Location = New System.Drawing.Point(32, 208)
        Me.chk_Paint.Name = "chk_Paint"
        Me.chk_Paint.Size = New System.Drawing.Size(208, 24)
        Me.chk_Paint.TabIndex = 0
        Me.chk_Paint.Text = "Allow BackGround Capturing?"
        '
        'label1
        '
        Me.label1.ForeColor = System.Drawing.Color.SlateGray
        Me.label1.Location = New System.Drawing.Point(48, 232)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(528, 40)
        Me.label1.TabIndex = 1
        Me.label1.Text = "This is an advanced option that will let some skins show soft shadows and soft cu" & _
            "rves around their outer edges - however, it can produce a flicker and consumes m" & _
            "ore memory.  Use with caution."
        '
        'PreferencesForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(600, 500)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.chk_Paint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "PreferencesForm"
        Me.Text = "fObserver : Preferences"
        AddHandler Load, New System.EventHandler(AddressOf Me.PreferencesFormLoad)
        AddHandler VisibleChanged, New System.EventHandler(AddressOf Me.PreferencesFormVisibleChanged)
        AddHandler MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf Me.PreferencesFormMouseDown)
        AddHandler MouseUp, New System.Windows.Forms.MouseEventHandler(AddressOf Me.PreferencesFormMouseUp)
        AddHandler MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf Me.PreferencesFormMouseMove)
        Me.ResumeLayout(False)

    End Sub

End Class
