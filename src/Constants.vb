''' <summary>
''' Named integer codes shared by the program: a view mode (fonts or character map), a button mode
''' (normal or check box), and the action values given to graphic buttons, starting at
''' RaiseInternalEvent as 0.
''' </summary>
Public Enum g_enum_ViewMode
    ShowFonts = 1
    ShowCharMap = 2
End Enum

Public Enum g_enum_ButtonMode
    Normal = 1
    CheckBox = 2
End Enum

Public Enum g_enum_Actions

    ' Actions
    RaiseInternalEvent = 0
    Quit = 1
    Minimize = 2
    ShowPreferences = 3
    ShowSkinBrowser = 4
    ShowDebug = 5
    ScrollUpSlow = 6
    ScrollDownSlow = 7
    ScrollUpFast = 8
    ScrollDownFast = 9
    ScrollLeftSlow = 10
    ScrollRightSlow = 11
    ScrollLeftFast = 12
    ScrollRightFast = 13
    ShowRegularStyle = 14
    ShowBoldStyle = 15
    ShowItalicStyle = 16
    UpdatePreview = 17
    FontSizeUp = 18
    FontSizeDown = 19
    Help = 20
    SwitchViewMode = 21
    BrowserDir = 22
    ResetDefaultFontDir = 23

End Enum
