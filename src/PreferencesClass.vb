' Holds the user's preference values in private fields behind properties and moves them to and
' from an XML file, under element paths beginning with Preferences/. LoadPreferences reads each
' value with StartupModule.GetXMLElement and converts the text with CBool or CInt before assigning
' it through the properties, while SavePreferences loads the same file, writes each property's
' ToString text back with StartupModule.SetXMLElement and saves it. Because both directions go
' through the properties, most assignments also write a line to the debug output via
' StartupModule.OutputDebugInformation. A file that fails to load leaves every property at its
' previous value.
Option Explicit On 

Imports System.Xml


Public Class PreferencesClass

    ' Startup positions
    Private l_int_StartupPositionX As Integer
    ''' <summary>
    ''' Inside this class the fields are reached only through their properties, so loading and
    ''' saving both pass through the setters and getters.
    ''' </summary>
    Private l_int_StartupPositionY As Integer

    ' Current skin
    Private l_str_CurrentSkin As String

    ' Scroll speeds
    Private l_int_ScrollSpeedSlow As Integer
    Private l_int_ScrollSpeedFast As Integer

    ' Font style
    Private l_boo_ShowRegularFontStyle As Boolean
    Private l_boo_ShowItalicFontStyle As Boolean
    Private l_boo_ShowBoldFontStyle As Boolean

    ' Show anti-aliased preview in the font list
    Private l_boo_AAPreview As Boolean

    ' Preview text
    Private l_str_PreviewText As String

    ' Preview font size
    Private l_int_PreviewFontSize As Integer

    ' Display fObserver background image
    Private l_boo_BackGroundPaint As Boolean

    ' Current color scheme
    Private l_str_CurrentColorScheme As String

    ' License number
    Private l_str_LicenseNumber As String

#Region " Property Definitions"

    ''' <summary>
    ''' LicenseNumber, CurrentColorScheme and BackGroundPaint are the only properties whose setters
    ''' store the value without writing a debug line; every other property logs each assignment.
    ''' </summary>
    Public Property LicenseNumber() As String
        Get
            Return (l_str_LicenseNumber)
        End Get
        Set(ByVal Value As String)
            l_str_LicenseNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' CurrentColorScheme is saved with ToString and reloaded as raw element text, the same way as
    ''' CurrentSkin.
    ''' </summary>
    Public Property CurrentColorScheme() As String
        Get
            Return (l_str_CurrentColorScheme)
        End Get
        Set(ByVal Value As String)
            l_str_CurrentColorScheme = Value
        End Set
    End Property

    ''' <summary>
    ''' BackGroundPaint is set without a debug line, but its value still round-trips through the
    ''' file as True or False.
    ''' </summary>
    Public Property BackGroundPaint() As Boolean
        Get
            Return (l_boo_BackGroundPaint)
        End Get
        Set(ByVal Value As Boolean)
            l_boo_BackGroundPaint = Value
        End Set
    End Property

    ''' <summary>
    ''' The logged setters share one pattern: the field is assigned first and the debug line is
    ''' written after, so the new value is already stored by the time OutputDebugInformation runs,
    ''' and the Catch only reports through the same logger.
    ''' </summary>
    Public Property PreviewFontSize() As Integer
        Get
            Return (l_int_PreviewFontSize)
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Set value
                l_int_PreviewFontSize = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("PreviewFontSize preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("PreviewFontSize preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' PreviewText passes through as raw element text in both directions, with no conversion on
    ''' load or save.
    ''' </summary>
    Public Property PreviewText() As String
        Get
            Return (l_str_PreviewText)
        End Get
        Set(ByVal Value As String)
            Try
                ' Set value
                l_str_PreviewText = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("PreviewText preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("PreviewText preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Boolean.ToString saves this as True or False, which CBool reads back on the next load, so
    ''' the value round-trips.
    ''' </summary>
    Public Property AAPreview() As Boolean
        Get
            Return (l_boo_AAPreview)
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Set value
                l_boo_AAPreview = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("AAPreview preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("AAPreview preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Each of the three font style flags is stored under its own element and can be set
    ''' independently; nothing here requires at least one of them to be on.
    ''' </summary>
    Public Property ShowBoldFontStyle() As Boolean
        Get
            Return (l_boo_ShowBoldFontStyle)
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Set value
                l_boo_ShowBoldFontStyle = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("ShowBoldFontStyle preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("ShowBoldFontStyle preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    Public Property ShowItalicFontStyle() As Boolean
        Get
            Return (l_boo_ShowItalicFontStyle)
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Set value
                l_boo_ShowItalicFontStyle = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("ShowItalicFontStyle preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("ShowItalicFontStyle preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    Public Property ShowRegularFontStyle() As Boolean
        Get
            Return (l_boo_ShowRegularFontStyle)
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Set value
                l_boo_ShowRegularFontStyle = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("ShowRegularFontStyle preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("ShowRegularFontStyle preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Scroll speeds are saved as plain decimal text: a value of 5 is written as 5 and CInt turns
    ''' it back into 5 on load.
    ''' </summary>
    Public Property ScrollSpeedFast() As Integer
        Get
            Return (l_int_ScrollSpeedFast)
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Set value
                l_int_ScrollSpeedFast = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("ScrollSpeedFast preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("ScrollSpeedFast preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    Public Property ScrollSpeedSlow() As Integer
        Get
            Return (l_int_ScrollSpeedSlow)
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Set value
                l_int_ScrollSpeedSlow = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("ScrollSpeedSlow preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("ScrollSpeedSlow preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Startup coordinates accept any Integer, negative values included; no range check is made
    ''' before storing.
    ''' </summary>
    Public Property StartupPositionX() As Integer
        Get
            Return (l_int_StartupPositionX)
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Set value
                l_int_StartupPositionX = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("StartupPositionX preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("StartupPositionX preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    Public Property StartupPositionY() As Integer
        Get
            Return (l_int_StartupPositionY)
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Set value
                l_int_StartupPositionY = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("StartupPositionY preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("StartupPositionY preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' CurrentSkin keeps the skin name exactly as the file's element text gives it.
    ''' </summary>
    Public Property CurrentSkin() As String
        Get
            Return (l_str_CurrentSkin)
        End Get
        Set(ByVal Value As String)
            Try
                ' Set the property
                l_str_CurrentSkin = Value

                ' Output debug information
                StartupModule.OutputDebugInformation("CurrentSkin preferences class property set (Value = " & Value.ToString & ")")
            Catch
                ' Output debug information
                StartupModule.OutputDebugInformation("CurrentSkin preferences class property could not be set (Value = " & Value.ToString & ")")
            End Try
        End Set
    End Property

#End Region

#Region " Load Preferences "

    ''' <summary>
    ''' Reads the named file into a fresh XmlDocument and, only if that load succeeds, assigns all
    ''' fourteen properties in a fixed order from the Preferences elements. A load failure is caught
    ''' and logged, and the method then returns without touching any property.
    ''' </summary>
    Public Sub LoadPreferences(ByVal l_str_File As String)

        ' A new document per call, so nothing from an earlier load carries over.
        Dim l_xml_XmlDocument As New XmlDocument
        ' Starts False and is set True only after Load returns, so any exception from Load leaves
        ' it False and skips the assignments.
        Dim l_boo_XmlLoad As Boolean = False

        ' Attempt to load xml document 
        Try
            ' Attempt to load
            l_xml_XmlDocument.Load(l_str_File)

            ' Verify load
            l_boo_XmlLoad = True

            ' Output debug information
            StartupModule.OutputDebugInformation("Xml document " & Application.StartupPath & "\" & l_str_File & " successfully loaded")
        Catch
            ' Error loading preferences, output debug information
            StartupModule.OutputDebugInformation("Could not load xml document " & Application.StartupPath & "\" & l_str_File)

            ' Verify that load failed
            l_boo_XmlLoad = False
        End Try

        ' Load preferences
        If l_boo_XmlLoad = True Then

            ' Get whether anti-aliased preview should be on
            Me.AAPreview = CBool(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/AAPreview"))

            ' Get the options for the startup position
            Me.StartupPositionX = CInt(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/StartupPositionX"))
            ' The CInt and CBool conversions sit outside any Try, so text that cannot be converted
            ' throws InvalidCastException out of this method; properties assigned earlier in the
            ' list keep their new values while the later ones keep their old ones.
            Me.StartupPositionY = CInt(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/StartupPositionY"))

            ' Get the default skin
            Me.CurrentSkin = StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/CurrentSkin")

            ' Get current color scheme
            Me.CurrentColorScheme = StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/CurrentColorScheme")

            ' Get scroll speeds
            Me.ScrollSpeedSlow = CInt(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/ScrollSpeedSlow"))
            ' Slow is read before fast; both go through logged setters, so a successful load
            ' writes one debug line for each of the eleven logged properties it sets.
            Me.ScrollSpeedFast = CInt(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/ScrollSpeedFast"))

            ' Get font style properties
            Me.ShowRegularFontStyle = CBool(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/ShowRegularFontStyle"))
            ' CBool accepts True or False in any letter case and also numeric text, where 0 gives
            ' False and any other number gives True.
            Me.ShowItalicFontStyle = CBool(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/ShowItalicFontStyle"))
            Me.ShowBoldFontStyle = CBool(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/ShowBoldFontStyle"))

            ' Get preview information
            Me.PreviewText = StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/PreviewText")
            ' CInt turns text such as 12 into 12, and a fractional value is rounded to even, so
            ' 12.5 becomes 12.
            Me.PreviewFontSize = CInt(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/PreviewFontSize"))

            ' Get background paint status
            Me.BackGroundPaint = CBool(StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/BackGroundPaint"))

            ' Get license number
            Me.LicenseNumber = StartupModule.GetXMLElement(l_xml_XmlDocument, "Preferences/LicenseNumber")

        End If

    End Sub

#End Region

#Region " Save Preferences "

    ''' <summary>
    ''' Loads the existing file, writes each property into it at the same Preferences paths
    ''' LoadPreferences reads, and saves it back under the same name; load and save failures are
    ''' each caught and reported through the debug output rather than thrown.
    ''' </summary>
    Public Sub SavePreferences(ByVal l_str_File As String)

        ' The document is rebuilt from the file on every call rather than kept between calls, so
        ' each save starts from the file's current contents.
        Dim l_xml_XmlDocument As New XmlDocument
        ' Same gate as in LoadPreferences: True only if Load returned without an exception.
        Dim l_boo_XmlLoad As Boolean = False

        ' Attempt to load xml document 
        Try
            ' Attempt to load
            l_xml_XmlDocument.Load(l_str_File)

            ' Verify load
            l_boo_XmlLoad = True

            ' Output debug information
            StartupModule.OutputDebugInformation("Xml document " & Application.StartupPath & "\" & l_str_File & " successfully loaded")
        Catch
            ' Error loading preferences, output debug information
            StartupModule.OutputDebugInformation("Could not load xml document " & Application.StartupPath & "\" & l_str_File)

            ' Verify that load failed
            l_boo_XmlLoad = False
        End Try

        ' Save preferences
        Dim l_str_InfoText As String = ""
        ' Property values are written only into a document that loaded successfully.
        If l_boo_XmlLoad = True Then

            ' Save whether anti-aliased preview should be on
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/AAPreview", AAPreview.ToString)

            ' Save the options for the startup position
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/StartupPositionX", StartupPositionX.ToString)
            ' Each SetXMLElement call returns a document that is assigned back to the variable, so
            ' later calls and the final Save work on what the previous call returned.
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/StartupPositionY", StartupPositionY.ToString)

            ' Save the default skin
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/CurrentSkin", CurrentSkin.ToString)

            ' Save current color scheme
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/CurrentColorScheme", CurrentColorScheme.ToString)

            ' Save scroll speeds
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/ScrollSpeedSlow", ScrollSpeedSlow.ToString)
            ' Integers are written with ToString, giving text that CInt parses back on load: 20 is
            ' saved as 20 and read as 20.
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/ScrollSpeedFast", ScrollSpeedFast.ToString)

            ' Save font style properties
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/ShowRegularFontStyle", ShowRegularFontStyle.ToString)
            ' Boolean flags are saved as True or False, the spellings CBool reads back.
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/ShowItalicFontStyle", ShowItalicFontStyle.ToString)
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/ShowBoldFontStyle", ShowBoldFontStyle.ToString)

            ' Save preview information
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/PreviewText", PreviewText.ToString)
            ' Like the other values, the font size is written from the property's current value,
            ' so whatever the setters stored since the last load is what reaches the file: 12 is
            ' saved as 12.
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/PreviewFontSize", PreviewFontSize.ToString)

            ' Save background paint status
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/BackGroundPaint", BackGroundPaint.ToString)

            ' Save license number
            l_xml_XmlDocument = StartupModule.SetXMLElement(l_xml_XmlDocument, "Preferences/LicenseNumber", LicenseNumber.ToString)

        End If

        ' Attempt to save the xml document
        Try
            ' Save
            l_xml_XmlDocument.Save(l_str_File)

            ' Output debug information
            StartupModule.OutputDebugInformation("Xml document " & Application.StartupPath & "\" & l_str_File & " successfully saved")
        Catch
            ' Error saving preferences, output debug information
            StartupModule.OutputDebugInformation("Could not save xml document " & Application.StartupPath & "\" & l_str_File)
        End Try

    End Sub

#End Region

End Class
