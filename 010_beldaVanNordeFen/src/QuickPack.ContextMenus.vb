' Builds the single shared right-click popup for each of the form's list views and marks the
' selected row of the active list as ignored. Each MouseUp handler sets the visibility of all
' eight popup tools (five row tools and three list-wide ones) on every right-click before opening
' the popup, because the tools belong to one toolbar and a setting left by the previous list would
' otherwise carry over. The stored procedure and table lists change their menus with the form's
' IsError flag, while the other lists show the same menu either way. IgnoreOperation picks its
' list by curWindow and edits the XmlElement held in the first selected row's Tag, so the XML and
' the row's text and colour change together. Exceptions in all of these are published through
' ExceptionManager and not rethrown.
Imports System.Xml

Imports Infragistics.Win.UltraWinToolbars

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class QuickPack
    Inherits System.Windows.Forms.Form

#Region "Properties"

#End Region

#Region "Error Handling"

    'Open PopupMenu On Right Click
    Private Sub lsvSPs_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvSPs.MouseUp
        Try

            ' With IsError set, a right-click shows the error menu: Ignore, Alter and Drop for the
            ' row, and IgnoreAll and DropAll for the list, with Resloved, Replace and AutoAlter
            ' hidden. Any other mouse button falls through both branches and nothing happens.
            If e.Button = MouseButtons.Right And IsError Then
                ' SelectedItems is a collection object rather than Nothing, so this test passes
                ' whether or not a row is selected, and the row tools are set even when the
                ' selection is empty.
                If Not lsvSPs.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    ' Alter appears with whatever caption and image the table list last gave it,
                    ' because only lsvTables_MouseUp changes them and they live on SharedProps.
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = False
                End If
                ' The list-wide tools are set outside the selection test, so they are fixed on
                ' every right-click and not left over from the last list that opened the popup.
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = True
                ' Every list opens this same popup; the only thing that differs between lists is
                ' the tool visibility set just before the call.
                tblMain.ShowPopup("popupMenu")
            ElseIf e.Button = MouseButtons.Right Then
                If Not lsvSPs.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = False
                End If
                ' For stored procedures AutoAlter is hidden in both states.
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = True
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ' The exception is published and swallowed, so a failure partway through leaves the
            ' popup unopened and does not crash the form.
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the Click event of the Ignore member and only writes a trace line to debug output;
    ''' it changes no XML and no row state.
    ''' </summary>
    Private Sub Ignore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ignore.Click
        Debug.WriteLine("Ignore")
    End Sub

    Private Sub lsvTables_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvTables.MouseUp
        Try

            ' Unlike the procedure list, the error menu here also shows AutoAlter. The row tools
            ' here depend on a real selection count instead of a null test.
            If e.Button = MouseButtons.Right And IsError Then
                ' Count > 0 detects an actual selection. With none, the Else branch hides all five
                ' row tools so that only the list-wide ones appear.
                If lsvTables.SelectedItems.Count > 0 Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    ' Needs at least one selected row whose Tag is an XmlElement. With no
                    ' selection this block is skipped and the list-wide tools below are still
                    ' set before the popup opens.
                    If CType(lsvTables.SelectedItems(0).Tag, XmlElement).HasAttribute("qptableid") Then
                        ' Alter is relabelled by whether the row's XML already carries qptableid.
                        ' With that attribute the tool shows View/Alter and image 20; without it,
                        ' View/Create and image 24.
                        CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.AppearancesSmall.Appearance.Image = 20
                        CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Caption = "View/Alter"
                    Else
                        CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.AppearancesSmall.Appearance.Image = 24
                        CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Caption = "View/Create"
                    End If
                    ' Visibility is set after the caption and image, so Alter always opens with
                    ' the label chosen for the current row.
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = False
                Else
                    ' Nothing selected: every row tool is hidden, and the list-wide tools below
                    ' still appear.
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = False
                End If
                ' The table list is the only list that shows AutoAlter, and it does so in both the
                ' error and non-error branches.
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = True
                tblMain.ShowPopup("popupMenu")
            ElseIf e.Button = MouseButtons.Right Then
                ' As in the procedure list, this null test passes for any selection state. The
                ' Alter caption and image are not refreshed in this branch and keep their last
                ' values.
                If Not lsvTables.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = False
                End If
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = True
                ' Outside the error state IgnoreAll is hidden, while AutoAlter and DropAll stay
                ' visible.
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = True
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tasks list ignores IsError. Its menu always offers Ignore and Replace for the row and
    ''' IgnoreAll for the list, and hides Resloved, Alter, Drop, AutoAlter and DropAll.
    ''' </summary>
    Private Sub lsvTasks_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvTasks.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                ' This test passes whatever the selection, so the row tools are set on every
                ' right-click.
                If Not lsvTasks.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = False
                    ' Only this handler and the six that follow show Replace; the procedure and
                    ' table menus always hide it.
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = True
                End If
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                ' DropAll is hidden here, so IgnoreAll is the only list-wide tool offered.
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = False
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The settings list gets the same menu as the tasks list, set in full so that no state from
    ''' the table or procedure menus carries over.
    ''' </summary>
    Private Sub lsvSettings_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvSettings.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                If Not lsvSettings.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = True
                End If
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = False
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sections list uses the tasks-list menu, again independent of IsError.
    ''' </summary>
    Private Sub lsvSections_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvSections.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                If Not lsvSections.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = True
                End If
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = False
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The pages list uses the tasks-list menu, with all eight tools set explicitly.
    ''' </summary>
    Private Sub lsvPages_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvPages.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                If Not lsvPages.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = True
                End If
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = False
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The modules list uses the tasks-list menu: Ignore, Replace and IgnoreAll are visible and the
    ''' rest are hidden.
    ''' </summary>
    Private Sub lsvModules_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvModules.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                If Not lsvModules.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = True
                End If
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = False
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The links list uses the tasks-list menu unchanged.
    ''' </summary>
    Private Sub lsvLinks_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvLinks.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                If Not lsvLinks.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = True
                End If
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = False
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The files list uses the tasks-list menu unchanged.
    ''' </summary>
    Private Sub lsvFiles_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvFiles.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                If Not lsvFiles.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = True
                End If
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = False
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The dependency list uses the tasks-list menu unchanged.
    ''' </summary>
    Private Sub lsvDepend_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvDepend.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                If Not lsvDepend.SelectedItems Is Nothing Then
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Resloved").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Ignore").SharedProps.Visible = True
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Alter").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Drop").SharedProps.Visible = False
                    CType(tblMain.Tools, ToolsCollectionBase).Item("Replace").SharedProps.Visible = True
                End If
                CType(tblMain.Tools, ToolsCollectionBase).Item("AutoAlter").SharedProps.Visible = False
                CType(tblMain.Tools, ToolsCollectionBase).Item("IgnoreAll").SharedProps.Visible = True
                CType(tblMain.Tools, ToolsCollectionBase).Item("DropAll").SharedProps.Visible = False
                tblMain.ShowPopup("popupMenu")
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    'Mark Row As Ignore
    Private Sub IgnoreOperation()
        ' A row must be selected in the active list, because SelectedItems(0) throws on an empty
        ' selection. That exception is caught below and published, and nothing is changed. Each
        ' row's Tag must hold an XmlElement for the casts to succeed.
        Try

            ' curWindow alone decides which list is edited, so the result depends on it naming the
            ' list the user is working in. Every branch acts only on the first selected row, even
            ' when several rows are selected.
            Select Case curWindow
                Case WindowTypes.Depend
                    ' The error attribute is removed before qpignore is set to 1, so the element
                    ' ends up marked ignored and no longer flagged. XmlElement.RemoveAttribute
                    ' does nothing when the attribute is absent.
                    CType(lsvDepend.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                    CType(lsvDepend.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                    ' The row's text becomes Ignore and its colour blue, so the visible list
                    ' matches the change just made to the XML.
                    lsvDepend.SelectedItems(0).Text = "Ignore"
                    lsvDepend.SelectedItems(0).ForeColor = Color.Blue
                Case WindowTypes.File
                    CType(lsvFiles.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                    CType(lsvFiles.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                    lsvFiles.SelectedItems(0).Text = "Ignore"
                    lsvFiles.SelectedItems(0).ForeColor = Color.Blue
                Case WindowTypes.Links
                    CType(lsvLinks.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                    CType(lsvLinks.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                    lsvLinks.SelectedItems(0).Text = "Ignore"
                    lsvLinks.SelectedItems(0).ForeColor = Color.Blue
                ' Logs has no action; the empty Case leaves the Select without touching any row.
                Case WindowTypes.Logs
                Case WindowTypes.Modules
                    CType(lsvModules.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                    CType(lsvModules.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                    lsvModules.SelectedItems(0).Text = "Ignore"
                    lsvModules.SelectedItems(0).ForeColor = Color.Blue
                Case WindowTypes.Page
                    CType(lsvPages.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                    CType(lsvPages.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                    lsvPages.SelectedItems(0).Text = "Ignore"
                    lsvPages.SelectedItems(0).ForeColor = Color.Blue
                Case WindowTypes.Section
                    CType(lsvSections.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                    CType(lsvSections.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                    lsvSections.SelectedItems(0).Text = "Ignore"
                    lsvSections.SelectedItems(0).ForeColor = Color.Blue
                Case WindowTypes.Setting
                    CType(lsvSettings.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                    CType(lsvSettings.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                    lsvSettings.SelectedItems(0).Text = "Ignore"
                    lsvSettings.SelectedItems(0).ForeColor = Color.Blue
                Case WindowTypes.SP
                    ' Stored procedures and tables ask for confirmation first. Answering No leaves
                    ' both the XML and the row unchanged.
                    If MessageBox.Show("Are you sure?  Invalid stored procedures can cause objects errors.  Be sure the results are compatible.", "Stored Procedure Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                        CType(lsvSPs.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                        CType(lsvSPs.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                        lsvSPs.SelectedItems(0).Text = "Ignore"
                        lsvSPs.SelectedItems(0).ForeColor = Color.Blue
                    End If
                Case WindowTypes.Table
                    If MessageBox.Show("Are you sure?  Invalid tables can cause stored procedure and objects errors.  Be sure the table is the same.", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                        CType(lsvTables.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                        ' Tables also lose any qpalter attribute, so the element is not left
                        ' holding both qpalter and qpignore.
                        If CType(lsvTables.SelectedItems(0).Tag, XmlElement).HasAttribute("qpalter") Then CType(lsvTables.SelectedItems(0).Tag, XmlElement).RemoveAttribute("qpalter")
                        CType(lsvTables.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                        lsvTables.SelectedItems(0).Text = "Ignore"
                        lsvTables.SelectedItems(0).ForeColor = Color.Blue
                    End If
                ' Tasks are marked without a confirmation prompt, the same as the other non-table,
                ' non-procedure lists.
                Case WindowTypes.Tasks
                    CType(lsvTasks.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                    CType(lsvTasks.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                    lsvTasks.SelectedItems(0).Text = "Ignore"
                    lsvTasks.SelectedItems(0).ForeColor = Color.Blue
            End Select

        Catch ex As Exception
            ' This also covers a failed cast when a Tag is not an XmlElement. Any edits made
            ' before the failure stay in place.
            ExceptionManager.Publish(ex)
        End Try
    End Sub

#End Region

End Class
