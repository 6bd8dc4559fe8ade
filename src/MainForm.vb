' Lets the user drag a borderless, skinned window from anywhere on it and scroll the font viewer
' with the wheel or keys. Mouse down records the press point, mouse move shifts the form by the
' pointer's offset from it, and mouse up ends the drag. When background painting is on, mouse up
' also hides the form, captures the screen under it, and repaints. OnPaint then draws that capture
' and then the skin image over it. F12 reloads and reapplies the current skin.
Imports System.Windows.Forms
Imports System.Drawing

Public Class MainForm

    Inherits Form

    ''' <summary>
    ''' True only between mouse down and mouse up; OnMouseMove moves the form only while it is set.
    ''' </summary>
    Dim l_boo_MouseDown As Boolean

    ''' <summary>
    ''' Client coordinates of the press point. With a press at (10,10) and the pointer at (15,8),
    ''' the form moves 5 right and 2 up, which keeps the pointer over the same spot on the form.
    ''' </summary>
    Dim l_int_MouseDownX, l_int_MouseDownY As Integer


#Region " Windows Form Designer generated code "

    Public Sub New()

        MyBase.New()

        ' These styles make the form do all its own painting in OnPaint, double buffered, so the
        ' images do not flicker while the form is dragged.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region


    Private Sub MainFormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    Private Sub MainFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Top = g_Prefs.StartupPositionY
        Me.Left = g_Prefs.StartupPositionX

    End Sub

#Region " Moving Form "
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)

        ' Any exception while drawing is swallowed, so the rest of that paint is skipped.
        Try

            'Draw the backgroundimage, if necessary (windows paint doesnt work, so we will draw the whole background in the form.paint event.)
            If g_Prefs.BackGroundPaint Then
                ' The captured background is drawn first so that the skin image drawn next covers
                ' it.
                pe.Graphics.DrawImageUnscaled(g_Grabber.oBackground, 0, 0)
            End If

            'Draw the skin
            pe.Graphics.DrawImageUnscaled(g_Skin.BackGroundImage, 0, 0)

        Catch

        End Try

    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        l_boo_MouseDown = True
        l_int_MouseDownX = e.X
        l_int_MouseDownY = e.Y

    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

        l_boo_MouseDown = False
        l_int_MouseDownX = 0
        l_int_MouseDownY = 0

        'If the backgroundpicture must be painted, save the backgound
        If g_Prefs.BackGroundPaint Then
            ' Making the form invisible and pumping messages lets the windows behind it repaint,
            ' so the capture holds what lies under the form and not the form itself.
            Me.Opacity = 0
            Me.Update() 'makes sure the regions is really cleared
            Application.DoEvents()
            Dim rect As System.Drawing.Rectangle
            rect.X = g_MainForm.Left
            rect.Y = g_MainForm.Top
            rect.Width = g_MainForm.Width
            rect.Height = g_MainForm.Height
            g_Grabber.CaptureScreen(rect)
            ' Invalidate triggers OnPaint, which draws the new capture.
            Me.Opacity = 100
            Me.Invalidate()
        End If

    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        If l_boo_MouseDown = True Then
            Me.FindForm.Left = Me.FindForm.Left + (e.X - l_int_MouseDownX)
            Me.FindForm.Top = Me.FindForm.Top + (e.Y - l_int_MouseDownY)

        End If

    End Sub

#End Region


#Region " Scroll with the mousewheel "

    ''' <summary>
    ''' Each wheel event scrolls one slow step in its direction, whatever the size of Delta; a zero
    ''' Delta does nothing.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)

        'All at once will be too fast
        If e.Delta < 0 Then
            g_obj_FontViewerControl.ScrollDownSlow()
        End If
        If e.Delta > 0 Then
            g_obj_FontViewerControl.ScrollUpSlow()
        End If

    End Sub

    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode

            Case Keys.PageDown, Keys.Down
                g_obj_FontViewerControl.ScrollDownSlow()

            Case Keys.PageUp, Keys.Up
                g_obj_FontViewerControl.ScrollUpSlow()

        End Select

        ' Reloading from the preferences path lets an edited skin show without a restart.
        If e.KeyCode = Keys.F12 Then
            g_Skin.LoadSkin(g_Prefs.CurrentSkin)
            StartupModule.ApplySkin()
        End If

    End Sub

#End Region


End Class
