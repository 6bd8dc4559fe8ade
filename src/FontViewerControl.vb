' Previews fonts in a UserControl, either as a vertical list of name bands with sample text or as
' a grid of glyph cells for one Unicode range in the selected font. GeneratePreview loads the font
' families, fills l_obj_InternalFonts and rebuilds the context menu, and must run before the first
' paint or scroll, since those read that list. Each paint calls BuildScreen or BuildCharMap to
' redraw l_img_OffScreen, then copies the part at the scroll offset between BackgroundImage and
' OverlayImage. Vertical scrolling moves the first font index or the char-map row count instead of
' a pixel offset. GeneratePreview2 instead draws every installed family into one tall bitmap that
' paints reuse untouched.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Math
Imports System.Drawing.Imaging
Imports System.IO



Public Class FontViewerControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses on the two click handlers bind to these items;
    ''' BuildContextMenu places both under the View Mode item.
    ''' </summary>
    Private WithEvents l_obj_ViewModeShowFonts As New System.Windows.Forms.MenuItem("Show Fonts")
    Private WithEvents l_obj_ViewModeShowCharMap As New System.Windows.Forms.MenuItem("Show Character Map")

    ''' <summary>
    ''' Starts as a small placeholder so each builder can dispose the previous image before making
    ''' its own; every builder replaces it with a bitmap sized for its layout.
    ''' </summary>
    Private l_img_OffScreen As New Bitmap(100, 100, PixelFormat.Format32bppPArgb)
    ''' <summary>
    ''' Pixel offsets into l_img_OffScreen where OnPaint starts copying. The shown scroll methods
    ''' only move X; vertical movement changes which entry or row is drawn first.
    ''' </summary>
    Private l_int_ScrollOffsetX As Integer
    Private l_int_ScrollOffsetY As Integer

    ''' <summary>
    ''' The three colour strings are read through ColorTranslator.FromHtml each time a build runs,
    ''' so they must be in a form that method accepts.
    ''' </summary>
    Private l_str_BackColor As String
    Private l_str_HeaderBackColor As String
    Private l_str_HeaderFontColor As String
    Private l_str_HeaderFontName As String = "Arial"
    Private l_int_HeaderFontSize As Integer = 10
    Private l_boo_ShowRegularFontStyle As Boolean = True
    Private l_boo_ShowItalicFontStyle As Boolean = False
    Private l_boo_ShowBoldFontStyle As Boolean = False

    ''' <summary>
    ''' Padding in pixels: X is the left inset of text and extra cell width, Y is added to band and
    ''' cell heights, with half of it placed above the text.
    ''' </summary>
    Private l_int_DisplayBufferX As Integer = 8
    Private l_int_DisplayBufferY As Integer = 8

    ''' <summary>
    ''' Text and point size used for every preview entry; MeasureFont measures this same text.
    ''' </summary>
    Private l_str_PreviewText As String = "PREVIEW"
    Private l_int_PreviewFontSize As Integer = 30

    Private l_boo_FillBackGround As Boolean = True
    Private l_boo_FillHeaderBackGround As Boolean = True
    Private l_boo_AntiAlias As Boolean = True

    ''' <summary>
    ''' Rebuilt from HeaderFontName and HeaderFontSize at the start of each build, with the old one
    ''' disposed first, so a font assigned through HeaderFont lasts only until the next build.
    ''' </summary>
    Private l_obj_HeaderFont As Drawing.Font

    Private l_img_OverlayImage As Drawing.Image
    Private l_img_BackGroundImage As Drawing.Image

    ''' <summary>
    ''' One entry per family and style, holding the Font, the family name, the style and the padded
    ''' size from MeasureFont; entries of a family stay next to each other.
    ''' </summary>
    Private l_obj_InternalFonts As InternalFontCollectionClass
    ''' <summary>
    ''' Index of the first entry BuildScreen draws; BuildCharMap also uses it to pick the font whose
    ''' glyphs it shows.
    ''' </summary>
    Private l_int_CurrentFont As Integer = 0
    ''' <summary>
    ''' True while l_img_OffScreen holds the whole list that GeneratePreview2 drew, so a paint in
    ''' font mode shows it as it is.
    ''' </summary>
    Private l_boo_KeepOffScreen As Boolean = False

    Private l_obj_ContextMenu As New ContextMenu
    Private l_obj_ViewMode As New MenuItem("View Mode")

    ''' <summary>
    ''' Submenu of Unicode ranges; its item positions match g_UnicodeCharacterSets, and it is
    ''' enabled only in char-map mode.
    ''' </summary>
    Public l_obj_Unicodes As New MenuItem("Unicode Character Range")
    Public l_ViewMode As g_enum_ViewMode = g_enum_ViewMode.ShowFonts
    ''' <summary>
    ''' When it holds a folder path, GeneratePreview loads the .ttf files there instead of the
    ''' installed families.
    ''' </summary>
    Public FontPath As String
    Public UnicodeCharacterSet As New UnicodeCharacterSetClass
    ''' <summary>
    ''' Number of grid rows skipped at the top of the char map: BuildCharMap starts at the range
    ''' start plus columns times RowCount.
    ''' </summary>
    Public RowCount As Integer = 0

    Public Property ViewMode() As g_enum_ViewMode
        Get
            ViewMode = l_ViewMode
        End Get
        Set(ByVal Value As g_enum_ViewMode)
            ' Switching mode resets RowCount so the char map starts at the top of its range, and a
            ' first range is chosen when none is set, because BuildCharMap reads its bounds.
            l_ViewMode = Value
            RowCount = 0

            If Value = g_enum_ViewMode.ShowCharMap Then
                l_obj_Unicodes.Enabled = True
                If UnicodeCharacterSet.Name = "" Then
                    UnicodeCharacterSet = g_UnicodeCharacterSets.Item(0)
                End If
            Else
                l_obj_Unicodes.Enabled = False
            End If

            Me.Invalidate()
        End Set
    End Property
    Public Sub l_obj_ViewModeShowFonts_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles l_obj_ViewModeShowFonts.Click
        ' Going through the ViewMode property runs its setter, which already sets the menu state
        ' and invalidates.
        ViewMode = g_enum_ViewMode.ShowFonts
        l_obj_Unicodes.Enabled = False
        Me.Invalidate()
    End Sub
    Public Sub l_obj_ViewModeShowCharMap_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles l_obj_ViewModeShowCharMap.Click
        ViewMode = g_enum_ViewMode.ShowCharMap
        l_obj_Unicodes.Enabled = True

        If UnicodeCharacterSet.Name = "" Then
            UnicodeCharacterSet = g_UnicodeCharacterSets.Item(0)
        End If

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Shadows the base property with a private field so the base control never paints this image
    ''' itself; OnPaint draws it beneath the off-screen image.
    ''' </summary>
    Public Overrides Property BackgroundImage() As Image
        Get
            Return l_img_BackGroundImage
        End Get
        Set(ByVal Value As Image)
            l_img_BackGroundImage = Value
        End Set
    End Property

    ''' <summary>
    ''' Drawn by OnPaint on top of everything else at the client origin.
    ''' </summary>
    Public Property OverlayImage() As Image
        Get
            Return l_img_OverlayImage
        End Get
        Set(ByVal Value As Image)
            l_img_OverlayImage = Value
        End Set
    End Property

    Public Property HeaderFont() As Drawing.Font
        Get
            Return l_obj_HeaderFont
        End Get
        Set(ByVal Value As Drawing.Font)
            l_obj_HeaderFont = Value
        End Set
    End Property

    Public Property FillHeaderBackGround() As Boolean
        Get
            Return l_boo_FillHeaderBackGround
        End Get
        Set(ByVal Value As Boolean)
            l_boo_FillHeaderBackGround = Value
        End Set
    End Property

    Public Property FillBackGround() As Boolean
        Get
            Return l_boo_FillBackGround
        End Get
        Set(ByVal Value As Boolean)
            l_boo_FillBackGround = Value
        End Set
    End Property

    Public Property AntiAlias() As Boolean
        Get
            Return l_boo_AntiAlias
        End Get
        Set(ByVal Value As Boolean)
            l_boo_AntiAlias = Value
        End Set
    End Property

    Public Property PreviewFontSize() As Integer
        Get
            Return l_int_PreviewFontSize
        End Get
        Set(ByVal Value As Integer)
            l_int_PreviewFontSize = Value
        End Set
    End Property

    Public Property PreviewText() As String
        Get
            Return l_str_PreviewText
        End Get
        Set(ByVal Value As String)
            l_str_PreviewText = Value
        End Set
    End Property

    Public Property DisplayBufferX() As Integer
        Get
            Return l_int_DisplayBufferX
        End Get
        Set(ByVal Value As Integer)
            l_int_DisplayBufferX = Value
        End Set
    End Property

    Public Property DisplayBufferY() As Integer
        Get
            Return l_int_DisplayBufferY
        End Get
        Set(ByVal Value As Integer)
            l_int_DisplayBufferY = Value
        End Set
    End Property

    Public Property ShowRegularFontStyle() As Boolean
        Get
            Return l_boo_ShowRegularFontStyle
        End Get
        Set(ByVal Value As Boolean)
            l_boo_ShowRegularFontStyle = Value
        End Set
    End Property

    Public Property ShowItalicFontStyle() As Boolean
        Get
            Return l_boo_ShowItalicFontStyle
        End Get
        Set(ByVal Value As Boolean)
            l_boo_ShowItalicFontStyle = Value
        End Set
    End Property

    Public Property ShowBoldFontStyle() As Boolean
        Get
            Return l_boo_ShowBoldFontStyle
        End Get
        Set(ByVal Value As Boolean)
            l_boo_ShowBoldFontStyle = Value
        End Set
    End Property

    Public Property HeaderBackColor() As String
        Get
            Return l_str_HeaderBackColor
        End Get
        Set(ByVal Value As String)
            l_str_HeaderBackColor = Value
        End Set
    End Property

    Public Property HeaderFontColor() As String
        Get
            Return l_str_HeaderFontColor
        End Get
        Set(ByVal Value As String)
            l_str_HeaderFontColor = Value
        End Set
    End Property

    Public Property HeaderFontName() As String
        Get
            Return l_str_HeaderFontName
        End Get
        Set(ByVal Value As String)
            l_str_HeaderFontName = Value
        End Set
    End Property

    Public Property HeaderFontSize() As Integer
        Get
            Return l_int_HeaderFontSize
        End Get
        Set(ByVal Value As Integer)
            l_int_HeaderFontSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Draws only the entries that fit in the control, starting at l_int_CurrentFont. Each entry is
    ''' a header band of HeaderFont.Height plus DisplayBufferY, then the preview, advanced by its
    ''' stored size, which already holds DisplayBufferY. Example: header 16, buffer 8, measured text
    ''' 46 gives 24 + 54 = 78 per entry; in a 400 px control the offset reaches 78, 156, 234, 312,
    ''' 390, then 468, so six entries are drawn and the sixth is clipped.
    ''' </summary>
    Public Sub BuildScreen()

        Dim l_int_FontIndex As Integer

        Dim l_obj_CurrentFont As InternalFontClass
        Dim l_obj_Size As SizeF
        Dim l_int_YOffset As Integer = 0

        ' With no entries nothing is drawn and the previous off-screen image is kept.
        If l_obj_InternalFonts.Count = 0 Then Exit Sub

        l_img_OffScreen.Dispose()
        l_img_OffScreen = Nothing
        ' The bitmap matches the control size, so in this mode there is nothing to scroll to past
        ' the control's width.
        l_img_OffScreen = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)

        Dim l_obj_Graphics As Graphics = Graphics.FromImage(l_img_OffScreen)
        ' One brush per colour serves the whole build, except the header band's, which is made
        ' only where a band is filled. They and the Graphics are disposed at the end, and each
        ' header font when the next one replaces it.
        Dim l_obj_BackBrush As New SolidBrush(Me.BackColor)
        Dim l_obj_ForeBrush As New SolidBrush(Me.ForeColor)
        Dim l_obj_HeaderFontBrush As New SolidBrush(ColorTranslator.FromHtml(HeaderFontColor))

        If AntiAlias Then
            l_obj_Graphics.TextRenderingHint() = Drawing.Text.TextRenderingHint.AntiAlias
        Else
            l_obj_Graphics.TextRenderingHint() = Drawing.Text.TextRenderingHint.SystemDefault
        End If

        If FillBackGround Then
            l_obj_Graphics.FillRectangle(l_obj_BackBrush, 0, 0, l_img_OffScreen.Width, l_img_OffScreen.Height)
        Else
            ' With no fill the bitmap stays transparent, and the control's own background is made
            ' transparent too; the SupportsTransparentBackColor style set in New permits this
            ' value.
            Me.BackColor = Color.Transparent
        End If

        If Not HeaderFont Is Nothing Then HeaderFont.Dispose()
        HeaderFont = New Drawing.Font(HeaderFontName, HeaderFontSize)

        For l_int_FontIndex = l_int_CurrentFont To l_obj_InternalFonts.Count - 1

            l_obj_CurrentFont = l_obj_InternalFonts.Item(l_int_FontIndex)

            If FillHeaderBackGround Then
                Using l_obj_HeaderBackBrush As New SolidBrush(Drawing.ColorTranslator.FromHtml(HeaderBackColor))
                    l_obj_Graphics.FillRectangle(l_obj_HeaderBackBrush, 0, l_int_YOffset, l_img_OffScreen.Width, HeaderFont.Height + DisplayBufferY)
                End Using
            End If

            ' The band label is the family name followed by the style's enum name in brackets; the
            ' Y of offset plus half the buffer centres the text within the band's padding.
            l_obj_Graphics.DrawString(l_obj_CurrentFont.FontName & " (" & l_obj_CurrentFont.FontStyle.ToString & ")", HeaderFont, l_obj_HeaderFontBrush, DisplayBufferX, l_int_YOffset + DisplayBufferY / 2)

            l_int_YOffset += HeaderFont.Height + DisplayBufferY

            l_obj_Size = l_obj_CurrentFont.FontSize

            ' Drawn with the Font already stored in the entry, so no font is created per paint.
            l_obj_Graphics.DrawString(PreviewText, l_obj_CurrentFont.Font, l_obj_ForeBrush, DisplayBufferX, l_int_YOffset + DisplayBufferY / 2)

            l_int_YOffset += l_obj_Size.Height

            ' Stops once the next entry would start at or below the bottom edge; the last drawn
            ' entry may be partly cut off.
            If l_int_YOffset >= Me.Height Then Exit For

        Next

        l_obj_Graphics.Dispose()
        l_obj_BackBrush.Dispose()
        l_obj_ForeBrush.Dispose()
        l_obj_HeaderFontBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Rebuilds the font list from scratch and resets the scroll state, the first index and the
    ''' reuse flag, so the next paint redraws through BuildScreen. Families are taken in collection
    ''' order and, within each, Regular, Bold and Italic in that order, each only when its Show
    ''' property is set and the family offers that style. Example: two families both offering
    ''' Regular and Bold, with both styles enabled, give four entries: first Regular, first Bold,
    ''' second Regular, second Bold.
    ''' </summary>
    Public Sub GeneratePreview()

        Dim l_obj_InstalledFonts As New InstalledFontCollection
        Dim l_int_FontIndex As Integer
        Dim l_obj_Size As SizeF

        Dim l_obj_FontFamily As FontFamily()
        Dim l_obj_CurrentInternalFont As InternalFontClass

        Dim l_int_HighestWidth As Integer = 0
        Dim l_int_FontFamilyCount As Integer

        Dim l_obj_DirectoryInfo As DirectoryInfo
        Dim l_obj_FileInfo As FileInfo

        Dim l_str_Filter As String


        RowCount = 0

        l_int_ScrollOffsetX = 0
        l_int_ScrollOffsetY = 0

        l_int_CurrentFont = 0
        l_boo_KeepOffScreen = False

        If Not HeaderFont Is Nothing Then HeaderFont.Dispose()
        HeaderFont = New Drawing.Font(HeaderFontName, HeaderFontSize)
        l_obj_InternalFonts = New InternalFontCollectionClass

        ' FindForm is used to show a wait cursor while loading, so the control must sit on a form
        ' when this runs.
        Me.FindForm.Cursor = Cursors.WaitCursor

        If FontPath = "" Then
            l_int_FontFamilyCount = l_obj_InstalledFonts.Families.Length - 1
            l_obj_FontFamily = l_obj_InstalledFonts.Families
        Else
            l_obj_DirectoryInfo = New DirectoryInfo(FontPath)
            l_str_Filter = "*.ttf"
            ' Kept in a shared field rather than a local so the collection lives on after this
            ' method, as the Font objects built from its families are used in later paints.
            g_obj_PrivateFonts = New PrivateFontCollection

            ' Each .ttf file in the folder is added in turn; a file that fails to load is skipped
            ' and the rest still load.
            For Each l_obj_FileInfo In l_obj_DirectoryInfo.GetFileSystemInfos(l_str_Filter)
                Try
                    g_obj_PrivateFonts.AddFontFile(FontPath & "/" & l_obj_FileInfo.Name)
                Catch
                End Try
            Next

            l_int_FontFamilyCount = g_obj_PrivateFonts.Families.Length - 1
            l_obj_FontFamily = g_obj_PrivateFonts.Families
        End If

        ' The count holds the last index, so the loop runs from 0 through it and does nothing when
        ' there are no families.
        For l_int_FontIndex = 0 To l_int_FontFamilyCount
            If ShowRegularFontStyle Then 'and if the font VERSION supports REGULAR
                If l_obj_FontFamily(l_int_FontIndex).IsStyleAvailable(FontStyle.Regular) Then
                    l_obj_Size = MeasureFont(l_obj_FontFamily(l_int_FontIndex).Name, PreviewFontSize, FontStyle.Regular)
                    If l_obj_Size.Width > l_int_HighestWidth Then
                        l_int_HighestWidth = l_obj_Size.Width
                    End If
                    l_obj_CurrentInternalFont = New InternalFontClass
                    ' The Font is built from the FontFamily object, so it also works for families
                    ' that exist only in the private collection.
                    l_obj_CurrentInternalFont.Font = New Drawing.Font(l_obj_FontFamily(l_int_FontIndex), PreviewFontSize, FontStyle.Regular)
                    l_obj_CurrentInternalFont.FontName = l_obj_FontFamily(l_int_FontIndex).Name
                    l_obj_CurrentInternalFont.FontStyle = FontStyle.Regular
                    l_obj_CurrentInternalFont.FontSize = l_obj_Size
                    l_obj_InternalFonts.Add(l_obj_CurrentInternalFont)
                End If
            End If

            If ShowBoldFontStyle Then
                If l_obj_FontFamily(l_int_FontIndex).IsStyleAvailable(FontStyle.Bold) Then
                    l_obj_Size = MeasureFont(l_obj_FontFamily(l_int_FontIndex).Name, PreviewFontSize, FontStyle.Bold)
                    If l_obj_Size.Width > l_int_HighestWidth Then
                        l_int_HighestWidth = l_obj_Size.Width
                    End If
                    l_obj_CurrentInternalFont = New InternalFontClass
                    l_obj_CurrentInternalFont.Font = New Drawing.Font(l_obj_FontFamily(l_int_FontIndex), PreviewFontSize, FontStyle.Bold)
                    l_obj_CurrentInternalFont.FontName = l_obj_FontFamily(l_int_FontIndex).Name
                    l_obj_CurrentInternalFont.FontStyle = FontStyle.Bold
                    l_obj_CurrentInternalFont.FontSize = l_obj_Size
                    l_obj_InternalFonts.Add(l_obj_CurrentInternalFont)
                End If
            End If


            If ShowItalicFontStyle Then
                If l_obj_FontFamily(l_int_FontIndex).IsStyleAvailable(FontStyle.Italic) Then
                    l_obj_Size = MeasureFont(l_obj_FontFamily(l_int_FontIndex).Name, PreviewFontSize, FontStyle.Italic)
                    If l_obj_Size.Width > l_int_HighestWidth Then
                        l_int_HighestWidth = l_obj_Size.Width
                    End If
                    l_obj_CurrentInternalFont = New InternalFontClass
                    l_obj_CurrentInternalFont.Font = New Drawing.Font(l_obj_FontFamily(l_int_FontIndex), PreviewFontSize, FontStyle.Italic)
                    l_obj_CurrentInternalFont.FontName = l_obj_FontFamily(l_int_FontIndex).Name
                    l_obj_CurrentInternalFont.FontStyle = FontStyle.Italic
                    l_obj_CurrentInternalFont.FontSize = l_obj_Size
                    l_obj_InternalFonts.Add(l_obj_CurrentInternalFont)
                End If
            End If
        Next

        ' The letter submenus list the entries just loaded, so the menu is rebuilt after each
        ' load.
        BuildContextMenu()

        Me.FindForm.Cursor = Cursors.Default

        ' The reuse flag was cleared above, so this paint goes through BuildScreen from the new
        ' first entry.
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Draws every enabled style of every installed family into one bitmap tall enough for all of
    ''' them, in two passes over the same families: the first adds up heights and finds the widest
    ''' entry, the second allocates the bitmap and draws. It then sets l_boo_KeepOffScreen so
    ''' font-mode paints only copy from this image. The scroll offsets are reset to the top, but the
    ''' first index and the loaded list are not.
    ''' </summary>
    Public Sub GeneratePreview2()
        Dim l_obj_InstalledFonts As New InstalledFontCollection
        Dim l_int_FontIndex As Integer
        Dim l_obj_Size As SizeF

        Dim l_obj_Graphics As Graphics
        Dim l_int_YOffset As Integer

        Dim l_int_Width As Integer

        Dim l_obj_FontFamily As FontFamily
        Dim l_obj_CurrentFont As Drawing.Font

        l_int_YOffset = 0

        l_int_ScrollOffsetX = 0
        l_int_ScrollOffsetY = 0

        If Not HeaderFont Is Nothing Then HeaderFont.Dispose()
        HeaderFont = New Drawing.Font(HeaderFontName, HeaderFontSize)

        ' Starts at index 0, as the drawing pass below does, so both passes cover the same
        ' families. Each entry's height counts its header band, as the drawing pass lays it out.
        For l_int_FontIndex = 0 To l_obj_InstalledFonts.Families.Length - 1

            l_obj_FontFamily = l_obj_InstalledFonts.Families(l_int_FontIndex)

            If ShowRegularFontStyle Then    'and if the font VERSION supports REGULAR
                If l_obj_FontFamily.IsStyleAvailable(FontStyle.Regular) Then
                    l_obj_Size = MeasureFont(l_obj_FontFamily.Name, PreviewFontSize, FontStyle.Regular)
                    If l_obj_Size.Width > l_int_Width Then
                        l_int_Width = l_obj_Size.Width
                    End If
                    ' Per entry, header band plus padded preview height. Example: header 16,
                    ' buffer 8, text 46 gives 16 + 8 + 54 = 78, the same as the drawing pass adds:
                    ' 24 for the band, then 46 + 8.
                    l_int_YOffset += HeaderFont.Height + DisplayBufferY + l_obj_Size.Height
                End If
            End If

            If ShowBoldFontStyle Then
                If l_obj_FontFamily.IsStyleAvailable(FontStyle.Bold) Then
                    l_obj_Size = MeasureFont(l_obj_FontFamily.Name, PreviewFontSize, FontStyle.Bold)
                    If l_obj_Size.Width > l_int_Width Then
                        l_int_Width = l_obj_Size.Width
                    End If
                    l_int_YOffset += HeaderFont.Height + DisplayBufferY + l_obj_Size.Height
                End If
            End If

            If ShowItalicFontStyle Then
                If l_obj_FontFamily.IsStyleAvailable(FontStyle.Italic) Then
                    l_obj_Size = MeasureFont(l_obj_FontFamily.Name, PreviewFontSize, FontStyle.Italic)
                    If l_obj_Size.Width > l_int_Width Then
                        l_int_Width = l_obj_Size.Width
                    End If
                    l_int_YOffset += HeaderFont.Height + DisplayBufferY + l_obj_Size.Height
                End If
            End If

        Next

        l_img_OffScreen.Dispose()
        l_img_OffScreen = Nothing

        ' The width is the widest padded preview, so long band labels can be clipped at the right
        ' edge.
        l_img_OffScreen = New Bitmap(l_int_Width, l_int_YOffset, PixelFormat.Format32bppPArgb)


        l_obj_Graphics = Graphics.FromImage(l_img_OffScreen)


        If AntiAlias Then
            l_obj_Graphics.TextRenderingHint() = Drawing.Text.TextRenderingHint.AntiAlias
        Else
            l_obj_Graphics.TextRenderingHint() = Drawing.Text.TextRenderingHint.SystemDefault
        End If

        If FillBackGround Then
            l_obj_Graphics.FillRectangle(New SolidBrush(Me.BackColor), 0, 0, l_img_OffScreen.Width, l_img_OffScreen.Height)
        Else
            Me.BackColor = Color.Transparent
        End If

        ' Reset so the drawing pass lays entries out from the top of the new bitmap.
        l_int_YOffset = 0

        For l_int_FontIndex = 0 To l_obj_InstalledFonts.Families.Length - 1

            l_obj_FontFamily = l_obj_InstalledFonts.Families(l_int_FontIndex)

            If ShowRegularFontStyle Then    'and if the font VERSION supports REGULAR
                If l_obj_FontFamily.IsStyleAvailable(FontStyle.Regular) Then
                    If FillHeaderBackGround Then
                        l_obj_Graphics.FillRectangle(New SolidBrush(Drawing.ColorTranslator.FromHtml(HeaderBackColor)), 0, l_int_YOffset, l_img_OffScreen.Width, HeaderFont.Height + DisplayBufferY)
                    End If

                    l_obj_Graphics.DrawString(l_obj_FontFamily.Name & " (Regular)", HeaderFont, New SolidBrush(ColorTranslator.FromHtml(HeaderFontColor)), DisplayBufferX, l_int_YOffset + DisplayBufferY / 2)
                    l_int_YOffset += HeaderFont.Height + DisplayBufferY
                    ' The preview Font is built by name, measured on this Graphics and disposed
                    ' after drawing, so each entry's font exists only while it is drawn.
                    l_obj_CurrentFont = New Drawing.Font(l_obj_FontFamily.Name, PreviewFontSize, FontStyle.Regular)
                    l_obj_Size = l_obj_Graphics.MeasureString(PreviewText, l_obj_CurrentFont)
                    l_obj_Graphics.DrawString(PreviewText, l_obj_CurrentFont, New SolidBrush(Me.ForeColor), DisplayBufferX, l_int_YOffset + DisplayBufferY / 2)
                    l_int_YOffset += l_obj_Size.Height + DisplayBufferY
                    l_obj_CurrentFont.Dispose()
                    l_obj_CurrentFont = Nothing
                End If
            End If


            If ShowBoldFontStyle Then
                If l_obj_FontFamily.IsStyleAvailable(FontStyle.Bold) Then
                    If FillHeaderBackGround Then
                        l_obj_Graphics.FillRectangle(New SolidBrush(Drawing.ColorTranslator.FromHtml(HeaderBackColor)), 0, l_int_YOffset, l_img_OffScreen.Width, HeaderFont.Height + DisplayBufferY)
                    End If

                    l_obj_Graphics.DrawString(l_obj_FontFamily.Name & " (Bold)", HeaderFont, New SolidBrush(ColorTranslator.FromHtml(HeaderFontColor)), DisplayBufferX, l_int_YOffset + DisplayBufferY / 2)
                    l_int_YOffset += HeaderFont.Height + DisplayBufferY
                    l_obj_CurrentFont = New Drawing.Font(l_obj_FontFamily.Name, PreviewFontSize, FontStyle.Bold)
                    l_obj_Size = l_obj_Graphics.MeasureString(PreviewText, l_obj_CurrentFont)
                    l_obj_Graphics.DrawString(PreviewText, l_obj_CurrentFont, New SolidBrush(Me.ForeColor), DisplayBufferX, l_int_YOffset + DisplayBufferY / 2)
                    l_int_YOffset += l_obj_Size.Height + DisplayBufferY
                    l_obj_CurrentFont.Dispose()
                    l_obj_CurrentFont = Nothing
                End If
            End If

            If ShowItalicFontStyle Then
                If l_obj_FontFamily.IsStyleAvailable(FontStyle.Italic) Then
                    If FillHeaderBackGround Then
                        l_obj_Graphics.FillRectangle(New SolidBrush(Drawing.ColorTranslator.FromHtml(HeaderBackColor)), 0, l_int_YOffset, l_img_OffScreen.Width, HeaderFont.Height + DisplayBufferY)
                    End If

                    l_obj_Graphics.DrawString(l_obj_FontFamily.Name & " (Italic)", HeaderFont, New SolidBrush(ColorTranslator.FromHtml(HeaderFontColor)), DisplayBufferX, l_int_YOffset + DisplayBufferY / 2)
                    l_int_YOffset += HeaderFont.Height + DisplayBufferY
                    l_obj_CurrentFont = New Drawing.Font(l_obj_FontFamily.Name, PreviewFontSize, FontStyle.Italic)
                    l_obj_Size = l_obj_Graphics.MeasureString(PreviewText, l_obj_CurrentFont)
                    l_obj_Graphics.DrawString(PreviewText, l_obj_CurrentFont, New SolidBrush(Me.ForeColor), DisplayBufferX, l_int_YOffset + DisplayBufferY / 2)
                    l_int_YOffset += l_obj_Size.Height + DisplayBufferY
                    l_obj_CurrentFont.Dispose()
                    l_obj_CurrentFont = Nothing
                End If
            End If
        Next

        l_obj_Graphics.Dispose()
        l_obj_Graphics = Nothing

        ' Set last, after the image is complete, so the paint triggered next copies this image
        ' instead of rebuilding it.
        l_boo_KeepOffScreen = True
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Returns the size of PreviewText in the given family, size and style, padded by
    ''' DisplayBufferX in width and DisplayBufferY in height, measured on a throwaway 10 by 10
    ''' bitmap. Example: text measuring 120 by 46 with both buffers at 8 returns 128 by 54. The text
    ''' measured is always PreviewText, whatever the caller draws.
    ''' </summary>
    Public Function MeasureFont(ByVal l_tmp_FontName As String, ByVal l_tmp_FontSize As Integer, ByVal l_tmp_SelectedStyle As FontStyle) As Drawing.SizeF

        Dim l_img_Temp As New Bitmap(10, 10, PixelFormat.Format24bppRgb)
        Dim l_obj_Graphics As Graphics
        Dim l_obj_Font As Drawing.Font
        Dim l_obj_FontSize As SizeF

        l_obj_Graphics = Graphics.FromImage(l_img_Temp)


        l_obj_Font = New Drawing.Font(l_tmp_FontName, l_tmp_FontSize, l_tmp_SelectedStyle)
        l_obj_FontSize = l_obj_Graphics.MeasureString(PreviewText, l_obj_Font)

        l_obj_FontSize.Width = l_obj_FontSize.Width + DisplayBufferX
        l_obj_FontSize.Height = l_obj_FontSize.Height + DisplayBufferY

        l_obj_Graphics.Dispose()
        l_obj_Graphics = Nothing

        l_img_Temp.Dispose()
        l_img_Temp = Nothing

        l_obj_Font.Dispose()
        l_obj_Font = Nothing


        Return l_obj_FontSize

    End Function

    ''' <summary>
    ''' AllPaintingInWmPaint, DoubleBuffer and UserPaint make OnPaint do all drawing through a back
    ''' buffer; SupportsTransparentBackColor allows the transparent BackColor that the builders
    ''' assign when background filling is off.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

    End Sub

    Public Sub BuildCharMap()

        Dim l_obj_Size As SizeF

        Dim l_obj_Graphics As Graphics
        Dim l_obj_GraphicsNew As Graphics = Nothing

        Dim l_int_YOffset As Integer
        Dim l_int_XOffset As Integer

        Dim l_obj_CurrentFont As InternalFontClass

        Dim l_int_Start As Integer
        Dim l_int_End As Integer

        Dim l_obj_Bitmap As Bitmap = Nothing
        Dim l_int_Columns As Integer

        Dim l_obj_HeaderWidth As SizeF

        Dim l_int_Loop As Integer
        Dim l_str_Label As String = ""
        Dim l_str_CharStart As String
        Dim l_str_CharEnd As String

        l_img_OffScreen.Dispose()
        l_img_OffScreen = Nothing

        l_img_OffScreen = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
        l_obj_Graphics = Graphics.FromImage(l_img_OffScreen)
        ' Any full list from GeneratePreview2 is overwritten here, so the flag is cleared and
        ' returning to font mode rebuilds through BuildScreen.
        l_boo_KeepOffScreen = False
        ' One brush or pen per colour serves the whole build, and all are disposed at the end.
        Dim l_obj_BackBrush As New SolidBrush(Me.BackColor)
        Dim l_obj_ForeBrush As New SolidBrush(Me.ForeColor)
        Dim l_obj_HeaderBackBrush As New SolidBrush(Drawing.ColorTranslator.FromHtml(HeaderBackColor))
        Dim l_obj_HeaderFontBrush As New SolidBrush(ColorTranslator.FromHtml(HeaderFontColor))
        Dim l_obj_HeaderBackPen As New Pen(Drawing.ColorTranslator.FromHtml(HeaderBackColor))
        ' Measured with the HeaderFont that exists before the rebuild below, so a header font must
        ' already be set when this runs.
        l_obj_HeaderWidth = l_obj_Graphics.MeasureString("U+0000", HeaderFont)
        l_obj_HeaderWidth.Width() = l_obj_HeaderWidth.Width() + (DisplayBufferX * 2)

        If AntiAlias Then
            l_obj_Graphics.TextRenderingHint() = Drawing.Text.TextRenderingHint.AntiAlias
        Else
            l_obj_Graphics.TextRenderingHint() = Drawing.Text.TextRenderingHint.SystemDefault
        End If

        If FillBackGround Then
            l_obj_Graphics.FillRectangle(l_obj_BackBrush, 0, 0, l_img_OffScreen.Width, l_img_OffScreen.Height)
        Else
            Me.BackColor = Color.Transparent
        End If

        If Not HeaderFont Is Nothing Then HeaderFont.Dispose()
        HeaderFont = New Drawing.Font(HeaderFontName, HeaderFontSize)
        l_int_YOffset = 0
        l_int_XOffset = DisplayBufferX

        ' The char map shows the entry the font list is currently on.
        l_obj_CurrentFont = l_obj_InternalFonts.Item(l_int_CurrentFont)

        If FillHeaderBackGround Then
            l_obj_Graphics.FillRectangle(l_obj_HeaderBackBrush, 0, l_int_YOffset, l_img_OffScreen.Width, HeaderFont.Height + DisplayBufferY)
        End If


        l_str_Label = UnicodeCharacterSet.Name & "(" & UnicodeCharacterSet.RangeStart & " - " & UnicodeCharacterSet.RangeEnd & ") "
        l_str_Label = l_str_Label & " for " & l_obj_CurrentFont.FontName

        l_obj_Graphics.DrawString(l_str_Label, HeaderFont, l_obj_HeaderFontBrush, DisplayBufferX, l_int_YOffset + DisplayBufferY / 2)

        l_str_Label = ""

        ' GetHeight is the font's line spacing; the grid starts below the title band plus a full
        ' buffer of space on each side.
        l_int_YOffset = l_int_YOffset + (HeaderFont.GetHeight + (DisplayBufferY * 2))

        l_str_CharStart = UnicodeCharacterSet.RangeStart
        l_str_CharEnd = UnicodeCharacterSet.RangeEnd

        ' Val reads the range strings as hex through the &H prefix: "0041" gives 65. Starts below
        ' 33 are raised to 33, so "0000" also starts at 33.
        l_int_Start = Val("&H" & l_str_CharStart)
        If l_int_Start < 33 Then
            l_int_Start = 33 'Start AFTER the SPACE and CONTROL CHARACTERS!
        End If

        l_int_End = Val("&H" & l_str_CharEnd)

        l_obj_Size = l_obj_Graphics.MeasureString("W", l_obj_CurrentFont.Font)

        ' Cell height is glyph height plus one header line for the code label plus the buffer
        ' twice.
        l_obj_Size.Height = l_obj_Size.Height + HeaderFont.GetHeight
        l_obj_Size.Height() = l_obj_Size.Height + (DisplayBufferY * 2)

        l_obj_Size.Width() = l_obj_Size.Width() + (DisplayBufferX * 2)

        ' Cells are at least as wide as the padded label "U+0000", so every four-digit label fits.
        If l_obj_Size.Width() < l_obj_HeaderWidth.Width() Then
            l_obj_Size.Width() = l_obj_HeaderWidth.Width()
        End If

        ' Int rounds down: a 500 px client with 60 px cells gives 500 / 64 = 7.8, so 7 columns.
        l_int_Columns = Int(Me.ClientSize.Width() / (l_obj_Size.Width() + 4))

        ' Skips whole rows for scrolling: with 7 columns and RowCount 2 the grid starts 14 code
        ' points after the start. If that passes the end, no cells are drawn.
        For l_int_Loop = l_int_Start + (l_int_Columns * RowCount) To l_int_End

            l_obj_Bitmap = New Bitmap(l_obj_Size.Width(), l_obj_Size.Height(), PixelFormat.Format32bppPArgb)
            l_obj_GraphicsNew = Graphics.FromImage(l_obj_Bitmap)

            If AntiAlias Then
                l_obj_GraphicsNew.TextRenderingHint() = Drawing.Text.TextRenderingHint.AntiAlias
            Else
                l_obj_GraphicsNew.TextRenderingHint() = Drawing.Text.TextRenderingHint.SystemDefault
            End If

            If FillBackGround Then
                ' Only the glyph area is filled, leaving the bottom band for the label.
                l_obj_GraphicsNew.FillRectangle(l_obj_BackBrush, 0, 0, l_obj_Size.Width(), l_obj_Size.Height - (DisplayBufferY + HeaderFont.GetHeight))
            End If

            ' Any exception from ChrW or DrawString leaves the cell without a glyph while its
            ' label and outline are still drawn.
            Try
                l_obj_GraphicsNew.DrawString(ChrW(l_int_Loop), l_obj_CurrentFont.Font, l_obj_ForeBrush, DisplayBufferX, DisplayBufferY / 2)
            Catch
            End Try

            If FillHeaderBackGround Then
                l_obj_GraphicsNew.FillRectangle(l_obj_HeaderBackBrush, 0, l_obj_Size.Height - (HeaderFont.GetHeight + DisplayBufferY), l_obj_Size.Width, l_obj_Size.Height)
            End If


            ' Hex then left padding to four digits: 65 gives "41", then "0041", shown as U+0041;
            ' longer codes keep all their digits.
            l_str_Label = Hex(l_int_Loop)
            l_str_Label = l_str_Label.PadLeft(4, "0"c)
            l_str_Label = "U+" & l_str_Label

            l_obj_GraphicsNew.DrawString(l_str_Label, HeaderFont, l_obj_HeaderFontBrush, DisplayBufferX, (l_obj_Size.Height - (HeaderFont.GetHeight + DisplayBufferY / 2)))
            l_obj_GraphicsNew.DrawRectangle(l_obj_HeaderBackPen, 0, 0, l_obj_Size.Width - 1, l_obj_Size.Height - 1)

            'Is it greater than the client area?
            If (l_int_XOffset + l_obj_Bitmap.Width()) > Me.ClientSize.Width Then

                l_int_XOffset = DisplayBufferX
                l_int_YOffset = l_int_YOffset + (l_obj_Bitmap.Height() + 4)

            End If

            ' Checked after any wrap, so a row starting above the bottom edge is drawn even if
            ' clipped, and the first row starting below it ends the loop.
            If l_int_YOffset > Me.ClientSize.Height Then Exit For

            l_obj_Graphics.DrawImage(l_obj_Bitmap, l_int_XOffset, l_int_YOffset)
            l_int_XOffset = l_int_XOffset + l_obj_Bitmap.Width() + 4
            l_obj_GraphicsNew.Dispose()
            l_obj_Bitmap.Dispose()
            l_obj_Bitmap = Nothing
        Next

        ' After an Exit For the last cell's bitmap and its Graphics are still open.
        If Not l_obj_Bitmap Is Nothing Then l_obj_GraphicsNew.Dispose() : l_obj_Bitmap.Dispose()
        l_obj_Graphics.Dispose()
        l_obj_BackBrush.Dispose()
        l_obj_ForeBrush.Dispose()
        l_obj_HeaderBackBrush.Dispose()
        l_obj_HeaderFontBrush.Dispose()
        l_obj_HeaderBackPen.Dispose()

    End Sub

    ''' <summary>
    ''' Every paint rebuilds the off-screen image for the current mode from scratch, except the whole
    ''' list drawn by GeneratePreview2, then copies the part at the scroll offset. Scroll and menu
    ''' actions only change state and call Invalidate.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)

        ' Font mode skips the rebuild only while the full list from GeneratePreview2 is held; the
        ' char map is rebuilt on every paint.
        If ViewMode = g_enum_ViewMode.ShowFonts Then
            If Not l_boo_KeepOffScreen Then BuildScreen()
        Else
            BuildCharMap()
        End If


        Dim l_rect_Dest As Rectangle
        Dim l_rect_Source As Rectangle

        ' Source and destination are both client-sized; the source moves by the scroll offsets, so
        ' the visible window slides over the off-screen image.
        l_rect_Source.Width() = Me.ClientSize.Width()
        l_rect_Source.X() = l_int_ScrollOffsetX
        l_rect_Dest.X() = 0
        l_rect_Dest.Width() = Me.ClientSize.Width()
        l_rect_Source.Y() = l_int_ScrollOffsetY
        l_rect_Source.Height() = Me.ClientSize.Height()
        l_rect_Dest.Y() = 0
        l_rect_Dest.Height() = Me.ClientSize.Height()

        Try
            ' DrawImage throws on a Nothing image, so the catch lets the control paint without a
            ' background image; the same holds for the overlay.
            pe.Graphics.DrawImage(Me.BackgroundImage, 0, 0)
        Catch
        End Try

        ' The off-screen bitmap has alpha, so unfilled areas let the background image show
        ' through.
        pe.Graphics.DrawImage(l_img_OffScreen, l_rect_Dest, l_rect_Source, GraphicsUnit.Pixel)

        Try
            pe.Graphics.DrawImage(Me.OverlayImage, 0, 0)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Moves the view left by the slow step from g_Prefs, stopping at the left edge; the fast
    ''' version differs only in step size.
    ''' </summary>
    Public Sub ScrollLeftSlow()

        l_int_ScrollOffsetX = l_int_ScrollOffsetX - g_Prefs.ScrollSpeedSlow

        If l_int_ScrollOffsetX < 0 Then l_int_ScrollOffsetX = 0

        Me.Invalidate()

    End Sub
    Public Sub ScrollLeftFast()

        l_int_ScrollOffsetX = l_int_ScrollOffsetX - g_Prefs.ScrollSpeedFast

        If l_int_ScrollOffsetX < 0 Then l_int_ScrollOffsetX = 0

        Me.Invalidate()

    End Sub

    Public Sub ScrollRightSlow()

        l_int_ScrollOffsetX = l_int_ScrollOffsetX + g_Prefs.ScrollSpeedSlow

        ' Clamps so the view's right edge stops at the image's right edge. Example: image 900
        ' wide, client 400, offset 480 plus a step of 50 gives 530, cut back to 500.
        If (l_int_ScrollOffsetX + Me.ClientSize.Width) > l_img_OffScreen.Width Then l_int_ScrollOffsetX = l_img_OffScreen.Width - Me.ClientSize.Width

        Me.Invalidate()

    End Sub
    Public Sub ScrollRightFast()

        l_int_ScrollOffsetX = l_int_ScrollOffsetX + g_Prefs.ScrollSpeedFast

        If (l_int_ScrollOffsetX + Me.ClientSize.Width) > l_img_OffScreen.Width Then l_int_ScrollOffsetX = l_img_OffScreen.Width - Me.ClientSize.Width

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' In font mode steps back one entry; in char-map mode one row, clamped at zero. The fast
    ''' version steps by the same amount.
    ''' </summary>
    Public Sub ScrollUpSlow()
        If ViewMode = g_enum_ViewMode.ShowFonts Then
            l_int_CurrentFont -= 1
        Else
            RowCount -= 1
            If RowCount < 0 Then RowCount = 0
        End If
        If l_int_CurrentFont < 0 Then
            l_int_CurrentFont = 0
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' In font mode advances one entry, clamped to the last index; in char-map mode RowCount has no
    ''' upper bound here, and BuildCharMap draws no cells once the start passes the range end.
    ''' </summary>
    Public Sub ScrollDownSlow()
        If ViewMode = g_enum_ViewMode.ShowFonts Then
            l_int_CurrentFont += 1
        Else
            RowCount += 1
        End If
        If l_int_CurrentFont > l_obj_InternalFonts.Count - 1 Then
            l_int_CurrentFont = l_obj_InternalFonts.Count - 1
        End If
        Me.Invalidate()
    End Sub

    Public Sub ScrollUpFast()
        If ViewMode = g_enum_ViewMode.ShowFonts Then
            l_int_CurrentFont -= 1
        Else
            RowCount -= 1
            If RowCount < 0 Then RowCount = 0
        End If
        If l_int_CurrentFont < 0 Then
            l_int_CurrentFont = 0
        End If
        Me.Invalidate()
    End Sub

    Public Sub ScrollDownFast()
        If ViewMode = g_enum_ViewMode.ShowFonts Then
            l_int_CurrentFont += 1
        Else
            RowCount += 1
        End If
        If l_int_CurrentFont > l_obj_InternalFonts.Count - 1 Then
            l_int_CurrentFont = l_obj_InternalFonts.Count - 1
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Jumps to an entry by index and resets the char map to its first row.
    ''' </summary>
    Public Sub ScrollTo(ByVal l_int_Goto As Integer)
        l_int_CurrentFont = l_int_Goto
        RowCount = 0
        Me.Invalidate()
    End Sub

    Private Sub FontViewerControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

    End Sub

    ''' <summary>
    ''' The clicked item's Index is its position in the Unicode submenu, which BuildContextMenu
    ''' fills in the order of g_UnicodeCharacterSets, so it selects the matching range.
    ''' </summary>
    Private Sub UnicodeMenu_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_obj_MenuItem As MenuItem

        l_obj_MenuItem = CType(sender, MenuItem)

        UnicodeCharacterSet = g_UnicodeCharacterSets.Item(l_obj_MenuItem.Index)
        RowCount = 0
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Finds the first entry whose family name equals the menu text; since a family's entries are
    ''' adjacent, this is its first listed style.
    ''' </summary>
    Private Sub ContextMenu_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim l_obj_MenuItem As MenuItem
        Dim l_obj_CurrentFont As InternalFontClass
        Dim l_int_FontIndex As Integer

        l_obj_MenuItem = CType(sender, MenuItem)

        For l_int_FontIndex = 0 To l_obj_InternalFonts.Count - 1
            l_obj_CurrentFont = l_obj_InternalFonts.Item(l_int_FontIndex)
            If l_obj_CurrentFont.FontName = l_obj_MenuItem.Text Then
                ScrollTo(l_int_FontIndex)
                Exit For
            End If
        Next


    End Sub

    ''' <summary>
    ''' Rebuilds the whole menu each call: View Mode, a separator, the Unicode ranges, another
    ''' separator, then one submenu per character of "#" and A to Z. Each font is listed under its
    ''' first letter, compared in upper case; names whose first character is a digit go under "#".
    ''' Names starting with anything else get no item.
    ''' </summary>
    Public Sub BuildContextMenu()

        Dim l_str_CurrentLetter As String
        Dim l_obj_ParentMenu As MenuItem
        Dim l_obj_ChildMenu As MenuItem
        Dim l_int_FontIndex As Integer
        Dim l_str_FirstLetter As String
        Dim l_str_CurrentFontName As String
        Dim l_str_Letters As String = "#ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim l_int_Index As Integer

        ' Cleared first so repeated calls after a reload do not append duplicate items.
        l_obj_ContextMenu.MenuItems.Clear()
        l_obj_Unicodes.MenuItems.Clear()
        l_obj_ViewMode.MenuItems.Clear()

        l_obj_ContextMenu.MenuItems.Add(l_obj_ViewMode)
        l_obj_ViewMode.MenuItems.Add(l_obj_ViewModeShowFonts)
        l_obj_ViewMode.MenuItems.Add(l_obj_ViewModeShowCharMap)

        l_obj_ContextMenu.MenuItems.Add("-")

        l_obj_ContextMenu.MenuItems.Add(l_obj_Unicodes)

        For l_int_Index = 0 To g_UnicodeCharacterSets.Count - 1
            l_obj_ChildMenu = New MenuItem(g_UnicodeCharacterSets.Item(l_int_Index).RangeStart & " .. " & g_UnicodeCharacterSets.Item(l_int_Index).RangeEnd & " - " & g_UnicodeCharacterSets.Item(l_int_Index).Name)
            AddHandler l_obj_ChildMenu.Click, AddressOf UnicodeMenu_Click
            l_obj_Unicodes.MenuItems.Add(l_obj_ChildMenu)
        Next

        ' Follows the current mode so the range submenu is usable only in char-map mode.
        If ViewMode = g_enum_ViewMode.ShowFonts Then
            l_obj_Unicodes.Enabled = False
        End If

        l_obj_ContextMenu.MenuItems.Add("-")

        For l_int_Index = 0 To l_str_Letters.Length - 1

            l_str_CurrentLetter = l_str_Letters.Substring(l_int_Index, 1)

            l_obj_ParentMenu = New MenuItem(l_str_CurrentLetter)

            l_obj_ContextMenu.MenuItems.Add(l_obj_ParentMenu)

            For l_int_FontIndex = 0 To l_obj_InternalFonts.Count - 1

                l_str_FirstLetter = l_obj_InternalFonts.Item(l_int_FontIndex).FontName.Substring(0, 1)

                If l_str_FirstLetter.ToUpper = l_str_CurrentLetter.ToUpper Then

                    ' Compares with the last name added, so the adjacent Regular, Bold and Italic
                    ' entries of one family collapse to a single item.
                    If l_obj_InternalFonts.Item(l_int_FontIndex).FontName <> l_str_CurrentFontName Then

                        l_obj_ChildMenu = New MenuItem(l_obj_InternalFonts.Item(l_int_FontIndex).FontName)
                        AddHandler l_obj_ChildMenu.Click, AddressOf ContextMenu_Click
                        l_obj_ParentMenu.MenuItems.Add(l_obj_ChildMenu)
                        l_str_CurrentFontName = l_obj_InternalFonts.Item(l_int_FontIndex).FontName

                    End If

                End If

                ' Runs only for the "#" submenu, the first index, and adds names starting with a
                ' digit there.
                If IsNumeric(l_str_FirstLetter) And l_int_Index = 0 Then
                    If l_obj_InternalFonts.Item(l_int_FontIndex).FontName <> l_str_CurrentFontName Then
                        l_obj_ChildMenu = New MenuItem(l_obj_InternalFonts.Item(l_int_FontIndex).FontName)
                        AddHandler l_obj_ChildMenu.Click, AddressOf ContextMenu_Click
                        l_obj_ParentMenu.MenuItems.Add(l_obj_ChildMenu)
                        l_str_CurrentFontName = l_obj_InternalFonts.Item(l_int_FontIndex).FontName
                    End If
                End If

            Next
        Next

        ' Assigning it makes this the control's right-click menu.
        Me.ContextMenu = l_obj_ContextMenu

    End Sub

End Class
