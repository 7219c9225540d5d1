' Builds an ASPnetMenu navigation bar from menu-item rows. buildMenus stores the page utilities
' and a fresh parent hashtable in shared fields, then calls ConfigureMenus on the control. It
' loads the item rows from cache or the database, lets ScanLink record the selected item in
' SelectedToolID, and then has addSubMenu fill the top group. buildDefault instead adds two fixed
' editing links. MenuItem is a sortable record: GetMenuItems numbers items 0, 2, 4… in reader
' order, and OrderItems sorts by Order and renumbers them 1, 3, 5….
Imports System.Text.RegularExpressions
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports ALSARO.WebControls.Navigation
Imports beldaVan

Namespace Data
    Partial Public Class MenuBarDB : Inherits beldaVan.Data.Base
        'Shared parent source variables

#Region "Methods"
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' buildDefault adds the default Menu item to a pulldown menu
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	9/16/2005	Changed to enhanced menu support
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function buildDefault(ByRef TheMenu As ALSARO.WebControls.Navigation.ASPnetMenu, ByRef aPageUtils As Support.Utilities, ByVal MenuBarID As Integer, ByVal CurrentElementsID As Integer) As Boolean
            ' Returns True only when both items are added; any exception leaves the result at its
            ' default False.
            Try
                TheMenu.CssClass = "maincontainer"
                With TheMenu.TopGroup.Items.Add
                    .Label = "Set"
                    .CssClass = "menuitem"
                    .CssClassOver = "menuitemover"
                    .LeftIcon = aPageUtils.BuildImagePath("admin/command.gif", False)
                    .LeftIconHeight = 20
                    .LeftIconWidth = 20
                    ' The Set link carries the current element ID as Pit, while the Edit link
                    ' below carries the menu bar ID as ID.
                    .URL = aPageUtils.BuildLink("EditDefault.aspx", "EditOps=" & "EditPage" & "&Pit=" & CurrentElementsID)
                End With
                With TheMenu.TopGroup.Items.Add
                    .Label = "Edit"
                    .CssClass = "menuitem"
                    .CssClassOver = "menuitemover"
                    .LeftIconHeight = 20
                    .LeftIconWidth = 20
                    .LeftIcon = aPageUtils.BuildImagePath("admin/modedit.gif", False)
                    .URL = aPageUtils.BuildLink("EditDefault.aspx", "EditOps=" & "EditMenuBar" & "&ID=" & MenuBarID)
                End With
                buildDefault = True
            Catch ex As Exception
                ' ThrowErrors chooses between passing the exception on through RaiseError and only
                ' publishing it, in which case the caller still gets False.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
        End Function
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' buildMenus builds the menus for the given Menubar ID
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	9/16/2005	Changed to enhanced menu support
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Sub buildMenus(ByVal MenuBarID As Integer, ByRef TheMenu As ALSARO.WebControls.Navigation.ASPnetMenu, ByRef aPageUtils As Support.Utilities, ByVal CurrentLink As String)
            ' objDataSet stays Nothing unless the cache read or the database call fills it; if
            ' both fail, the later Tables(0) access throws into the Catch.
            Dim objDataSet As DataSet
            Dim MenuBarGroupID As Integer
            ' Zero counts as anonymous in ScanLink's RequireLogin tests, so a request with no
            ' User.UserID context item is treated as logged out.
            Dim CurrentUserID As Integer = 0

            Try
                'Suck in the shared variables
                objPageUtils = aPageUtils
                'Grab the current user ID
                If objPageUtils.Context.Items("User.UserID") IsNot Nothing Then
                    CurrentUserID = CInt(objPageUtils.Context.Items("User.UserID"))
                End If
                ' A new hashtable is created on every call, so parent entries from an earlier
                ' build are never reused.
                parentHash = New Collections.Hashtable

                'turn off viewstate for consistancy
                TheMenu.EnableViewState = False

                ' MenuBarGroupID is declared without a value and handed to ConfigureMenus before
                ' addSubMenu uses it as the starting group.
                ConfigureMenus(TheMenu, MenuBarID, MenuBarGroupID, objPageUtils)
                'Load the DS
                'The results of this query get a lot of sorting and processing, so stash it in cache
                If Not objPageUtils.ReadCache("MenuItems:" & MenuBarID, objDataSet, -1) Then
                    ' The rows are cached per menu bar under the key "MenuItems:" plus the ID, so
                    ' each bar has its own cache entry.
                    objDataSet = GetMenuLinkDetailsDS(MenuBarID)
                    objPageUtils.StoreCache("MenuItems:" & MenuBarID, objDataSet, -1)
                End If
                ' ScanLink must run before addSubMenu so that SelectedToolID is already set when
                ' the items are built; its Boolean result is ignored here.
                ScanLink(objDataSet.Tables(0), CurrentUserID, CurrentLink)

                ' The menu is shown only when addSubMenu reports True.
                TheMenu.Visible = addSubMenu(TheMenu, MenuBarGroupID, CurrentUserID, objDataSet.Tables(0), TheMenu.TopGroup)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try


        End Sub
        ''' <summary>
        ''' Walks every row and keeps the ID of the last qualifying row in SelectedToolID. It
        ''' returns False instead of raising when any row access or conversion fails.
        ''' </summary>
        Public Function ScanLink(ByVal aTable As DataTable, ByVal UserID As Integer, ByVal currentLink As String) As Boolean
            Try
                Dim aRow As DataRowView
                ' IURL is kept across rows and is only overwritten by a non-empty value. An
                ' internal row is therefore tested against the URL of the most recent external
                ' row.
                Dim IURL As String = "" 'used to track the url of the menu item
                Dim objView As DataView
                ' Stays True until a row's URL is found inside the current link. After that, no
                ' later row can change the selection.
                Dim SelectedChildExists As Boolean = True

                objView = New DataView(aTable)

                If objView.Count <> 0 Then
                    For Each aRow In objView
                        ' A row is considered only if it is released and the user holds one of its
                        ' authorized roles.
                        If beldaVan.Security.UserProfile.IsInRoles(aRow("AuthorizedRoles")) And aRow.Item("Release") <> 0 Then
                            ' RequireLogin 2 admits only users with an ID above zero, 1 admits
                            ' only users with an ID below one, and 0 admits everyone.
                            If ((aRow("RequireLogin") = 2 And UserID > 0) Or (aRow("RequireLogin") = 1 And UserID < 1) Or aRow("RequireLogin") = 0) Then

                                If Not aRow.Item("Internal") Then
                                    If Not aRow.Item("IURL") = "" Then IURL = aRow.Item("IURL")
                                    'We only want to test the first menu item's URL, not the children, 
                                    'If the url matches the current URL and selected=-1 or 3, or if selected=1, then this is the winner, match the element with this link.
                                    If SelectedChildExists AndAlso ((currentLink.ToLower.IndexOf(IURL.ToLower) > -1 And (aRow("Selected") = -1 Or aRow("Selected") = 3)) Or aRow("Selected") = 1) Then
                                        If currentLink.ToLower.IndexOf(IURL.ToLower) > -1 Then SelectedChildExists = False
                                        SelectedToolID = aRow("IDMenuItem")
                                    End If
                                Else
                                    'If a parent is selected, check to see if there are children - if there are children selected, select the child.
                                    If SelectedChildExists AndAlso ((aRow.Item("ElementsID") = objPageUtils.Context.Items("System.elID") And (aRow("Selected") = -1 Or aRow("Selected") = 3)) Or aRow("Selected") = 1) Then
                                        If currentLink.ToLower.IndexOf(IURL.ToLower) > -1 Then SelectedChildExists = False
                                        SelectedToolID = aRow("IDMenuItem")
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
                ScanLink = True
            Catch ex As Exception
                ScanLink = False
            End Try
        End Function
#End Region
    End Class

    Public Class MenuItem : Implements IComparable

        ''' <summary>
        ''' _release is only stored and returned by the Release property.
        ''' </summary>
        Private _id, _release As Integer
        Private _title As String
        Private _order As Integer

        Public Sub New()

        End Sub
        ''' <summary>
        ''' A generic function for retrieving details from a menu as a collection of 
        ''' a data class, ensuring all the correct info is useful. 
        ''' </summary>
        ''' <param name="mConnection"></param>
        ''' <param name="ParentItemID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetMenuItems(ByVal mConnection As String, ByVal ParentItemID As Integer, Optional ByVal PortalID As Integer = -1) As ArrayList
            Dim mList As ArrayList = New ArrayList
            Dim itr As Integer = 0
            ' Each call creates its own MenuBarDB from the connection string passed in.
            Dim aMenuBarDB As New MenuBarDB(mConnection)
            Dim sdr As SqlDataReader

            ' The reader is fetched before the Try, so a failure here reaches the caller directly
            ' and there is nothing to close.
            sdr = aMenuBarDB.GetMenuItemSR(ParentItemID, PortalID, True)
            Try

            If Not sdr Is Nothing Then
                If sdr.HasRows Then
                    While sdr.Read
                        Dim currentMenuItem As MenuItem = New MenuItem

                        currentMenuItem.Id = sdr("IDMenuItem")
                        currentMenuItem.Title = sdr("Title")
                        ' Orders are even numbers that rise by 2 in reader order: 0, 2, 4 for
                        ' three rows.
                        currentMenuItem.Order = itr

                        mList.Add(currentMenuItem)

                        itr = itr + 2
                    End While
                End If
            End If

            Finally
                ' The reader is closed even if a field read or conversion throws inside the loop.
                If Not sdr Is Nothing Then sdr.Close()
            End Try

            Return mList
        End Function

        ''' <summary>
        ''' Sorting uses CompareTo on Order. The renumbering then gives odd values, so items at 0,
        ''' 2, 4 become 1, 3, 5 in the same relative order.
        ''' </summary>
        Public Sub OrderItems(ByVal list As ArrayList)
            Dim itr As Integer = 1

            list.Sort()

            For Each item As MenuItem In list
                item.Order = itr

                itr = itr + 2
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

#Region "IComparable Members"

        ''' <summary>
        ''' Compares by Order alone. A Nothing argument counts as smaller, and an argument that is
        ''' not a MenuItem makes CType throw.
        ''' </summary>
        Protected Overridable Function CompareTo(ByVal value As Object) As Integer Implements IComparable.CompareTo
            If value Is Nothing Then Return 1
            Dim temp As Integer = CType(value, MenuItem).Order

            If (Me.Order = temp) Then Return 0
            If (Me.Order < temp) Then Return -1
            If (Me.Order > temp) Then Return 1

            ' Not reached, because the three comparisons above cover every pair of integers.
            Return 0
        End Function

#End Region
    End Class


End Namespace
