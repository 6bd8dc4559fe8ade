Partial Class FontViewerControl

    Private Sub InitializeComponent()
        '
        'FontViewerControl
        '
        Me.Name = "FontViewerControl"

    End Sub

End Class
