Namespace Support.Controls
Public Class currentUsers
  Inherits BaseControl

  ''' <summary>
  ''' This panel has no child controls; its designer sets only its name and size.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

End Class
End Namespace
