Public Class SPConflict
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run before any of the form's controls are used.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
