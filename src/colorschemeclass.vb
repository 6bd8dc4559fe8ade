''' <summary>
''' Named color scheme with red, green and blue for over and normal states.
''' </summary>
Public Class ColorSchemeClass

    Public Name As String
    Public Over_R As Int32
    Public Over_G As Int32
    Public Over_B As Int32
    Public Normal_R As Int32
    Public Normal_G As Int32
    Public Normal_B As Int32

End Class
