Imports System.Drawing.Imaging

''' <summary>
''' Copies a screen region into oBackground.
''' </summary>
Public Class ScreenGrabberClass

#Region "Grab screen - imports and functions"

    Private Declare Function CreateDC Lib "gdi32" Alias "CreateDCA" (ByVal lpDriverName As String, ByVal lpDeviceName As String, ByVal lpOutput As String, ByVal lpInitData As String) As Integer
    Private Declare Function CreateCompatibleDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Function CreateCompatibleBitmap Lib "GDI32" (ByVal hDC As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Integer
    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
    Private Declare Function SelectObject Lib "GDI32" (ByVal hDC As Integer, ByVal hObject As Integer) As Integer
    Private Declare Function BitBlt Lib "GDI32" (ByVal srchDC As Integer, ByVal srcX As Integer, ByVal srcY As Integer, ByVal srcW As Integer, ByVal srcH As Integer, ByVal desthDC As Integer, ByVal destX As Integer, ByVal destY As Integer, ByVal op As Integer) As Integer
    Private Declare Function DeleteDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Function DeleteObject Lib "GDI32" (ByVal hObj As Integer) As Integer
    Private Const SRCCOPY = &HCC0020

    Public oBackground As Bitmap
    Private FW As Integer
    Private FH As Integer

    ''' <summary>
    ''' rect is in screen coordinates, and its width and height size the bitmap.
    ''' </summary>
    Public Sub CaptureScreen(ByVal rect As Rectangle)

        Dim A, B, C, D, E As Integer
        Dim E1 As IntPtr
        A = CreateDC("DISPLAY", "", "", "")
        C = CreateCompatibleDC(A)
        'Make it as wide as the screen
        FW = GetDeviceCaps(A, 8)
        'Make it as tall as the screen
        FH = GetDeviceCaps(A, 10)

        B = CreateCompatibleBitmap(A, rect.Width, rect.Height)
        ' Keep the previously selected object so it can be put back before the DCs are deleted.
        D = SelectObject(C, B)
        ' Copies the rect area of the display into the memory bitmap at 0,0.
        E = BitBlt(C, 0, 0, rect.Width, rect.Height, A, rect.X, rect.Y, SRCCOPY)

        'Get the bmp of the screen
        B = SelectObject(C, D)
        E = DeleteDC(A)
        E = DeleteDC(C)
        E1 = New System.IntPtr(B)
        oBackground = Image.FromHbitmap(E1)

        ' FromHbitmap leaves the GDI bitmap owned by the caller, so it is freed here.
        DeleteObject(B)
        DeleteObject(D)

    End Sub

#End Region

End Class
