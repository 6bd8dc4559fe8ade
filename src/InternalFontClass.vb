''' <summary>
''' Plain record grouping a font name, style, size and a Font object.
''' </summary>
Public Class InternalFontClass
    Public FontName As String
    Public FontStyle As FontStyle
    Public FontSize As SizeF
    Public Font As Font
End Class
