''' <summary>
''' Typed list of InternalFontClass entries built on CollectionBase; Add appends, Item casts entries
''' back, and Remove shows a message box instead of removing when the index lies outside 0 to Count
''' - 1.
''' </summary>
Public Class InternalFontCollectionClass
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal Value As InternalFontClass)
        List.Add(Value)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Default ReadOnly Property Item(ByVal index As Integer) As InternalFontClass
        Get
            Return CType(List.Item(index), InternalFontClass)
        End Get
    End Property

End Class
