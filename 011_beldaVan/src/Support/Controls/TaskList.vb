Imports System.Web
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing
Namespace Support.Controls
''' <summary>
''' Grid columns, groups and selection rules come only from InitializeComponent, which must run
''' before any code touches fileGrid.
''' </summary>
Public Class TaskList
    Inherits BaseControl

#Region " Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()

        'This call is required by the Windows Form Designer.
    InitializeComponent()

        'Add any initialization after the InitializeComponent() call

  End Sub

#End Region

#Region " Public Overrides "
#End Region

#Region " Public Methods "
#End Region

#Region " Public Events "
#End Region

#Region " Public Properties "
#End Region

#Region " Private Variables "
#End Region

#Region " Private Methods "
#End Region

#Region " Event Handlers "
#End Region

End Class
End Namespace
