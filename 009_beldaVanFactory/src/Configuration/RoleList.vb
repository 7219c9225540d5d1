' Keeps an in-memory collection of Role objects for one portal, keyed by role code, and mirrors
' its changes into the database through Data.UsersDB. Load fills the collection from a DataSet,
' AddRole and the two removal methods change both the database and the collection, and Save and
' SaveRole write roles back by updating rows that already exist and inserting those that don't.
' Each role held in the list has its RoleError and VerboseEvent wired to the list, which re-raises
' them, so a caller listening to the list hears every role. The connection string and the portal
' ID in _ID are shared by every database call; Load sets _ID, which the two-argument AddRole and
' RemoveByCode then use. Failures are published to the exception manager and raised as
' RoleListError rather than thrown.
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks

Namespace Configuration
    Public Class RoleList
        Inherits SysBaseCollection

        ''' <summary>
        ''' Portal ID of the list, set by Load or PortalID and used as the portal for new roles and
        ''' as the filter when RemoveByCode deletes rows.
        ''' </summary>
        Dim _ID As Integer
#Region " Events "
        ''' <summary>
        ''' Raised once per DataSet row during Load; Record runs from 0 to Total, and Total is the
        ''' row count minus one.
        ''' </summary>
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        Public Event RoleListError(ByVal sender As Object, ByVal e As Core.IEventable)
        ''' <summary>
        ''' The event argument is passed ByRef, so a handler may replace the object the raising role
        ''' holds.
        ''' </summary>
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As Core.IEventable)
        ''' <summary>
        ''' Handler attached to each role's VerboseEvent so role messages surface as the list's own
        ''' event.
        ''' </summary>
        Private Sub SendRoleListVerbose(ByVal sender As Object, ByRef e As Core.IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        Private Sub SendRoleListError(ByVal sender As Object, ByVal e As Core.IEventable)
            RaiseEvent RoleListError(sender, e)
        End Sub
        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub
#End Region
        ''' <summary>
        ''' Tree node that shows this list; the removal methods take a role's node out of its Items
        ''' when this is set.
        ''' </summary>
        <Browsable(False)> Public Node As Xceed.SmartUI.Controls.TreeView.Node
        ''' <summary>
        ''' Owning list whose PortalID filters the rows Load accepts, so it must be set before Load
        ''' runs.
        ''' </summary>
        <Browsable(False)> Public Parent As ConfigurationList
        <Browsable(False)> Public Property PortalID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to False and is only stored here; AddRole sets the same flag on each new Role
        ''' instead.
        ''' </summary>
        Dim _CanEdit As Boolean = False
        <Browsable(False)> Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property
        Dim _ConnectionString As String
        ''' <summary>
        ''' The connection string is checked for length before saving or loading, so passing Nothing
        ''' makes those calls throw into their own handlers.
        ''' </summary>
        Public Sub New(ByVal aConnection As String)
            MyBase.New()
            _ConnectionString = aConnection
        End Sub

        <Browsable(False)> Public Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property

        ''' <summary>
        ''' Inserts an already-built role and then holds it; the role's ID is overwritten with the
        ''' key the database returns, which the caller sees through ByRef.
        ''' </summary>
        Public Function AddRole(ByRef aRole As Role) As Boolean
            Try
                Dim aData As New Data.UsersDB(_ConnectionString)
                aRole.CanEdit = True
                aRole.ID = aData.AddRoles(aRole.RoleCode, aRole.RoleName, aRole.PortalID, aRole.Description, aRole.BlockAccess, aRole.Release, aRole.IgnoreStats, aRole.IsPublic, aRole.RequestText, aRole.AuthorizedRoles)
                ' A zero ID means the insert gave no key, so nothing is added to the collection.
                If aRole.ID = 0 Then Return False
                aRole.Parent = Me
                AddHandler aRole.RoleError, AddressOf SendRoleListError
                AddHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                ' The role code is the collection key; when Add refuses it, the row already
                ' written stays in the database and the handlers just attached are taken off
                ' again.
                If Not Me.Add(aRole, aRole.RoleCode) Then
                    RaiseEvent RoleListError(Me, New DbaseEventArgs("AddRole", tMessage:="Unable to add role"))
                    RemoveHandler aRole.RoleError, AddressOf SendRoleListError
                    RemoveHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                End If
                ' Returns True whenever the insert gave a nonzero ID, even when adding to the
                ' collection failed, which is then reported only through RoleListError. After a
                ' caught exception the function falls through and returns False.
                Return True
            Catch er As Exception
                ExceptionManagement.ExceptionManager.Publish(er)
                RaiseEvent RoleListError(Me, New DbaseEventArgs("AddRole", tMessage:="Unable to add role", tDetails:=er.Message + er.StackTrace & vbNewLine & Core.Support.Utilities.ReturnInnerException(er.InnerException)))
                Err.Clear()
            End Try
        End Function
        ''' <summary>
        ''' Builds a new role from just a code and a name, inserting it under this list's portal
        ''' with empty description, request text and authorized roles.
        ''' </summary>
        Public Function AddRole(ByVal tRoleCode As String, ByVal tRoleName As String) As Boolean
            Try
                Dim aData As New Data.UsersDB(_ConnectionString)
                Dim aRole As New Role(_ConnectionString)
                aRole.CanEdit = True
                aRole.ID = aData.AddRoles(tRoleCode, tRoleName, _ID, "", 0, 1, False, 0, "", "")
                ' Exit Function leaves the Boolean result at its default, so a zero ID returns
                ' False without raising an event.
                If aRole.ID = 0 Then Exit Function
                aRole.Parent = Me
                ' The code and portal go through setter methods rather than properties, after the
                ' database insert has already stored them.
                aRole.SetRoleCode(tRoleCode)
                aRole.RoleName = tRoleName
                aRole.SetPortal(_ID)
                aRole.Release = True
                AddHandler aRole.RoleError, AddressOf SendRoleListError
                AddHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                ' Keyed by code, so a second role with the same code is refused by Add and
                ' reported.
                If Not Me.Add(aRole, aRole.RoleCode) Then
                    RaiseEvent RoleListError(Me, New DbaseEventArgs("AddRole", tMessage:="Unable to add role"))
                    RemoveHandler aRole.RoleError, AddressOf SendRoleListError
                    RemoveHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                End If
                Return True
            Catch er As Exception
                ExceptionManagement.ExceptionManager.Publish(er)
                RaiseEvent RoleListError(Me, New DbaseEventArgs("AddRole", tMessage:="Unable to add role", tDetails:=er.Message + er.StackTrace & vbNewLine & Core.Support.Utilities.ReturnInnerException(er.InnerException)))
                Err.Clear()
            End Try
        End Function
        ''' <summary>
        ''' Removes a role by code from the collection and then deletes matching rows from the
        ''' database. An empty code returns False at once; a Nothing code throws on Length and ends
        ''' in the catch, also returning False.
        ''' </summary>
        Public Function RemoveByCode(ByVal tRoleCode As String) As Boolean
            Try
                If tRoleCode.Length = 0 Then Return False
                ' Looked up before Remove so the role object is still reachable afterwards for its
                ' tree node and handlers; the indexer returns Nothing for an unknown code.
                Dim aRole As Role = Roles(tRoleCode)
                ' Database rows are deleted only after the in-memory removal succeeds; a failed
                ' Remove raises an error and returns False.
                If Me.Remove(tRoleCode) Then
                    Dim aData As New Data.UsersDB(_ConnectionString)
                    ' Reads every role row and filters here, so every row with the same code and
                    ' portal is deleted, not just one.
                    Dim dr As SqlClient.SqlDataReader = aData.GetAllRolesSR
                    Try
                    If dr.HasRows Then
                        Do While dr.Read
                            ' Only rows from GetAllRolesSR with this RoleCode under this list's
                            ' portal are deleted.
                            If dr.Item("RoleCode") = tRoleCode AndAlso dr.Item("PortalID") = _ID Then
                                aData.DeleteRoles(dr.Item("IDRoles"))
                            End If
                        Loop
                    End If
                    Finally
                        dr.Close()
                    End Try
                    ' aRole is Nothing when the code was not in the collection by the indexer, yet
                    ' Remove succeeded; then only the database cleanup runs.
                    If Not aRole Is Nothing Then
                        If Not Node Is Nothing Then Node.Items.Remove(aRole.Node)
                        RemoveHandler aRole.RoleError, AddressOf SendRoleListError
                        RemoveHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                    End If
                    Return True
                Else
                    RaiseEvent RoleListError(Me, New DbaseEventArgs("RemoveRole", tMessage:="Unable to remove role"))
                End If
            Catch er As Exception
                ExceptionManagement.ExceptionManager.Publish(er)
                RaiseEvent RoleListError(Me, New DbaseEventArgs("RemoveRole", tMessage:="Unable to remove role", tDetails:=er.Message + er.StackTrace & vbNewLine & Core.Support.Utilities.ReturnInnerException(er.InnerException)))
            End Try
        End Function
        ''' <summary>
        ''' Removes the first held role whose ID matches, from both the collection and the database.
        ''' Returns False when no role matches or an exception is caught.
        ''' </summary>
        Public Function RemoveRole(ByVal tIDRole As Integer) As Boolean
            Dim aRole As Role
            Try
                ' The loop returns right after the first match, so the collection is not
                ' enumerated again after Remove changes it.
                For Each aRole In Me
                    If aRole.ID = tIDRole Then
                        If Me.Remove(aRole.RoleCode) Then
                            Dim aModule As New Data.UsersDB(_ConnectionString)
                            aModule.DeleteRoles(aRole.ID)
                            If Not Node Is Nothing Then Node.Items.Remove(aRole.Node)
                            RemoveHandler aRole.RoleError, AddressOf SendRoleListError
                            RemoveHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                        Else
                            RaiseEvent RoleListError(Me, New DbaseEventArgs("RemoveRole", tMessage:="Unable to remove role"))
                        End If
                        ' True once an ID matches, even when Remove failed and only the error
                        ' event reports it.
                        Return True
                    End If
                Next
            Catch er As Exception
                ExceptionManagement.ExceptionManager.Publish(er)
                RaiseEvent RoleListError(Me, New DbaseEventArgs("RemoveRole", tMessage:="Unable to remove role", tDetails:=er.Message + er.StackTrace & vbNewLine & Core.Support.Utilities.ReturnInnerException(er.InnerException)))
                Err.Clear()
            End Try
        End Function

        ''' <summary>
        ''' Writes every held role to the database in turn. An exception stops the loop, so roles
        ''' after the failing one are not written.
        ''' </summary>
        Public Function Save() As Boolean
            Dim flgSuccess As Boolean = True
            ' A Nothing connection string throws here, outside the Try, so the exception reaches
            ' the caller.
            If _ConnectionString.Length = 0 Then
                RaiseEvent RoleListError(Me, New DbaseEventArgs("Load", tMessage:="Connection string not set"))
                Return False
            End If
            Try
                Dim aData As New Data.UsersDB(_ConnectionString)
                Dim aRole As Role
                For Each aRole In Me
                    ' A row found for the role's ID means update; no row means insert. The reader
                    ' is closed in Finally even when the update throws.
                    Dim dr As SqlClient.SqlDataReader = aData.GetSingleRoles(aRole.ID, -1)
                    Try
                    If dr.Read Then
                        ' Release is passed as Math.Abs(CInt(Release)): CInt(True) is -1 in VB, so
                        ' True is written as 1 and False as 0.
                        aData.UpdateRoles(aRole.ID, aRole.RoleCode, aRole.RoleName, aRole.PortalID, aRole.Description, aRole.BlockAccess, Math.Abs(CInt(aRole.Release)), aRole.IgnoreStats, aRole.IsPublic, aRole.RequestText, aRole.AuthorizedRoles)
                    Else
                        ' A role with no row yet is inserted, and its ID is replaced with the new
                        ' key so a later save updates instead of inserting again.
                        aRole.ID = aData.AddRoles(aRole.RoleCode, aRole.RoleName, aRole.PortalID, aRole.Description, aRole.BlockAccess, Math.Abs(CInt(aRole.Release)), aRole.IgnoreStats, aRole.IsPublic, aRole.RequestText, aRole.AuthorizedRoles)
                    End If
                    Finally
                        dr.Close()
                    End Try
                Next
            Catch er As Exception
                ExceptionManagement.ExceptionManager.Publish(er)
                RaiseEvent RoleListError(Me, New DbaseEventArgs("Save", tMessage:="Unable to load sp list", tDetails:=er.Message + er.StackTrace & vbNewLine & Core.Support.Utilities.ReturnInnerException(er.InnerException)))
                flgSuccess = False
                Err.Clear()
            End Try
            ' flgSuccess is cleared by a caught exception, so Save returns False after a failed
            ' save. Details reach callers through RoleListError.
            Return flgSuccess
        End Function
        ''' <summary>
        ''' Saves one role by code with the same update-or-insert rule as Save.
        ''' </summary>
        Public Function SaveRole(ByVal aRoleCode As String) As Boolean
            Dim flgSuccess As Boolean = True
            If _ConnectionString.Length = 0 Then
                RaiseEvent RoleListError(Me, New DbaseEventArgs("SaveRole", tMessage:="Connection string not set"))
                Return False
            End If
            Try
                Dim aData As New Data.UsersDB(_ConnectionString)
                ' Checked first because the indexer returns Nothing for an unknown code and the ID
                ' read below would then throw.
                If IsExist(aRoleCode) Then
                    Dim aRole As Role
                    aRole = Roles(aRoleCode)
                    Dim dr As SqlClient.SqlDataReader = aData.GetSingleRoles(aRole.ID, -1)
                    Try
                    If dr.Read Then
                        aData.UpdateRoles(aRole.ID, aRole.RoleCode, aRole.RoleName, aRole.PortalID, aRole.Description, aRole.BlockAccess, Math.Abs(CInt(aRole.Release)), aRole.IgnoreStats, aRole.IsPublic, aRole.RequestText, aRole.AuthorizedRoles)
                    Else
                        aRole.ID = aData.AddRoles(aRole.RoleCode, aRole.RoleName, aRole.PortalID, aRole.Description, aRole.BlockAccess, Math.Abs(CInt(aRole.Release)), aRole.IgnoreStats, aRole.IsPublic, aRole.RequestText, aRole.AuthorizedRoles)
                    End If
                    Finally
                        dr.Close()
                    End Try
                Else
                    ' False when the code is not in the collection, and after a database error,
                    ' which is also reported by event.
                    flgSuccess = False
                End If
            Catch er As Exception
                ExceptionManagement.ExceptionManager.Publish(er)
                RaiseEvent RoleListError(Me, New DbaseEventArgs("SaveRole", tMessage:="Unable to load sp list", tDetails:=er.Message + er.StackTrace & vbNewLine & Core.Support.Utilities.ReturnInnerException(er.InnerException)))
                flgSuccess = False
                Err.Clear()
            End Try
            Return flgSuccess
        End Function
        ''' <summary>
        ''' Replaces the collection's contents with the roles read for PortalID. Returns True when
        ''' the DataSet was read, even if single rows failed, and False when the connection string
        ''' is empty or an exception escapes the row loop.
        ''' </summary>
        Public Function Load(ByVal PortalID As Integer) As Boolean
            Dim flgSuccess As Boolean

            If _ConnectionString.Length = 0 Then
                RaiseEvent RoleListError(Me, New DbaseEventArgs("Load", tMessage:="Connection string not set"))
                flgSuccess = False
            Else
                ' The collection is cleared and _ID overwritten before the database is read, so a
                ' failed load leaves an empty list under the new portal.
                ResetCollection()
                _ID = PortalID
                Try
                    Dim aData As New Data.UsersDB(_ConnectionString)
                    Dim ds As DataSet = aData.GetRolesDS(PortalID)
                    Dim i As Integer
                    If ds.Tables(0).Rows.Count > 0 Then
                        For i = 0 To ds.Tables(0).Rows.Count - 1
                            ' Rows are kept only when their PortalID equals Parent.PortalID, not
                            ' the PortalID argument. A Nothing Parent throws here, outside the
                            ' per-row Try, which ends the whole load with False.
                            If ds.Tables(0).Rows(i).Item("PortalID") = Parent.PortalID Then
                                Dim aRole As Role
                                Try
                                    aRole = New Role(_ConnectionString)
                                    aRole.Parent = Me
                                    AddHandler aRole.RoleError, AddressOf SendRoleListError
                                    AddHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                                    ' Handlers are attached before Role.Load so errors raised
                                    ' while the row loads already reach the list; on any failure
                                    ' they are removed again.
                                    If aRole.Load(ds.Tables(0).Rows(i)) Then
                                        If Not Me.Add(aRole, aRole.RoleCode) Then
                                            RaiseEvent RoleListError(Me, New DbaseEventArgs("Load", tMessage:="Unable to add role"))
                                            RemoveHandler aRole.RoleError, AddressOf SendRoleListError
                                            RemoveHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                                        End If
                                    Else
                                        RaiseEvent RoleListError(Me, New DbaseEventArgs("Load", tMessage:="Unable to load role"))
                                        RemoveHandler aRole.RoleError, AddressOf SendRoleListError
                                        RemoveHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                                    End If
                                Catch er As Exception
                                    ExceptionManagement.ExceptionManager.Publish(er)
                                    RaiseEvent RoleListError(Me, New DbaseEventArgs("Load", tMessage:="Unable to load role", tDetails:=er.Message + er.StackTrace & vbNewLine & Core.Support.Utilities.ReturnInnerException(er.InnerException)))
                                    RemoveHandler aRole.RoleError, AddressOf SendRoleListError
                                    RemoveHandler aRole.VerboseEvent, AddressOf SendRoleListVerbose
                                    Err.Clear()
                                End Try
                            End If
                            ' Raised for every row, kept or skipped, so with 3 rows the events
                            ' carry Record 0, 1, 2 and Total 2.
                            RaiseEvent ProgressEvent(Me, "", i, ds.Tables(0).Rows.Count - 1)
                        Next
                    End If
                    ds = Nothing
                    ' Reached only when the loop finished; single rows that failed were reported
                    ' but do not change the result.
                    flgSuccess = True
                Catch er As Exception
                    ExceptionManagement.ExceptionManager.Publish(er)
                    RaiseEvent RoleListError(Me, New DbaseEventArgs("Load", tMessage:="Unable to load sp list", tDetails:=er.Message + er.StackTrace & vbNewLine & Core.Support.Utilities.ReturnInnerException(er.InnerException)))
                    Err.Clear()
                    Exit Try
                End Try
            End If
            Return flgSuccess
        End Function

#Region " Indexed Properties "

        ''' <summary>
        ''' Looks up a role by code: _Value maps the code to an index into _Items. An unknown code,
        ''' or any exception in the lookup, gives Nothing.
        ''' </summary>
        <Browsable(False)> Default Public ReadOnly Property Roles(ByVal EnumValue As String) As Role
            Get  'return collection item based on passed in enum value/constant
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Return CType(_Items(_Value(EnumValue)), Role)
                    End If
                Catch ex As Exception
                End Try
                Return Nothing
            End Get
        End Property

#End Region
        ''' <summary>
        ''' The count comes from the base collection, so it tracks the roles currently held, not the
        ''' database.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' For example "beldaVan Role Collection - Role Count:3".
            Return "beldaVan Role Collection - Role Count:" & Count
        End Function
    End Class
End Namespace
