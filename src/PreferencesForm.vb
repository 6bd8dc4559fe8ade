' Preferences dialog that edits the background-paint flag in the shared g_Prefs object. Load
' builds Close and Apply graphic buttons pinned to the bottom-right corner. Each visibility change
' reloads the checkbox from g_Prefs, so unapplied edits are dropped. Apply writes the checkbox
' back and hides the form, while Close only hides it. The mouse handlers share the press position
' to drag the form.
Imports System.Drawing.Drawing2D

''' <summary>
''' Borderless form (set in the designer), so moving it is done by the mouse handlers below. The
''' designer wires Load, VisibleChanged and the mouse events.
''' </summary>
Public Class PreferencesForm

#Region "Variables and private enums..."

    ''' <summary>
    ''' WithEvents lets the Handles clauses attach once Load assigns these buttons.
    ''' </summary>
    Private WithEvents l_gbc_Close As GraphicButtonControl
    Private WithEvents l_gbc_Apply As GraphicButtonControl

    ''' <summary>
    ''' Press point in client coordinates, kept so each move can compute the drag delta.
    ''' </summary>
    Private l_int_MouseDownX As Integer
    Private l_int_MouseDownY As Integer
    Private l_boo_MouseDown As Boolean


#End Region

    Public Sub CloseButtonClicked() Handles l_gbc_Close.GraphicButtonControlClicked
        Me.Hide()
    End Sub

    Public Sub ApplyButtonClicked() Handles l_gbc_Apply.GraphicButtonControlClicked

        ' Only switching painting on asks the main form to repaint; switching it off requests no
        ' redraw here.
        If chk_Paint.CheckState = CheckState.Checked Then
            g_Prefs.BackGroundPaint = True
            g_MainForm.Invalidate()
        Else
            g_Prefs.BackGroundPaint = False
        End If

        ' Hide keeps this instance and its buttons alive for the next time it is shown.
        Me.Hide()
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub PreferencesFormLoad(ByVal sender As Object, ByVal e As System.EventArgs)

        l_gbc_Close = New GraphicButtonControl
        l_gbc_Close.Mode = g_enum_ButtonMode.Normal
        l_gbc_Close.ImageNormal = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/buttonnormal.png")
        l_gbc_Close.ImageOver = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/buttonover.png")
        l_gbc_Close.ImageOverlay = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/overlay_close.png")
        ' With a form height of 300 and a button height of 30, Top becomes 265, leaving a 5 pixel
        ' margin.
        l_gbc_Close.Top = Me.Height - l_gbc_Close.Height - 5
        l_gbc_Close.Left = Me.Width - l_gbc_Close.Width - 5
        l_gbc_Close.ToolTip = "Close the skin browser window without changing the current skin"
        l_gbc_Close.Action = g_enum_Actions.RaiseInternalEvent
        Me.Controls.Add(l_gbc_Close)
        l_gbc_Close.BringToFront()

        l_gbc_Apply = New GraphicButtonControl
        l_gbc_Apply.Mode = g_enum_ButtonMode.Normal
        l_gbc_Apply.ImageNormal = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/buttonnormal.png")
        l_gbc_Apply.ImageOver = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/buttonover.png")
        l_gbc_Apply.ImageOverlay = System.Drawing.Image.FromFile(Application.StartupPath & "/resources/overlay_apply.png")
        l_gbc_Apply.Top = Me.Height - l_gbc_Apply.Height - 5
        ' Depends on Close being placed first: Close.Left 265 with width 30 gives 230, 5 pixels to
        ' its left.
        l_gbc_Apply.Left = l_gbc_Close.Left - l_gbc_Apply.Width - 5
        l_gbc_Apply.ToolTip = "Load and apply the currently selected skin"
        l_gbc_Apply.Action = g_enum_Actions.RaiseInternalEvent
        Me.Controls.Add(l_gbc_Apply)
        l_gbc_Apply.BringToFront()
    End Sub

    Private Sub PreferencesFormVisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Fires on both show and hide, so the checkbox always starts from the stored value.
        If g_Prefs.BackGroundPaint Then
            chk_Paint.CheckState = CheckState.Checked
        Else
            chk_Paint.CheckState = CheckState.Unchecked
        End If

    End Sub

    Private Sub PreferencesFormMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        l_boo_MouseDown = True
        l_int_MouseDownX = e.X
        l_int_MouseDownY = e.Y
    End Sub

    Private Sub PreferencesFormMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Clearing the flag makes later move events do nothing.
        l_boo_MouseDown = False
        l_int_MouseDownX = 0
        l_int_MouseDownY = 0
    End Sub

    Private Sub PreferencesFormMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If l_boo_MouseDown Then
            ' e.X is relative to the form, so after the form shifts the cursor is back at the
            ' press offset; press at 10, move to 14, and the form shifts 4 right.
            Me.FindForm.Left = Me.FindForm.Left + (e.X - l_int_MouseDownX)
            Me.FindForm.Top = Me.FindForm.Top + (e.Y - l_int_MouseDownY)
        End If
    End Sub

End Class
