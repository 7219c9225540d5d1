' The dialog that asks for the name, title, addresses and web folder of a new portal of a hub (Portals > Add).
Public Class NewPortal
    Inherits System.Windows.Forms.Form

    Public aHub As beldaVan.Factory.Hub.HubMaster
    Friend txtName As New System.Windows.Forms.TextBox
    Friend txtTitle As New System.Windows.Forms.TextBox
    Friend txtURL As New System.Windows.Forms.TextBox
    Friend txtSecure As New System.Windows.Forms.TextBox
    Friend txtDirectory As New System.Windows.Forms.TextBox
    Friend chkDefault As New System.Windows.Forms.CheckBox
    Friend chkProtect As New System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As New System.Windows.Forms.Button
    Friend cmdCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.Text = "New Portal"
        DialogFields.Build(Me, cmdOK, cmdCancel, New String() {"Name", "Title", "Address", "Secure address", "Web folder", "Default portal", "Protected"}, _
            New System.Windows.Forms.Control() {txtName, txtTitle, txtURL, txtSecure, txtDirectory, chkDefault, chkProtect})
        AddHandler txtName.TextChanged, AddressOf ValidatePortal
        AddHandler txtTitle.TextChanged, AddressOf ValidatePortal
        AddHandler txtURL.TextChanged, AddressOf ValidatePortal
        ValidatePortal(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The portal of aHub that is the default now, Nothing when none is.
    ''' </summary>
    Public ReadOnly Property DefaultPortal() As beldaVan.Factory.Portal.PortalMaster
        Get
            If aHub Is Nothing Then Return Nothing
            For Each aPortal As beldaVan.Factory.Portal.PortalMaster In aHub
                If aPortal.DefaultPortal Then Return aPortal
            Next
            Return Nothing
        End Get
    End Property

    ' A portal needs a name, a title and an address.
    Private Sub ValidatePortal(ByVal sender As Object, ByVal e As System.EventArgs)
        cmdOK.Enabled = txtName.Text.Trim.Length > 0 And txtTitle.Text.Trim.Length > 0 And txtURL.Text.Trim.Length > 0
    End Sub

End Class
