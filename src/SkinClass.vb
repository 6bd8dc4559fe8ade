' Holds one visual theme: author details, sizes and positions for the main screen, the information
' dialog and their text boxes, font viewer drawing settings, background and overlay images, and
' two collections of colour schemes and graphic buttons. LoadSkin fills all of these from a
' skin.xml file in a folder under the application's Skins directory. It reads the scalar values
' first, then rebuilds the colour scheme and button collections, and loads the image files last,
' using file names it read earlier in the same call. Apart from PreviewTextBox_FontSize, which
' also writes a debug message, the properties simply read and write their backing fields.
Imports System.Xml
''' <summary>
''' The object is meant to be reused: LoadSkin can be called again on the same instance, and it
''' overwrites fields rather than creating a new object, so code holding a reference to this
''' instance sees the new theme's values after a reload.
''' </summary>
Public Class SkinClass

    ''' <summary>
    ''' Descriptive metadata copied as plain text from Skin/SkinInformation; none of it is validated
    ''' or used in layout here.
    ''' </summary>
    Private l_str_SkinName As String
    Private l_str_SkinVersion As String
    Private l_str_AuthorName As String
    Private l_str_AuthorEmail As String
    Private l_str_AuthorWebsite As String
    Private l_str_Comments As String
    ''' <summary>
    ''' Loaded from a fixed thumb.png in the skin folder, not from a name given in the XML.
    ''' </summary>
    Private l_img_Thumbnail As Image

    'Main screen specifications
    Private l_int_MainScreenWidth As Integer
    Private l_int_MainScreenHeight As Integer
    ''' <summary>
    ''' File name relative to the skin folder. LoadSkin appends it to the folder path to load
    ''' l_img_BackGroundImage, so the name must be read before the image is loaded.
    ''' </summary>
    Private l_str_BackGroundImageName As String
    Private l_img_BackGroundImage As Image

    'Information dialog (eg: splash, about)
    Private l_int_InformationDialogWidth As Integer
    Private l_int_InformationDialogHeight As Integer
    Private l_str_InformationDialogBackGroundImageName As String
    Private l_img_InformationDialogBackGroundImage As Image

    'Information textbox
    Private l_int_InformationTextBox_Height As Integer
    Private l_int_InformationTextBox_Width As Integer
    Private l_int_InformationTextBox_PositionX As Integer
    Private l_int_InformationTextBox_PositionY As Integer
    ''' <summary>
    ''' Colours and border style are stored as the raw text from the XML; this class does not parse
    ''' or check them, and they are passed on unchanged.
    ''' </summary>
    Private l_str_InformationTextBox_FontName As String
    Private l_int_InformationTextBox_FontSize As Integer
    Private l_str_InformationTextBox_FontColor As String
    Private l_str_InformationTextBox_BackColor As String
    Private l_str_InformationTextBox_BorderStyle As String

    'Preview textbox
    Private l_int_PreviewTextBox_Height As Integer
    Private l_int_PreviewTextBox_Width As Integer
    Private l_int_PreviewTextBox_PositionX As Integer
    Private l_int_PreviewTextBox_PositionY As Integer
    Private l_str_PreviewTextBox_FontName As String
    Private l_int_PreviewTextBox_FontSize As Integer
    Private l_str_PreviewTextBox_FontColor As String
    Private l_str_PreviewTextBox_BackColor As String
    Private l_str_PreviewTextBox_BorderStyle As String

    'Preview font size selector textbox
    Private l_int_PreviewFontSizeBox_Height As Integer
    Private l_int_PreviewFontSizeBox_Width As Integer
    Private l_int_PreviewFontSizeBox_PositionX As Integer
    Private l_int_PreviewFontSizeBox_PositionY As Integer
    Private l_str_PreviewFontSizeBox_FontName As String
    Private l_int_PreviewFontSizeBox_FontSize As Integer
    Private l_str_PreviewFontSizeBox_FontColor As String
    Private l_str_PreviewFontSizeBox_BackColor As String
    Private l_str_PreviewFontSizeBox_BorderStyle As String

    'Main Font viewer control
    Private l_int_FontViewer_Height As Integer
    Private l_int_FontViewer_Width As Integer
    Private l_int_FontViewer_PositionX As Integer
    Private l_int_FontViewer_PositionY As Integer
    Private l_str_FontViewer_BackColor As String
    Private l_str_FontViewer_ForeColor As String
    Private l_str_FontViewer_HeaderBackColor As String
    Private l_str_FontViewer_HeaderFontColor As String
    Private l_str_FontViewer_HeaderFontName As String
    Private l_int_FontViewer_HeaderFontSize As Integer
    Private l_boo_FontViewer_AntiAlias As Boolean
    ''' <summary>
    ''' Display buffer offsets are read as integers like the other dimensions; their meaning is left
    ''' to the code that draws the viewer.
    ''' </summary>
    Private l_int_FontViewer_DisplayBufferX As Integer
    Private l_int_FontViewer_DisplayBufferY As Integer
    Private l_boo_FontViewer_FillBackGround As Boolean
    Private l_boo_FontViewer_FillHeaderBackGround As Boolean
    ''' <summary>
    ''' The names and the images are kept in separate fields, so a name can be set while its image
    ''' is missing because the file failed to load.
    ''' </summary>
    Private l_str_FontViewer_BackGroundImageName As String
    Private l_str_FontViewer_OverlayImageName As String
    Private l_img_FontViewer_BackGroundImage As Image
    Private l_img_FontViewer_OverlayImage As Image


    ''' <summary>
    ''' Both collections are created once, together with the object, and are never replaced.
    ''' LoadSkin clears them and fills them again, so the read-only properties always return these
    ''' same instances.
    ''' </summary>
    Private l_col_Buttons As New GraphicButtonCollectionClass
    Private l_col_ColorSchemes As New ColorSchemeCollectionClass

    ''' <summary>
    ''' Set by LoadSkin only when Image.FromFile succeeds. If the load fails, the image from an
    ''' earlier theme stays in place, and no message is logged.
    ''' </summary>
    Public Property FontViewer_BackGroundImage() As Image
        Get
            Return l_img_FontViewer_BackGroundImage
        End Get
        Set(ByVal Value As Image)
            l_img_FontViewer_BackGroundImage = Value
        End Set
    End Property

    Public Property FontViewer_OverlayImage() As Image
        Get
            Return l_img_FontViewer_OverlayImage
        End Get
        Set(ByVal Value As Image)
            l_img_FontViewer_OverlayImage = Value
        End Set
    End Property

    ''' <summary>
    ''' File name relative to the skin folder, from FontViewer/BackGroundImage. LoadSkin reads it
    ''' before it loads FontViewer_BackGroundImage.
    ''' </summary>
    Public Property FontViewer_BackGroundImageName() As String
        Get
            Return l_str_FontViewer_BackGroundImageName
        End Get
        Set(ByVal Value As String)
            l_str_FontViewer_BackGroundImageName = Value
        End Set
    End Property

    ''' <summary>
    ''' File name relative to the skin folder, from FontViewer/OverlayImage, used at the end of
    ''' LoadSkin to load FontViewer_OverlayImage.
    ''' </summary>
    Public Property FontViewer_OverlayImageName() As String
        Get
            Return l_str_FontViewer_OverlayImageName
        End Get
        Set(ByVal Value As String)
            l_str_FontViewer_OverlayImageName = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by CBool from FontViewer/FillHeaderBackGround, so text such as "true" or "1" gives
    ''' True and "0" gives False.
    ''' </summary>
    Public Property FontViewer_FillHeaderBackGround() As Boolean
        Get
            Return l_boo_FontViewer_FillHeaderBackGround
        End Get
        Set(ByVal Value As Boolean)
            l_boo_FontViewer_FillHeaderBackGround = Value
        End Set
    End Property

    Public Property FontViewer_FillBackGround() As Boolean
        Get
            Return l_boo_FontViewer_FillBackGround
        End Get
        Set(ByVal Value As Boolean)
            l_boo_FontViewer_FillBackGround = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by CBool from FontViewer/AntiAlias; text that is neither a Boolean word nor a number
    ''' makes the conversion throw, which ends LoadSkin at that point.
    ''' </summary>
    Public Property FontViewer_AntiAlias() As Boolean
        Get
            Return l_boo_FontViewer_AntiAlias
        End Get
        Set(ByVal Value As Boolean)
            l_boo_FontViewer_AntiAlias = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by CInt from FontViewer/DisplayBufferX, so "4.5" becomes 4 and "5.5" becomes 6,
    ''' because CInt rounds halves to the even number.
    ''' </summary>
    Public Property FontViewer_DisplayBufferX() As Integer
        Get
            Return l_int_FontViewer_DisplayBufferX
        End Get
        Set(ByVal Value As Integer)
            l_int_FontViewer_DisplayBufferX = Value
        End Set
    End Property

    Public Property FontViewer_DisplayBufferY() As Integer
        Get
            Return l_int_FontViewer_DisplayBufferY
        End Get
        Set(ByVal Value As Integer)
            l_int_FontViewer_DisplayBufferY = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by CInt from FontViewer/HeaderFontSize, so the header font size is always a whole
    ''' number.
    ''' </summary>
    Public Property FontViewer_HeaderFontSize() As Integer
        Get
            Return l_int_FontViewer_HeaderFontSize
        End Get
        Set(ByVal Value As Integer)
            l_int_FontViewer_HeaderFontSize = Value
        End Set
    End Property

    Public Property FontViewer_HeaderFontName() As String
        Get
            Return l_str_FontViewer_HeaderFontName
        End Get
        Set(ByVal Value As String)
            l_str_FontViewer_HeaderFontName = Value
        End Set
    End Property

    ''' <summary>
    ''' Colour text for the header font, kept exactly as written in the XML.
    ''' </summary>
    Public Property FontViewer_HeaderFontColor() As String
        Get
            Return l_str_FontViewer_HeaderFontColor
        End Get
        Set(ByVal Value As String)
            l_str_FontViewer_HeaderFontColor = Value
        End Set
    End Property

    Public Property FontViewer_HeaderBackColor() As String
        Get
            Return l_str_FontViewer_HeaderBackColor
        End Get
        Set(ByVal Value As String)
            l_str_FontViewer_HeaderBackColor = Value
        End Set
    End Property

    Public Property FontViewer_ForeColor() As String
        Get
            Return l_str_FontViewer_ForeColor
        End Get
        Set(ByVal Value As String)
            l_str_FontViewer_ForeColor = Value
        End Set
    End Property

    Public Property FontViewer_BackColor() As String
        Get
            Return l_str_FontViewer_BackColor
        End Get
        Set(ByVal Value As String)
            l_str_FontViewer_BackColor = Value
        End Set
    End Property

    Public Property FontViewer_PositionY() As Integer
        Get
            Return l_int_FontViewer_PositionY
        End Get
        Set(ByVal Value As Integer)
            l_int_FontViewer_PositionY = Value
        End Set
    End Property

    Public Property FontViewer_PositionX() As Integer
        Get
            Return l_int_FontViewer_PositionX
        End Get
        Set(ByVal Value As Integer)
            l_int_FontViewer_PositionX = Value
        End Set
    End Property

    Public Property FontViewer_Height() As Integer
        Get
            Return l_int_FontViewer_Height
        End Get
        Set(ByVal Value As Integer)
            l_int_FontViewer_Height = Value
        End Set
    End Property

    Public Property FontViewer_Width() As Integer
        Get
            Return l_int_FontViewer_Width
        End Get
        Set(ByVal Value As Integer)
            l_int_FontViewer_Width = Value
        End Set
    End Property


    ''' <summary>
    ''' Loaded from InformationDialogBackGroundImageName near the end of LoadSkin. A failed load is
    ''' logged and leaves this property unchanged.
    ''' </summary>
    Public Property InformationDialogBackGroundImage() As Image
        Get
            Return l_img_InformationDialogBackGroundImage
        End Get
        Set(ByVal Value As Image)
            l_img_InformationDialogBackGroundImage = Value
        End Set
    End Property


    ''' <summary>
    ''' File name relative to the skin folder, from InformationDialog/BackGroundImage.
    ''' </summary>
    Public Property InformationDialogBackGroundImageName() As String
        Get
            Return l_str_InformationDialogBackGroundImageName
        End Get
        Set(ByVal Value As String)
            l_str_InformationDialogBackGroundImageName = Value
        End Set
    End Property


    Public Property InformationDialogWidth() As Integer
        Get
            Return l_int_InformationDialogWidth
        End Get
        Set(ByVal Value As Integer)
            l_int_InformationDialogWidth = Value
        End Set
    End Property


    Public Property InformationDialogHeight() As Integer
        Get
            Return l_int_InformationDialogHeight
        End Get
        Set(ByVal Value As Integer)
            l_int_InformationDialogHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Whole-number font size for the information text box, filled by CInt from
    ''' InformationTextBox/FontSize.
    ''' </summary>
    Public Property InformationTextBox_FontSize() As Integer
        Get
            Return l_int_InformationTextBox_FontSize
        End Get
        Set(ByVal Value As Integer)
            l_int_InformationTextBox_FontSize = Value
        End Set
    End Property


    ''' <summary>
    ''' Border style text, kept as written in the XML; no mapping to a control style happens here.
    ''' </summary>
    Public Property InformationTextBox_BorderStyle() As String
        Get
            Return l_str_InformationTextBox_BorderStyle
        End Get
        Set(ByVal Value As String)
            l_str_InformationTextBox_BorderStyle = Value
        End Set
    End Property

    Public Property InformationTextBox_BackColor() As String
        Get
            Return l_str_InformationTextBox_BackColor
        End Get
        Set(ByVal Value As String)
            l_str_InformationTextBox_BackColor = Value
        End Set
    End Property

    Public Property InformationTextBox_FontColor() As String
        Get
            Return l_str_InformationTextBox_FontColor
        End Get
        Set(ByVal Value As String)
            l_str_InformationTextBox_FontColor = Value
        End Set
    End Property

    Public Property InformationTextBox_FontName() As String
        Get
            Return l_str_InformationTextBox_FontName
        End Get
        Set(ByVal Value As String)
            l_str_InformationTextBox_FontName = Value
        End Set
    End Property

    Public Property InformationTextBox_PositionY() As Integer
        Get
            Return l_int_InformationTextBox_PositionY
        End Get
        Set(ByVal Value As Integer)
            l_int_InformationTextBox_PositionY = Value
        End Set
    End Property

    Public Property InformationTextBox_PositionX() As Integer
        Get
            Return l_int_InformationTextBox_PositionX
        End Get
        Set(ByVal Value As Integer)
            l_int_InformationTextBox_PositionX = Value
        End Set
    End Property

    Public Property InformationTextBox_Width() As Integer
        Get
            Return l_int_InformationTextBox_Width
        End Get
        Set(ByVal Value As Integer)
            l_int_InformationTextBox_Width = Value
        End Set
    End Property

    Public Property InformationTextBox_Height() As Integer
        Get
            Return l_int_InformationTextBox_Height
        End Get
        Set(ByVal Value As Integer)
            l_int_InformationTextBox_Height = Value
        End Set
    End Property

    ''' <summary>
    ''' Font size of the font size box itself, read by CInt from PreviewFontSizeBox/FontSize.
    ''' </summary>
    Public Property PreviewFontSizeBox_FontSize() As Integer
        Get
            Return l_int_PreviewFontSizeBox_FontSize
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewFontSizeBox_FontSize = Value
        End Set
    End Property

    Public Property PreviewFontSizeBox_BorderStyle() As String
        Get
            Return l_str_PreviewFontSizeBox_BorderStyle
        End Get
        Set(ByVal Value As String)
            l_str_PreviewFontSizeBox_BorderStyle = Value
        End Set
    End Property

    Public Property PreviewFontSizeBox_BackColor() As String
        Get
            Return l_str_PreviewFontSizeBox_BackColor
        End Get
        Set(ByVal Value As String)
            l_str_PreviewFontSizeBox_BackColor = Value
        End Set
    End Property

    Public Property PreviewFontSizeBox_FontColor() As String
        Get
            Return l_str_PreviewFontSizeBox_FontColor
        End Get
        Set(ByVal Value As String)
            l_str_PreviewFontSizeBox_FontColor = Value
        End Set
    End Property

    Public Property PreviewFontSizeBox_FontName() As String
        Get
            Return l_str_PreviewFontSizeBox_FontName
        End Get
        Set(ByVal Value As String)
            l_str_PreviewFontSizeBox_FontName = Value
        End Set
    End Property


    Public Property PreviewFontSizeBox_PositionY() As Integer
        Get
            Return l_int_PreviewFontSizeBox_PositionY
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewFontSizeBox_PositionY = Value
        End Set
    End Property

    Public Property PreviewFontSizeBox_PositionX() As Integer
        Get
            Return l_int_PreviewFontSizeBox_PositionX
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewFontSizeBox_PositionX = Value
        End Set
    End Property

    Public Property PreviewFontSizeBox_Width() As Integer
        Get
            Return l_int_PreviewFontSizeBox_Width
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewFontSizeBox_Width = Value
        End Set
    End Property

    Public Property PreviewFontSizeBox_Height() As Integer
        Get
            Return l_int_PreviewFontSizeBox_Height
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewFontSizeBox_Height = Value
        End Set
    End Property

    ''' <summary>
    ''' The preview font size is the only property whose setter logs. LoadSkin assigns it on every
    ''' load, so each successful load writes at least this one debug line.
    ''' </summary>
    Public Property PreviewTextBox_FontSize() As Integer
        Get
            Return l_int_PreviewTextBox_FontSize
        End Get
        Set(ByVal Value As Integer)
            Try
                l_int_PreviewTextBox_FontSize = Value
                ' The message includes the new value; for example, setting 24 logs
                ' "PreviewTextBox_FontSize skin class property set (Value = 24)".
                OutputDebugInformation("PreviewTextBox_FontSize skin class property set (Value = " & Value.ToString & ")")
            Catch
                OutputDebugInformation("PreviewTextBox_FontSize skin class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    Public Property PreviewTextBox_BorderStyle() As String
        Get
            Return l_str_PreviewTextBox_BorderStyle
        End Get
        Set(ByVal Value As String)
            l_str_PreviewTextBox_BorderStyle = Value
        End Set
    End Property

    Public Property PreviewTextBox_BackColor() As String
        Get
            Return l_str_PreviewTextBox_BackColor
        End Get
        Set(ByVal Value As String)
            l_str_PreviewTextBox_BackColor = Value
        End Set
    End Property

    Public Property PreviewTextBox_FontColor() As String
        Get
            Return l_str_PreviewTextBox_FontColor
        End Get
        Set(ByVal Value As String)
            l_str_PreviewTextBox_FontColor = Value
        End Set
    End Property

    Public Property PreviewTextBox_FontName() As String
        Get
            Return l_str_PreviewTextBox_FontName
        End Get
        Set(ByVal Value As String)
            l_str_PreviewTextBox_FontName = Value
        End Set
    End Property

    Public Property PreviewTextBox_PositionY() As Integer
        Get
            Return l_int_PreviewTextBox_PositionY
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewTextBox_PositionY = Value
        End Set
    End Property

    Public Property PreviewTextBox_PositionX() As Integer
        Get
            Return l_int_PreviewTextBox_PositionX
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewTextBox_PositionX = Value
        End Set
    End Property

    Public Property PreviewTextBox_Width() As Integer
        Get
            Return l_int_PreviewTextBox_Width
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewTextBox_Width = Value
        End Set
    End Property

    Public Property PreviewTextBox_Height() As Integer
        Get
            Return l_int_PreviewTextBox_Height
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewTextBox_Height = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same collection instance on every call. LoadSkin clears and refills it in place,
    ''' so a caller's saved reference shows the current theme's schemes.
    ''' </summary>
    Public ReadOnly Property ColorSchemes() As ColorSchemeCollectionClass
        Get
            Return l_col_ColorSchemes
        End Get
    End Property

    ''' <summary>
    ''' The same instance on every call; after a reload it holds newly created GraphicButtonControl
    ''' objects, not the ones from the earlier theme.
    ''' </summary>
    Public ReadOnly Property Buttons() As GraphicButtonCollectionClass
        Get
            Return l_col_Buttons
        End Get
    End Property

    ''' <summary>
    ''' Main screen background. LoadSkin builds it from BackGroundImageName and logs if the file
    ''' cannot be loaded.
    ''' </summary>
    Public Property BackGroundImage() As Image
        Get
            Return l_img_BackGroundImage
        End Get
        Set(ByVal Value As Image)
            l_img_BackGroundImage = Value
        End Set
    End Property

    Public Property BackGroundImageName() As String
        Get
            Return l_str_BackGroundImageName
        End Get
        Set(ByVal Value As String)
            l_str_BackGroundImageName = Value
        End Set
    End Property

    Public Property MainScreenWidth() As Integer
        Get
            Return l_int_MainScreenWidth
        End Get
        Set(ByVal Value As Integer)
            l_int_MainScreenWidth = Value
        End Set
    End Property

    Public Property MainScreenHeight() As Integer
        Get
            Return l_int_MainScreenHeight
        End Get
        Set(ByVal Value As Integer)
            l_int_MainScreenHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Loaded from thumb.png in the skin folder. If that fails, a debug line is logged and the
    ''' earlier thumbnail stays.
    ''' </summary>
    Public Property Thumbnail() As Image
        Get
            Return l_img_Thumbnail
        End Get
        Set(ByVal Value As Image)
            l_img_Thumbnail = Value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return l_str_Comments
        End Get
        Set(ByVal Value As String)
            l_str_Comments = Value
        End Set
    End Property

    Public Property AuthorWebsite() As String
        Get
            Return l_str_AuthorWebsite
        End Get
        Set(ByVal Value As String)
            l_str_AuthorWebsite = Value
        End Set
    End Property

    Public Property AuthorEmail() As String
        Get
            Return l_str_AuthorEmail
        End Get
        Set(ByVal Value As String)
            l_str_AuthorEmail = Value
        End Set
    End Property

    Public Property AuthorName() As String
        Get
            Return l_str_AuthorName
        End Get
        Set(ByVal Value As String)
            l_str_AuthorName = Value
        End Set
    End Property


    Public Property SkinVersion() As String
        Get
            Return l_str_SkinVersion
        End Get
        Set(ByVal Value As String)
            l_str_SkinVersion = Value
        End Set
    End Property

    Public Property SkinName() As String
        Get
            Return l_str_SkinName
        End Get
        Set(ByVal Value As String)
            l_str_SkinName = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads &lt;StartupPath&gt;/Skins/&lt;l_str_SkinDir&gt;/skin.xml into this object. If the file
    ''' cannot be loaded or parsed, nothing is changed and the previous theme's values, buttons and
    ''' colour schemes all stay. Once parsing starts, a bad value in the file throws out of this
    ''' method part-way through, leaving fields set before it from the new theme and fields after it
    ''' from the old one.
    ''' </summary>
    Public Sub LoadSkin(ByVal l_str_SkinDir As String)
        ' The document is loaded once, and every later XPath lookup in this method runs against
        ' it.
        Dim l_xmldoc_SkinDesc As New XmlDocument
        ' This flag alone decides whether parsing runs, so a failed Load skips the whole If block.
        Dim l_bol_XmlLoaded As Boolean
        Dim l_str_SkinPath As String
        Dim l_str_SkinDescFile As String
        Dim l_xmlnode_SkinParse As XmlNode
        Dim l_xmlnodelist_SkinParse As XmlNodeList
        Dim l_colorscheme_New As ColorSchemeClass
        Dim l_graphicbutton_New As GraphicButtonControl
        Dim l_str_Action As String
        Dim l_str_Mode As String

        ' Starts as False so that the If block below is entered only after Load has returned
        ' without throwing.
        l_bol_XmlLoaded = False
        ' The trailing slash matters because image names from the XML are appended straight
        ' onto this path. For example, StartupPath "C:/App" and dir "Blue" give
        ' "C:/App/Skins/Blue/", and "bg.png" then resolves to "C:/App/Skins/Blue/bg.png".
        l_str_SkinPath = Application.StartupPath & "/Skins/" & l_str_SkinDir & "/"
        ' The description file always has the fixed name skin.xml inside the skin folder.
        l_str_SkinDescFile = l_str_SkinPath & "skin.xml"

        'Check whether the theme description file can be found
        Try
            ' XmlDocument.Load throws for a missing file or malformed XML. The Catch below handles
            ' any exception, so both cases end in the same logged message.
            l_xmldoc_SkinDesc.Load(l_str_SkinDescFile)
            l_bol_XmlLoaded = True
            OutputDebugInformation("Xml document " & l_str_SkinDescFile & " successfully loaded")
        Catch
            OutputDebugInformation("Could not load xml document " & l_str_SkinDescFile)
            ' Clearing the flag again in the Catch keeps it False even if the Debug call in the
            ' Try threw after the flag had been set.
            l_bol_XmlLoaded = False
        End Try

        'Start parsing XML file
        If l_bol_XmlLoaded = True Then
            'Read skin information
            SkinName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/SkinInformation/SkinName")
            ' Text fields are assigned straight from GetXMLElement with no conversion, so they
            ' cannot throw a conversion error here.
            SkinVersion = GetXMLElement(l_xmldoc_SkinDesc, "Skin/SkinInformation/SkinVersion")
            AuthorName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/SkinInformation/AuthorName")
            AuthorEmail = GetXMLElement(l_xmldoc_SkinDesc, "Skin/SkinInformation/AuthorEmail")
            AuthorWebsite = GetXMLElement(l_xmldoc_SkinDesc, "Skin/SkinInformation/AuthorWebsite")
            Comments = GetXMLElement(l_xmldoc_SkinDesc, "Skin/SkinInformation/Comments")

            'Read main screen specifications
            MainScreenWidth = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/Width"))
            MainScreenHeight = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/Height"))
            BackGroundImageName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/BackGroundImage")

            'Read information dialog specifications
            InformationDialogWidth = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/Width"))
            InformationDialogHeight = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/Height"))
            InformationDialogBackGroundImageName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/BackGroundImage")
            InformationTextBox_Height = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/InformationTextBox/Height"))
            InformationTextBox_Width = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/InformationTextBox/Width"))
            InformationTextBox_PositionY = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/InformationTextBox/PositionY"))
            InformationTextBox_PositionX = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/InformationTextBox/PositionX"))
            InformationTextBox_FontSize = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/InformationTextBox/FontSize"))
            InformationTextBox_FontName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/InformationTextBox/FontName")
            InformationTextBox_FontColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/InformationTextBox/FontColor")
            InformationTextBox_BackColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/InformationTextBox/BackColor")
            InformationTextBox_BorderStyle = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/InformationDialog/InformationTextBox/BorderStyle")

            ' The font size box and the preview text box are read from MainScreen, not from
            ' InformationDialog, although they use the same field layout.
            PreviewFontSizeBox_Height = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewFontSizeBox/Height"))
            PreviewFontSizeBox_Width = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewFontSizeBox/Width"))
            PreviewFontSizeBox_PositionY = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewFontSizeBox/PositionY"))
            PreviewFontSizeBox_PositionX = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewFontSizeBox/PositionX"))
            PreviewFontSizeBox_FontSize = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewFontSizeBox/FontSize"))
            PreviewFontSizeBox_FontName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewFontSizeBox/FontName")
            PreviewFontSizeBox_FontColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewFontSizeBox/FontColor")
            PreviewFontSizeBox_BackColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewFontSizeBox/BackColor")
            PreviewFontSizeBox_BorderStyle = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewFontSizeBox/BorderStyle")

            PreviewTextBox_Height = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewTextBox/Height"))
            PreviewTextBox_Width = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewTextBox/Width"))
            PreviewTextBox_PositionY = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewTextBox/PositionY"))
            PreviewTextBox_PositionX = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewTextBox/PositionX"))
            ' This assignment goes through the logging setter, so the value read from the file
            ' also appears in the debug output.
            PreviewTextBox_FontSize = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewTextBox/FontSize"))
            PreviewTextBox_FontName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewTextBox/FontName")
            PreviewTextBox_FontColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewTextBox/FontColor")
            PreviewTextBox_BackColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewTextBox/BackColor")
            PreviewTextBox_BorderStyle = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/PreviewTextBox/BorderStyle")

            ' Font viewer dimensions follow the same CInt rule as above.
            FontViewer_Height = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/Height"))
            FontViewer_Width = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/Width"))
            FontViewer_PositionY = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/PositionY"))
            FontViewer_PositionX = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/PositionX"))
            FontViewer_HeaderFontSize = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/HeaderFontSize"))
            FontViewer_HeaderFontName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/HeaderFontName")
            FontViewer_HeaderFontColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/HeaderFontColor")
            FontViewer_HeaderBackColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/HeaderBackColor")
            FontViewer_BackColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/BackColor")
            FontViewer_ForeColor = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/ForeColor")
            ' CBool on text accepts "True" or "False" in any letter case, or numeric text where
            ' "0" is False and any other number is True.
            FontViewer_AntiAlias = CBool(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/AntiAlias"))
            FontViewer_FillBackGround = CBool(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/FillBackGround"))
            FontViewer_FillHeaderBackGround = CBool(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/FillHeaderBackGround"))
            FontViewer_DisplayBufferX = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/DisplayBufferX"))
            FontViewer_DisplayBufferY = CInt(GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/DisplayBufferY"))
            ' Only the image file names are stored at this point; the images are loaded after the
            ' buttons, at the end of the method.
            FontViewer_BackGroundImageName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/BackGroundImage")
            FontViewer_OverlayImageName = GetXMLElement(l_xmldoc_SkinDesc, "Skin/Application/MainScreen/FontViewer/OverlayImage")

            'Parse through the colour scheme candidates
            l_col_ColorSchemes.Clear()
            ' A path with no matches gives an empty node list. The loop then does nothing, and the
            ' collection stays empty for this theme.
            l_xmlnodelist_SkinParse = l_xmldoc_SkinDesc.SelectNodes("Skin/ColorSchemes/ColorScheme")
            For Each l_xmlnode_SkinParse In l_xmlnodelist_SkinParse
                l_colorscheme_New = New ColorSchemeClass
                ' SelectSingleNode returns Nothing when a child is missing, and reading InnerText
                ' then throws. Every ColorScheme element therefore needs Name and all six colour
                ' channels.
                l_colorscheme_New.Name = l_xmlnode_SkinParse.SelectSingleNode("Name").InnerText
                ' Channels are converted with CInt but not range-checked, so "255" gives 255, and
                ' a value such as 300 is passed on unchanged to the scheme.
                l_colorscheme_New.Normal_R = CInt(l_xmlnode_SkinParse.SelectSingleNode("NormalColor/R").InnerText)
                l_colorscheme_New.Normal_G = CInt(l_xmlnode_SkinParse.SelectSingleNode("NormalColor/G").InnerText)
                l_colorscheme_New.Normal_B = CInt(l_xmlnode_SkinParse.SelectSingleNode("NormalColor/B").InnerText)
                l_colorscheme_New.Over_R = CInt(l_xmlnode_SkinParse.SelectSingleNode("OverColor/R").InnerText)
                l_colorscheme_New.Over_G = CInt(l_xmlnode_SkinParse.SelectSingleNode("OverColor/G").InnerText)
                l_colorscheme_New.Over_B = CInt(l_xmlnode_SkinParse.SelectSingleNode("OverColor/B").InnerText)
                ' Schemes are added in the order they appear in the document.
                l_col_ColorSchemes.Add(l_colorscheme_New)
            Next

            'Parse through the buttons candidates
            l_col_Buttons.Clear()
            l_xmlnodelist_SkinParse = l_xmldoc_SkinDesc.SelectNodes("Skin/Application/MainScreen/Buttons/Button")
            For Each l_xmlnode_SkinParse In l_xmlnodelist_SkinParse
                l_graphicbutton_New = New GraphicButtonControl
                ' The XML's PositionY sets the control's Top and PositionX sets its Left, so the
                ' order here is Y then X.
                l_graphicbutton_New.Top = CInt(l_xmlnode_SkinParse.SelectSingleNode("PositionY").InnerText)
                l_graphicbutton_New.Left = CInt(l_xmlnode_SkinParse.SelectSingleNode("PositionX").InnerText)
                ' ToolTip, UseColorSchemes, Mode and Action sit outside any Try, so a button
                ' element missing one of them throws and ends the load.
                l_graphicbutton_New.ToolTip = l_xmlnode_SkinParse.SelectSingleNode("ToolTip").InnerText
                l_graphicbutton_New.UseColorSchemes = CBool(l_xmlnode_SkinParse.SelectSingleNode("UseColorSchemes").InnerText)

                ' Upper-casing makes the match ignore case, so "normal" and "Normal" both choose
                ' Normal. Any other text, including a misspelling, falls through to CheckBox mode.
                l_str_Mode = l_xmlnode_SkinParse.SelectSingleNode("Mode").InnerText.ToUpper
                If l_str_Mode = "NORMAL" Then
                    l_graphicbutton_New.Mode = g_enum_ButtonMode.Normal
                Else
                    l_graphicbutton_New.Mode = g_enum_ButtonMode.CheckBox
                End If

                'Load normal and over skin images
                Try
                    l_graphicbutton_New.ImageNormal = Image.FromFile(l_str_SkinPath & l_xmlnode_SkinParse.SelectSingleNode("ImageNormal").InnerText)
                Catch
                End Try

                Try
                    l_graphicbutton_New.ImageOver = Image.FromFile(l_str_SkinPath & l_xmlnode_SkinParse.SelectSingleNode("ImageOver").InnerText)
                Catch
                End Try

                'Load checked button skin images (if any)
                Try
                    l_graphicbutton_New.ImageOverChecked = Image.FromFile(l_str_SkinPath & l_xmlnode_SkinParse.SelectSingleNode("ImageOverChecked").InnerText)
                Catch
                End Try
                Try
                    l_graphicbutton_New.ImageNormalChecked = Image.FromFile(l_str_SkinPath & l_xmlnode_SkinParse.SelectSingleNode("ImageNormalChecked").InnerText)
                Catch
                End Try

                'Load overlay skin images (if any)
                Try
                    l_graphicbutton_New.ImageOverlay = Image.FromFile(l_str_SkinPath & l_xmlnode_SkinParse.SelectSingleNode("ImageOverlay").InnerText)
                Catch
                End Try

                Try
                    l_graphicbutton_New.ImageOverlayChecked = Image.FromFile(l_str_SkinPath & l_xmlnode_SkinParse.SelectSingleNode("ImageOverlayChecked").InnerText)
                Catch
                End Try


                ' Upper-casing makes the Action text case-insensitive, so "quit", "Quit" and
                ' "QUIT" all match the QUIT test below.
                l_str_Action = l_xmlnode_SkinParse.SelectSingleNode("Action").InnerText.ToUpper
                ' These are separate If statements, not ElseIf, but each compares against a
                ' different literal, so at most one of them matches. Unrecognised text leaves
                ' Action unassigned by this method.
                If l_str_Action = "QUIT" Then l_graphicbutton_New.Action = g_enum_Actions.Quit
                ' Both the -IZE and -ISE spellings map to the same Minimize action.
                If l_str_Action = "MINIMIZE" Or l_str_Action = "MINIMISE" Then l_graphicbutton_New.Action = g_enum_Actions.Minimize
                If l_str_Action = "SKINBROWSER" Then l_graphicbutton_New.Action = g_enum_Actions.ShowSkinBrowser
                ' Either SHOWPREFERENCES or the shorter PREFERENCES selects the preferences
                ' action.
                If l_str_Action = "SHOWPREFERENCES" Or l_str_Action = "PREFERENCES" Then l_graphicbutton_New.Action = g_enum_Actions.ShowPreferences

                ' Each scroll direction has its own slow and fast action, eight in total, each
                ' chosen by an exact name.
                If l_str_Action = "SCROLLUPSLOW" Then l_graphicbutton_New.Action = g_enum_Actions.ScrollUpSlow
                If l_str_Action = "SCROLLDOWNSLOW" Then l_graphicbutton_New.Action = g_enum_Actions.ScrollDownSlow
                If l_str_Action = "SCROLLUPFAST" Then l_graphicbutton_New.Action = g_enum_Actions.ScrollUpFast
                If l_str_Action = "SCROLLDOWNFAST" Then l_graphicbutton_New.Action = g_enum_Actions.ScrollDownFast
                If l_str_Action = "SCROLLLEFTSLOW" Then l_graphicbutton_New.Action = g_enum_Actions.ScrollLeftSlow
                If l_str_Action = "SCROLLLEFTFAST" Then l_graphicbutton_New.Action = g_enum_Actions.ScrollLeftFast
                If l_str_Action = "SCROLLRIGHTSLOW" Then l_graphicbutton_New.Action = g_enum_Actions.ScrollRightSlow
                If l_str_Action = "SCROLLRIGHTFAST" Then l_graphicbutton_New.Action = g_enum_Actions.ScrollRightFast

                ' The colon keeps the Checked assignment inside the single-line If, so it runs
                ' only for this action. It starts the button in the state held by the matching
                ' g_Prefs style setting.
                If l_str_Action = "SHOWREGULARSTYLE" Then l_graphicbutton_New.Action = g_enum_Actions.ShowRegularStyle : l_graphicbutton_New.Checked = g_Prefs.ShowRegularFontStyle
                If l_str_Action = "SHOWBOLDSTYLE" Then l_graphicbutton_New.Action = g_enum_Actions.ShowBoldStyle : l_graphicbutton_New.Checked = g_Prefs.ShowBoldFontStyle
                If l_str_Action = "SHOWITALICSTYLE" Then l_graphicbutton_New.Action = g_enum_Actions.ShowItalicStyle : l_graphicbutton_New.Checked = g_Prefs.ShowItalicFontStyle

                ' Preview and font size actions, each matched by one exact name.
                If l_str_Action = "UPDATEPREVIEW" Then l_graphicbutton_New.Action = g_enum_Actions.UpdatePreview
                If l_str_Action = "FONTSIZEUP" Then l_graphicbutton_New.Action = g_enum_Actions.FontSizeUp
                If l_str_Action = "FONTSIZEDOWN" Then l_graphicbutton_New.Action = g_enum_Actions.FontSizeDown
                If l_str_Action = "HELP" Then l_graphicbutton_New.Action = g_enum_Actions.Help

                If l_str_Action = "SWITCHVIEWMODE" Then l_graphicbutton_New.Action = g_enum_Actions.SwitchViewMode
                ' The XML name BROWSEDIR maps to the enum member BrowserDir.
                If l_str_Action = "BROWSEDIR" Then l_graphicbutton_New.Action = g_enum_Actions.BrowserDir
                If l_str_Action = "RESETDEFAULTFONTDIR" Then l_graphicbutton_New.Action = g_enum_Actions.ResetDefaultFontDir

                ' Buttons are added in document order, after all of their properties have been
                ' set.
                l_col_Buttons.Add(l_graphicbutton_New)
            Next

            'Load the theme Thumbnail image
            Try
                ' A failure here is logged and leaves the earlier Thumbnail in place, because the
                ' assignment never runs when FromFile throws.
                Thumbnail = Image.FromFile(l_str_SkinPath & "thumb.png")
            Catch
                OutputDebugInformation("Could not load Thumbnail image " & l_str_SkinPath & "thumb.png")
            End Try

            'Load the background image (if any)
            Try
                ' Uses the BackGroundImageName read earlier in this call; the earlier read must
                ' stay before this load.
                BackGroundImage = Image.FromFile(l_str_SkinPath & BackGroundImageName)
            Catch
                OutputDebugInformation("Could not load BackGroundImage image " & l_str_SkinPath & BackGroundImageName)
            End Try

            'Load the dialog background image (if any)
            Try
                ' The name was read above from InformationDialog/BackGroundImage.
                InformationDialogBackGroundImage = Image.FromFile(l_str_SkinPath & InformationDialogBackGroundImageName)
            Catch
                ' Logs the full path it tried, which makes a misnamed file in skin.xml easy to
                ' trace.
                OutputDebugInformation("Could not load InformationDialogBackGroundImage image " & l_str_SkinPath & InformationDialogBackGroundImageName)
            End Try


            'Load the font viewer background image (if any)
            Try
                ' Unlike the three loads above, the font viewer image loads log nothing when they
                ' fail, and they keep the previous image.
                FontViewer_BackGroundImage = Image.FromFile(l_str_SkinPath & FontViewer_BackGroundImageName)
            Catch

            End Try

            Try
                ' Uses FontViewer_OverlayImageName from the same call; on failure the overlay from
                ' the earlier theme stays.
                FontViewer_OverlayImage = Image.FromFile(l_str_SkinPath & FontViewer_OverlayImageName)
            Catch

            End Try
        End If

    End Sub

End Class
