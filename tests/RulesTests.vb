Imports System.Xml

''' <summary>
''' The rules and error paths that the jobs rest on: preferences, skins, XML reads, the licence
''' check's refusals and how a button paints its state.
''' </summary>
<TestFixture>
Public Class RulesTests

    <Test>
    Public Sub PreferencesSavedOnExitAreReadBackAndAMissingFileChangesNothing()
        ' Works on a temporary copy so the program's real preferences file is left as it is.
        Dim l_str_File As String = Path.GetTempFileName()
        File.Copy(g_str_PreferencesFile, l_str_File, True)
        Dim l_obj_Prefs As New PreferencesClass
        l_obj_Prefs.LoadPreferences(l_str_File)
        l_obj_Prefs.PreviewText = "Round trip"
        l_obj_Prefs.PreviewFontSize = 31
        l_obj_Prefs.ShowItalicFontStyle = True
        l_obj_Prefs.CurrentSkin = "Other"
        l_obj_Prefs.SavePreferences(l_str_File)

        Dim l_obj_Read As New PreferencesClass
        l_obj_Read.LoadPreferences(l_str_File)
        Assert.AreEqual("Round trip", l_obj_Read.PreviewText)
        Assert.AreEqual(31, l_obj_Read.PreviewFontSize)
        Assert.IsTrue(l_obj_Read.ShowItalicFontStyle)
        Assert.AreEqual("Other", l_obj_Read.CurrentSkin)

        ' Loading from a missing file leaves the values already loaded in place.
        l_obj_Read.LoadPreferences(l_str_File & ".missing")
        Assert.AreEqual("Round trip", l_obj_Read.PreviewText)
        File.Delete(l_str_File)
    End Sub

    <Test>
    Public Sub AMissingXmlElementReadsAsZero()
        Dim l_xml_Document As New XmlDocument
        l_xml_Document.LoadXml("<Preferences><PreviewText>Hello</PreviewText></Preferences>")
        Assert.AreEqual("Hello", GetXMLElement(l_xml_Document, "Preferences/PreviewText"))
        ' A missing element reads as the string "0", not as Nothing or an empty string.
        Assert.AreEqual("0", GetXMLElement(l_xml_Document, "Preferences/Missing"))
    End Sub

    <Test>
    Public Sub ASkinThatCannotBeLoadedLeavesThePreviousOne()
        Dim l_obj_Skin As New SkinClass
        l_obj_Skin.LoadSkin("Default")
        Assert.AreEqual(640, l_obj_Skin.MainScreenWidth)
        Assert.AreEqual(292, l_obj_Skin.InformationDialogWidth)
        Assert.IsNotNull(l_obj_Skin.InformationDialogBackGroundImage)
        ' Button 12 of the Default skin is the regular-style checkbox, and its Checked follows the
        ' global preferences.
        Dim l_gbc_Regular As GraphicButtonControl = l_obj_Skin.Buttons.Item(12)
        Assert.AreEqual(g_enum_Actions.ShowRegularStyle, l_gbc_Regular.Action)
        Assert.AreEqual(g_enum_ButtonMode.CheckBox, l_gbc_Regular.Mode)
        Assert.AreEqual(g_Prefs.ShowRegularFontStyle, l_gbc_Regular.Checked)

        ' An unknown skin name keeps the skin already loaded: the same name and all 22 buttons.
        l_obj_Skin.LoadSkin("NoSuchSkin")
        Assert.AreEqual("Default", l_obj_Skin.SkinName)
        Assert.AreEqual(22, l_obj_Skin.Buttons.Count)
    End Sub

    <Test>
    Public Sub TheLicenceCheckRefusesMalformedAndInconsistentNumbers()
        Dim l_obj_Security As New SecurityClass
        ' Nothing, a number with non-numeric parts and a four-part numeric number all fail the
        ' check.
        Assert.IsFalse(l_obj_Security.ValidateLicenseNumber(Nothing))
        Assert.IsFalse(l_obj_Security.ValidateLicenseNumber("ab-cd-ef-gh"))
        Assert.IsFalse(l_obj_Security.ValidateLicenseNumber("206-300-0-0"))
    End Sub

    Private Shared Function Painted(ByVal l_gbc_Button As GraphicButtonControl) As Bitmap
        Dim l_bmp_Result As New Bitmap(l_gbc_Button.Width, l_gbc_Button.Height)
        ' DrawToBitmap runs the button's paint code, so the pixels show what OnPaint chose.
        l_gbc_Button.DrawToBitmap(l_bmp_Result, New Rectangle(0, 0, l_bmp_Result.Width, l_bmp_Result.Height))
        Return l_bmp_Result
    End Function

    Private Shared Function Filled(ByVal l_col_Color As Color) As Bitmap
        ' A 4 by 4 solid bitmap, which also makes the button 4 by 4 through ImageNormal.
        Dim l_bmp_Result As New Bitmap(4, 4)
        Using l_obj_Graphics As Graphics = Graphics.FromImage(l_bmp_Result)
            l_obj_Graphics.Clear(l_col_Color)
        End Using
        Return l_bmp_Result
    End Function

    <Test>
    Public Sub AButtonPaintsItsCheckedImageAndTintsItsOverlayWithTheColourScheme()
        Dim l_gbc_Button As New GraphicButtonControl
        l_gbc_Button.ImageNormal = Filled(Color.Blue)
        l_gbc_Button.ImageNormalChecked = Filled(Color.Green)
        l_gbc_Button.Mode = g_enum_ButtonMode.CheckBox
        Assert.AreEqual(New Size(4, 4), l_gbc_Button.Size)
        Assert.AreEqual(Color.Blue.ToArgb, Painted(l_gbc_Button).GetPixel(1, 1).ToArgb)

        l_gbc_Button.Checked = True
        Assert.AreEqual(Color.Green.ToArgb, Painted(l_gbc_Button).GetPixel(1, 1).ToArgb)

        l_gbc_Button.ImageOverlayChecked = Filled(Color.White)
        l_gbc_Button.UseColorSchemes = True
        l_gbc_Button.ColorNormal_R = 255
        ' The checked overlay replaces the plain one. With the mouse away, the normal colours
        ' apply as 1, 0, 0 (green and blue are left at 0), so the white overlay paints red with
        ' full alpha over the green.
        Assert.AreEqual(Color.Red.ToArgb, Painted(l_gbc_Button).GetPixel(1, 1).ToArgb)
    End Sub

End Class
