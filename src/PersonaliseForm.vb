' Shows a license entry form with one graphic OK button, which checks the typed number with
' SecurityClass. A valid number is stored in g_Prefs, the splash form is hidden and the main form
' is shown. Whether or not the number is valid, this form then closes.
Option Explicit On
Option Strict On
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class PersonaliseForm

    Private WithEvents l_gbc_Ok As GraphicButtonControl


    Public Sub OkButtonClicked() Handles l_gbc_Ok.GraphicButtonControlClicked


        Dim l_obj_Security As New SecurityClass

        If l_obj_Security.ValidateLicenseNumber(tb_License.Text) Then

            g_Prefs.LicenseNumber = tb_License.Text

            MessageBox.Show("Thank you for purchasing fObserver.", "fObserver", MessageBoxButtons.OK, MessageBoxIcon.Information)
            g_SplashForm.Hide()
            g_MainForm.Show()
            Me.Close()

        Else
            MessageBox.Show("INVALID LICENSE NUMBER", "fObserver", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()

        End If


    End Sub


    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub


    Private Sub PersonaliseFormLoad(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Assigning the new button to the WithEvents field attaches OkButtonClicked through its
        ' Handles clause. Image.FromFile throws if any of the three images is missing from the
        ' resources folder.
        l_gbc_Ok = New GraphicButtonControl
        l_gbc_Ok.Mode = g_enum_ButtonMode.Normal
        l_gbc_Ok.ImageNormal = Image.FromFile(Application.StartupPath & "/resources/buttonnormal.png")
        l_gbc_Ok.ImageOver = Image.FromFile(Application.StartupPath & "/resources/buttonover.png")
        l_gbc_Ok.ImageOverlay = Image.FromFile(Application.StartupPath & "/resources/overlay_ok.png")
        ' Places the button 5 pixels in from the bottom-right corner, measured against the form's
        ' outer Height and Width.
        l_gbc_Ok.Top = Me.Height - l_gbc_Ok.Height - 5
        l_gbc_Ok.Left = Me.Width - l_gbc_Ok.Width - 5
        l_gbc_Ok.ToolTip = ""
        l_gbc_Ok.Action = g_enum_Actions.RaiseInternalEvent
        Me.Controls.Add(l_gbc_Ok)
        l_gbc_Ok.BringToFront()


    End Sub

End Class
