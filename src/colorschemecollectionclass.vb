Public Class ColorSchemeCollectionClass

    Inherits System.Collections.CollectionBase

    ' Add item.
    Public Sub Add(ByVal Value As ColorSchemeClass)
        List.Add(Value)
    End Sub

    'Remove item
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a an item to remove.
        If index > Count - 1 Or index < 0 Then
            System.Windows.Forms.MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    'Return item
    Public ReadOnly Property Item(ByVal index As Integer) As ColorSchemeClass
        Get
            Return List.Item(index)
        End Get
    End Property

End Class
