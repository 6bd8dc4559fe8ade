Imports System.Windows.Forms

''' <summary>
''' Borderless dialog; callers set the public lbl_Information text directly.
''' </summary>
Public Class InformationDialogForm

    Inherits Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

End Class
