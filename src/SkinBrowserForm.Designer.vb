Partial Class SkinBrowserForm
    Inherits System.Windows.Forms.Form

    Private label1 As System.Windows.Forms.Label
    Public cmb_AvailableSkins As System.Windows.Forms.ComboBox

    Private Sub InitializeComponent()
        Me.cmb_AvailableSkins = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmb_AvailableSkins
        '
        Me.cmb_AvailableSkins.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_AvailableSkins.Location = New System.Drawing.Point(48, 64)
        Me.cmb_AvailableSkins.Name = "cmb_AvailableSkins"
        Me.cmb_AvailableSkins.Size = New System.Drawing.Size(264, 21)
        Me.cmb_AvailableSkins.TabIndex = 0
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(48, 40)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(264, 23)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Available Skins:"
        '
        'SkinBrowserForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(600, 186)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.cmb_AvailableSkins)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SkinBrowserForm"
        Me.Text = "fObserver : Skin Browser"
        AddHandler Load, New System.EventHandler(AddressOf Me.SkinBrowserFormLoad)
        AddHandler MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf Me.SkinBrowserFormMouseDown)
        AddHandler MouseUp, New System.Windows.Forms.MouseEventHandler(AddressOf Me.SkinBrowserFormMouseUp)
        AddHandler MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf Me.SkinBrowserFormMouseMove)
        Me.ResumeLayout(False)

    End Sub

End Class
