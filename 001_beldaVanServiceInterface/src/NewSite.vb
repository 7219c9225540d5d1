' A dialog for entering a new site. It fills the hub list from the parent of the site list and
' fills the portal list when a hub is picked. It rechecks every input whenever any input changes,
' and enables OK only when all checks pass. aSites must be set before the form loads, because Load
' reads aSites.Parent.HubListings.
Option Explicit On 
Option Strict On

Imports beldaVan.Factory
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Public Class NewSite
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Set by the caller before the form is shown; Load and hub selection read its parent's hub
  ''' listings, and VerifyHub checks it for duplicate sites.
  ''' </summary>
  Friend aSites As Configuration.SiteList

  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' When shown modally, setting DialogResult closes the dialog and hands the result to the
  ''' ShowDialog caller; a modeless form instead disposes itself.
  ''' </summary>
  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    If Me.Modal Then
      Me.DialogResult = DialogResult.OK
    Else
      Me.Dispose()
    End If
  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    If Me.Modal Then
      Me.DialogResult = DialogResult.Cancel
    Else
      Me.Dispose()
    End If
  End Sub

  Private Sub NewSite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.txtPort.Text = "80"
    ' populate the hub control
    Dim aHub As Factory.Hub.HubMaster
    Me.cboHubs.Items.Clear()

    ' With no hubs, the placeholder item and the disabled combo make VerifyHub always mark the hub
    ' field pink, so OK can never be enabled.
    If aSites.Parent.HubListings.Count = 0 Then
      Me.cboHubs.Items.Add("Define a hub first")
      Me.cboHubs.Enabled = False
    Else
      For Each aHub In aSites.Parent.HubListings
        Me.cboHubs.Items.Add(aHub.ID.ToString)
      Next
    End If

  End Sub

  Private Sub txtIncoming_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIncoming.TextChanged
    ' enable the OK button?
    Me.cmdOK.Enabled = MyClass.VerifyHub
  End Sub

  Private Sub txtURL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtURL.TextChanged
    Me.cmdOK.Enabled = MyClass.VerifyHub
  End Sub

  Private Function VerifyHub() As Boolean
    Dim blnOK As Boolean = True

    Try
      ' basic verify, if a hub id and url are specified, enable ok
      If Me.txtIncoming.Text.Length = 0 Then
        Me.txtIncoming.BackColor = Color.Pink
        blnOK = False
      Else
        Me.txtIncoming.BackColor = SystemColors.Window
      End If
      ' A bad port is reset to "80" and the current OK state is returned unchanged; the Text
      ' change raises txtPort_TextChanged, which reruns VerifyHub with the valid port and sets OK
      ' from that nested result.
      If Me.txtPort.Text.Length = 0 Or Not IsNumeric(Me.txtPort.Text) Then
        Me.txtPort.BackColor = Color.Pink
        Me.txtPort.Text = "80"
        Return Me.cmdOK.Enabled
      Else
        Me.txtPort.BackColor = SystemColors.Window
      End If
      ' The site key is the incoming text lowercased with slashes turned into underscores, so
      ' "Shop/Main" is checked as "shop_main"; a match with the same port and mobile flag turns
      ' all three fields red.
      If Me.aSites.SiteExists(Me.txtIncoming.Text.ToLower.Replace("/", "_"), CInt(Me.txtPort.Text), Me.chkMobile.Checked, Nothing) Then
        Me.txtIncoming.ForeColor = Color.Red
        Me.txtPort.ForeColor = Color.Red
        Me.chkMobile.ForeColor = Color.Red
        blnOK = False
      Else
        Me.txtIncoming.ForeColor = SystemColors.WindowText
        Me.txtPort.ForeColor = SystemColors.WindowText
        Me.chkMobile.ForeColor = SystemColors.WindowText
      End If

      If Me.txtURL.Text.Length = 0 Then
        Me.txtURL.BackColor = Color.Pink
        blnOK = False
      Else
        Me.txtURL.BackColor = SystemColors.Window
      End If
      ' "Is Nothing = False" means an item is selected.
      If Me.cboHubs.SelectedItem Is Nothing = False And Me.cboHubs.Enabled Then
        Me.cboHubs.BackColor = SystemColors.Window
      Else
        Me.cboHubs.BackColor = Color.Pink
        blnOK = False
      End If
      If Me.cboPortal.SelectedItem Is Nothing = False And Me.cboPortal.Enabled Then
        Me.cboPortal.BackColor = SystemColors.Window
      Else
        Me.cboPortal.BackColor = Color.Pink
        blnOK = False
      End If

    Catch Ex As Exception
      ' show the error
      ExceptionManager.Publish(Ex)
      ' Any exception is published and keeps OK disabled.
      blnOK = False
    End Try

    Return blnOK
  End Function

  Private Sub cboPortal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPortal.SelectedIndexChanged
    Me.cmdOK.Enabled = MyClass.VerifyHub
  End Sub

  Private Sub cboHubs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHubs.SelectedIndexChanged
    ' populate Portal control for the hub selected
    Me.cboPortal.Items.Clear()
    Dim aPortal As Factory.Portal.PortalMaster

    ' The hub is looked up by the combo text, which is the hub ID string added in Load; portals
    ' are added as objects, so the list shows their ToString.
    If aSites.Parent.HubListings.Hubs(Me.cboHubs.Text).Count = 0 Then
      Me.cboPortal.Items.Add("Define a portal for the hub")
      Me.cboPortal.Enabled = False
    Else
      For Each aPortal In aSites.Parent.HubListings.Hubs(Me.cboHubs.Text)
        Me.cboPortal.Items.Add(aPortal)
      Next
      ' Re-enabled because a hub picked earlier with no portals may have disabled it.
      Me.cboPortal.Enabled = True
    End If

    ' Clearing the portal list drops any selection, so OK must be re-evaluated.
    Me.cmdOK.Enabled = MyClass.VerifyHub

  End Sub

  Private Sub txtPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged
    Me.cmdOK.Enabled = MyClass.VerifyHub
  End Sub

  Private Sub chkMobile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMobile.CheckedChanged
    Me.cmdOK.Enabled = MyClass.VerifyHub
  End Sub
End Class
