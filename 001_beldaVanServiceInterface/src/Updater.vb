Imports Microsoft.ApplicationBlocks.Updater
''' <summary>
''' Header form with a title, a version label and an icon, and no logic of its own.
''' </summary>
Public Class Updater

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
