''' <summary>
''' Borderless form (set in the designer) that lists the folders under Skins and applies the one
''' chosen. StartupModule.PopulateAvailableSkinList fills cmb_AvailableSkins.
''' </summary>
Public Class SkinBrowserForm

    ''' <summary>
    ''' WithEvents makes the Handles clauses below attach when these fields are assigned in the Load
    ''' handler; before that the handlers are not wired.
    ''' </summary>
    Private WithEvents l_gbc_Close As GraphicButtonControl
    Private WithEvents l_gbc_Apply As GraphicButtonControl

    ''' <summary>
    ''' Where the mouse went down inside the form, kept so a drag can move the form by how far the
    ''' mouse has moved from that point.
    ''' </summary>
    Private l_int_MouseDownX As Integer
    Private l_int_MouseDownY As Integer
    Private l_boo_MouseDown As Boolean

    ''' <summary>
    ''' Hides rather than closes, so the same instance is shown again.
    ''' </summary>
    Public Sub CloseButtonClicked() Handles l_gbc_Close.GraphicButtonControlClicked
        Me.Hide()
    End Sub

    Public Sub ApplyButtonClicked() Handles l_gbc_Apply.GraphicButtonControlClicked

        ' ApplySkin records the loaded skin in g_Prefs.CurrentSkin.
        StartupModule.LoadSkin(cmb_AvailableSkins.Text)
        StartupModule.ApplySkin()
        ' Repaints the main window so it shows the new skin's images straight away.
        g_MainForm.Invalidate()

        Me.Hide()
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Selects the current skin in the list, then builds both buttons in code, placing them from
    ''' the form's size as it is at load.
    ''' </summary>
    Private Sub SkinBrowserFormLoad(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The list opens on the current skin, so Apply always has a skin to load.
        cmb_AvailableSkins.Text = g_Prefs.CurrentSkin

        l_gbc_Close = New GraphicButtonControl
        l_gbc_Close.Mode = g_enum_ButtonMode.Normal
        l_gbc_Close.ImageNormal = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/buttonnormal.png")
        l_gbc_Close.ImageOver = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/buttonover.png")
        l_gbc_Close.ImageOverlay = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/overlay_close.png")
        ' The button's Height and Width are already set here because the ImageNormal setter sized
        ' it. For example, a 300 by 200 form with a 60 by 20 button puts Close at Left 235, Top
        ' 175, leaving a 5-pixel margin from the bottom-right corner.
        l_gbc_Close.Top = Me.Height - l_gbc_Close.Height - 5
        l_gbc_Close.Left = Me.Width - l_gbc_Close.Width - 5
        l_gbc_Close.ToolTip = "Close the skin browser window without changing the current skin"
        l_gbc_Close.Action = g_enum_Actions.RaiseInternalEvent
        Me.Controls.Add(l_gbc_Close)
        ' Brings the button in front of the designer's controls so it is not hidden behind them.
        l_gbc_Close.BringToFront()

        l_gbc_Apply = New GraphicButtonControl
        l_gbc_Apply.Mode = g_enum_ButtonMode.Normal
        l_gbc_Apply.ImageNormal = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/buttonnormal.png")
        l_gbc_Apply.ImageOver = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/buttonover.png")
        l_gbc_Apply.ImageOverlay = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/overlay_apply.png")
        l_gbc_Apply.Top = Me.Height - l_gbc_Apply.Height - 5
        ' Apply sits 5 pixels left of Close, so Close's Left must be set first. With Close at 235
        ' and a 60-wide Apply, Apply's Left is 170.
        l_gbc_Apply.Left = l_gbc_Close.Left - l_gbc_Apply.Width - 5
        l_gbc_Apply.ToolTip = "Load and apply the currently selected skin"
        l_gbc_Apply.Action = g_enum_Actions.RaiseInternalEvent
        Me.Controls.Add(l_gbc_Apply)
        l_gbc_Apply.BringToFront()
    End Sub

    Private Sub SkinBrowserFormMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        l_boo_MouseDown = True
        l_int_MouseDownX = e.X
        l_int_MouseDownY = e.Y
    End Sub

    Private Sub SkinBrowserFormMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        l_boo_MouseDown = False
        ' Cleared so a move without a press does nothing.
        l_int_MouseDownX = 0
        l_int_MouseDownY = 0
    End Sub

    Private Sub SkinBrowserFormMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If l_boo_MouseDown Then
            ' Each move shifts the form by the mouse's offset from the press point. Because the
            ' form moves with the mouse, the press point stays under the cursor. A press at (10,
            ' 10) and a move reported at (15, 13) move the form 5 right and 3 down.
            Me.FindForm.Left = Me.FindForm.Left + (e.X - l_int_MouseDownX)
            Me.FindForm.Top = Me.FindForm.Top + (e.Y - l_int_MouseDownY)
        End If
    End Sub

End Class
