' Fills a PanelBar navigation control with groups and items drawn from the database, and supplies
' helpers for ordering tab links. The first buildTabs reads a tab list, from the page cache when
' present, and filters the tabs by login state and roles. It hands each tab's items to a builder
' chosen by the tab's type, then decides which group is open and picks its image and CSS class.
' buildDefault and the second buildTabs build an admin panel and a configured menu panel. Each
' builder calls ConfigureTabs first, which resets the control's look, so any property set before
' that call is overwritten. TabLinkItem loads links or items with spaced order numbers and
' renumbers them after sorting.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Support
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System.Data
Imports System.Data.SqlClient
Imports Coalesys.PanelBar
Imports System.Web.UI.HtmlControls
Imports System.Xml.XPath
Imports System.Xml.Xsl

Namespace Data

    Partial Public Class TabsDB
        Inherits beldaVan.Data.Base

        ''' <summary>
        ''' Returns False when configuration, an item builder or the role check fails, or when an
        ''' exception is caught. A False from an item builder does not stop the loop, so the
        ''' remaining tabs are still built.
        ''' </summary>
        Public Function buildTabs(ByVal TabListID As Integer, ByVal CurrentTabIndex As Integer, ByVal elID As Integer, ByRef TheNav As PanelBar, ByRef objPageUtils As Utilities, ByVal curURL As String) As Boolean
            Dim bReturn As Boolean = True
            Try
                Dim nCount As Integer = 0
                Dim objUser As beldaVan.Security.UserProfile
                Dim objTabSupport As TabSupport
                Dim iOnID, iTabs As Integer
                Dim objGroup, setGroup As Group
                Dim objItem As Item
                Dim dsTab As DataSet
                Dim iIDX As Integer = 0
                iOnID = -1

                ' Reuses the profile already stored in the request context under "System.User",
                ' and builds a new one from the connection only when none is there.
                If Not objPageUtils.Context.Items("System.User") Is Nothing Then
                    objUser = objPageUtils.Context.Items("System.User")
                Else
                    objUser = New beldaVan.Security.UserProfile(mConnection, objPageUtils)
                End If

                ' ConfigureTabs must run before any group is added, because it clears
                ' GroupSelected and resets colours, fonts and expansion mode on the control.
                If ConfigureTabs(TheNav, TabListID, objPageUtils, objTabSupport) = False Then
                    bReturn = False
                Else
                    ' ********************************************************************************************************
                    ' Start Build The Panel
                    ' ********************************************************************************************************
                    If Not objPageUtils.ReadCache("TabList:" & TabListID, dsTab, -1) Then
                        ' The dataset is loaded from the database only on a cache miss, then
                        ' stored under "TabList:" plus the list id. A failure to store is ignored
                        ' and the freshly read data is used anyway.
                        dsTab = GetTabLinkDS(TabListID, False)
                        ' STORE THE DS IN CACHE
                        If Not objPageUtils.StoreCache("TabList:" & TabListID, dsTab, -1) Then
                        End If
                    End If

                    ' Checks roles once against the whole tab table. A denied user gets False
                    ' straight away, before any group is added and without the Visible flag being
                    ' changed.
                    If objUser.AllowAccess(dsTab.Tables(0), "AuthorizedRoles") = False Then
                        Return False
                    End If

                    Dim tabView As New DataView(dsTab.Tables(0))

                    ' An empty tab list hides the control instead of showing an empty panel.
                    If tabView.Count > 0 Then
                        For Each dTab As DataRowView In tabView
                            ' RequireLogin 2 shows the tab only to logged-in users, 1 only to
                            ' anonymous users and 0 to everyone; any other value hides the tab.
                            ' For example, a row with 1 is skipped once the user signs in.
                            If (dTab("RequireLogin") = 2 And objUser.IsLoggedIn = True) Or _
                                (dTab("RequireLogin") = 1 And objUser.IsLoggedIn = False) Or _
                                (dTab("RequireLogin") = 0) Then
                                Dim dName As String = ""
                                Dim dExpand As Boolean = False
                                Dim dOn As Boolean = False
                                ' The group id is the tab id, which is later compared with
                                ' CurrentTabIndex and copied into GroupSelected.
                                objGroup = TheNav.Groups.Add()
                                objGroup.ID = dTab("IDTab")
                                ' A non-empty AltTitle replaces TabName as the caption text.
                                If Not dTab("AltTitle") = "" Then
                                    dName = dTab("AltTitle")
                                Else
                                    dName = dTab("TabName")
                                End If
                                If Not dTab("preHTML") = "" Then
                                    objGroup.HtmlAboveItems = dTab("preHTML")
                                End If
                                If Not dTab("postHTML") = "" Then
                                    objGroup.HtmlBelowItems = dTab("postHTML")
                                End If

                                ' Item CSS classes from the row replace the shared dIcssOff and
                                ' dIcssOn values only when non-empty. These values are not reset
                                ' per tab, so later tabs that leave these columns blank keep the
                                ' last ones set.
                                If Not dTab("ItemCssOff") = "" Then dIcssOff = dTab("ItemCssOff")
                                If Not dTab("ItemCssOn") = "" Then dIcssOn = dTab("ItemCssOn")

                                ' *************************************************************************************************
                                ' Build Tab Items
                                ' *************************************************************************************************                           
                                Select Case dTab("TypeType")
                                    ' TypeType picks the item builder: 0 is a page listing, 3 a
                                    ' section listing, 2 a group listing, and anything else the
                                    ' tab's own items. dExpand is handed to every builder and read
                                    ' afterwards to decide whether a linked page opens this group.
                                    Case 0
                                        If BuildPageListing(objGroup, dTab, CurrentTabIndex, elID, TheNav, objPageUtils, curURL, objUser, dExpand) = False Then bReturn = False
                                    Case 3
                                        If BuildSectionListing(objGroup, dTab, CurrentTabIndex, elID, TheNav, objPageUtils, curURL, objUser, dExpand) = False Then bReturn = False
                                    Case 2
                                        If BuildGroupListing(objGroup, dTab, CurrentTabIndex, elID, TheNav, objPageUtils, curURL, objUser, dExpand) = False Then bReturn = False
                                    Case Else
                                        If BuildTabItems(objGroup, dTab, CurrentTabIndex, elID, TheNav, objPageUtils, curURL, objUser, dExpand) = False Then bReturn = False
                                End Select
                                ' *************************************************************************************************
                                ' Open/Close Tabs
                                ' *************************************************************************************************

                                If dTab("IDTab") = CurrentTabIndex And CurrentTabIndex > 0 Then
                                    ' The active tab
                                    setGroup = objGroup
                                    ' The explicitly current tab always takes setGroup, even when
                                    ' an earlier group already claimed it through dExpand. A
                                    ' CurrentTabIndex of zero or less never matches.
                                    objGroup.Expanded = True
                                    dOn = True
                                ElseIf dExpand = True And setGroup Is Nothing Then
                                    ' A linked page is active
                                    setGroup = objGroup
                                    ' Only the first group whose dExpand is set becomes setGroup.
                                    ' For example, if tabs 4 and 6 both set dExpand, tab 4 is
                                    ' selected and tab 6 stays collapsed unless another rule opens
                                    ' it.
                                    objGroup.Expanded = True
                                    dOn = True
                                End If
                                If dTab("LinkRelease") = 2 Then
                                    ' LinkRelease 2 keeps the group open and styled as on, but
                                    ' does not make it the selected group.
                                    objGroup.Expanded = True
                                    dOn = True
                                End If

                                ' *************************************************************************************************
                                ' Build Tab Properties
                                ' *************************************************************************************************
                                '   Release Please - Does tab have a manually set value for down
                                '   dName - Release Please - Does Tab have a name other then the default page name
                                '   dOn - Release Please - Is Current Page Under Tab
                                If dTab("Release") = 2 Then
                                    ' Release 2 shows a plain text caption and skips button images
                                    ' entirely.
                                    objGroup.Caption = dName
                                Else
                                    If dOn = True Then
                                        If Not dTab("TabImgOn") = "" Then
                                            objGroup.ButtonImage = objPageUtils.BuildImagePath(dTab("TabImgOn"))
                                        Else
                                            ' A tab that is on but has no on-image jumps to the
                                            ' off-image assignment, so it still gets a button
                                            ' picture.
                                            GoTo OffImage
                                        End If
                                    Else

OffImage:                               objGroup.ButtonImage = objPageUtils.BuildImagePath(dTab("TabImgOff"))
                                    End If
                                End If
                                ' *************************************************************************************************
                                ' Build On/Off Tab TabCss
                                ' *************************************************************************************************
                                If dOn = True And (Not dTab("TabCssOn") = "" Or Not dTcssOn = "") Then
                                    ' The on class is used only when the tab is on and either the
                                    ' row or the dTcssOn default supplies one; otherwise the off
                                    ' class applies. For example, an on tab with an empty TabCssOn
                                    ' and an empty dTcssOn gets TabCssOff, or dTcssOff if that is
                                    ' empty too.
                                    If Not dTab("TabCssOn") = "" Then
                                        objGroup.CaptionCssClass = dTab("TabCssOn")
                                    Else
                                        objGroup.CaptionCssClass = dTcssOn
                                    End If
                                Else
                                    If Not dTab("TabCssOff") = "" Then
                                        objGroup.CaptionCssClass = dTab("TabCssOff")
                                    Else
                                        objGroup.CaptionCssClass = dTcssOff
                                    End If
                                End If
                                ' *************************************************************************************************
                            End If
                        Next
                        ' *************************************************************************************************
                        ' End Build Tabs
                        ' *************************************************************************************************
                        If Not setGroup Is Nothing Then
                            ' GroupSelected receives the chosen group's id, which is the tab id
                            ' set when the group was added.
                            TheNav.GroupSelected = setGroup.ID
                        End If
                        TheNav.Visible = True
                    Else
                        TheNav.Visible = False
                    End If
                End If

            Catch ex As Exception
                ' With ThrowErrors set, the error goes to the caller through RaiseError. Otherwise
                ' it is published through the exception management block, and the method reports
                ' False.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                bReturn = False
            End Try
            Return bReturn
        End Function

        ''' <summary>
        ''' Builds a single admin group with Set and Edit links to EditDefault.aspx. The first link
        ''' passes the element id as Pit and the second passes the tab list id as ID. An optional
        ''' caption-only item shows Description. Returns False only when ConfigureTabs does not
        ''' return True.
        ''' </summary>
        Public Function buildDefault(ByRef TheNav As PanelBar, ByRef objPageUtils As Utilities, ByVal TabListID As Integer, _
                                               ByVal CurrentElementsID As Integer, _
                                               Optional ByVal TabTitle As String = "", _
                                               Optional ByVal Description As String = "", _
                                               Optional ByVal ActiveSkin As beldaVan.Settings.SkinSettings = Nothing) As Boolean
            If ConfigureTabs(TheNav, objPageUtils, ActiveSkin) Then
                ' These settings come after ConfigureTabs so they override its defaults; in
                ' particular, single expand with auto collapse replaces the non-exclusive mode set
                ' there.
                TheNav.Height = New System.Web.UI.WebControls.Unit(140)
                TheNav.ExpandMode = ExpandModeConstants.SingleExpandAutoCollapse
                TheNav.IconHeight = 20
                TheNav.IconWidth = 20

                Dim objGroup As Group
                Dim objItem As Item
                objGroup = TheNav.Groups.Add()
                objGroup.Caption = TabTitle

                objItem = objGroup.Items.Add
                objItem.IconImage = objPageUtils.BuildImagePath("admin/command.gif")
                objItem.Caption = "Set"
                objItem.URL = objPageUtils.BuildLink("EditDefault.aspx", "EditOps=EditPage&Pit=" & CurrentElementsID, True)


                objItem = objGroup.Items.Add
                objItem.IconImage = objPageUtils.BuildImagePath("admin/modedit.gif")
                objItem.Caption = "Edit"
                objItem.URL = objPageUtils.BuildLink("EditDefault.aspx", "EditOps=EditTab&ID=" & TabListID, True)
                ' An empty description adds nothing. The extra item has no URL, so it acts only as
                ' a label.
                If Description.Length > 0 Then
                    objItem = objGroup.Items.Add
                    objItem.Caption = Description
                End If
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Applies a fixed look to the control: colours, fonts, scroll images, expansion mode and
        ''' group spacing. A missing control returns True, so callers carry on without failing.
        ''' </summary>
        Public Function ConfigureTabs(ByRef TheNav As PanelBar, ByRef objPageUtils As beldaVan.Core.Support.Utilities, Optional ByVal ActiveSkin As beldaVan.Settings.SkinSettings = Nothing) As Boolean
            If TheNav Is Nothing Then Return True
            Try
                TheNav.UserData = "Jane Doe:Example Software Inc.:LICENSE_KEY"
                ' Clearing GroupSelected drops any selection left from an earlier build before the
                ' builders choose a new one.
                TheNav.GroupSelected = ""
                TheNav.OuterHighlightColor = "#d4d0c8"
                TheNav.OuterShadowColor = "#d4d0c8"
                TheNav.BackgroundColor = "#FFFFFF"
                TheNav.ButtonBorderSize = 1
                TheNav.BorderSize = 1
                TheNav.ButtonInnerHighlightColor = "#d4d0c8"
                TheNav.ButtonInnerShadowColor = "#d4d0c8"
                TheNav.ButtonOuterShadowColor = "#d4d0c8"
                TheNav.ClearPixelImage = "/ClearPixel.gif"
                TheNav.LoadingText = "Loading Editors..."
                TheNav.OuterHighlightColor = "#d4d0c8"
                TheNav.OuterShadowColor = "#d4d0c8"
                TheNav.IconPosition = IconPositionConstants.Left
                TheNav.ButtonBackgroundImage = ""
                TheNav.ButtonHeight = 16

                ' This image path replaces the root-relative clear pixel assigned above, so only
                ' this value takes effect. Likewise, the repeated outer colour settings leave the
                ' same final values.
                TheNav.ClearPixelImage = objPageUtils.BuildImagePath("panel/clearpixel.gif")
                TheNav.ScrollDownActiveImage = objPageUtils.BuildImagePath("panel/scrolldownactive.gif")
                TheNav.ScrollDownDisabledImage = objPageUtils.BuildImagePath("panel/scrolldowndisabled.gif")
                TheNav.ScrollDownEnabledImage = objPageUtils.BuildImagePath("panel/scrolldownenabled.gif")
                TheNav.ScrollUpActiveImage = objPageUtils.BuildImagePath("panel/scrollupactive.gif")
                TheNav.ScrollUpDisabledImage = objPageUtils.BuildImagePath("panel/scrollupdisabled.gif")
                TheNav.ScrollUpEnabledImage = objPageUtils.BuildImagePath("panel/scrollupenabled.gif")

                ' Non-exclusive expansion lets several groups stay open together, as happens when
                ' the current tab and LinkRelease 2 tabs are all expanded.
                TheNav.ExpandMode = ExpandModeConstants.NonExclusiveExpansion
                TheNav.ItemFont.Family = "Arial, Helvetica, Sans-Serif"
                TheNav.ItemFont.Color = "#000000"
                TheNav.ItemFont.Size = "11px"

                TheNav.ItemHoverFont.Family = "Arial, Helvetica, Sans-Serif"
                TheNav.ItemHoverFont.Color = "#b22222"
                TheNav.ItemHoverFont.Size = "11px"
                TheNav.ItemHoverFont.Weight = "bold"

                TheNav.ButtonFont.Family = "Arial, Helvetica, Sans-Serif"
                TheNav.ButtonFont.Color = "#000000"
                TheNav.ButtonFont.Size = "12px"
                TheNav.ButtonFont.Weight = "bold"
                TheNav.ButtonFont.Alignment = "Left"
                TheNav.ButtonFont.PaddingLeft = "3"

                TheNav.ButtonHoverFont.Family = "Arial, Helvetica, Sans-Serif"
                TheNav.ButtonHoverFont.Color = "#000000"
                TheNav.ButtonHoverFont.Size = "12px"
                TheNav.ButtonHoverFont.Weight = "bold"
                TheNav.ButtonHoverFont.Alignment = "Left"
                TheNav.ButtonHoverFont.PaddingLeft = "3"

                TheNav.GroupSpacing = 1
                ' The skin background colour becomes the spacing colour, with "#" added when
                ' missing, so "336699" becomes "#336699". No skin or an empty colour falls back to
                ' "#BECDE9".
                If Not ActiveSkin Is Nothing AndAlso ActiveSkin.BackgroundColor.Length > 0 Then
                    If ActiveSkin.BackgroundColor.StartsWith("#") Then
                        TheNav.GroupSpacingColor = ActiveSkin.BackgroundColor
                    Else
                        TheNav.GroupSpacingColor = "#" & ActiveSkin.BackgroundColor
                    End If
                Else
                    TheNav.GroupSpacingColor = "#BECDE9"
                End If

                Return True
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
        End Function

        ' **************************************************************************************************
        ' ** Build Configured Menus
        ' ** Pass Control Info, Control, User Data and new User Data to Build
        ' **************************************************************************************************
        Public Function buildTabs(ByVal CurrentUserData As String, ByRef TheNav As PanelBar, ByRef objPageUtils As beldaVan.Core.Support.Utilities, Optional ByVal PortalID As Integer = -1, Optional ByVal ConfigID As Integer = -1) As Boolean
            ' Builds the configured menu panel. Each released menu row becomes an item under its
            ' GroupName, and the group whose row matches CurrentUserData becomes selected. Returns
            ' False if configuration fails or an exception is caught.
            Dim bReturn As Boolean = True
            Try
                Dim nCount As Integer = 0
                Dim objTabMain, objTabSub As Group
                Dim objTabItem As Item
                Dim dsMenus As DataSet
                Dim iIDX As Integer
                Dim iThisUser As Integer = 0

                If Not objPageUtils.Context.Items("User.UserID") Is Nothing Then iThisUser = objPageUtils.Context.Items("User.UserID")

                '' **************************************************************************************************
                '' ** Build The Buttons
                '' **************************************************************************************************
                If ConfigureTabs(TheNav, objPageUtils) = False Then
                    bReturn = False
                Else
                    ' The Hub is created once on demand and then reused by later calls on this
                    ' instance.
                    If objHub Is Nothing Then
                        objHub = New Hub(mConnection)
                    End If

                    ' The defaults of -1 for ConfigID and PortalID are passed unchanged to the
                    ' menu query.
                    dsMenus = objHub.Config.GetConfigMenuDS(ConfigID, PortalID)

                    ' A nonzero row count converts to True; with no rows, the control is hidden.
                    If dsMenus.Tables(0).Rows.Count Then
                        Dim GroupName, UserDataString As String
                        GroupName = ""
                        UserDataString = ""
                        For iIDX = 0 To dsMenus.Tables(0).Rows.Count - 1
                            Dim dTrow As DataRow = dsMenus.Tables(0).Rows(iIDX)
                            Dim setVisible As Boolean = False
                            ' Rows with Release 0 are skipped entirely and do not affect grouping.
                            If Not dTrow("Release") = 0 Then
                                ' A new group starts whenever GroupName differs from the previous
                                ' released row, so grouping depends on row order. For example,
                                ' names A, A, B, A in that order give three groups: A, B and a
                                ' second A.
                                If Not dTrow("GroupName") = GroupName Then
                                    objTabMain = TheNav.Groups.Add()
                                    GroupName = dTrow("GroupName")
                                    objTabMain.Caption = GroupName
                                    ' objTabSub remembers the group being filled, so following
                                    ' rows with the same name add to it.
                                    objTabSub = objTabMain
                                Else
                                    objTabMain = objTabSub
                                End If
                                objTabItem = objTabMain.Items.Add()
                                objTabItem.Caption = dTrow("Title")
                                objTabItem.IconALT = dTrow("Title")
                                objTabItem.IconImage = objPageUtils.BuildImagePath(dTrow("imgMenu"), True)
                                ' The item URL is the "System.Address" value from the request
                                ' context followed by urlMenu.
                                objTabItem.URL = objPageUtils.Context.Items("System.Address") & dTrow("urlMenu")
                                ' The comparison ignores case. If several rows match, the last
                                ' matching row's group stays selected.
                                If CStr(dTrow("UserDataString")).ToLower = CurrentUserData.ToLower Then TheNav.GroupSelected = GroupName
                            End If
                        Next
                        TheNav.Visible = True
                    Else
                        TheNav.Visible = False
                    End If
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                bReturn = False
            End Try
            Return bReturn

        End Function

    End Class

    ''' <summary>
    ''' Plain holder for a group spacing width and colour, defaulting to 0 and an empty string.
    ''' </summary>
    Public Class TabSupport
        Private _GroupSpacing As Integer = 0
        Private _GroupSpacingColor As String = ""

        Public Property GroupSpacing() As Integer
            Get
                Return _GroupSpacing
            End Get
            Set(ByVal Value As Integer)
                _GroupSpacing = Value
            End Set
        End Property

        Public Property GroupSpacingColor() As String
            Get
                Return _GroupSpacingColor
            End Get
            Set(ByVal Value As String)
                _GroupSpacingColor = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A link or item record with an order value; IComparable lets an ArrayList of these be sorted
    ''' by Order.
    ''' </summary>
    Public Class TabLinkItem
        Implements IComparable

        Private _order, _release As Integer
        Private _title As String
        Private _id As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loads the links of a tab list into TabLinkItem objects, with AltTitle as the title and
        ''' orders 0, 2, 4 and so on. An empty or missing reader yields an empty list.
        ''' </summary>
        Public Function GetLinks(ByVal mConnection As String, ByVal TabListID As Integer) As ArrayList
            Dim tabs As ArrayList
            Dim dr As SqlDataReader
            Dim tli As TabLinkItem
            Dim tabDB As TabsDB
            Dim currentOrder As Integer = 0

            tabs = New ArrayList

            tabDB = New TabsDB(mConnection)
            dr = tabDB.GetTabLinkSR(TabListID, True)

            If Not dr Is Nothing AndAlso dr.HasRows Then
                While dr.Read
                    tli = New TabLinkItem()
                    tli.Id = dr("IDTabLink")
                    tli.Title = dr("AltTitle")
                    tli.Order = currentOrder

                    tabs.Add(tli)
                    ' Steps of two leave a free value between neighbours, so an item can be given
                    ' an odd order that sorts between two others before OrderItems renumbers the
                    ' list.
                    currentOrder = currentOrder + 2
                End While
            End If

            ' The reader is closed whether or not it had rows.
            If Not dr Is Nothing Then
                dr.Close()
            End If

            Return tabs
        End Function

        ''' <summary>
        ''' Works like GetLinks but for the items of one tab, reading only IDTabItem, so Title stays
        ''' unset.
        ''' </summary>
        Public Function GetItems(ByVal mConnection As String, ByVal TabID As Integer) As ArrayList
            Dim tabs As ArrayList
            Dim dr As SqlDataReader
            Dim tli As TabLinkItem
            Dim tabDB As TabsDB
            Dim currentOrder As Integer = 0

            tabs = New ArrayList

            tabDB = New TabsDB(mConnection)
            dr = tabDB.GetTabItemSR(TabID, True)

            If Not dr Is Nothing AndAlso dr.HasRows Then
                While dr.Read
                    tli = New TabLinkItem()
                    tli.Id = dr("IDTabItem")
                    tli.Order = currentOrder

                    tabs.Add(tli)
                    currentOrder = currentOrder + 2
                End While
            End If

            If Not dr Is Nothing Then
                dr.Close()
            End If

            Return tabs
        End Function

        ''' <summary>
        ''' Sorts by Order and renumbers to 1, 3, 5 and so on. For example, orders 0, 4, 2, 3 sort
        ''' to 0, 2, 3, 4 and become 1, 3, 5, 7. The sort calls CompareTo, so every element must be
        ''' a TabLinkItem.
        ''' </summary>
        Public Sub OrderItems(ByVal list As ArrayList)
            Dim newOrder As Integer = 1
            list.Sort()
            For Each tli As TabLinkItem In list
                tli.Order = newOrder
                newOrder = newOrder + 2
            Next
        End Sub

        Public Property Release() As Integer
            Get
                Return _release
            End Get
            Set(ByVal Value As Integer)
                _release = Value
            End Set
        End Property

        Public Property Order() As Integer
            Get
                Return _order
            End Get
            Set(ByVal Value As Integer)
                _order = Value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return _title
            End Get
            Set(ByVal Value As String)
                _title = Value
            End Set
        End Property

        Public Property Id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal Value As Integer)
                _id = Value
            End Set
        End Property

        ''' <summary>
        ''' Compares by the Order property only. A Nothing argument counts as smaller, so this item
        ''' sorts after it, and an argument of any other type throws an InvalidCastException from
        ''' the CType. Equal orders compare as 0, and ArrayList.Sort is not stable, so ties may come
        ''' out in any order.
        ''' </summary>
        Protected Overridable Function CompareTo(ByVal value As Object) As Integer Implements IComparable.CompareTo
            Dim compOrder As Integer

            If (value Is Nothing) Then
                Return 1
            End If

            compOrder = CType(value, TabLinkItem).Order

            If (Order = compOrder) Then
                Return 0
            ElseIf (Order < compOrder) Then
                Return -1
            ElseIf (Order > compOrder) Then
                Return 1
            End If

            Return 0
        End Function

    End Class

End Namespace
