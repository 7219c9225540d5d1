Namespace Support.Controls
Public Class UserBio
  Inherits BaseControl

  ''' <summary>
  ''' The base constructor runs first, then this builds the editor that fills the panel.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

End Class
End Namespace
