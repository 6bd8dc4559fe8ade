' Builds the application's shared right-click menu and handles its commands, keeping the menu and
' all its items as module-level objects. SetupMainMenu fills the menu and copies the three font
' style flags from g_Prefs into the check marks, so it needs preferences loaded first. The
' handlers then work on shared objects held elsewhere: the font viewer control, the preview text
' and size boxes, the preferences object, the skin's graphic buttons and the main form. The style
' toggles keep the menu, viewer, preferences and matching skin buttons in step. Exit writes the
' window position and preview settings back to the preferences file before the application ends.
Option Strict On
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO


Module MenuModule




    Public g_mnu_Splitter1 As New MenuItem("-")
    Public g_mnu_Splitter2 As New MenuItem("-")
    Public g_mnu_Splitter3 As New MenuItem("-")
    Public g_mnu_Splitter4 As New MenuItem("-")

    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind each item's Click event to its handler as
    ''' soon as the item is created.
    ''' </summary>
    Public WithEvents g_mnu_Help As New MenuItem("Help")
    Public WithEvents g_mnu_Exit As New MenuItem("Exit")
    Public WithEvents g_mnu_ShowItalic As New MenuItem("Show Italic Fonts")
    Public WithEvents g_mnu_ShowBold As New MenuItem("Show Bold Fonts")

    ' main context menu 
    Public WithEvents g_obj_MainMenu As New ContextMenu

    Public WithEvents g_mnu_MainMenu As New ContextMenu
    Public WithEvents g_mnu_SetFontDir As New MenuItem("Set Font Directory...")
    Public WithEvents g_mnu_SetDefaultFontDir As New MenuItem("Reset Font Directory To Default")
    Public WithEvents g_mnu_Splitter5 As New MenuItem("-")
    Public WithEvents g_mnu_SkinBrowser As New MenuItem("Skin Browser")
    Public WithEvents g_mnu_Preferences As New MenuItem("Preferences")
    Public WithEvents g_mnu_UpdatePreview As New MenuItem("Update Preview")
    Public WithEvents g_mnu_EnterPreviewText As New MenuItem("Enter Preview Text")
    Public WithEvents g_mnu_SetPreviewFontSize As New MenuItem("Set PreviewFontSize")
    Public WithEvents g_mnu_ShowRegular As New MenuItem("Show Regular Fonts")
    Public WithEvents g_mnu_Minimise As New MenuItem("Minimise")


    Public Sub SetupMainMenu()

        ' Items appear in the order they are added here, and the separators split them into
        ' folder, window, preview, style and application groups.
        With g_obj_MainMenu

            .MenuItems.Add(g_mnu_SetFontDir)
            .MenuItems.Add(g_mnu_SetDefaultFontDir)
            .MenuItems.Add(g_mnu_Splitter5)
            .MenuItems.Add(g_mnu_SkinBrowser)
            .MenuItems.Add(g_mnu_Preferences)
            .MenuItems.Add(g_mnu_Splitter1)
            .MenuItems.Add(g_mnu_UpdatePreview)
            .MenuItems.Add(g_mnu_Splitter2)
            .MenuItems.Add(g_mnu_ShowRegular)

            ' Each check mark is copied from the stored preference, so a later toggle starts from
            ' the saved value.
            If g_Prefs.ShowRegularFontStyle Then
                g_mnu_ShowRegular.Checked = True
            Else
                g_mnu_ShowRegular.Checked = False
            End If

            .MenuItems.Add(g_mnu_ShowBold)

            If g_Prefs.ShowBoldFontStyle Then
                g_mnu_ShowBold.Checked = True
            Else
                g_mnu_ShowBold.Checked = False
            End If

            .MenuItems.Add(g_mnu_ShowItalic)

            If g_Prefs.ShowItalicFontStyle Then
                g_mnu_ShowItalic.Checked = True
            Else
                g_mnu_ShowItalic.Checked = False
            End If

            .MenuItems.Add(g_mnu_Splitter3)
            .MenuItems.Add(g_mnu_Help)
            .MenuItems.Add(g_mnu_Splitter4)
            .MenuItems.Add(g_mnu_Minimise)
            .MenuItems.Add(g_mnu_Exit)

        End With

    End Sub

    Public Sub g_mnu_SetDefaultFontDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_SetDefaultFontDir.Click

        ' In this module, every change to the viewer's path, text or size is followed by
        ' GeneratePreview, so the preview is rebuilt explicitly after each new value is set.
        g_obj_FontViewerControl.FontPath = ""
        g_obj_FontViewerControl.GeneratePreview()

    End Sub

    Public Sub g_mnu_SetFontDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_SetFontDir.Click

        Dim l_obj_Result As DialogResult

        l_obj_Result = g_obj_FolderBrowser.ShowDialog()

        ' Cancelling the folder dialog leaves the font path and the preview as they were.
        If l_obj_Result = DialogResult.OK Then

            g_obj_FontViewerControl.FontPath = g_obj_FolderBrowser.SelectedPath
            g_obj_FontViewerControl.GeneratePreview()

        End If

    End Sub

    Public Sub g_mnu_SkinBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_SkinBrowser.Click

        g_SkinBrowserForm.Show()

    End Sub

    Public Sub g_mnu_Preferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_Preferences.Click

        g_PrefsForm.Show()

    End Sub

    Public Sub g_mnu_UpdatePreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_UpdatePreview.Click

        g_obj_FontViewerControl.PreviewText = g_tb_PreviewTextBox.Text
        ' A size box that holds no size of at least 1, such as an empty one, keeps the viewer's
        ' size. Val reads text that is not a number as 0, and CInt rounds 12.5 to 12.
        If Val(g_tb_PreviewFontSizeBox.Text) >= 1 Then g_obj_FontViewerControl.PreviewFontSize = CInt(Val(g_tb_PreviewFontSizeBox.Text))
        g_obj_FontViewerControl.GeneratePreview()

    End Sub

    Public Sub g_mnu_ShowRegular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_ShowRegular.Click

        ' The check mark is reset from the stored preference before it is flipped, so the toggle
        ' inverts the saved value rather than whatever mark the menu showed. The new value then
        ' goes to the viewer, to the preferences and to every skin button bound to this style.
        g_mnu_ShowRegular.Checked = g_Prefs.ShowRegularFontStyle
        g_mnu_ShowRegular.Checked = Not g_mnu_ShowRegular.Checked
        g_obj_FontViewerControl.ShowRegularFontStyle = g_mnu_ShowRegular.Checked
        g_Prefs.ShowRegularFontStyle = g_mnu_ShowRegular.Checked


        ' Matching skin buttons take the same checked state, and Invalidate asks each one to
        ' repaint so its look follows the change.
        For Each l_gbc_Button As GraphicButtonControl In g_Skin.Buttons
            If l_gbc_Button.Action = g_enum_Actions.ShowRegularStyle Then
                l_gbc_Button.Checked = g_mnu_ShowRegular.Checked
                l_gbc_Button.Invalidate()
            End If
        Next

    End Sub

    Public Sub g_mnu_ShowItalic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_ShowItalic.Click

        ' Uses the same reset-then-flip order as the regular style handler, here for italic.
        g_mnu_ShowItalic.Checked = g_Prefs.ShowItalicFontStyle
        g_mnu_ShowItalic.Checked = Not g_mnu_ShowItalic.Checked

        g_obj_FontViewerControl.ShowItalicFontStyle = g_mnu_ShowItalic.Checked

        g_Prefs.ShowItalicFontStyle = g_mnu_ShowItalic.Checked

        For Each l_gbc_Button As GraphicButtonControl In g_Skin.Buttons
            If l_gbc_Button.Action = g_enum_Actions.ShowItalicStyle Then
                l_gbc_Button.Checked = g_mnu_ShowItalic.Checked
                l_gbc_Button.Invalidate()
            End If
        Next

    End Sub

    Public Sub g_mnu_ShowBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_ShowBold.Click

        ' Uses the same reset-then-flip order as the regular style handler, here for bold.
        g_mnu_ShowBold.Checked = g_Prefs.ShowBoldFontStyle
        g_mnu_ShowBold.Checked = Not g_mnu_ShowBold.Checked
        g_obj_FontViewerControl.ShowBoldFontStyle = g_mnu_ShowBold.Checked

        g_Prefs.ShowBoldFontStyle = g_mnu_ShowBold.Checked

        For Each l_gbc_Button As GraphicButtonControl In g_Skin.Buttons
            If l_gbc_Button.Action = g_enum_Actions.ShowBoldStyle Then
                l_gbc_Button.Checked = g_mnu_ShowBold.Checked
                l_gbc_Button.Invalidate()
            End If
        Next

    End Sub

    Public Sub g_mnu_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_Help.Click

        ShowHelp()

    End Sub

    Public Sub g_mnu_Minimise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_Minimise.Click

        g_MainForm.WindowState = FormWindowState.Minimized

    End Sub

    Public Sub g_mnu_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_mnu_Exit.Click

        ' Preferences are filled in before SavePreferences writes them to g_str_PreferencesFile.
        ' Application.Exit comes last, so the file is written before the application closes.
        g_Prefs.StartupPositionX = g_MainForm.Left
        g_Prefs.StartupPositionY = g_MainForm.Top
        g_Prefs.PreviewText = g_tb_PreviewTextBox.Text
        ' A size box that holds no size of at least 1 keeps the size last saved.
        If Val(g_tb_PreviewFontSizeBox.Text) >= 1 Then g_Prefs.PreviewFontSize = CInt(Val(g_tb_PreviewFontSizeBox.Text))
        g_Prefs.SavePreferences(g_str_PreferencesFile)
        Application.Exit()
    End Sub

End Module
