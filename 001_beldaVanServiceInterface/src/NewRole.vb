' Provides a dialog for creating or editing a role, either an ordinary portal role held in a
' RoleList or a system role held in a ConfigRolesList. The caller first primes the form with
' NewRole, NewSysRole, LoadRole or LoadSysRole, which fill the text boxes and set the shared
' fields _IsSystem, _IDRole and the list reference. Every edit then runs ValidateRole, which walks
' the hub's portals through ScanHubs and ScanRoles or ScanSysRoles to find a clashing role code,
' and enables OK only when all checks pass.
Option Explicit On 

Imports beldaVan.Factory.Portal
Imports beldaVan.Factory.Configuration
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class NewRole
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Friend aRoleList As Factory.Configuration.RoleList
	Friend aConfigRoleList As Factory.Configuration.ConfigRolesList

#Region " Private - Properties & Declarations "
	''' <summary>
	''' Maps role code to role ID for a role list whose PortalID is -1. It is rebuilt whenever such
	''' a list is scanned, and lists scanned afterwards are compared against it, so scan order
	''' matters.
	''' </summary>
	Private _PortalHash As New Hashtable
	''' <summary>
	''' Zero marks an unsaved role, so matching the code of any existing role counts as a clash.
	''' </summary>
	Private _IDRole As Integer
	Private _IsSystem As Boolean = False
	Private _PortalID As Integer

#End Region

#Region " Public Properties "
	Public Property IsSystem() As Boolean
		Get
			Return _IsSystem
		End Get
		Set(ByVal Value As Boolean)
			_IsSystem = Value
		End Set
	End Property
	Public Property IDRole() As Integer
		Get
			Return _IDRole
		End Get
		Set(ByVal Value As Integer)
			_IDRole = Value
		End Set
	End Property
	Public Property PortalID() As Integer
		Get
			Return _PortalID
		End Get
		Set(ByVal Value As Integer)
			_PortalID = Value
		End Set
	End Property
#End Region

#Region " Internal Functions & Sub "
	''' <summary>
	''' System roles have no block-access flag or portal, so those controls are hidden.
	''' </summary>
	Friend Function NewSysRole(ByRef tRoleList As ConfigRolesList) As Boolean
		Try
			_IsSystem = True
			aConfigRoleList = tRoleList
			_IDRole = 0
			txtName.Text = ""
			txtCode.Text = ""
			txtDescription.Text = ""
			chkBlockAccess.Visible = False
			cboPortal.Visible = False
			Return True
		Catch ex As Exception
			ExceptionManager.Publish(ex)
		End Try
	End Function
	''' <summary>
	''' The portal combo is filled from the hub three Parent steps above the list. If anything
	''' throws, the exception is published and the function returns False, the Boolean default.
	''' </summary>
	Friend Function NewRole(ByRef tRoleList As RoleList) As Boolean
		Try
			aRoleList = tRoleList
			_IDRole = 0
			txtName.Text = ""
			txtCode.Text = ""
			txtDescription.Text = ""
			_IsSystem = False
			chkBlockAccess.Visible = True
			cboPortal.Visible = True
			chkBlockAccess.Checked = False
			cboPortal.Items.Clear()
			cboPortal.Items.Add(aRoleList.Parent.Parent.Parent.DefaultPortal)
			cboPortal.Text = aRoleList.Parent.Parent.Parent.DefaultPortal.ToString
			_PortalID = -1
			For Each portal As PortalMaster In aRoleList.Parent.Parent.Parent
				cboPortal.Items.Add(portal)
			Next
			Return True
		Catch ex As Exception
			ExceptionManager.Publish(ex)
		End Try
	End Function
	''' <summary>
	''' The role's Parent becomes aRoleList, so later validation walks that role's own hub.
	''' </summary>
	Friend Function LoadRole(ByRef aRole As Role) As Boolean
		Try
			aRoleList = aRole.Parent
			_IDRole = aRole.ID
			txtName.Text = aRole.RoleName
			txtCode.Text = aRole.RoleCode
			txtDescription.Text = aRole.Description
			chkBlockAccess.Checked = aRole.BlockAccess
			cboPortal.Items.Clear()
			cboPortal.Items.Add(aRoleList.Parent.Parent.Parent.DefaultPortal)
			' PortalID -1 shows the default portal; otherwise the loop below selects the portal
			' with the matching ID.
			If aRole.PortalID = -1 Then
				cboPortal.Text = aRoleList.Parent.Parent.Parent.DefaultPortal.ToString
			End If
			For Each portal As PortalMaster In aRole.Parent.Parent.Parent.Parent
				cboPortal.Items.Add(portal)
				If portal.ID = aRole.PortalID Then
					cboPortal.Text = portal.ToString
				End If
			Next
			_PortalID = aRole.PortalID
			Return True
		Catch ex As Exception
			ExceptionManager.Publish(ex)
		End Try
	End Function
	Friend Function LoadSysRole(ByRef aRole As ConfigRoles) As Boolean
		Try
			aConfigRoleList = aRole.Parent
			_IDRole = aRole.ID
			txtName.Text = aRole.RolesName
			txtCode.Text = aRole.RolesCode
			txtDescription.Text = aRole.Description
			chkBlockAccess.Visible = False
			cboPortal.Visible = False
			_IsSystem = True
			Return True
		Catch ex As Exception
			ExceptionManager.Publish(ex)
		End Try
	End Function
#End Region

#Region " Private Functions & Subs "
	''' <summary>
	''' In a modal dialog, setting DialogResult closes the form and passes the result to the caller;
	''' otherwise the form is disposed directly.
	''' </summary>
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		If Modal = True Then
			DialogResult = DialogResult.OK
		Else
			Me.Dispose()
		End If
	End Sub
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		If Modal = True Then
			DialogResult = DialogResult.Cancel
		Else
			Me.Dispose()
		End If
	End Sub
	''' <summary>
	''' Returns False on a clash. A role in a non -1 list whose code is in _PortalHash under another
	''' ID clashes. So does any role with the typed code and an ID other than _IDRole: with code
	''' "ADM", an existing ADM of ID 5 passes when editing role 5 but fails for a new role (ID 0). A
	''' duplicate code inside a -1 list makes Hashtable.Add throw, so the function returns False.
	''' </summary>
	Private Function ScanRoles(ByRef aRolelist As RoleList) As Boolean
		Try
			If aRolelist.PortalID = -1 Then
				_PortalHash.Clear()
			End If
			For Each role As Role In aRolelist
				If aRolelist.PortalID = -1 Then
					_PortalHash.Add(role.RoleCode, role.ID)
				Else
					If _PortalHash.ContainsKey(role.RoleCode) Then
						If _PortalHash(role.RoleCode) <> role.ID Then
							Return False
						End If
					End If
				End If
				If role.RoleCode = txtCode.Text And _IDRole <> role.ID Then
					Return False
				End If
			Next
			Return True
		Catch ex As Exception
			ExceptionManager.Publish(ex)
		End Try
	End Function
	''' <summary>
	''' Same rules as ScanRoles, applied to ConfigRoles and RolesCode.
	''' </summary>
	Private Function ScanSysRoles(ByRef aRolelist As ConfigRolesList) As Boolean
		Try
			If aRolelist.PortalID = -1 Then
				_PortalHash.Clear()
			End If
			For Each role As ConfigRoles In aRolelist
				If aRolelist.PortalID = -1 Then
					_PortalHash.Add(role.RolesCode, role.ID)
				Else
					If _PortalHash.ContainsKey(role.RolesCode) Then
						If _PortalHash(role.RolesCode) <> role.ID Then
							Return False
						End If
					End If
				End If
				If role.RolesCode = txtCode.Text And _IDRole <> role.ID Then
					Return False
				End If
			Next
			Return True
		Catch ex As Exception
			ExceptionManager.Publish(ex)
		End Try
	End Function
	''' <summary>
	''' The default portal's list is scanned before the loop. If its PortalID is -1, this refills
	''' the code table before other lists are compared. Ordinary roles then scan each portal, or
	''' only the one matching PortalFocus unless it is -1. System roles scan the configurations of
	''' the portal whose ID is -1.
	''' </summary>
	Private Function ScanHubs(ByRef aHub As Factory.Hub.HubMaster, ByVal PortalFocus As Integer) As Boolean
		Try
			If ScanRoles(aHub.DefaultPortal.Configuration.RoleList) = False Then
				Return False
			End If
			For Each portal As PortalMaster In aHub
				If _IsSystem = False Then
					If PortalFocus = portal.ID Or PortalFocus = -1 Then
						If ScanRoles(portal.Configuration.RoleList) = False Then
							Return False
						End If
					End If
				Else
					If portal.ID = -1 Then
						For Each config As Factory.Configuration.Configuration In portal
							If ScanSysRoles(config.Roles) = False Then
								Return False
							End If
						Next
					End If
				End If
			Next
			Return True
		Catch ex As Exception
			ExceptionManager.Publish(ex)
		End Try
	End Function
	''' <summary>
	''' Recomputes the OK state on every call. If no portal is selected, the cast gives Nothing,
	''' reading ID throws, and the exception is published with cmdOK left unchanged.
	''' </summary>
	Private Sub ValidateRole()
		Dim enableflag As Boolean = True
		Try
			If txtCode.Text.Length = 0 Then
				txtCode.BackColor = Color.Pink
				enableflag = False
			Else
				txtCode.BackColor = SystemColors.Window
			End If
			If txtName.Text.Length = 0 Then
				txtName.BackColor = Color.Pink
				enableflag = False
			Else
				txtName.BackColor = SystemColors.Window
			End If
			' System roles scan from four Parent steps above the config list with focus -1.
			' Ordinary roles scan from three steps above, focused on the selected portal.
			If ScanHubs(If(_IsSystem, aConfigRoleList.Parent.Parent.Parent.Parent, aRoleList.Parent.Parent.Parent), If(_IsSystem, -1, CType(cboPortal.SelectedItem, Factory.Portal.PortalMaster).ID)) Then
				txtCode.ForeColor = SystemColors.WindowText
			Else
				txtCode.ForeColor = Color.Red
				enableflag = False
			End If
			If _IsSystem = False Then
				_PortalID = CType(cboPortal.SelectedItem, Factory.Portal.PortalMaster).ID
			End If
			cmdOK.Enabled = enableflag
		Catch ex As Exception
			ExceptionManager.Publish(ex)
		End Try
	End Sub
	''' <summary>
	''' Description and block-access changes also revalidate, though the checks never read them.
	''' </summary>
	Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
		ValidateRole()
	End Sub
	Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
		ValidateRole()
	End Sub
	Private Sub txtCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
		ValidateRole()
	End Sub
	Private Sub cboPortal_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPortal.SelectedValueChanged
		ValidateRole()
	End Sub
	Private Sub chkBlockAccess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlockAccess.CheckedChanged
		ValidateRole()
	End Sub

#End Region

End Class
