' Fills a PanelBar Group with the items of one navigation tab, taken from one of four sources:
' element pages, tab items, the records of a dynamic section, or group links. Each builder creates
' the shared HUB on first use and loads or reuses a dataset. It checks the user profile's access
' against that dataset, then walks a sorted DataView adding items until the tab's MaxItems limit
' is reached. The first three builders mark the active item, matched against elID or the current
' URL, with "on" styling taken from the row or from the class-level dIcssOn/dIcssOff defaults. The
' ByRef UseURL flag reports to the caller that the current URL matched an external link.
#Region " Imports "

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Coalesys.PanelBar
Imports beldaVan.Data

#End Region

Namespace Data
Partial Public Class TabsDB
    Inherits beldaVan.Data.Base

#Region " Class Member Declarations "
#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Adds one item per released element of the tab in drTab, ordered by ElOrder. The element
    ''' whose IDElements equals elID gets the "on" image and CSS. Returns True once the loop
    ''' finishes, and False when no element data exists or access is denied.
    ''' </summary>
    Private Function BuildPageListing(ByRef Group As Group, ByRef drTab As DataRowView, ByVal CurrentTabIndex As Integer, ByVal elID As Integer, ByRef TheNav As PanelBar, ByRef objPageUtils As beldaVan.Support.Utilities, ByVal curURL As String, ByRef currentProfile As beldaVan.Security.UserProfile, Optional ByRef UseURL As Boolean = False) As Boolean

        Try

            Dim dr As DataRowView
            Dim viewTab As DataView
            Dim Item As Coalesys.PanelBar.Item
            Dim Counter As Integer = 0
            Dim UsedItem As Boolean

            ' objHub is a class field, so one HUB built on mConnection serves every builder on
            ' this instance.
            If objHub Is Nothing Then objHub = New HUB(Me.mConnection)

            ' dsElements is kept on the instance, so the whole element table is read once and each
            ' later tab only filters it.
            If dsElements Is Nothing Then dsElements = objHub.Element.GetElementsDS

            If dsElements Is Nothing Then Return False
            ' If the profile's access check on the table fails, the group is left empty and the
            ' method returns False.
            If Not currentProfile.AllowAccess(dsElements.Tables(0), "AuthorizedRoles", , "IDElements") Then Return False

            viewTab = New DataView(dsElements.Tables(0))
            ' For a tab row with IDTab 5 the filter becomes "TabID=5 AND Release>1".
            viewTab.RowFilter = "TabID=" & drTab("IDTab") & " AND Release>1"
            viewTab.Sort = "ElOrder"
            If viewTab.Count > 0 Then
                For Each dr In viewTab
                    UsedItem = False
                    'if the element is turned off then do not show it
                    If dr("RequireLogin") And currentProfile.IsLoggedIn Or Not dr("RequireLogin") Then

                        ' The row got here through the visibility test. Because And binds tighter
                        ' than Or, an element shows when login is not required or when the user is
                        ' logged in.
                        Item = Group.Items.Add
                        Item.Caption = dr("ElName")

                        'find out if item is the active item if so display the "on" image/css
                        If elID = dr("IDElements") Then
                            ' Marking the row as used selects the "on" CSS class below.
                            UsedItem = True
                            'load image webpath for image
                            If dr("ElImgOn") <> "" Then
                                Item.IconImage = objPageUtils.BuildImagePath(dr("ElImgOn"))
                            Else
                                ' An active element with no "on" image jumps to the off-image
                                ' check, so it still gets its normal icon.
                                GoTo CheckOffImage
                            End If
                        Else
CheckOffImage:
                            'load image webpath for image
                            If dr("ElImgOff") <> "" Then Item.IconImage = objPageUtils.BuildImagePath(dr("ElImgOff"))
                        End If

                        'load css of the item
                        If UsedItem And dIcssOn <> "" Then
                            ' When dIcssOn is empty, even the active item takes the "off" class.
                            Item.CaptionCssClass = dIcssOn
                        Else
                            Item.CaptionCssClass = dIcssOff
                        End If

                        ' BuildLink receives the row's link fields with an empty extra-variables
                        ' argument.
                        Item.URL = objPageUtils.BuildLink(dr("LinkInternal"), dr("ElType"), dr("ElItemID"), dr("LinkelID"), dr("LinkTabID"), dr("ElURL"), dr("PortalID"), "")

                        Dim s As String = DirectCast(objPageUtils.Context.Items("System.Sections"), Sections).Section("Element").Code & "=" & CStr(elID)

                        If Not dr("LinkInternal") Then
                            ' An external page keeps its own URL; only the page on it opens the tab.
                            If dr("ElURL") <> "" Then
                                ' UseURL is only ever set to True here, never cleared, so it stays
                                ' set once any external element's URL appears inside curURL.
                                If InStr(curURL, dr("ElURL")) > 0 Then UseURL = True
                            Else
                                ' An external element with no URL is linked through the Element
                                ' section's PrintLink instead.
                                Item.URL = DirectCast(objPageUtils.Context.Items("System.Sections"), Sections).Section("Element").PrintLink(dr("IDElements"), dr("TabID"), dr("PortalID"))
                            End If

                        End If

                        Item.Target = "_top"

                        Counter += 1
                        ' MaxItems caps how many items are added: with MaxItems 3 the loop stops
                        ' after the third visible item, and 0 means no limit. Hidden rows do not
                        ' count.
                        If drTab("MaxItems") <= Counter And drTab("MaxItems") <> 0 Then Exit For
                    End If
                Next
            End If

            ' An empty view still returns True, so True means no failure rather than that items
            ' were added.
            Return True

        Catch exex As Exception
            ' After the error is raised or published, the function leaves without a Return and so
            ' yields False.
            If ThrowErrors Then
                RaiseError(Me, exex)
            Else
                ExceptionManager.Publish(exex)
            End If
        End Try

    End Function


    ''' <summary>
    ''' Adds the tab items of the tab in drTab, ordered by Sort. Per-row "on"/"off" images and CSS
    ''' classes override the class-level defaults.
    ''' </summary>
    Private Function BuildTabItems(ByRef Group As Group, ByRef drTab As DataRowView, ByVal CurrentTabIndex As Integer, ByVal elID As Integer, ByRef TheNav As PanelBar, ByRef objPageUtils As beldaVan.Support.Utilities, ByVal curURL As String, ByRef currentProfile As beldaVan.Security.UserProfile, Optional ByRef UseURL As Boolean = False) As Boolean
        Dim dr As DataRowView
        Dim viewTab As DataView
        Dim Item As Coalesys.PanelBar.Item
        Dim Counter As Integer = 0
        Dim UsedItem As Boolean

        Try

            If objHub Is Nothing Then objHub = New HUB(Me.mConnection)

            ' dsTabItems is loaded only while empty, using the TabListID of the tab that first
            ' reaches this line. Every call then narrows it by TabID.
            If dsTabItems Is Nothing Then dsTabItems = objHub.Tab.GetTabItemByTabListDS(drTab("TabListID"))

            If dsTabItems Is Nothing Then Return False
            If Not currentProfile.AllowAccess(dsTabItems.Tables(0), "AuthorizedRoles", , "IDTabItem") Then Return False

            viewTab = New DataView(dsTabItems.Tables(0))
            ' Tab items need Release above 0, whereas elements need Release above 1.
            viewTab.RowFilter = "TabID=" & drTab("IDTab") & " AND Release>0"
            viewTab.Sort = "Sort"
            If viewTab.Count > 0 Then
                For Each dr In viewTab
                    UsedItem = False
                    'if the tab is turned off then do not show it
                    If dr("RequireLogin") = 2 And currentProfile.IsLoggedIn Or dr("RequireLogin") = 1 And Not currentProfile.IsLoggedIn Or dr("RequireLogin") = 0 Then

                        ' RequireLogin is a code: 2 shows the item only to logged-in users, 1 only
                        ' to anonymous users, 0 to everyone, and any other value hides it.
                        Item = Group.Items.Add
                        Item.Caption = dr("Title")
                        ' Unlike element links, tab-item links pass the row's AppendVars to
                        ' BuildLink.
                        Item.URL = objPageUtils.BuildLink(dr("tInternal"), dr("TabType"), dr("TabItemID"), dr("tElementsID"), dr("tTabID"), dr("tURL"), dr("tPortalID"), dr("AppendVars"))

                        Dim s As String = DirectCast(objPageUtils.Context.Items("System.Sections"), Sections).Section("Element").Code & "=" & CStr(elID)
                        If dr("tInternal") = 0 Then
                            ' An external item counts as active when its URL occurs inside the
                            ' current URL, which also raises UseURL for the caller.
                            If dr("tURL") <> "" And InStr(curURL, dr("tURL")) > 0 Then
                                UseURL = True
                                UsedItem = True
                            End If
                        Else
                            ' An internal item is active when its built URL contains the element
                            ' code, "=", and elID. For example, with code X and elID 7 it looks
                            ' for "X=7".
                            If Item.URL.IndexOf(s) >= 0 Then
                                UsedItem = True
                            End If
                        End If

                        'update the url if it's relative
                        If Item.URL.StartsWith("~") Then
                            ' An application-relative "~" path is resolved through the PanelBar
                            ' control so it can be used as a link.
                            Item.URL = TheNav.ResolveUrl(Item.URL)
                        End If

                        If UsedItem Then
                            'if the height of the icon is >= 32 pixels use the large image instead of the small icon
                            If TheNav.IconHeight >= 32 Then
                                ' Icons of 32 pixels or more use the large image columns, and
                                ' smaller ones use the icon columns.
                                If dr("tImageOn") <> "" Then Item.IconImage = objPageUtils.BuildImagePath(dr("tImageOn"), , beldaVan.Core.Support.NothingTypes.Large)
                                ' If no "on" image was set, control jumps to the off-image branch
                                ' so the active item still shows the normal image.
                                If Item.IconImage Is Nothing OrElse Item.IconImage.Length = 0 Then GoTo CheckOffImage
                            Else
                                'load image webpath for image
                                If dr("tIconOn") <> "" Then Item.IconImage = objPageUtils.BuildImagePath(dr("tIconOn"), , beldaVan.Core.Support.NothingTypes.Large)
                                If Item.IconImage Is Nothing OrElse Item.IconImage.Length = 0 Then GoTo CheckOffImage
                            End If
                        Else
CheckOffImage:
                            If TheNav.IconHeight >= 32 Then
                                'load image webpath for image
                                If dr("tImage") <> "" Then Item.IconImage = objPageUtils.BuildImagePath(dr("tImage"))
                            Else
                                'load image webpath for image
                                If dr("tIcon") <> "" Then Item.IconImage = objPageUtils.BuildImagePath(dr("tIcon"))
                            End If
                        End If

                        'load css of the item
                        If UsedItem And (dr("ItemCssOn") <> "" Or dIcssOn <> "") Then
                            ' Row classes take priority over the defaults. If neither has an "on"
                            ' class, the active item falls through to the "off" classes.
                            If dr("ItemCssOn") <> "" Then
                                Item.CaptionCssClass = dr("ItemCssOn")
                            Else
                                Item.CaptionCssClass = dIcssOn
                            End If
                        Else
                            If dr("ItemCssOff") <> "" Then
                                Item.CaptionCssClass = dr("ItemCssOff")
                            Else
                                Item.CaptionCssClass = dIcssOff
                            End If
                        End If
                        ' The link target is set only when the row names one, otherwise the
                        ' PanelBar's default applies.
                        If dr("urlTarget") <> "" Then Item.Target = dr("urlTarget")
                        Counter += 1
                        ' Same MaxItems cap as the element listing, where 0 means unlimited.
                        If drTab("MaxItems") <= Counter And drTab("MaxItems") <> 0 Then Exit For
                    End If
                Next
            End If

            Return True

        Catch se As Exception
            ' Errors are either raised or published, and the method then returns False.
            If ThrowErrors Then
                RaiseError(Me, se)
            Else
                ExceptionManager.Publish(se)
            End If
        End Try

    End Function


    ''' <summary>
    ''' Lists every record of the dynamic section named by drTab("SectionID"). The section
    ''' descriptor supplies the names of the title, ID, authorization, portal and list fields.
    ''' </summary>
    Private Function BuildSectionListing(ByRef Group As Group, ByRef drTab As DataRowView, ByVal CurrentTabIndex As Integer, ByVal elID As Integer, ByRef TheNav As PanelBar, ByRef objPageUtils As beldaVan.Support.Utilities, ByVal curURL As String, ByRef currentProfile As beldaVan.Security.UserProfile, Optional ByRef UseURL As Boolean = False) As Boolean
        Dim dsDynamicList As DataSet
        Dim dr As DataRowView
        Dim viewTab As DataView
        Dim Item As Coalesys.PanelBar.Item
        Dim Counter As Integer = 0
        Dim usedItem As Boolean

        Try
            ' The Sections registry is read from the request's Context.Items under
            ' "System.Sections".
            Dim s As Sections = DirectCast(objPageUtils.Context.Items("System.Sections"), Sections)

            If objHub Is Nothing Then objHub = New HUB(Me.mConnection)
            ' The section reads its whole record set, which is then sorted by its Sort column.
            If dsDynamicList Is Nothing Then dsDynamicList = s.Section(drTab("SectionID"), True).ReadAllSections()
            If dsDynamicList Is Nothing Then Return False
            ' The access check uses the section's own authorization and ID field names rather than
            ' fixed column names.
            If Not currentProfile.AllowAccess(dsDynamicList.Tables(0), s.Section(drTab("SectionID"), True).AuthField, , s.Section(drTab("SectionID"), True).IDField) Then Return False


            'loop through items in the dynamic tab/group
            viewTab = New DataView(dsDynamicList.Tables(0))
            viewTab.Sort = "Sort"
            If viewTab.Count > 0 Then
                For Each dr In viewTab
                    ' These rows have no login or release filter, so every record that survives
                    ' the access check is added, up to MaxItems.
                    Item = Group.Items.Add
                    Item.Caption = dr(s.Section(drTab("SectionID"), True).TitleField)
                    usedItem = False

                    Dim PortalID As Integer = -1
                    If s.Section(drTab("SectionID"), True).PortalField.Length > 0 Then
                        ' PortalID stays -1 when the section has no portal field, and that value
                        ' is passed to PrintLink and ReadType.
                        PortalID = dr(s.Section(drTab("SectionID"), True).PortalField)
                    End If
                    Item.URL = s.Section(drTab("SectionID"), True).PrintLink(dr(s.Section(drTab("SectionID"), True).IDField), , PortalID)

                    Dim ss As String = s.Section("Element").Code & "=" & CStr(elID)
                    ' Active matching works as for internal tab items, with a guard for a missing
                    ' URL.
                    If Item.URL IsNot Nothing AndAlso Item.URL.IndexOf(ss) >= 0 Then
                        usedItem = True
                    End If

                    'load css of the item
                    If usedItem And dIcssOn <> "" Then
                        Item.CaptionCssClass = dIcssOn
                    Else
                        Item.CaptionCssClass = dIcssOff
                    End If

                    ''load image webpath for image
                    Dim Icon As String
                    If s.Section(drTab("SectionID"), True).ListField.Length > 0 Then
                        ' With a list field, the icon comes from ReadType for that field's value.
                        ' Otherwise the section's DefaultIcon is used.
                        Icon = CStr(s.Section(drTab("SectionID"), True).ReadType(dr(s.Section(drTab("SectionID"), True).ListField), GlobalType.Icon, PortalID))
                    Else
                        Icon = s.Section(drTab("SectionID"), True).DefaultIcon
                    End If
                    Item.IconImage = objPageUtils.BuildImagePath(Icon)

                    Item.Target = "_top"

                    Counter += 1
                    ' MaxItems 0 means no limit.
                    If drTab("MaxItems") <= Counter And drTab("MaxItems") <> 0 Then Exit For
                Next

            End If

            Return True
        Catch se As Exception
            If ThrowErrors Then
                RaiseError(Me, se)
            Else
                ExceptionManager.Publish(se)
            End If
            ' Leaving here returns False.
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Adds the links of the group named by drTab("GroupsID"), ordered by Sort. Each link's section
    ''' builds its icon, caption and URL.
    ''' </summary>
    Private Function BuildGroupListing(ByRef Group As Group, ByRef drTab As DataRowView, ByVal CurrentTabIndex As Integer, ByVal elID As Integer, ByRef TheNav As PanelBar, ByRef objPageUtils As beldaVan.Support.Utilities, ByVal curURL As String, ByRef currentProfile As beldaVan.Security.UserProfile, Optional ByRef UseURL As Boolean = False) As Boolean
        Dim dr As DataRowView
        Dim viewTab As DataView
        Dim Item As Coalesys.PanelBar.Item
        Dim Counter As Integer = 0
        Dim Section As Section
        Dim Sections As Sections

        'read the items of the specific tab item
        Try
            Sections = DirectCast(objPageUtils.Context.Items("System.Sections"), Sections)

            If objHub Is Nothing Then objHub = New HUB(Me.mConnection)

            ' dsGroupItems is loaded once per instance, from the GroupsID of the first tab that
            ' reaches here.
            If dsGroupItems Is Nothing Then dsGroupItems = objHub.Group.GetGroupLinkDS(drTab("GroupsID"))

            If dsGroupItems Is Nothing Then Return False
            ' Group links are checked against AuthorizedViewRoles.
            If Not currentProfile.AllowAccess(dsGroupItems.Tables(0), "AuthorizedViewRoles", , "IDGroupLink") Then Return False


            viewTab = New DataView(dsGroupItems.Tables(0))
            viewTab.Sort = "Sort"
            If viewTab.Count > 0 Then
                For Each dr In viewTab
                    Item = Group.Items.Add

                    ' Each link row names its own section through GroupType, so one group can mix
                    ' item kinds.
                    Section = Sections.Section(dr("GroupType"))
                    ' The item's IconImage, Caption and URL properties are passed ByRef, so Visual
                    ' Basic copies whatever GetSectionBrief writes back into the item. The row's
                    ' URL, built icon path and short title are passed along as inputs.
                    Call Section.GetSectionBrief(dr("GroupItemID"), Item.IconImage, Item.Caption, Item.URL, dr("gURL"), objPageUtils.BuildImagePath(dr("gIcon")), dr("ShortTitle"))
                    Item.Target = "_top"

                    Counter += 1
                    ' Counts every added link, and 0 disables the cap.
                    If drTab("MaxItems") <= Counter And drTab("MaxItems") <> 0 Then Exit For
                Next
            End If

            Return True

        Catch se As Exception
            If ThrowErrors Then
                RaiseError(Me, se)
            Else
                ExceptionManager.Publish(se)
            End If
            ' Exit Function here returns False.
            Exit Function
        End Try
    End Function
#End Region

End Class

End Namespace
