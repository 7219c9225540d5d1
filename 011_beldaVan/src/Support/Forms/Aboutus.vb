' Shows an about dialog whose load handler reads the running assembly's version into a label, plus
' a link handler that passes a web address to the shell to open. Both handlers catch and discard
' any exception, so a failure leaves the form as designed.
Imports System.Reflection
Namespace Support.Forms
Public Class AboutUs
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

  
#End Region

#Region " Private Methods "
#End Region

#Region " Event Handlers "
  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
    'ERROR HANDLER
    Try
      System.Diagnostics.Process.Start("www.beldaVan.com")
    Catch pException As Exception
    End Try
  End Sub

  Private Sub AboutUs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'ERROR HANDLER
    Try
      Dim pClrAssembly As Assembly
      Dim pAsmName As AssemblyName

      ' Returns the assembly containing this form's code, so the version shown is this program's
      ' own build number.
      pClrAssembly = Assembly.GetExecutingAssembly
      pAsmName = pClrAssembly.GetName

      lblVersion.Text = "Conception v." & pAsmName.Version.ToString & " • 11.20.03"
    Catch pException As Exception
    End Try
  End Sub
#End Region

End Class
End Namespace
