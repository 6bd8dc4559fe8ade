Imports System.Reflection

''' <summary>
''' Runs the program's own start-up (RunApp, as Main calls it) before each test and drives the
''' buttons as the program places them. Trial mode only: no licence number here passes.
''' </summary>
<TestFixture>
Public Class ProgramTests

    ''' <summary>
    ''' Runs before every test, so each test starts after a fresh RunApp. The program's global forms
    ''' and settings are shared between tests, which is why several tests hide forms or restore
    ''' values at their end.
    ''' </summary>
    <SetUp>
    Public Sub StartAsMainDoes()
        RunApp()
    End Sub

    ''' <summary>Raises an event on a control through its protected On... method, as input would.</summary>
    Private Shared Sub Raise(ByVal l_obj_Control As Control, ByVal l_str_Method As String, ByVal l_obj_Args As EventArgs)
        ' Looks the method up on Control by name, but Invoke dispatches virtually, so an override
        ' such as the button's OnClick is the code that runs. The name must match a protected
        ' instance method of Control.
        GetType(Control).GetMethod(l_str_Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_obj_Control, New Object() {l_obj_Args})
    End Sub

    Private Shared Sub ClickButton(ByVal l_gbc_Button As GraphicButtonControl)
        Raise(l_gbc_Button, "OnClick", EventArgs.Empty)
    End Sub

    Private Shared Function SkinButton(ByVal l_enum_Action As g_enum_Actions) As GraphicButtonControl
        ' Returns the first main-form button whose Action matches, and fails the test with an
        ' assertion if the loaded skin has none.
        For Each l_obj_Control As Control In g_MainForm.Controls
            If TypeOf l_obj_Control Is GraphicButtonControl AndAlso CType(l_obj_Control, GraphicButtonControl).Action = l_enum_Action Then Return CType(l_obj_Control, GraphicButtonControl)
        Next
        Throw New AssertionException("no skin button for " & l_enum_Action.ToString)
    End Function

    ''' <summary>The dialog's buttons from right to left, as their Load placed them.</summary>
    Private Shared Function DialogButtons(ByVal l_frm_Form As Form) As List(Of GraphicButtonControl)
        Dim l_lst_Buttons As New List(Of GraphicButtonControl)(l_frm_Form.Controls.OfType(Of GraphicButtonControl)())
        ' Sorts by Left, largest first, so index 0 is the rightmost button. For the skin browser
        ' that gives Close at 0 and Apply at 1.
        l_lst_Buttons.Sort(Function(a, b) b.Left.CompareTo(a.Left))
        Return l_lst_Buttons
    End Function

    Private Shared Function ViewerField(ByVal l_str_Name As String) As Object
        ' Reads a private instance field of the shared viewer by its exact name. A wrong name
        ' gives Nothing from GetField, and the call then fails.
        Return GetType(FontViewerControl).GetField(l_str_Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(g_obj_FontViewerControl)
    End Function

    Private Shared Function ViewerCurrentFont() As Integer
        Return CInt(ViewerField("l_int_CurrentFont"))
    End Function

    <Test>
    Public Sub RunAppLoadsPreferencesUnicodeAndDefaultSkin()
        ' The 640 by 480 size and the 22 buttons come from the Default skin's own file.
        Assert.AreEqual("Default", g_Skin.SkinName)
        Assert.AreEqual("Default", g_Prefs.CurrentSkin)
        Assert.AreEqual(New Size(640, 480), g_MainForm.Size)
        Assert.AreEqual(22, g_Skin.Buttons.Count)
        For Each l_gbc_Button As GraphicButtonControl In g_Skin.Buttons
            Assert.IsTrue(g_MainForm.Controls.Contains(l_gbc_Button))
        Next
        Assert.IsNotEmpty(g_Prefs.PreviewText)
        Assert.AreEqual(g_Prefs.PreviewText, g_tb_PreviewTextBox.Text)
        Assert.AreEqual(g_Prefs.PreviewFontSize.ToString, g_tb_PreviewFontSizeBox.Text)
        Assert.IsTrue(g_MainForm.Controls.Contains(g_obj_FontViewerControl))
        Assert.Greater(g_UnicodeCharacterSets.Count, 0)

        ' The viewer's letter menu lists the installed families.
        Dim l_str_Family As String = New Text.InstalledFontCollection().Families(0).Name
        Dim l_boo_Listed As Boolean = False
        For Each l_mnu_Letter As MenuItem In g_obj_FontViewerControl.ContextMenu.MenuItems
            For Each l_mnu_Font As MenuItem In l_mnu_Letter.MenuItems
                If l_mnu_Font.Text = l_str_Family Then l_boo_Listed = True
            Next
        Next
        Assert.IsTrue(l_boo_Listed, l_str_Family & " is not listed")

        ' The captured background takes the rectangle's size, 30 by 40, not its position.
        g_Grabber.CaptureScreen(New Rectangle(10, 20, 30, 40))
        Assert.AreEqual(New Size(30, 40), g_Grabber.oBackground.Size)
    End Sub

    <Test>
    Public Sub StyleButtonTogglesPreferenceMenuAndItsOwnCheck()
        Dim l_gbc_Bold As GraphicButtonControl = SkinButton(g_enum_Actions.ShowBoldStyle)
        Dim l_boo_Before As Boolean = g_Prefs.ShowBoldFontStyle
        ' The button starts in step with the preference, and one click must flip all four places
        ' that hold the bold flag together.
        Assert.AreEqual(l_boo_Before, l_gbc_Bold.Checked)

        ClickButton(l_gbc_Bold)

        Assert.AreEqual(Not l_boo_Before, g_Prefs.ShowBoldFontStyle)
        Assert.AreEqual(Not l_boo_Before, g_mnu_ShowBold.Checked)
        Assert.AreEqual(Not l_boo_Before, l_gbc_Bold.Checked)
        Assert.AreEqual(Not l_boo_Before, g_obj_FontViewerControl.ShowBoldFontStyle)
    End Sub

    <Test>
    Public Sub FontSizeButtonsChangeTheSizeBoxAndNeverGoBelowOne()
        ' Up adds one to the box's value. Down from 1 stays at 1. An empty box or a box without a
        ' number counts as 0, so Up gives 1 and Down is held at 1.
        Dim l_int_Size As Integer = CInt(g_tb_PreviewFontSizeBox.Text)
        ClickButton(SkinButton(g_enum_Actions.FontSizeUp))
        Assert.AreEqual((l_int_Size + 1).ToString, g_tb_PreviewFontSizeBox.Text)

        g_tb_PreviewFontSizeBox.Text = "1"
        ClickButton(SkinButton(g_enum_Actions.FontSizeDown))
        Assert.AreEqual("1", g_tb_PreviewFontSizeBox.Text)
        Assert.AreEqual(1, g_obj_FontViewerControl.PreviewFontSize)

        ' A box that holds no number counts as 0.
        g_tb_PreviewFontSizeBox.Text = ""
        ClickButton(SkinButton(g_enum_Actions.FontSizeUp))
        Assert.AreEqual("1", g_tb_PreviewFontSizeBox.Text)
        g_tb_PreviewFontSizeBox.Text = "big"
        ClickButton(SkinButton(g_enum_Actions.FontSizeDown))
        Assert.AreEqual("1", g_tb_PreviewFontSizeBox.Text)
    End Sub

    <Test>
    Public Sub ScrollButtonsMoveTheViewerWithinTheList()
        ' The viewer starts on entry 0. One slow step down moves it to 1, and two fast steps up
        ' end at 0, not below it.
        Assert.AreEqual(0, ViewerCurrentFont())
        ClickButton(SkinButton(g_enum_Actions.ScrollDownSlow))
        Assert.AreEqual(1, ViewerCurrentFont())
        ClickButton(SkinButton(g_enum_Actions.ScrollUpFast))
        ClickButton(SkinButton(g_enum_Actions.ScrollUpFast))
        Assert.AreEqual(0, ViewerCurrentFont())
    End Sub

    <Test>
    Public Sub UpdatePreviewTakesTheBoxesTextAndSize()
        g_tb_PreviewTextBox.Text = "Sphinx of black quartz"
        g_tb_PreviewFontSizeBox.Text = "17"
        ClickButton(SkinButton(g_enum_Actions.UpdatePreview))
        Assert.AreEqual("Sphinx of black quartz", g_obj_FontViewerControl.PreviewText)
        Assert.AreEqual(17, g_obj_FontViewerControl.PreviewFontSize)

        ' An empty size box keeps the size.
        g_tb_PreviewFontSizeBox.Text = ""
        ' With the size box empty, the preview keeps the 17 set just before.
        ClickButton(SkinButton(g_enum_Actions.UpdatePreview))
        Assert.AreEqual(17, g_obj_FontViewerControl.PreviewFontSize)
    End Sub

    <Test>
    Public Sub SwitchViewModeTurnsTheCharacterMapOnAndOff()
        Dim l_gbc_Switch As GraphicButtonControl = SkinButton(g_enum_Actions.SwitchViewMode)
        ClickButton(l_gbc_Switch)
        ' The first click turns on the character map with the first Unicode set and enables the
        ' Unicodes control; the second click returns to the font list and disables it.
        Assert.AreEqual(g_enum_ViewMode.ShowCharMap, g_obj_FontViewerControl.ViewMode)
        Assert.AreEqual(g_UnicodeCharacterSets(0).Name, g_obj_FontViewerControl.UnicodeCharacterSet.Name)
        Assert.IsTrue(g_obj_FontViewerControl.l_obj_Unicodes.Enabled)
        ClickButton(l_gbc_Switch)
        Assert.AreEqual(g_enum_ViewMode.ShowFonts, g_obj_FontViewerControl.ViewMode)
        Assert.IsFalse(g_obj_FontViewerControl.l_obj_Unicodes.Enabled)
    End Sub

    <Test>
    Public Sub SplashTryShowsTheMainWindow()
        g_SplashForm.Show()
        ' The splash's rightmost button is the one that hides the splash and shows the main
        ' window.
        ClickButton(DialogButtons(g_SplashForm)(0))
        Assert.IsFalse(g_SplashForm.Visible)
        Assert.IsTrue(g_MainForm.Visible)
        ' Hidden again so later tests start with the main window as RunApp left it.
        g_MainForm.Hide()
    End Sub

    <Test>
    Public Sub PreferencesApplySetsBackGroundPaintFromItsCheckBox()
        g_PrefsForm.Show()
        Dim l_chk_Paint As CheckBox = g_PrefsForm.Controls.OfType(Of CheckBox)().First()
        ' The preferences form's second button from the right is Apply, and the first CheckBox on
        ' the form is the one Apply reads.
        Dim l_gbc_Apply As GraphicButtonControl = DialogButtons(g_PrefsForm)(1)

        l_chk_Paint.Checked = True
        ClickButton(l_gbc_Apply)
        Assert.IsTrue(g_Prefs.BackGroundPaint)
        Assert.IsFalse(g_PrefsForm.Visible)

        l_chk_Paint.Checked = False
        ClickButton(l_gbc_Apply)
        Assert.IsFalse(g_Prefs.BackGroundPaint)
    End Sub

    <Test>
    Public Sub PersonaliseOkRefusesAWrongNumber()
        Dim l_frm_Personalise As New PersonaliseForm
        l_frm_Personalise.Show()
        l_frm_Personalise.Controls.OfType(Of TextBox)().First().Text = "1-2-3-4"
        Dim l_str_Before As String = g_Prefs.LicenseNumber

        ' The refusal is a modal message box; this closes it once it is open.
        Dim l_obj_Timer As New Timer
        ' The refused click opens a modal message box that would hold ClickButton until it closes.
        ' This Windows Forms timer ticks on the UI thread inside that modal loop and closes the
        ' open modal forms, so ClickButton returns.
        l_obj_Timer.Interval = 500
        AddHandler l_obj_Timer.Tick, Sub()
                                         For Each l_frm_Open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                             If l_frm_Open.Modal Then l_frm_Open.Close()
                                         Next
                                     End Sub
        l_obj_Timer.Start()
        ClickButton(DialogButtons(l_frm_Personalise)(0))
        l_obj_Timer.Stop()

        Assert.AreEqual(l_str_Before, g_Prefs.LicenseNumber)
        ' After the refusal the form is closed and disposed, and the stored licence is unchanged.
        Assert.IsTrue(l_frm_Personalise.IsDisposed)
    End Sub

    <Test>
    Public Sub SkinBrowserApplySwitchesSkinAndCloseKeepsIt()
        ' A second skin beside Default: the same files, another name and size.
        Dim l_str_Second As String = Application.StartupPath & "/Skins/Second"
        Directory.CreateDirectory(l_str_Second)
        For Each l_str_File As String In Directory.GetFiles(Application.StartupPath & "/Skins/Default")
            File.Copy(l_str_File, l_str_Second & "/" & Path.GetFileName(l_str_File), True)
        Next
        ' Both replacements include the opening tag and its closing "<", so they change only those
        ' element values: SkinName becomes Second and Width becomes 700, which lets the test tell
        ' the skins apart by window width.
        File.WriteAllText(l_str_Second & "/skin.xml", File.ReadAllText(l_str_Second & "/skin.xml").Replace("<SkinName>Default<", "<SkinName>Second<").Replace("<Width>640<", "<Width>700<"))
        Try
            ' Rescans the Skins folder so the list now offers Second.
            PopulateAvailableSkinList()
            g_SkinBrowserForm.Show()
            g_SkinBrowserForm.cmb_AvailableSkins.SelectedItem = "Second"
            ' Index 1 is Apply. After the apply, the main window is 700 wide and the new skin's
            ' buttons sit on it.
            ClickButton(DialogButtons(g_SkinBrowserForm)(1))

            Assert.AreEqual("Second", g_Skin.SkinName)
            Assert.AreEqual("Second", g_Prefs.CurrentSkin)
            Assert.AreEqual(700, g_MainForm.Width)
            Assert.IsTrue(g_MainForm.Controls.Contains(g_Skin.Buttons.Item(0)))
            Assert.IsFalse(g_SkinBrowserForm.Visible)

            g_SkinBrowserForm.Show()
            g_SkinBrowserForm.cmb_AvailableSkins.SelectedItem = "Default"
            ' Index 0 is Close, which hides the browser without loading the selected Default skin.
            ClickButton(DialogButtons(g_SkinBrowserForm)(0))
            Assert.AreEqual("Second", g_Skin.SkinName)
            Assert.AreEqual(700, g_MainForm.Width)
            Assert.IsFalse(g_SkinBrowserForm.Visible)
        Finally
            ' Removes the copied skin even when an assertion fails.
            Directory.Delete(l_str_Second, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs l_del_Job with a folder first on PATH that holds a program of this test's own, named
    ''' l_str_Program, which records its argument; returns that argument.
    ''' </summary>
    Private Shared Function ArgumentPassedTo(ByVal l_str_Program As String, ByVal l_del_Job As Action) As String
        Dim l_str_Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(l_str_Folder)
        Dim l_str_Record As String = l_str_Folder & "/argument"
        ' The script writes to a .part file and then renames it, so the record file appears only
        ' once it is complete and the wait loop never reads half of it.
        File.WriteAllText(l_str_Folder & "/" & l_str_Program, "#!/bin/sh" & vbLf & "echo ""$1"" > " & l_str_Record & ".part && mv " & l_str_Record & ".part " & l_str_Record & vbLf)
        Process.Start("chmod", "+x " & l_str_Folder & "/" & l_str_Program).WaitForExit()
        Dim l_str_Path As String = Environment.GetEnvironmentVariable("PATH")
        ' Puts the folder ahead of the old entries, using the colon separator of a Unix PATH, so a
        ' lookup by program name finds this script first.
        Environment.SetEnvironmentVariable("PATH", l_str_Folder & ":" & l_str_Path)
        Try
            l_del_Job()
            Dim l_int_Wait As Integer = 0
            ' Waits up to 100 times 100 ms, about 10 seconds. If nothing was recorded by then, the
            ' read below throws and the test fails.
            While Not File.Exists(l_str_Record) AndAlso l_int_Wait < 100
                Threading.Thread.Sleep(100)
                l_int_Wait += 1
            End While
            ' Trim drops the newline that echo adds.
            Return File.ReadAllText(l_str_Record).Trim()
        Finally
            ' Restores PATH and deletes the folder whether or not the job or the read failed.
            Environment.SetEnvironmentVariable("PATH", l_str_Path)
            Directory.Delete(l_str_Folder, True)
        End Try
    End Function

    <Test>
    Public Sub ShowHelpPassesTheHelpPageToIExplore()
        ' ShowHelp starts the browser program by name, and the stub records the page it was given.
        ' That page must also exist under the program folder.
        Dim l_str_Page As String = ArgumentPassedTo("IExplore.exe", AddressOf ShowHelp)
        Assert.AreEqual(Application.StartupPath & "/help/help1.html", l_str_Page)
        Assert.IsTrue(File.Exists(l_str_Page))
    End Sub

    <Test>
    Public Sub ShowEulaPassesTheEulaToWordPad()
        ' ShowEula starts the editor program by name with the licence file; the stub records the
        ' path it was given.
        Dim l_str_Eula As String = ArgumentPassedTo("write.exe", AddressOf ShowEula)
        Assert.AreEqual(Application.StartupPath & "/eula.rtf", l_str_Eula)
        Assert.IsTrue(File.Exists(l_str_Eula))
    End Sub

    <Test>
    Public Sub DebugFormShowsEachTextAsALineInOrder()
        Dim l_frm_Debug As New DebugForm
        l_frm_Debug.OutputDebugInformation("first")
        l_frm_Debug.OutputDebugInformation("second")
        ' The two texts must come back as separate lines, in the order they were sent.
        Dim l_str_Lines As String() = l_frm_Debug.Controls.OfType(Of TextBox)().First().Lines
        Assert.AreEqual("first", l_str_Lines(0))
        Assert.AreEqual("second", l_str_Lines(1))
        l_frm_Debug.Dispose()
    End Sub

    <Test>
    Public Sub WindowButtonsOpenPreferencesAndTheSkinBrowser()
        ClickButton(SkinButton(g_enum_Actions.ShowPreferences))
        Assert.IsTrue(g_PrefsForm.Visible)
        ClickButton(SkinButton(g_enum_Actions.ShowSkinBrowser))
        Assert.IsTrue(g_SkinBrowserForm.Visible)
        ' Both windows stay open after the buttons run, so they are hidden here to leave the next
        ' test as RunApp left things.
        g_PrefsForm.Hide()
        g_SkinBrowserForm.Hide()
    End Sub

    <Test>
    Public Sub AFontDirectoryListsItsTrueTypeFontsAndResetGoesBackToTheInstalledOnes()
        Dim l_str_Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(l_str_Folder)
        ' Needs this font file at that path on the test machine. It is the folder's only TrueType
        ' font, so exactly one private family is expected.
        File.Copy("/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf", l_str_Folder & "/DejaVuSans.ttf")
        Try
            g_obj_FontViewerControl.FontPath = l_str_Folder
            g_obj_FontViewerControl.GeneratePreview()
            Assert.AreEqual(1, g_obj_PrivateFonts.Families.Length)
            Assert.AreEqual("DejaVu Sans", g_obj_PrivateFonts.Families(0).Name)

            ClickButton(SkinButton(g_enum_Actions.ResetDefaultFontDir))
            ' Resetting clears FontPath, which returns the viewer to the installed fonts.
            Assert.AreEqual("", g_obj_FontViewerControl.FontPath)
        Finally
            Directory.Delete(l_str_Folder, True)
        End Try
    End Sub

    <Test>
    Public Sub SplashBuyPassesTheVendorsAddressToIExplore()
        g_SplashForm.Show()
        ' The splash's second button from the right passes the vendor address to the browser
        ' program, and the stub records it.
        Assert.AreEqual("http://www.fontviewer-vendor.example/", ArgumentPassedTo("IExplore.exe", Sub() ClickButton(DialogButtons(g_SplashForm)(1))))
        g_SplashForm.Hide()
    End Sub

    <Test>
    Public Sub PreviewTextMenuPutsItsTextInThePreviewBox()
        g_tb_PreviewTextBox.Text = ""
        ' The preview box's menu item named Numbers replaces the box's text with the digits.
        g_tb_PreviewTextBox.ContextMenu.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "Numbers").PerformClick()
        Assert.AreEqual("0123456789", g_tb_PreviewTextBox.Text)
    End Sub

    <Test>
    Public Sub AFamilyInTheViewersLetterMenuBecomesTheTopEntry()
        ' The family whose first entry comes last, so the jump leaves the top of the list.
        Dim l_obj_Fonts As InternalFontCollectionClass = CType(ViewerField("l_obj_InternalFonts"), InternalFontCollectionClass)
        Dim l_lst_Seen As New List(Of String)
        Dim l_int_First As Integer = 0
        ' Records the index at which each family first appears. After the loop, l_int_First holds
        ' that index for the family seen last: for entries A, A, B, C, C it is 3.
        For l_int_Index As Integer = 0 To l_obj_Fonts.Count - 1
            If Not l_lst_Seen.Contains(l_obj_Fonts(l_int_Index).FontName) Then
                l_lst_Seen.Add(l_obj_Fonts(l_int_Index).FontName)
                l_int_First = l_int_Index
            End If
        Next
        Dim l_str_Family As String = l_obj_Fonts(l_int_First).FontName
        ' Above 0, so the jump is a real move away from the top of the list.
        Assert.Greater(l_int_First, 0)

        ' Finds the letter submenu by the family's first character in upper case, then the family
        ' item inside it.
        Dim l_mnu_Letter As MenuItem = g_obj_FontViewerControl.ContextMenu.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = l_str_Family.Substring(0, 1).ToUpper)
        l_mnu_Letter.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = l_str_Family).PerformClick()
        Assert.AreEqual(l_int_First, ViewerCurrentFont())
    End Sub

    <Test>
    Public Sub TheUnicodeRangeMenuSetsTheCharacterMapsRange()
        g_obj_FontViewerControl.ViewMode = g_enum_ViewMode.ShowCharMap
        Dim l_mnu_Ranges As MenuItem = g_obj_FontViewerControl.ContextMenu.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "Unicode Character Range")
        ' The third range item must select the third Unicode set itself, not a copy. The range and
        ' view mode are restored afterwards for later tests.
        l_mnu_Ranges.MenuItems(2).PerformClick()
        Assert.AreSame(g_UnicodeCharacterSets(2), g_obj_FontViewerControl.UnicodeCharacterSet)
        g_obj_FontViewerControl.UnicodeCharacterSet = g_UnicodeCharacterSets(0)
        g_obj_FontViewerControl.ViewMode = g_enum_ViewMode.ShowFonts
    End Sub

    <Test>
    Public Sub PageDownScrollsOneEntryAndF12ReloadsAndAppliesTheSkin()
        ' Page Down moves one entry, from 0 to 1.
        Raise(g_MainForm, "OnKeyDown", New KeyEventArgs(Keys.PageDown))
        Assert.AreEqual(1, ViewerCurrentFont())

        g_Skin.MainScreenWidth = 100
        g_MainForm.Width = 100
        ' F12 reloads the skin from its file, so both the skin's width and the window go back to
        ' 640.
        Raise(g_MainForm, "OnKeyDown", New KeyEventArgs(Keys.F12))
        Assert.AreEqual(640, g_Skin.MainScreenWidth)
        Assert.AreEqual(640, g_MainForm.Width)
    End Sub

    <Test>
    Public Sub ExitWithAnEmptySizeBoxSavesThePreferencesWithTheSizeLastSaved()
        ' The file's text is kept so it can be put back after the exit saves over it.
        Dim l_str_Saved As String = File.ReadAllText(g_str_PreferencesFile)
        Dim l_int_Size As Integer = g_Prefs.PreviewFontSize
        g_tb_PreviewTextBox.Text = "Saved on exit"
        g_tb_PreviewFontSizeBox.Text = ""
        Try
            g_mnu_Exit.PerformClick()
            ' Takes the quit message that Exit posts, so that no later dialog of these tests ends on it.
            Application.DoEvents()
            Dim l_obj_Read As New PreferencesClass
            l_obj_Read.LoadPreferences(g_str_PreferencesFile)
            Assert.AreEqual("Saved on exit", l_obj_Read.PreviewText)
            ' An empty size box does not overwrite the size; the file keeps the one saved before.
            Assert.AreEqual(l_int_Size, l_obj_Read.PreviewFontSize)
        Finally
            File.WriteAllText(g_str_PreferencesFile, l_str_Saved)
        End Try
    End Sub

    <Test>
    Public Sub TheWholeListThatGeneratePreview2DrawsOutlivesARepaint()
        ' GeneratePreview2 draws the whole list into l_img_OffScreen. A repaint must reuse that
        ' same image, checked by reference, rather than make a new one.
        g_obj_FontViewerControl.GeneratePreview2()
        Dim l_img_Whole As Object = ViewerField("l_img_OffScreen")
        Using l_bmp_Screen As New Bitmap(g_obj_FontViewerControl.Width, g_obj_FontViewerControl.Height), l_obj_Graphics As Graphics = Graphics.FromImage(l_bmp_Screen)
            Raise(g_obj_FontViewerControl, "OnPaint", New PaintEventArgs(l_obj_Graphics, g_obj_FontViewerControl.ClientRectangle))
        End Using
        Assert.AreSame(l_img_Whole, ViewerField("l_img_OffScreen"))
    End Sub

    <Test>
    Public Sub DraggingTheMainWindowMovesItByTheMousesOffset()
        g_Prefs.BackGroundPaint = False
        Dim l_pnt_Start As Point = g_MainForm.Location
        ' Down at (10, 10) and a move to (15, 13) move the window 5 right and 3 down.
        Raise(g_MainForm, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Raise(g_MainForm, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 15, 13, 0))
        Raise(g_MainForm, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 15, 13, 0))
        Assert.AreEqual(New Point(l_pnt_Start.X + 5, l_pnt_Start.Y + 3), g_MainForm.Location)
    End Sub

End Class
