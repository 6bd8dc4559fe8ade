Imports System.Drawing.Imaging

''' <summary>
''' Copies a screen region into oBackground.
''' </summary>
Public Class ScreenGrabberClass

#Region "Grab screen"

    Public oBackground As Bitmap

    ''' <summary>
    ''' rect is in screen coordinates, and its width and height size the bitmap.
    ''' </summary>
    Public Sub CaptureScreen(ByVal rect As Rectangle)

        ' Copies the rect area of the screen into a bitmap of the same size at 0,0.
        oBackground = New Bitmap(rect.Width, rect.Height)
        Dim l_obj_Graphics As Graphics = Graphics.FromImage(oBackground)
        l_obj_Graphics.CopyFromScreen(rect.X, rect.Y, 0, 0, rect.Size)
        l_obj_Graphics.Dispose()

    End Sub

#End Region

End Class
