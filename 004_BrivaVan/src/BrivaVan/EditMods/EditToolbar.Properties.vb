' Edit toolbar control that resets inherited module state on construction and keeps a selected
' item number in view state across postbacks.
Namespace BrivaVan.EditMods
    Partial Public Class EditToolbar
        Inherits beldaVan.PortalModuleControl

        Public Sub New()
            MyBase.New()
            itemId = 0
            portalModule = Me
        End Sub

#Region " Properties"
        Property SelectedItem() As Integer
            Get
                ' Prefixing the key with UniqueID keeps each toolbar's value separate; an unset
                ' key returns Nothing, which converts to 0.
                Return ViewState(Me.UniqueID & "_SelectedItem")
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_SelectedItem") = Value
            End Set
        End Property
#End Region

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

#End Region

    End Class
End Namespace
