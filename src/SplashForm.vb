' Shows a splash window with four image buttons that appear only after a delay. Load creates the
' buttons, lays them out along the bottom edge and hides them. A one-shot 10-second timer then
' reveals them. Try hides the splash and shows the main form, Personalise opens a new
' PersonaliseForm, and Buy and EULA call shared helpers. Paint delegates to
' StartupModule.DrawBlackRectangle.
Imports System.Windows.Forms

Public Class SplashForm

    Inherits Form

#Region " Windows Form Designer generated code "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub SplashFormPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        StartupModule.DrawBlackRectangle(Me)

    End Sub

    ''' <summary>
    ''' Try must be placed before Buy, and Buy before EULA, because each Left is computed from the
    ''' previous button. With a width of 400 and buttons 80 wide, Try sits at 315, Buy at 230 and
    ''' EULA at 145.
    ''' </summary>
    Private Sub SplashFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Try button
        l_gbc_Try = New GraphicButtonControl()
        l_gbc_Try.Mode = g_enum_ButtonMode.Normal
        l_gbc_Try.ImageNormal = Image.FromFile(Application.StartupPath & "/resources/buttonnormal.png")
        l_gbc_Try.ImageOver = Image.FromFile(Application.StartupPath & "/resources/buttonover.png")
        l_gbc_Try.ImageOverlay = Image.FromFile(Application.StartupPath & "/resources/overlay_try.png")
        l_gbc_Try.Top = Me.Height - l_gbc_Try.Height - 5
        l_gbc_Try.Left = Me.Width - l_gbc_Try.Width - 5
        l_gbc_Try.ToolTip = ""
        Me.Controls.Add(l_gbc_Try)
        l_gbc_Try.BringToFront()

        'Buy button
        l_gbc_Buy = New GraphicButtonControl()
        l_gbc_Buy.Mode = g_enum_ButtonMode.Normal
        l_gbc_Buy.ImageNormal = Image.FromFile(Application.StartupPath & "/resources/buttonnormal.png")
        l_gbc_Buy.ImageOver = Image.FromFile(Application.StartupPath & "/resources/buttonover.png")
        l_gbc_Buy.ImageOverlay = Image.FromFile(Application.StartupPath & "/resources/overlay_buy.png")
        l_gbc_Buy.Top = Me.Height - l_gbc_Buy.Height - 5
        l_gbc_Buy.Left = l_gbc_Try.Left - l_gbc_Buy.Width - 5
        l_gbc_Buy.ToolTip = ""
        Me.Controls.Add(l_gbc_Buy)
        l_gbc_Buy.BringToFront()

        'EULA button
        l_gbc_EULA = New GraphicButtonControl()
        l_gbc_EULA.Mode = g_enum_ButtonMode.Normal
        l_gbc_EULA.ImageNormal = Image.FromFile(Application.StartupPath & "/resources/buttonnormal.png")
        l_gbc_EULA.ImageOver = Image.FromFile(Application.StartupPath & "/resources/buttonover.png")
        l_gbc_EULA.ImageOverlay = Image.FromFile(Application.StartupPath & "/resources/overlay_eula.png")
        l_gbc_EULA.Top = Me.Height - l_gbc_EULA.Height - 5
        l_gbc_EULA.Left = l_gbc_Buy.Left - l_gbc_EULA.Width - 5
        l_gbc_EULA.ToolTip = ""
        Me.Controls.Add(l_gbc_EULA)
        l_gbc_EULA.BringToFront()

        'Personalise
        l_gbc_Pers = New GraphicButtonControl()
        l_gbc_Pers.Mode = g_enum_ButtonMode.Normal
        l_gbc_Pers.ImageNormal = Image.FromFile(Application.StartupPath & "/resources/bigbuttonnormal.png")
        l_gbc_Pers.ImageOver = Image.FromFile(Application.StartupPath & "/resources/bigbuttonover.png")
        l_gbc_Pers.ImageOverlay = Image.FromFile(Application.StartupPath & "/resources/overlay_personalise.png")
        l_gbc_Pers.Top = Me.Height - l_gbc_Pers.Height - 5
        ' Personalise is pinned at the left edge and uses the larger button images.
        l_gbc_Pers.Left = 5
        l_gbc_Pers.ToolTip = ""
        Me.Controls.Add(l_gbc_Pers)
        l_gbc_Pers.BringToFront()

        ' The buttons stay hidden until the timer's first tick.
        l_gbc_Pers.Visible = False
        l_gbc_Buy.Visible = False
        l_gbc_Try.Visible = False
        l_gbc_EULA.Visible = False

        'Set the timer
        l_obj_Timer.Interval = 10000
        l_obj_Timer.Start()

    End Sub

    ''' <summary>
    ''' WithEvents is needed for the Handles clauses on the click and tick handlers below.
    ''' </summary>
    Private WithEvents l_gbc_EULA As GraphicButtonControl
    ''' <summary>
    ''' Resolves to the Windows Forms timer, which ticks on the UI thread, so Tick can change
    ''' control visibility directly.
    ''' </summary>
    Private WithEvents l_obj_Timer As New Timer
    Private WithEvents l_gbc_Pers As GraphicButtonControl
    Private WithEvents l_gbc_Buy As GraphicButtonControl
    Private WithEvents l_gbc_Try As GraphicButtonControl

    Private Sub l_obj_Timer_Tick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles l_obj_Timer.Tick

        l_gbc_Pers.Visible = True
        l_gbc_Buy.Visible = True
        l_gbc_Try.Visible = True
        l_gbc_EULA.Visible = True

        ' Stopping after the first tick makes the reveal happen only once.
        l_obj_Timer.Enabled = False

    End Sub

    Public Sub EULAButtonClicked() Handles l_gbc_EULA.GraphicButtonControlClicked

        ShowEula()

    End Sub

    Public Sub PersButtonClicked() Handles l_gbc_Pers.GraphicButtonControlClicked

        ' A new form is created on each click, so several can be open at once.
        Dim l_for_Form As New PersonaliseForm
        l_for_Form.Show()

    End Sub

    Public Sub BuyButtonClicked() Handles l_gbc_Buy.GraphicButtonControlClicked

        ShowWebsite()

    End Sub

    Public Sub TryButtonClicked() Handles l_gbc_Try.GraphicButtonControlClicked

        ' The splash is hidden, not closed, so it stays alive behind the main form.
        Me.Hide()
        g_MainForm.Show()

    End Sub

End Class
