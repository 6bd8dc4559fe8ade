Option Explicit On 
Option Strict On

Imports System
Imports System.Windows.Forms

''' <summary>
''' Typed wrapper over CollectionBase, so callers get UnicodeCharacterSetClass items without
''' casting.
''' </summary>
Public Class UnicodeCharacterSetCollectionClass

    Inherits CollectionBase

    Public Sub Add(ByVal Value As UnicodeCharacterSetClass)

        ' add item using CollectionBase
        List.Add(Value)

    End Sub

    ''' <summary>
    ''' A bad index shows a message box and removes nothing, instead of throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)

        ' Check to see if there is a UnicodeCharacterSet at the supplied index.
        If (index > Count - 1 Or index < 0) Then

            ' index out of range
            MessageBox.Show("Index not valid!")

        Else

            ' Remove method of the CollectionBase class.
            List.RemoveAt(index)

        End If

    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As UnicodeCharacterSetClass

        Get

            ' The appropriate item is retrieved from the List object and 
            ' explicitly cast to the UnicodeCharacterSetClass type, then returned to the 
            ' caller.
            Return CType(List.Item(index), UnicodeCharacterSetClass)

        End Get

    End Property

End Class

Public Class UnicodeCharacterSetClass

    Public Name As String
    ''' <summary>
    ''' Range bounds are kept as strings, so any numeric parsing is left to the caller.
    ''' </summary>
    Public RangeStart As String
    Public RangeEnd As String

End Class
