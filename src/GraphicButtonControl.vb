Imports System.Drawing.Imaging

''' <summary>
''' Image button of the skins and dialogs. It takes the size of ImageNormal, draws the image for its
''' state with the overlay on top, and a click carries out Action.
''' </summary>
Public Class GraphicButtonControl

    Inherits Control

    ''' <summary>
    ''' Raised from OnClick only when Action is RaiseInternalEvent, so a dialog that handles it must
    ''' set that action on the button.
    ''' </summary>
    Public Event GraphicButtonControlClicked()

    ''' <summary>
    ''' Any of these images may be Nothing, and OnPaint then skips that layer instead of drawing it.
    ''' </summary>
    Public ImageOver As Image
    Public ImageNormalChecked As Image
    Public ImageOverChecked As Image
    Public ImageOverlay As Image
    Public ImageOverlayChecked As Image
    ''' <summary>
    ''' Only CheckBox mode changes behaviour: a click toggles Checked, and while Checked is True the
    ''' Checked images and overlay replace the plain ones.
    ''' </summary>
    Public Mode As g_enum_ButtonMode
    Public Action As g_enum_Actions
    Public Checked As Boolean
    Public UseColorSchemes As Boolean
    ''' <summary>
    ''' Each component is divided by 255 to give a channel scale factor, so 255 keeps the overlay's
    ''' channel whole, 0 removes it and 128 keeps about half.
    ''' </summary>
    Public ColorNormal_R, ColorNormal_G, ColorNormal_B As Integer
    Public ColorOver_R, ColorOver_G, ColorOver_B As Integer

    Private l_img_ImageNormal As Image
    ''' <summary>
    ''' Set on mouse enter and cleared on leave; OnPaint uses it to pick the Over image and the Over
    ''' colours.
    ''' </summary>
    Private l_boo_MouseOver As Boolean
    Private l_obj_ToolTip As New System.Windows.Forms.ToolTip

    Public Sub New()
        MyBase.New()

        ' The skin or dialog behind the button shows through where the images are transparent.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Callers place the button from its Width and Height, so setting this image sizes it.
    ''' </summary>
    Public Property ImageNormal() As Image
        Get
            Return l_img_ImageNormal
        End Get
        Set(ByVal Value As Image)
            l_img_ImageNormal = Value
            ' The control takes the image's size, so a later image of another size resizes the
            ' button too.
            Me.Size = Value.Size
        End Set
    End Property

    Public WriteOnly Property ToolTip() As String
        Set(ByVal Value As String)
            ' SetToolTip replaces any text this button had before, so setting the property again
            ' changes the tip rather than adding one.
            l_obj_ToolTip.SetToolTip(Me, Value)
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)

        ' Picks one base image and one overlay for the current state. For example, in CheckBox
        ' mode with Checked True and the mouse over, the base becomes ImageOverChecked and the
        ' overlay becomes ImageOverlayChecked, even if that overlay is Nothing, in which case no
        ' overlay is drawn.
        Dim l_img_Image As Image = ImageNormal
        Dim l_img_Overlay As Image = ImageOverlay
        If l_boo_MouseOver Then l_img_Image = ImageOver

        If Mode = g_enum_ButtonMode.CheckBox And Checked Then
            l_img_Overlay = ImageOverlayChecked
            If l_boo_MouseOver Then l_img_Image = ImageOverChecked Else l_img_Image = ImageNormalChecked
        End If

        ' Drawn at the image's own size from the top-left corner, not stretched to the control.
        If Not l_img_Image Is Nothing Then pe.Graphics.DrawImage(l_img_Image, 0, 0, l_img_Image.Width, l_img_Image.Height)

        If Not l_img_Overlay Is Nothing Then
            ' The colour scheme scales red, green and blue of the overlay and keeps its alpha.
            Dim l_obj_Attributes As New ImageAttributes
            If UseColorSchemes Then
                ' A new ColorMatrix starts as the identity, so setting only the three diagonal
                ' entries scales red, green and blue and leaves alpha at 1. A white overlay with
                ' normal colours 255, 0, 0 is drawn pure red.
                Dim l_obj_Matrix As New ColorMatrix
                If l_boo_MouseOver Then
                    l_obj_Matrix.Matrix00 = ColorOver_R / 255
                    l_obj_Matrix.Matrix11 = ColorOver_G / 255
                    l_obj_Matrix.Matrix22 = ColorOver_B / 255
                Else
                    l_obj_Matrix.Matrix00 = ColorNormal_R / 255
                    l_obj_Matrix.Matrix11 = ColorNormal_G / 255
                    l_obj_Matrix.Matrix22 = ColorNormal_B / 255
                End If
                l_obj_Attributes.SetColorMatrix(l_obj_Matrix)
            End If
            ' This overload takes the ImageAttributes; when UseColorSchemes is False the
            ' attributes carry no matrix and the overlay is drawn unchanged.
            pe.Graphics.DrawImage(l_img_Overlay, New Rectangle(0, 0, l_img_Overlay.Width, l_img_Overlay.Height), 0, 0, l_img_Overlay.Width, l_img_Overlay.Height, GraphicsUnit.Pixel, l_obj_Attributes)
        End If

    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        l_boo_MouseOver = True
        ' Repaints so the hover image shows at once instead of at the next unrelated paint.
        Me.Invalidate()
        ' The base raises MouseEnter and MouseLeave, which the tooltip listens to.
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        l_boo_MouseOver = False
        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Each action calls the routine that the menus use for the same job.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)

        ' Checked flips before the action runs, so a style routine called below already sees the
        ' button in its new state.
        If Mode = g_enum_ButtonMode.CheckBox Then Checked = Not Checked
        Me.Invalidate()

        ' An Action with no matching Case does nothing beyond the toggle and the repaint.
        Select Case Action
            Case g_enum_Actions.RaiseInternalEvent
                RaiseEvent GraphicButtonControlClicked()
            Case g_enum_Actions.Quit
                g_mnu_Exit_Click(Me, e)
            Case g_enum_Actions.Minimize
                g_mnu_Minimise_Click(Me, e)
            Case g_enum_Actions.ShowPreferences
                g_mnu_Preferences_Click(Me, e)
            Case g_enum_Actions.ShowSkinBrowser
                g_mnu_SkinBrowser_Click(Me, e)
            Case g_enum_Actions.ShowDebug
                ' A closed form is disposed and cannot be shown again, so a new one is made when
                ' there is none or the last one was closed.
                If g_DebugForm Is Nothing OrElse g_DebugForm.IsDisposed Then g_DebugForm = New DebugForm
                g_DebugForm.Show()
            Case g_enum_Actions.ScrollUpSlow
                ' The scroll actions go straight to the shared viewer control rather than through
                ' a menu routine.
                g_obj_FontViewerControl.ScrollUpSlow()
            Case g_enum_Actions.ScrollDownSlow
                g_obj_FontViewerControl.ScrollDownSlow()
            Case g_enum_Actions.ScrollUpFast
                g_obj_FontViewerControl.ScrollUpFast()
            Case g_enum_Actions.ScrollDownFast
                g_obj_FontViewerControl.ScrollDownFast()
            Case g_enum_Actions.ScrollLeftSlow
                g_obj_FontViewerControl.ScrollLeftSlow()
            Case g_enum_Actions.ScrollRightSlow
                g_obj_FontViewerControl.ScrollRightSlow()
            Case g_enum_Actions.ScrollLeftFast
                g_obj_FontViewerControl.ScrollLeftFast()
            Case g_enum_Actions.ScrollRightFast
                g_obj_FontViewerControl.ScrollRightFast()
            Case g_enum_Actions.ShowRegularStyle
                g_mnu_ShowRegular_Click(Me, e)
            Case g_enum_Actions.ShowBoldStyle
                g_mnu_ShowBold_Click(Me, e)
            Case g_enum_Actions.ShowItalicStyle
                g_mnu_ShowItalic_Click(Me, e)
            Case g_enum_Actions.UpdatePreview
                g_mnu_UpdatePreview_Click(Me, e)
            Case g_enum_Actions.FontSizeUp
                FontSizeUp()
            Case g_enum_Actions.FontSizeDown
                FontSizeDown()
            Case g_enum_Actions.Help
                ShowHelp()
            Case g_enum_Actions.SwitchViewMode
                StartupModule.SwitchViewMode()
            Case g_enum_Actions.BrowserDir
                g_mnu_SetFontDir_Click(Me, e)
            Case g_enum_Actions.ResetDefaultFontDir
                g_mnu_SetDefaultFontDir_Click(Me, e)
        End Select

    End Sub

End Class
