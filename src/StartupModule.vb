' Builds and drives the font viewer's main screen from shared module-level state: the forms,
' preferences, skin, Unicode character sets and preview controls all live in global fields that
' the other routines read and replace. Main calls RunApp first, which loads preferences, reads the
' character sets and the skin folder list, loads and applies the chosen skin, then wires up the
' context menus. ApplySkin rebuilds the main form's controls from g_Skin and g_Prefs, so LoadSkin
' must run before it. The XML helpers and OutputDebugInformation are shared utilities that report
' failures through the debug window instead of raising them.
Option Strict On
Option Explicit On 
Imports System
Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports db = System.Diagnostics.Debug
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Xml
Module StartupModule

#Region "Declarations"

    ''' <summary>
    ''' Because this is a constant False, every OutputDebugInformation call returns without doing
    ''' anything unless the value is changed here and the program is rebuilt.
    ''' </summary>
    Public Const g_boo_DebugMode As Boolean = False

    ''' <summary>
    ''' Relative file name handed to g_Prefs.LoadPreferences, so it resolves against the process's
    ''' current directory, not against Application.StartupPath.
    ''' </summary>
    Public Const g_str_PreferencesFile As String = "prefs.xml"

    ''' <summary>
    ''' These form and helper instances are created when the module is first touched, before Main
    ''' runs, so every routine here can use them without a null check.
    ''' </summary>
    Public g_SplashForm As SplashForm = New SplashForm

    ''' <summary>
    ''' Left unset on purpose and created on demand by OutputDebugInformation, which also replaces
    ''' it once the window has been closed and disposed.
    ''' </summary>
    Public g_DebugForm As DebugForm

    Public g_SkinBrowserForm As SkinBrowserForm = New SkinBrowserForm

    Public g_MainForm As MainForm = New MainForm

    Public g_PrefsForm As PreferencesForm = New PreferencesForm

    ''' <summary>
    ''' Filled by LoadPreferences in RunApp; the skin name, color scheme, preview text, font size,
    ''' style flags and license number are all read from it afterwards.
    ''' </summary>
    Public g_Prefs As PreferencesClass = New PreferencesClass

    ''' <summary>
    ''' Cleared and refilled by LoadUnicodeCharacterSets; SwitchViewMode takes entry 0 from it as
    ''' the default character set.
    ''' </summary>
    Public g_UnicodeCharacterSets As UnicodeCharacterSetCollectionClass = New UnicodeCharacterSetCollectionClass

    Public g_obj_PrivateFonts As System.Drawing.Text.PrivateFontCollection = New PrivateFontCollection

    Public g_obj_FolderBrowser As FolderBrowserDialog = New FolderBrowserDialog

    Public g_Skin As SkinClass = New SkinClass

    Public g_Grabber As ScreenGrabberClass = New ScreenGrabberClass

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to these shared controls, which ApplySkin
    ''' repositions and adds back to the main form each time it runs.
    ''' </summary>
    Public WithEvents g_tb_PreviewTextBox As TextBox = New TextBox

    Public WithEvents g_tb_PreviewFontSizeBox As TextBox = New TextBox

    Public WithEvents g_obj_FontViewerControl As FontViewerControl = New FontViewerControl

    ''' <summary>
    ''' The right-click menu for the preview text box; RunApp adds the four items below to it.
    ''' </summary>
    Public WithEvents g_obj_TextMenu As Windows.Forms.ContextMenu = New Windows.Forms.ContextMenu

    Public WithEvents g_mnu_Upper As New MenuItem("Uppercase Letters")

    Public WithEvents g_mnu_Lower As New MenuItem("Lowercase Letters")

    Public WithEvents g_mnu_Numbers As New MenuItem("Numbers")

    Public WithEvents g_mnu_Symbols As New MenuItem("Common Symbols")
#End Region

#Region "Code"
    '***********************************************************************************************
    '* Name : g_mnu_Upper_Click                                                                     *
    '* Description: Sets the selected preview text to all uppercase letters.                        *
    '***********************************************************************************************
    Public Sub g_mnu_Upper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_mnu_Upper.Click
        ' Each of these handlers only replaces the preview box text; it does not refresh the font
        ' viewer's PreviewText.
        g_tb_PreviewTextBox.Text = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    End Sub

    '***********************************************************************************************
    '* Name : g_mnu_Lower_Click                                                                     *
    '* Description: Sets the selected preview text to all lowercase letters.                        *
    '***********************************************************************************************
    Public Sub g_mnu_Lower_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_mnu_Lower.Click
        g_tb_PreviewTextBox.Text = "abcdefghijklmnopqrstuvwxyz"
    End Sub

    '***********************************************************************************************
    '* Name : g_mnu_Numbers_Click                                                                   *
    '* Description: Sets the selected preview text to all numbers.                                  *
    '***********************************************************************************************
    Public Sub g_mnu_Numbers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_mnu_Numbers.Click
        g_tb_PreviewTextBox.Text = "0123456789"
    End Sub

    '***********************************************************************************************
    '* Name : g_mnu_Symbols_Click                                                                   *
    '* Description: Sets the selected preview text to a list of common symbols.                     *
    '***********************************************************************************************
    Public Sub g_mnu_Symbols_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_mnu_Symbols.Click
        g_tb_PreviewTextBox.Text = "!£$%^&*()<>,.:@?/{}[]~#"
    End Sub

    '***********************************************************************************************
    '* Name : Main                                                                                  *
    '* Description: Show the main form.                                                             *
    '***********************************************************************************************
    Public Sub Main()
        ' RunApp has to run before the license check because it loads the preferences that supply
        ' g_Prefs.LicenseNumber; a valid key starts the message loop on the main form, and any
        ' other result starts it on the splash form.
        Dim l_SecurityClass As SecurityClass
        l_SecurityClass = New SecurityClass

        'Run the main application
        RunApp()

        'Check for a valid license key
        If l_SecurityClass.ValidateLicenseNumber(g_Prefs.LicenseNumber) = True Then
            'Start the application in full mode
            Application.Run(g_MainForm)
        Else
            'Start the application in trial mode
            Application.Run(g_SplashForm)
        End If

    End Sub

    '***********************************************************************************************
    '* Name : RunApp                                                                                *
    '* Description: Read preferences and initialise the application.                                *
    '***********************************************************************************************
    Public Sub RunApp()

        'Get the users preferences
        g_Prefs.LoadPreferences(g_str_PreferencesFile)

        'Main Screen Load
        OutputDebugInformation("Application Startup Complete...")

        ' Preferences are loaded first because the skin chosen next comes from
        ' g_Prefs.CurrentSkin.
        LoadUnicodeCharacterSets()

        'Populate the skin directory
        PopulateAvailableSkinList()

        'Load and apply selected skin
        LoadSkin(g_Prefs.CurrentSkin)
        ' Works on the g_Skin object LoadSkin has just replaced, so the two calls must stay in
        ' this order.
        ApplySkin()

        'Load up the menu
        SetupMainMenu()

        ' The rectangle takes the main form's position and size, which ApplySkin has just set from
        ' the skin's screen dimensions.
        Dim l_rect_ScreenRect As Rectangle
        l_rect_ScreenRect.X = g_MainForm.Left
        l_rect_ScreenRect.Y = g_MainForm.Top
        l_rect_ScreenRect.Width = g_MainForm.Width
        l_rect_ScreenRect.Height = g_MainForm.Height
        ' The grabber receives the form's bounds as they stand after skinning.
        g_Grabber.CaptureScreen(l_rect_ScreenRect)

        'Set up the context menu
        g_obj_TextMenu.MenuItems.Add(g_mnu_Upper)
        ' Items appear in the menu in the order they are added: uppercase, lowercase, numbers,
        ' symbols.
        g_obj_TextMenu.MenuItems.Add(g_mnu_Lower)
        g_obj_TextMenu.MenuItems.Add(g_mnu_Numbers)
        g_obj_TextMenu.MenuItems.Add(g_mnu_Symbols)
        ' Only the preview text box gets the character-set menu; the main form gets g_obj_MainMenu
        ' on the next line.
        g_tb_PreviewTextBox.ContextMenu = StartupModule.g_obj_TextMenu
        g_MainForm.ContextMenu = g_obj_MainMenu

    End Sub

    '***********************************************************************************************
    '* Name : FontSizeUp                                                                            *
    '* Description: Increments the font size.                                                       *
    '***********************************************************************************************
    Public Sub FontSizeUp()
        Dim l_int_FontSize As Integer
        ' Val reads text that is not a number as 0, so an empty box goes up to 1.
        l_int_FontSize = CInt(Val(g_tb_PreviewFontSizeBox.Text))
        ' For a box holding "12" this gives 13, and the box and the viewer are both updated to 13;
        ' a fractional entry is rounded to a whole number by CInt first.
        l_int_FontSize = l_int_FontSize + 1
        g_tb_PreviewFontSizeBox.Text = l_int_FontSize.ToString
        ' The text box and the viewer's size are kept equal, so ApplySkin and later calls can read
        ' the size back from the box.
        g_obj_FontViewerControl.PreviewFontSize = l_int_FontSize
    End Sub

    '***********************************************************************************************
    '* Name : FontSizeDown                                                                         *
    '* Description: Decrements the font size.                                                       *
    '***********************************************************************************************
    Public Sub FontSizeDown()
        Dim l_int_FontSize As Integer
        l_int_FontSize = CInt(Val(g_tb_PreviewFontSizeBox.Text))
        l_int_FontSize = l_int_FontSize - 1
        ' Sizes stop at 1: a box holding "1", or text that reads as 0, gives 0 or -1 here and is
        ' lifted back to 1.
        If l_int_FontSize < 1 Then l_int_FontSize = 1
        g_tb_PreviewFontSizeBox.Text = l_int_FontSize.ToString
        g_obj_FontViewerControl.PreviewFontSize = l_int_FontSize
    End Sub

    '***********************************************************************************************
    '* Name : OutputDebugInformation                                                                *
    '* Description: Displays debug information to the user.                                         *
    '***********************************************************************************************
    Public Sub OutputDebugInformation(ByVal l_str_Text As String)
        ' With the constant False this whole block is skipped, so no debug window is ever created.
        If g_boo_DebugMode Then
            ' A closed debug window is disposed, so a new one takes its place.
            If g_DebugForm Is Nothing OrElse g_DebugForm.IsDisposed Then g_DebugForm = New DebugForm
            g_DebugForm.Show()
            g_DebugForm.OutputDebugInformation(l_str_Text)
        End If
    End Sub

    '***********************************************************************************************
    '* Name : PopulateAvailableSkinList                                                             *
    '* Description: Searches the skin directory and builds a drop down list of available skins.     *
    '***********************************************************************************************
    Public Sub PopulateAvailableSkinList()

        Dim l_DirInfo As System.IO.DirectoryInfo
        Dim l_Item As System.IO.DirectoryInfo
        ' Each subfolder of Skins beside the executable counts as one skin, named after the
        ' folder.
        l_DirInfo = New System.IO.DirectoryInfo(Application.StartupPath + "/Skins/")
        OutputDebugInformation("Scanning Directories: " + l_DirInfo.ToString)

        'Clear out the skin list
        g_SkinBrowserForm.cmb_AvailableSkins.Items.Clear()

        'Get all of the available skins
        Try
            ' GetDirectories throws if the Skins folder does not exist; the Catch turns that into
            ' a debug message.
            For Each l_Item In l_DirInfo.GetDirectories()
                OutputDebugInformation("Found Skin Directory: " + l_Item.ToString)
                g_SkinBrowserForm.cmb_AvailableSkins.Items.Add(l_Item.Name)
            Next
        Catch
            ' The list was cleared before the scan, so a failed scan leaves the skin list empty,
            ' not stale.
            OutputDebugInformation("Could not scan skin directories")
        End Try

    End Sub

    '***********************************************************************************************
    '* Name : GetXMLElement                                                                         *
    '* Description: Loads and returns the string value of the specified Xml Node.                   *
    '***********************************************************************************************
    Public Function GetXMLElement(ByVal l_obj_xmlDocument As Xml.XmlDocument, ByVal l_str_Path As String) As String
        Dim l_str_Result As String
        l_str_Result = ""
        Try
            ' SelectSingleNode returns Nothing when the path matches no node, and reading
            ' InnerText then throws, which sends control to the Catch.
            l_str_Result = l_obj_xmlDocument.SelectSingleNode(l_str_Path).InnerText
            OutputDebugInformation("Read XmlElement " + l_str_Path)
        Catch
            OutputDebugInformation("Could not get XmlElement " + l_str_Path)
            ' A missing node or a bad XPath yields the string "0" rather than the empty default,
            ' so callers always get a value back.
            l_str_Result = "0"
        Finally
        End Try
        Return l_str_Result
    End Function

    '***********************************************************************************************
    '* Name : SetXMLElement                                                                         *
    '* Description: Sets the specified XmlElement's value.                                          *
    '***********************************************************************************************
    Public Function SetXMLElement(ByVal l_obj_xmlDocument As Xml.XmlDocument, _
                                  ByVal l_str_Path As String, ByVal l_str_Value As String) As Xml.XmlDocument
        Try
            ' The node's text is changed in place; if no node matches, the throw is caught and the
            ' document is left unchanged.
            l_obj_xmlDocument.SelectSingleNode(l_str_Path).InnerText = l_str_Value
            OutputDebugInformation("Set XmlElement " + l_str_Path)
        Catch
            OutputDebugInformation("Could not set XmlElement " + l_str_Path)
        End Try

        ' The same document object that was passed in is returned, so callers can chain the call
        ' or ignore the result.
        Return l_obj_xmlDocument

    End Function

    '***********************************************************************************************
    '* Name : DrawBlackRectangle                                                                    *
    '* Description: Draws a black rectangle around the specified form.                             *
    '***********************************************************************************************
    Sub DrawBlackRectangle(ByVal l_obj_Form As System.Windows.Forms.Form)

        Dim l_obj_Graphics As Graphics
        Dim l_rect_Rect As Rectangle

        ' CreateGraphics draws straight onto the form, so the rectangle lasts only until the form
        ' is next repainted.
        l_obj_Graphics = l_obj_Form.CreateGraphics

        'Create the screen grabber rectangle
        l_rect_Rect.Height = l_obj_Form.Height - 1
        ' X and Y stay at the structure's default of 0; subtracting 1 keeps the right and bottom
        ' edges inside the form, because DrawRectangle's outline reaches X plus Width inclusive.
        l_rect_Rect.Width = l_obj_Form.Width - 1

        'Draw the screen grab rectangle
        l_obj_Graphics.DrawRectangle(Pens.Black, l_rect_Rect)

        'Clean up
        l_obj_Graphics.Dispose()
    End Sub

    '***********************************************************************************************
    '* Name : LoadSkin                                                                              *
    '* Description: Reads the skin xml file and loads the skin settings.                            *
    '***********************************************************************************************
    Public Sub LoadSkin(ByVal l_str_SkinName As String)

        ' A fresh SkinClass replaces the shared one, so ApplySkin and every other reader of g_Skin
        ' sees only the newly loaded skin's object.
        g_Skin = New SkinClass
        g_Skin.LoadSkin(l_str_SkinName)

    End Sub

    '***********************************************************************************************
    '* Name : ApplySkin                                                                             *
    '* Description: Sets up the screen layout using a previously loaded skin.                       *
    '***********************************************************************************************
    Public Sub ApplySkin()

        'Default the overlay colors
        Dim l_int_Over_R As Integer = 0
        Dim l_int_Over_G As Integer = 0
        Dim l_int_Over_B As Integer = 0

        'Default the normal colors
        Dim l_int_Normal_R As Integer = 0
        ' These zero defaults stay in place when no scheme matches the preferred name, so the
        ' buttons then get black for both the normal and the hover colors.
        Dim l_int_Normal_G As Integer = 0
        Dim l_int_Normal_B As Integer = 0

        'Clear the form
        g_MainForm.Controls.Clear()

        'Change the size of the form to match the skin
        g_MainForm.Height = g_Skin.MainScreenHeight
        ' The Controls.Clear above removes the buttons and preview controls added by an earlier
        ' ApplySkin, so applying a skin again does not stack duplicates before the form is
        ' resized.
        g_MainForm.Width = g_Skin.MainScreenWidth

        'Get the selected color scheme colors
        For Each l_obj_ColorScheme As ColorSchemeClass In g_Skin.ColorSchemes
            ' The loop does not exit on a match, so if two schemes share the preferred name the
            ' last one wins.
            If l_obj_ColorScheme.Name = g_Prefs.CurrentColorScheme Then
                l_int_Over_R = l_obj_ColorScheme.Over_R
                l_int_Over_G = l_obj_ColorScheme.Over_G
                l_int_Over_B = l_obj_ColorScheme.Over_B
                l_int_Normal_R = l_obj_ColorScheme.Normal_R
                l_int_Normal_G = l_obj_ColorScheme.Normal_G
                l_int_Normal_B = l_obj_ColorScheme.Normal_B
            End If
        Next

        'Load up the buttons
        For Each l_obj_SkinButton As GraphicButtonControl In g_Skin.Buttons

            'Change the colors to match the preferences
            l_obj_SkinButton.ColorNormal_R = l_int_Normal_R
            l_obj_SkinButton.ColorNormal_G = l_int_Normal_G
            l_obj_SkinButton.ColorNormal_B = l_int_Normal_B
            l_obj_SkinButton.ColorOver_R = l_int_Over_R
            l_obj_SkinButton.ColorOver_G = l_int_Over_G
            ' Every skin button gets the same normal and hover colors from the selected scheme
            ' before it is placed on the form.
            l_obj_SkinButton.ColorOver_B = l_int_Over_B

            'Add the button to the form
            g_MainForm.Controls.Add(l_obj_SkinButton)

        Next

        'Setup the preview controls
        With g_tb_PreviewFontSizeBox

            ' AutoSize is turned off so the skin's Height value actually takes effect on the
            ' single-line text box.
            .AutoSize = False
            .Top = g_Skin.PreviewFontSizeBox_PositionY
            .Left = g_Skin.PreviewFontSizeBox_PositionX
            .Height = g_Skin.PreviewFontSizeBox_Height
            .Width = g_Skin.PreviewFontSizeBox_Width
            .BackColor = System.Drawing.ColorTranslator.FromHtml(g_Skin.PreviewFontSizeBox_BackColor)
            .ForeColor = System.Drawing.ColorTranslator.FromHtml(g_Skin.PreviewFontSizeBox_FontColor)
            ' Font size comes from the skin, separate from the preview font size shown in the
            ' box's text.
            .Font = New Font(g_Skin.PreviewFontSizeBox_FontName, g_Skin.PreviewFontSizeBox_FontSize)

            ' The match ignores case; a value other than Single, None or Default leaves the box's
            ' current border style as it was.
            Select Case g_Skin.PreviewFontSizeBox_BorderStyle.ToUpper
                Case "SINGLE"
                    .BorderStyle = BorderStyle.FixedSingle
                Case "NONE"
                    .BorderStyle = BorderStyle.None
                Case "DEFAULT"
                    .BorderStyle = BorderStyle.Fixed3D
            End Select

            .Text = g_Prefs.PreviewFontSize.ToString

        End With

        With g_tb_PreviewTextBox

            .AutoSize = False
            .Top = g_Skin.PreviewTextBox_PositionY
            .Left = g_Skin.PreviewTextBox_PositionX
            .Height = g_Skin.PreviewTextBox_Height
            .Width = g_Skin.PreviewTextBox_Width
            .BackColor = System.Drawing.ColorTranslator.FromHtml(g_Skin.PreviewTextBox_BackColor)
            .ForeColor = System.Drawing.ColorTranslator.FromHtml(g_Skin.PreviewTextBox_FontColor)
            .Font = New Font(g_Skin.PreviewTextBox_FontName, g_Skin.PreviewTextBox_FontSize)

            ' Same border mapping as the font size box: unknown values keep the existing style.
            Select Case g_Skin.PreviewTextBox_BorderStyle.ToUpper
                Case "SINGLE"
                    .BorderStyle = BorderStyle.FixedSingle
                Case "NONE"
                    .BorderStyle = BorderStyle.None
                Case "DEFAULT"
                    .BorderStyle = BorderStyle.Fixed3D
            End Select

            ' Restores the saved preview text, which is then copied into the viewer below.
            .Text = g_Prefs.PreviewText

        End With

        ' Both preview boxes have to be added back because Controls.Clear removed them at the
        ' start.
        g_MainForm.Controls.Add(g_tb_PreviewTextBox)
        g_MainForm.Controls.Add(g_tb_PreviewFontSizeBox)

        g_obj_FontViewerControl.ForeColor = System.Drawing.ColorTranslator.FromHtml(g_Skin.FontViewer_ForeColor)
        g_obj_FontViewerControl.BackColor = System.Drawing.ColorTranslator.FromHtml(g_Skin.FontViewer_BackColor)
        g_obj_FontViewerControl.Top = g_Skin.FontViewer_PositionY
        g_obj_FontViewerControl.Left = g_Skin.FontViewer_PositionX
        g_obj_FontViewerControl.Height = g_Skin.FontViewer_Height
        g_obj_FontViewerControl.Width = g_Skin.FontViewer_Width
        g_obj_FontViewerControl.HeaderFontColor = g_Skin.FontViewer_HeaderFontColor
        g_obj_FontViewerControl.HeaderBackColor = g_Skin.FontViewer_HeaderBackColor
        g_obj_FontViewerControl.HeaderFontName = g_Skin.FontViewer_HeaderFontName
        g_obj_FontViewerControl.HeaderFontSize = g_Skin.FontViewer_HeaderFontSize
        g_obj_FontViewerControl.AntiAlias = g_Skin.FontViewer_AntiAlias
        g_obj_FontViewerControl.FillBackGround = g_Skin.FontViewer_FillBackGround
        g_obj_FontViewerControl.FillHeaderBackGround = g_Skin.FontViewer_FillHeaderBackGround
        g_obj_FontViewerControl.DisplayBufferX = g_Skin.FontViewer_DisplayBufferX
        g_obj_FontViewerControl.DisplayBufferY = g_Skin.FontViewer_DisplayBufferY
        g_obj_FontViewerControl.BackgroundImage = g_Skin.FontViewer_BackGroundImage
        g_obj_FontViewerControl.OverlayImage = g_Skin.FontViewer_OverlayImage
        g_obj_FontViewerControl.PreviewFontSize = CInt(g_tb_PreviewFontSizeBox.Text)
        g_obj_FontViewerControl.PreviewText = g_tb_PreviewTextBox.Text
        g_obj_FontViewerControl.ShowRegularFontStyle = g_Prefs.ShowRegularFontStyle
        g_obj_FontViewerControl.ShowBoldFontStyle = g_Prefs.ShowBoldFontStyle
        g_obj_FontViewerControl.ShowItalicFontStyle = g_Prefs.ShowItalicFontStyle

        ' The viewer is added after all its properties are set, and it is the last control added
        ' to the form.
        g_MainForm.Controls.Add(g_obj_FontViewerControl)

        'Update the form
        g_MainForm.Update()

        ' The preview is generated after the form update, once the viewer has its final size,
        ' colors, text and style flags.
        g_obj_FontViewerControl.GeneratePreview()

        ' Writes the applied skin's name back into the preferences, so a name the skin reports
        ' differently from the requested one is what gets kept.
        g_Prefs.CurrentSkin = g_Skin.SkinName

    End Sub

    '***********************************************************************************************
    '* Name : ShowHelp                                                                              *
    '* Description: Displays the help file.                                                         *
    '***********************************************************************************************
    Public Sub ShowHelp()
        ' Opens the local help page by launching the browser executable by name with the file path
        ' as its argument, not through the file association.
        Process.Start("IExplore.exe", Application.StartupPath + "/help/help1.html")
    End Sub

    '***********************************************************************************************
    '* Name : ShowWebsite                                                                           *
    '* Description: Displays the product website.                                                   *
    '***********************************************************************************************
    Public Sub ShowWebsite()
        ' Starts the same browser executable with the product website's address as its argument.
        Process.Start("IExplore.exe", "http://www.fontviewer-vendor.example/")
    End Sub

    '***********************************************************************************************
    '* Name : ShowEula                                                                              *
    '* Description: Displays the eula file.                                                         *
    '***********************************************************************************************
    Public Sub ShowEula()
        ' The EULA is opened in WordPad (write.exe) by name, not through the .rtf file association.
        Process.Start("write.exe", Application.StartupPath + "/eula.rtf")
    End Sub

    '***********************************************************************************************
    '* Name : LoadUnicodeCharacterSets                                                              *
    '* Description: Loads the unicode character sets into memory.                                   *
    '***********************************************************************************************
    Public Sub LoadUnicodeCharacterSets()
        Dim l_obj_XMLDocument As XmlDocument = New XmlDocument
        ' With no resolver, loading does not fetch external resources the file refers to, such as
        ' DTDs or external entities.
        l_obj_XMLDocument.XmlResolver = Nothing
        Dim l_boo_Result As Boolean = False
        ' The file is read from the application folder, not from the current directory.
        Dim l_str_FileName As String = Application.StartupPath & "/" & "unicode.xml"

        Try
            l_obj_XMLDocument.Load(l_str_FileName)
            ' The flag records whether the file parsed, so the parsing below runs only on a loaded
            ' document.
            l_boo_Result = True
            OutputDebugInformation("Xml document " + l_str_FileName + " successfully loaded")
        Catch
            OutputDebugInformation("Could not load xml document " + l_str_FileName)
            l_boo_Result = False
        End Try

        ' If the load failed, the existing collection is left as it was, since the Clear below is
        ' skipped.
        If l_boo_Result = True Then
            Dim l_obj_CharacterSetNode As XmlNode
            Dim l_obj_XMLNodeList As XmlNodeList
            l_obj_XMLNodeList = l_obj_XMLDocument.SelectNodes("Unicode/CharacterSets/CharacterSet")
            ' Cleared only after a successful load, so calling this again replaces the sets
            ' instead of appending duplicates.
            g_UnicodeCharacterSets.Clear()
            Dim l_obj_NewCharacterSet As UnicodeCharacterSetClass
            Dim l_str_Name As String
            Dim l_str_RangeStart As String
            Dim l_str_RangeEnd As String
            For Each l_obj_CharacterSetNode In l_obj_XMLNodeList
                l_obj_NewCharacterSet = New UnicodeCharacterSetClass
                ' Each CharacterSet element is expected to carry Name, RangeStart and RangeEnd
                ' children, which are read as plain text.
                l_str_Name = l_obj_CharacterSetNode.SelectSingleNode("Name").InnerText()
                l_str_RangeStart = l_obj_CharacterSetNode.SelectSingleNode("RangeStart").InnerText()
                l_str_RangeEnd = l_obj_CharacterSetNode.SelectSingleNode("RangeEnd").InnerText()
                l_obj_NewCharacterSet.Name = l_str_Name
                l_obj_NewCharacterSet.RangeStart = l_str_RangeStart
                l_obj_NewCharacterSet.RangeEnd = l_str_RangeEnd
                ' Sets are added in document order, so the first CharacterSet in the file becomes
                ' entry 0, the default used by SwitchViewMode.
                g_UnicodeCharacterSets.Add(l_obj_NewCharacterSet)
            Next
        End If
    End Sub

    '***********************************************************************************************
    '* Name : SwitchViewMode                                                                        *
    '* Description: Switches the viewing mode of the font viewer.                                   *
    '***********************************************************************************************
    Public Sub SwitchViewMode()

        'Switch to the opposite mode
        If g_obj_FontViewerControl.ViewMode = g_enum_ViewMode.ShowCharMap Then
            ' Leaving character-map mode disables the Unicode selector, and Invalidate forces the
            ' viewer to repaint in the new mode.
            g_obj_FontViewerControl.ViewMode = g_enum_ViewMode.ShowFonts
            g_obj_FontViewerControl.l_obj_Unicodes.Enabled = False
            g_obj_FontViewerControl.Invalidate()
        Else
            g_obj_FontViewerControl.ViewMode = g_enum_ViewMode.ShowCharMap
            ' The Unicode selector is usable only in character-map mode.
            g_obj_FontViewerControl.l_obj_Unicodes.Enabled = True

            ' If the viewer's current set has no name, the first loaded set is taken as the
            ' default, which expects LoadUnicodeCharacterSets to have filled the collection.
            If g_obj_FontViewerControl.UnicodeCharacterSet.Name = "" Then
                g_obj_FontViewerControl.UnicodeCharacterSet = g_UnicodeCharacterSets(0)
            End If

            g_obj_FontViewerControl.Invalidate()
        End If

    End Sub
#End Region
End Module
