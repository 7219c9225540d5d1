''' <summary>
''' Warnings show in a multiline box that fills the form and does not wrap.
''' </summary>
Public Class Warnings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
