''' <summary>
''' Form with no controls of its own; only the title is set.
''' </summary>
Public Class FileConflict

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
