' Runs the users-screen loads for the owning machine: users into cboSearch and roles into
' ListView, both read through Hub's cache. Each method disables its control during the work and
' re-enables it in Finally. The control is therefore usable again even after a logged exception.
Imports System.Windows.Forms
Imports beldaVan.BusinessConnector
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Connector


Namespace StatesMachines.Users
Public Class WorkerThread
    Private Machine As UsersStateMachine
    Public Sub New(ByVal Parent As UsersStateMachine)
        Machine = Parent
    End Sub

    Public Sub LoadUsers()
        Try
            Machine.cboSearch.Enabled = False
            ' The last argument here is -1, while LoadRoles passes the Common.PortalID setting
            ' instead.
            Machine.dsUsers = Machine.Hub.Cache.GetDS("GetUsersDS", "Users", Nothing, Machine.Refresh, -1)
            Dim dvUsers As New DataView(Machine.dsUsers.Tables(0))
            Machine.cboSearch.Items.Clear()
            If dvUsers.Count > 0 Then
                Dim drCrrow As DataRowView
                For Each drCrrow In dvUsers
                    ' The value is IDUsers and the display text is Email. A DBNull Email makes
                    ' CType throw, which stops the loop and leaves the list partly filled.
                    Machine.cboSearch.Items.Add(drCrrow("IDUsers"), CType(drCrrow("Email"), String))
                Next
            End If
        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        Finally
            Machine.cboSearch.Enabled = True
        End Try

    End Sub

    Public Sub FindUsers()
        Try
            Machine.ListView.Enabled = False

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        Finally
            Machine.ListView.Enabled = True
        End Try

    End Sub
    Public Sub LoadRoles()
        Try
            Machine.ListView.Enabled = False
            ' Replaces dsUsers with the roles dataset. CInt throws if the PortalID setting cannot
            ' convert, and the Catch logs it.
            Machine.dsUsers = Machine.Hub.Cache.GetDS("GetRolesDS", "Roles", Nothing, Machine.Refresh, CInt(Machine.Hub.Settings.Context.Read("Common.PortalID")))
            Machine.ListView.BeginUpdate()
            Dim dvUsers As New DataView(Machine.dsUsers.Tables(0))
            Dim lvTNode As System.Windows.Forms.ListViewItem
            Dim lvicItem As System.Windows.Forms.ListViewItem.ListViewSubItem
            Machine.ListView.Items.Clear()
            ' Example: with IncludeAllUsers True and three roles, the list shows four rows, All
            ' Users first.
            If Machine.IncludeAllUsers Then
                lvTNode = New System.Windows.Forms.ListViewItem("All Users")
                lvTNode.Tag = "ALL"
                lvicItem = New ListViewItem.ListViewSubItem(lvTNode, "All users whther registered or not")
                lvTNode.SubItems.Add(lvicItem)
                Machine.ListView.Items.Add(lvTNode)
            End If
            If dvUsers.Count > 0 Then
                Dim drCrrow As DataRowView
                For Each drCrrow In dvUsers
                    lvTNode = New System.Windows.Forms.ListViewItem(CType(drCrrow("RoleName"), String))
                    ' Tag carries the RoleCode for the row; All Users uses ALL and the empty
                    ' placeholder uses -1.
                    lvTNode.Tag = (drCrrow("RoleCode"))
                    lvicItem = New ListViewItem.ListViewSubItem(lvTNode, CType(drCrrow("Description"), String))
                    lvTNode.SubItems.Add(lvicItem)
                    Machine.ListView.Items.Add(lvTNode)
                Next
            Else
                ' The placeholder is added only when the table is empty and no All Users row
                ' exists, so a load without errors never leaves the list empty.
                If Not Machine.IncludeAllUsers Then
                    lvTNode = New System.Windows.Forms.ListViewItem("No roles found")
                    lvTNode.Tag = -1
                    lvicItem = New ListViewItem.ListViewSubItem(lvTNode, "no roles defined in the system")
                    lvTNode.SubItems.Add(lvicItem)
                    Machine.ListView.Items.Add(lvTNode)
                End If
            End If
        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        Finally
            Machine.ListView.EndUpdate()
            Machine.ListView.Enabled = True
        End Try

    End Sub


End Class

End Namespace
