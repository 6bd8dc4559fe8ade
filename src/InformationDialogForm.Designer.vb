Partial Public Class InformationDialogForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public lbl_Information As System.Windows.Forms.Label

    Private Sub InitializeComponent()
        Me.lbl_Information = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lbl_Information
        '
        Me.lbl_Information.Location = New System.Drawing.Point(160, 128)
        Me.lbl_Information.Name = "lbl_Information"
        Me.lbl_Information.TabIndex = 0
        Me.lbl_Information.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'InformationDialogForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.lbl_Information)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "InformationDialogForm"
        Me.Text = "fObserver Dialog"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
