Namespace Support.Controls
Partial Class currentUsers
  Inherits BaseControl

#Region " Component Designer generated code "

  'UserControl overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If

    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'currentUsers
        '
        Me.Name = "currentUsers"
        Me.Size = New System.Drawing.Size(240, 256)

    End Sub

#End Region

End Class
End Namespace
