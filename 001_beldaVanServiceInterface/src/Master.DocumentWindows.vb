' Tracks which domain objects have open document windows in the main form's docking workspace, and
' keeps those windows, the Workspace menu and the dock-window menu checks in step. _hashObjects
' maps each opened object to a path key that IsParent builds from the object's chain of parents up
' to the hub list, such as " |5|PM:7|". Keys that share a prefix belong to one subtree.
' AddWorkerWindow records an object, adds or marks its menu entry and hands window creation to
' clsHelper. The hide, close-all, CloseMe and DeleteMe paths undo those steps, and DeleteMe and
' RefreshProp use prefix matches on the keys to close or refresh whole subtrees. Most handlers
' publish the exceptions they catch through ExceptionManager and do not rethrow them.
Imports beldaVan.Service.[Interface]
Imports beldaVan.Support
Imports System.threading
Imports System.Web.HttpUtility
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class Master
    Inherits System.Windows.Forms.Form

#Region " Form Declarations "
#End Region

    ''' <summary>
    ''' Runs when a docked document window is hidden, and the window's Tag decides the case. With no
    ''' tag, nothing happens. A CheckMenuItem tag is unchecked. Any other tag is a domain object,
    ''' and its map entry, its Workspace menu item and its document window are all discarded.
    ''' </summary>
    Private Sub dsMain_DocumentWindowHide(ByVal sender As Object, ByVal e As AxBrileRix._IDockStudioEvents_DocumentWindowHideEvent) Handles dsMain.DocumentWindowHide
        SyncLock Me
            Dim objDocumentWindowForm As BrileRix.DocumentWindowForm
            Try
                If e.documentWindow.Tag Is Nothing Then
                ElseIf e.documentWindow.Tag.GetType Is GetType(Xceed.SmartUI.Controls.MenuBar.CheckMenuItem) Then
                    ' AppOperation is True only while Checked changes. The Catch clears it too, so
                    ' an exception cannot leave it set.
                    AppOperation = True
                    CType(e.documentWindow.Tag, Xceed.SmartUI.Controls.MenuBar.CheckMenuItem).Checked = False
                    AppOperation = False
                Else
                    ' Once the entry is gone, a later DeleteMe or RefreshProp no longer matches
                    ' this object's key.
                    If _hashObjects.ContainsKey(e.documentWindow.Tag) Then _hashObjects.Remove(e.documentWindow.Tag)
                    Dim objItem As Xceed.SmartUI.SmartItem
                    Dim masterItem As Xceed.SmartUI.SmartItem
                    ' Items are matched by reference with Is. If several items carry the same
                    ' object, the last one found is the one removed.
                    For Each objItem In mnuWorkspace.Items
                        If objItem.Tag Is e.documentWindow.Tag Then masterItem = objItem
                    Next

                    If Not masterItem Is Nothing Then _
                        mnuWorkspace.Items.Remove(masterItem)

                    ' Form is detached before Delete. Nothing is deleted when the helper reports
                    ' that the object was not in its collection.
                    If clsHelper.RemoveDocuCollection(e.documentWindow.Tag, objDocumentWindowForm) Then
                        objDocumentWindowForm.Form = Nothing
                        objDocumentWindowForm.Delete()
                    End If
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                AppOperation = False
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Clicking a Workspace menu entry reopens or brings up the window for the object stored in its
    ''' Tag, and uses the entry's text as the title.
    ''' </summary>
    Private Sub ItemSelect_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs)
        Try
            Dim objItem As Xceed.SmartUI.SmartItem = e.Item
            AddWorkerWindow(objItem.Tag, e.Item.Text)
        Catch eX As Exception
            ExceptionManager.Publish(eX)
        End Try
    End Sub
    ''' <summary>
    ''' Registers obj as open and asks clsHelper for its document window. objWorker is always
    ''' replaced by a new Container, whatever the caller passed. IsParent builds the node key, but
    ''' its result is ignored, so an object of a type it does not know is stored with an empty key.
    ''' Returns the window from AddDocuCollection, or Nothing if any step throws.
    ''' </summary>
    Friend Function AddWorkerWindow(ByRef obj As Object, ByVal Title As String, Optional ByVal OverriteCurrent As Boolean = False, Optional ByRef objWorker As beldaVan.Service.[Interface].Container = Nothing) As BrileRix.DocumentWindowForm
        SyncLock Me
            Try
                Dim strNodeKey As String
                objWorker = New beldaVan.Service.[Interface].Container

                strNodeKey = ""
                IsParent(obj, strNodeKey)
                Dim objItem As Xceed.SmartUI.Controls.MenuBar.MenuItem
                ' Every object-tagged Workspace entry is first reset to image 37, so afterwards
                ' only entries for obj show image 36. String-tagged and untagged entries are left
                ' alone.
                For Each objItem In mnuWorkspace.Items
                    If TypeOf objItem.Tag Is String Then
                    ElseIf objItem.Tag Is Nothing Then
                    Else
                        If Not TypeOf objItem.Tag Is String Then
                            objItem.ImageIndex = 37
                        End If
                    End If
                Next
                ' A reopened object keeps its existing menu entry and only has its key refreshed,
                ' so this method adds one menu entry per object.
                If _hashObjects.ContainsKey(obj) Then

                    _hashObjects(obj) = strNodeKey
                    For Each objItem In mnuWorkspace.Items
                        If objItem.Tag Is obj Then
                            objItem.ImageIndex = 36
                        End If
                    Next
                Else
                    _hashObjects.Add(obj, strNodeKey)
                    objItem = New Xceed.SmartUI.Controls.MenuBar.MenuItem(Title, 36)
                    AddHandler objItem.Click, AddressOf ItemSelect_Click
                    objItem.Tag = obj
                    mnuWorkspace.Items.Add(objItem)
                End If
                ' lastObject is the Tag of the most recently activated document window, which
                ' dsMain_DocumentWindowActivate sets.
                Return clsHelper.AddDocuCollection(objWorker, objAppEvents, obj, Title, lastObject, OverriteCurrent)
            Catch eX As Exception
                ExceptionManager.Publish(eX)
                Return Nothing
            End Try
        End SyncLock
    End Function
    ''' <summary>
    ''' Closes every tracked window. The keys are copied into a Hashtable indexed 0 to Count-1
    ''' before _hashObjects is cleared, because the loop below still needs them after the table is
    ''' emptied.
    ''' </summary>
    Private Sub mnuCloseAll_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuCloseAll.Click
        Dim objList As New Hashtable
        SyncLock Me
            Try
                If _hashObjects.Count > 0 Then
                    Dim var As Object
                    Dim i As Integer

                    For Each var In _hashObjects.Keys
                        objList.Add(objList.Count, var)
                    Next
                    _hashObjects.Clear()

                    For i = 0 To objList.Count - 1
                        var = objList(i)
                        Dim objItem As Xceed.SmartUI.SmartItem
                        Dim masterItem As Xceed.SmartUI.SmartItem
                        For Each objItem In mnuWorkspace.Items
                            If objItem.Tag Is var Then masterItem = objItem
                        Next
                        If Not masterItem Is Nothing Then _
                            mnuWorkspace.Items.Remove(masterItem)

                        Dim objDocumentWindowForm As BrileRix.DocumentWindowForm
                        ' Same teardown as a single hide: the menu entry goes first, then the
                        ' helper's collection entry and the window.
                        If clsHelper.RemoveDocuCollection(var, objDocumentWindowForm) Then
                            objDocumentWindowForm.Form = Nothing
                            objDocumentWindowForm.Delete()
                        End If
                    Next
                    objList.Clear()

                End If
            Catch eX As Exception
                ExceptionManager.Publish(eX)
                AppOperation = False
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Unchecks the menu item that matches the hidden dock window's name, and names not listed
    ''' change nothing. The whole method is skipped while LoadingApp is set, and AppOperation is
    ''' raised around the change.
    ''' </summary>
    Private Sub dsMain_DockWindowHide(ByVal sender As Object, ByVal e As AxBrileRix._IDockStudioEvents_DockWindowHideEvent) Handles dsMain.DockWindowHide
        If LoadingApp Then Exit Sub
        AppOperation = True
        Select Case e.dockWindow.Name
            Case "dsHub"
                mnuHub.Checked = False
            Case "dsProps"
                mnuProperty.Checked = False
            Case "dsAppTasks"
                mnuATasks.Checked = False
            Case "dsHelp"
                mnuDynaHelp.Checked = False
            Case "dsTasks"
                mnuSTasks.Checked = False
            Case "dsPortals"
                mnuServiceView.Checked = False
        End Select
        AppOperation = False
    End Sub

    Private Sub dsMain_DocumentWindowActivate(ByVal sender As Object, ByVal e As AxBrileRix._IDockStudioEvents_DocumentWindowActivateEvent) Handles dsMain.DocumentWindowActivate
        ' Remembered so that AddWorkerWindow can pass the current object on to AddDocuCollection.
        lastObject = e.documentWindow.Tag
    End Sub

    ''' <summary>
    ''' Subscribes this form to six events of each new Container and then activates the form.
    ''' clsHelper_RemoveFormHandlers detaches the same six, so the two lists must change together.
    ''' </summary>
    Private Sub clsHelper_AddFormHandlers(ByRef aForm As beldaVan.Service.[Interface].Container) Handles clsHelper.AddFormHandlers
        Try
            AddHandler aForm.RequestOwner, AddressOf RequestOwner
            AddHandler aForm.RefreshTree, AddressOf RefreshTree
            AddHandler aForm.CloseMe, AddressOf CloseMe
            AddHandler aForm.DeleteMe, AddressOf DeleteMe
            AddHandler aForm.SetCaptionBar, AddressOf SetCaptionBar
            AddHandler aForm.ProgressEvent, AddressOf SetProgress
            Activate()
        Catch eX As Exception
            ExceptionManager.Publish(eX)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of clsHelper_AddFormHandlers. A handler added there but left out here keeps this form
    ''' subscribed to the Container's events.
    ''' </summary>
    Private Sub clsHelper_RemoveFormHandlers(ByRef aForm As beldaVan.Service.[Interface].Container) Handles clsHelper.RemoveFormHandlers
        Try
            RemoveHandler aForm.RequestOwner, AddressOf RequestOwner
            RemoveHandler aForm.RefreshTree, AddressOf RefreshTree
            RemoveHandler aForm.CloseMe, AddressOf CloseMe
            RemoveHandler aForm.DeleteMe, AddressOf DeleteMe
            RemoveHandler aForm.SetCaptionBar, AddressOf SetCaptionBar
            RemoveHandler aForm.ProgressEvent, AddressOf SetProgress
        Catch eX As Exception
            ExceptionManager.Publish(eX)
        End Try
    End Sub
    ''' <summary>
    ''' Gives a Container this form as its owner window through the ByRef argument.
    ''' </summary>
    Private Sub RequestOwner(ByRef OwnerWindow As System.Windows.Forms.IWin32Window)
        Try
            OwnerWindow = Me
        Catch eX As Exception
            ExceptionManager.Publish(eX)
        End Try
    End Sub
    ''' <summary>
    ''' Handles a Container's DeleteMe event. A hub or portal first has its sites removed through
    ''' objSites: a hub passes -1 as the second argument, and a portal passes its parent hub's ID
    ''' and its own ID. A failure there is published and the rest still runs. After that, open
    ''' windows below the deleted object are closed and windows under its parent are refreshed.
    ''' </summary>
    Private Sub DeleteMe(ByRef objData As Object)
        Dim objWorker As BrileRix.DocumentWindowForm
        Dim strNodeKey As String = ""
        Dim strCloseMe As String = ""
        Try
            If objData.GetType Is GetType(Factory.Hub.HubMaster) Then
                If Not objSites.DeleteSites(CType(objData, Factory.Hub.HubMaster).ID, -1) Then _
                    ExceptionManager.Publish(New Exception("Error removing sites for hub:" & CType(objData, Factory.Hub.HubMaster).ID))
            ElseIf objData.GetType Is GetType(Factory.Portal.PortalMaster) Then
                If Not objSites.DeleteSites(CType(objData, Factory.Portal.PortalMaster).Parent.ID, CType(objData, Factory.Portal.PortalMaster).ID) Then _
                    ExceptionManager.Publish(New Exception("Error removing sites for hub:" & CType(objData, Factory.Portal.PortalMaster).Parent.ID & _
                    " portal:" & CType(objData, Factory.Portal.PortalMaster).ID))
            End If
            ' An object with no map entry and no resolvable path ends the method here, before any
            ' window, tree or property change.
            If _hashObjects.ContainsKey(objData) Then
                strNodeKey = CType(_hashObjects.Item(objData), String)
            Else
                If Not IsParent(objData, strNodeKey) Then Exit Sub
            End If
            ' With ReturnParent the object's own segment is skipped, so strCloseMe is the parent's
            ' key. For a portal keyed " |5|PM:7|" it becomes " |5|".
            IsParent(objData, strCloseMe, True)
            Dim varItems As Array
            ' The keys are copied into an array so the loop does not enumerate _hashObjects while
            ' windows are being removed.
            varItems = Array.CreateInstance(GetType(Object), _hashObjects.Count)
            _hashObjects.Keys.CopyTo(varItems, 0)
            Dim i As Integer
            For i = 0 To varItems.Length - 1
                Dim DocObj As Object = varItems(i)
                ' Closes windows whose key extends the deleted object's key, but never the window
                ' whose key equals it. With strNodeKey " |5|PM:7|", a task window at "
                ' |5|PM:7|TM:3|" is closed. The portal's own window fails this test and falls to
                ' the refresh branch.
                If Not (strNodeKey.Length = 0 OrElse CType(_hashObjects(DocObj), String).Length < strNodeKey.Length OrElse CType(_hashObjects(DocObj), String).Substring(0, strNodeKey.Length) <> strNodeKey) And Not CType(_hashObjects(DocObj), String) = strNodeKey Then
                    If clsHelper.RemoveDocuCollection(DocObj, objWorker) Then
                        objWorker.Form = Nothing
                        objWorker.Delete()
                    End If
                ElseIf strCloseMe.Length <> 0 AndAlso CType(_hashObjects(DocObj), String).Length >= strCloseMe.Length AndAlso CType(_hashObjects(DocObj), String).Substring(0, strCloseMe.Length) = strCloseMe Then
                    objWorker = CType(clsHelper.DocuHash(DocObj), BrileRix.DocumentWindowForm)
                    If Not objWorker Is Nothing Then CType(objWorker.Form, Container).RefreshData()
                End If
            Next
            ' The tree is refreshed once after the loop, and then the property grid is cleared.
            RefreshTree(True, Nothing, False)
            objProps.Clear()
        Catch eX As Exception
            ExceptionManager.Publish(eX)
        End Try
    End Sub
    ''' <summary>
    ''' Closes one object's window at the Container's request, without touching _hashObjects or the
    ''' Workspace menu. Any exception on the way is published.
    ''' </summary>
    Private Sub CloseMe(ByRef objData As Object)
        Dim objWorker As BrileRix.DocumentWindowForm
        Try
            clsHelper.RemoveDocuCollection(objData, objWorker)
            objWorker.Form = Nothing
            objWorker.Delete()
        Catch eX As Exception
            ExceptionManager.Publish(eX)
        End Try
    End Sub
    ''' <summary>
    ''' Builds an object's path key by walking Parent links up to a HubList and prepending one
    ''' segment per level. Returns True only when a HubList is reached, and an unrecognised type
    ''' returns False. A hub adds its ID, a portal "PM:" plus its ID, a portal task set "PT:" plus
    ''' its portal's ID, a task "TM:", a configuration "CF:", each list type its type name, and the
    ''' HubList " |". ReturnParent suppresses only the first object's segment, because the recursive
    ''' calls use the default False.
    ''' </summary>
    Private Function IsParent(ByRef lastObject As Object, ByRef idString As String, Optional ByVal ReturnParent As Boolean = False) As Boolean
        If lastObject.GetType Is GetType(beldaVan.Factory.HubList) Then
            If Not ReturnParent Then idString = " |" & idString
            IsParent = True
        Else
            If lastObject.GetType Is GetType(beldaVan.Factory.Hub.HubMaster) Then
                ' For hub 5 under the hub list, "5|" is prepended and then " |", giving " |5|".
                If Not ReturnParent Then idString = CType(lastObject, beldaVan.Factory.Hub.HubMaster).ID & "|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Hub.HubMaster).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Portal.PortalMaster) Then
                If Not ReturnParent Then idString = "PM:" & CType(lastObject, beldaVan.Factory.Portal.PortalMaster).ID & "|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Portal.PortalMaster).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Portal.PortalTasks) Then
                If Not ReturnParent Then idString = "PT:" & CType(lastObject, beldaVan.Factory.Portal.PortalTasks).Parent.ID & "|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Portal.PortalTasks).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Task.TaskMaster) Then
                If Not ReturnParent Then idString = "TM:" & CType(lastObject, beldaVan.Factory.Task.TaskMaster).ID & "|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Task.TaskMaster).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.ConfigurationList) Then
                If Not ReturnParent Then idString = "ConfigurationList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.ConfigurationList).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.Configuration) Then
                If Not ReturnParent Then idString = "CF:" & CType(lastObject, beldaVan.Factory.Configuration.Configuration).ID & "|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.Configuration).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.TableList) Then
                If Not ReturnParent Then idString = "TableList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.TableList).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.SPList) Then
                If Not ReturnParent Then idString = "SPList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.SPList).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.ModuleDefList) Then
                If Not ReturnParent Then idString = "ModuleDefList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.ModuleDefList).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.PageList) Then
                If Not ReturnParent Then idString = "PageList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.PageList).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.SectionList) Then
                If Not ReturnParent Then idString = "SectionList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.SectionList).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.SettingList) Then
                If Not ReturnParent Then idString = "SettingList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.SettingList).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.TaskList) Then
                If Not ReturnParent Then idString = "TaskList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.TaskList).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.RoleList) Then
                If Not ReturnParent Then idString = "RoleList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.RoleList).Parent, idString)
            ElseIf lastObject.GetType Is GetType(beldaVan.Factory.Configuration.DependList) Then
                If Not ReturnParent Then idString = "DependList|" & idString
                IsParent = IsParent(CType(lastObject, beldaVan.Factory.Configuration.DependList).Parent, idString)
            Else
            End If
        End If
    End Function
    ''' <summary>
    ''' Handles objHub.RefreshTree. Refreshes the window of objData and of every tracked object
    ''' whose key starts with objData's key. An object that cannot be resolved gives an empty key,
    ''' which refreshes every tracked window. For hub key " |5|", both " |5|" and " |5|PM:7|" match.
    ''' ForceSave and SkipTree are not read here.
    ''' </summary>
    Private Sub RefreshProp(ByVal ForceSave As Boolean, ByRef objData As Object, ByVal SkipTree As Boolean) Handles objHub.RefreshTree
        Try
            Dim strNodeKey As String
            strNodeKey = ""
            If _hashObjects.ContainsKey(objData) Then
                strNodeKey = CType(_hashObjects.Item(objData), String)
            Else
                If Not IsParent(objData, strNodeKey) Then strNodeKey = ""
            End If
            Dim docObj As Object
            For Each docObj In _hashObjects.Keys
                ' AndAlso binds tighter than OrElse, so the test reads: an empty key, or a key
                ' long enough that starts with it.
                If strNodeKey.Length = 0 OrElse CType(_hashObjects(docObj), String).Length >= strNodeKey.Length AndAlso CType(_hashObjects(docObj), String).Substring(0, strNodeKey.Length) = strNodeKey Then
                    Dim objWorker As BrileRix.DocumentWindowForm
                    objWorker = CType(clsHelper.DocuHash(docObj), BrileRix.DocumentWindowForm)
                    CType(objWorker.Form, Container).RefreshData()
                End If
            Next
            objProps.propertyGrid.Refresh()
            ' Every successful pass through this refresh sets _HasSaved to False.
            _HasSaved = False
        Catch eX As Exception
            ExceptionManager.Publish(eX)
        End Try
    End Sub

End Class
