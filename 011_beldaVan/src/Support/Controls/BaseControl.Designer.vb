Namespace Support.Controls
Partial Class BaseControl
  Inherits System.Windows.Forms.UserControl

#Region " Dispose Method "
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If

    MyBase.Dispose(disposing)
  End Sub
#End Region

#Region " Required by the Windows Form Designer "
  Private components As System.ComponentModel.IContainer

#Region " InitializeComponent "
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    '
    'BaseControl
    '
    Me.Name = "BaseControl"
    Me.Size = New System.Drawing.Size(240, 312)

  End Sub
#End Region
#End Region

End Class
End Namespace
