Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration
    ''' <summary>
    ''' A user role of a portal (a row of lgk_GetRoles), held by RoleList.
    ''' </summary>
    Public Class Role
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        Public Event RoleError(ByVal sender As Object, ByVal e As IEventable)

        <Browsable(False)> Public Node As Xceed.SmartUI.Controls.TreeView.Node
        <Browsable(False)> Public Parent As RoleList
        Private _ConnectionString As String
        Private _RoleCode As String = ""
        Private _PortalID As Integer

        Public Sub New(ByVal aConnection As String)
            _ConnectionString = aConnection
        End Sub

        <Browsable(False)> Public Property ID As Integer
        <Browsable(False)> Friend Property CanEdit As Boolean
        <Category("Configuration")> Public Property RoleName As String = ""
        <Category("Configuration")> Public Property Description As String = ""
        <Category("Configuration")> Public Property BlockAccess As Integer
        <Category("Configuration")> Public Property Release As Boolean
        <Category("Configuration")> Public Property IgnoreStats As Boolean
        <Category("Configuration")> Public Property IsPublic As Integer
        <Category("Configuration")> Public Property RequestText As String = ""
        <Category("Configuration")> Public Property AuthorizedRoles As String = ""

        <Category("Configuration")> Public ReadOnly Property RoleCode() As String
            Get
                Return _RoleCode
            End Get
        End Property
        <Browsable(False)> Public ReadOnly Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
        End Property

        Public Sub SetRoleCode(ByVal aRoleCode As String)
            _RoleCode = aRoleCode
        End Sub
        Public Sub SetPortal(ByVal aPortalID As Integer)
            _PortalID = aPortalID
        End Sub

        Public Function Load(ByVal aRole As DataRow) As Boolean
            Try
                ID = aRole("IDRoles")
                _RoleCode = aRole("RoleCode")
                RoleName = aRole("RoleName")
                _PortalID = aRole("PortalID")
                Description = aRole("Description") & ""
                BlockAccess = aRole("BlockAccess")
                Release = CBool(aRole("Release"))
                IgnoreStats = CBool(aRole("IgnoreStats"))
                IsPublic = aRole("IsPublic")
                RequestText = aRole("RequestText") & ""
                AuthorizedRoles = aRole("AuthorizedRoles") & ""
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent RoleError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load role", ex.Message & ex.StackTrace))
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reads the role again from the database, as saved by its list.
        ''' </summary>
        Public Sub Reload()
            Dim aData As New Data.UsersDB(_ConnectionString)
            Dim roles As DataTable = aData.GetSingleRolesDS(ID).Tables(0)
            If roles.Rows.Count > 0 Then Load(roles.Rows(0))
        End Sub

        Public Overrides Function ToString() As String
            Return RoleName
        End Function
    End Class
End Namespace
