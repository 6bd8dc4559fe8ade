' Shows debug text appended to a text box, paints its own header, footer and border, and can be
' dragged by pressing anywhere on its surface. The close button is created in the Load handler,
' and because its field is WithEvents, assigning it there connects CloseButtonClicked to its click
' event.
Option Strict On

Public Class DebugForm

    ' Buttons
    Private WithEvents l_gbc_Close As GraphicButtonControl

#Region " Move Form Variables "

    ' Move Form Variables
    Private l_int_MouseDownX As Integer
    Private l_int_MouseDownY As Integer
    Private l_boo_MouseDown As Boolean

#End Region

#Region " Button Clicked Procedures "

    Public Sub CloseButtonClicked() Handles l_gbc_Close.GraphicButtonControlClicked

        Me.Close()

    End Sub

#End Region

#Region " Images "

    ''' <summary>
    ''' Field initializers run when the form is constructed, so both images are read from the
    ''' resources folder under the startup path then; a missing file makes construction fail.
    ''' </summary>
    Private l_img_Header As Image = Image.FromFile(Application.StartupPath & "/resources/debugheader.png")
    Private l_img_Footer As Image = Image.FromFile(Application.StartupPath & "/resources/footer.png")

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Output Debug Information "

    Public Sub OutputDebugInformation(ByVal l_str_Text As String)

        tb_DebugText.AppendText(l_str_Text & Environment.NewLine)

    End Sub

    Private Sub DebugFormPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' Draw the header and footer
        e.Graphics.DrawImage(l_img_Header, 0, 0)
        ' The footer is anchored to the bottom: with a 300 pixel form and a 40 pixel footer it is
        ' drawn at y = 260.
        e.Graphics.DrawImage(l_img_Footer, 0, Me.Height - l_img_Footer.Height)

        ' Draw Form Borders
        StartupModule.DrawBlackRectangle(Me)

    End Sub

    Private Sub DebugFormMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Mouse down
        l_boo_MouseDown = True
        l_int_MouseDownX = e.X
        l_int_MouseDownY = e.Y

    End Sub

    Private Sub DebugFormMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' Mouse up
        l_boo_MouseDown = False
        l_int_MouseDownX = 0
        l_int_MouseDownY = 0

    End Sub

    Private Sub DebugFormMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If l_boo_MouseDown Then
            ' Mouse coordinates are client-relative, so shifting the form by the pointer's offset
            ' from the press point puts the pointer back on that point: pressed at (10, 10) and
            ' moved to (15, 12), the form moves 5 right and 2 down.
            Me.FindForm.Left += (e.X - l_int_MouseDownX)
            Me.FindForm.Top += (e.Y - l_int_MouseDownY)
        End If

    End Sub

#End Region

#Region " Form Load "

    Private Sub DebugFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Setup close button
        l_gbc_Close = New GraphicButtonControl
        l_gbc_Close.ImageNormal = Image.FromFile(Application.StartupPath & "/resources/b_close_n.png")
        l_gbc_Close.ImageOver = Image.FromFile(Application.StartupPath & "/resources/b_close_o.png")
        ' Places the button 5 pixels in from the form's bottom-right corner.
        l_gbc_Close.Top = Me.Height - l_gbc_Close.Height - 5
        l_gbc_Close.Left = Me.Width - l_gbc_Close.Width - 5
        l_gbc_Close.ToolTip = "Close the debug information window"
        l_gbc_Close.Action = g_enum_Actions.RaiseInternalEvent
        Me.Controls.Add(l_gbc_Close)
        ' Keeps the button above the controls InitializeComponent created.
        l_gbc_Close.BringToFront()

    End Sub

#End Region

End Class
