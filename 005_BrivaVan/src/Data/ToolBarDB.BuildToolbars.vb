' Builds a page's top navigation menu and optional sub menu from a stored toolbar definition, and
' provides a sortable item type used to list and renumber toolbar entries. buildToobars gets the
' toolbar's DataSet from the page cache, or loads and caches it, and reads top items from table 1
' and sub-items from table 2. Unless the caller forces the selection, ScanLink works out which top
' item and sub-item match the current link. It records visible items in the _topHash, _linkHash
' and _bottomHash fields and sets SelectedToolID and SelectedSubToolID, which the menu-filling
' step then reads. ToolItem reads items or sub-items from a data reader into lists numbered by
' Order, and can renumber them after sorting.
Imports System.Data.SqlClient
Imports beldaVan.Security
Imports ALSARO.WebControls.Navigation


Namespace Data

    Partial Public Class ToolBarDB
        Inherits beldaVan.Data.Base



        ''' <summary>
        ''' Fills TheMenu, and SubMenu when one is passed, and returns False if either fill fails or
        ''' any exception is caught. Force1Level and Force2Level preselect the top item and sub-item
        ''' IDs; a value of 0 or less lets ScanLink choose from CurrentLink instead.
        ''' </summary>
        Public Function buildToobars(ByVal ToolBarID As Integer, ByRef TheMenu As ASPnetMenu, ByRef aPageUtils As beldaVan.Support.Utilities, ByVal CurrentLink As String, _
                                 Optional ByRef SubMenu As ASPnetMenu = Nothing, Optional ByRef parentCSS As String = Nothing, Optional ByRef childCSS As String = Nothing, _
                                 Optional ByVal DisplayAsTabs As Boolean = False, Optional ByVal Force1Level As Integer = 0, Optional ByVal Force2Level As Integer = 0) As Boolean
            Dim returnValue As Boolean = True
            Try

                Dim tempDataView As DataView
                Dim objDS As DataSet
                Dim UserID As Integer = 0
                ' The DataSet is cached under "ToolBar:" plus the ID, so pages that share a
                ' toolbar load it only once per cache lifetime.
                If Not aPageUtils.ReadCache("ToolBar:" & ToolBarID, objDS, -1) Then
                    objDS = GetToolBarDetailsDS(ToolBarID)
                    aPageUtils.StoreCache("ToolBar:" & ToolBarID, objDS, -1)
                End If


                ' ScanLink reads objPageUtils.Context for internal items, so the field must be set
                ' before any scan runs.
                objPageUtils = aPageUtils
                If Not objPageUtils.Context.Items("User.UserID") Is Nothing Then
                    UserID = objPageUtils.Context.Items("User.UserID")
                End If

                TheMenu.TopGroup.Items.Clear()
                TheMenu.EnableViewState = False

                ConfigureToolbar(True, TheMenu, ToolBarID, objPageUtils, objDS, parentCSS)
                ' The forced IDs are assigned after ConfigureToolbar. The checks below skip a scan
                ' whenever its level already has a positive ID.
                SelectedToolID = Force1Level
                SelectedSubToolID = Force2Level
                If Not SubMenu Is Nothing Then
                    SubMenu.TopGroup.Items.Clear()
                    ConfigureToolbar(False, SubMenu, ToolBarID, objPageUtils, objDS, childCSS)
                    SubMenu.EnableViewState = False

                    ' The top scan runs before the sub scan because a sub-item match also
                    ' overwrites SelectedToolID with the sub-item's parent, so the sub-level
                    ' result wins.
                    If SelectedToolID <= 0 Then
                        ScanLink(True, objDS.Tables(1), UserID, CurrentLink)
                    End If
                    If SelectedSubToolID <= 0 Then
                        ScanLink(False, objDS.Tables(2), UserID, CurrentLink)
                    End If

                    tempDataView = New DataView(objDS.Tables(1))
                    If Not addTools(True, TheMenu, UserID, tempDataView, TheMenu.TopGroup, SubMenu, Nothing, DisplayAsTabs) Then
                        returnValue = False
                    Else
                        tempDataView = New DataView(objDS.Tables(2))
                        ' Only sub-items of the selected top item are shown. For example, if
                        ' SelectedToolID is 7, only rows with ToolItemID=7 reach the sub menu.
                        tempDataView.RowFilter = "ToolItemID=" & SelectedToolID
                        If Not addTools(False, SubMenu, UserID, tempDataView, SubMenu.TopGroup, Nothing, childCSS, DisplayAsTabs) Then
                            returnValue = False
                        Else
                            ' Caps each sub menu item's height at groupHeight when both values are
                            ' numeric. For example, an item height of "40" with groupHeight "30"
                            ' becomes "30", while a non-numeric value leaves the item unchanged.
                            If groupHeight.Length > 0 Then
                                Dim enumerate As MenuItems.ItemEnumerator = SubMenu.TopGroup.Items.GetEnumerator
                                Dim iterate As ALSARO.WebControls.Navigation.MenuItem
                                While enumerate.MoveNext
                                    iterate = enumerate.Current
                                    If IsNumeric(iterate.Height) And IsNumeric(groupHeight) Then
                                        If CInt(iterate.Height) > CInt(groupHeight) Then iterate.Height = groupHeight
                                    End If
                                End While
                            End If

                            ' Applies the same cap to widths using groupWidth.
                            If groupWidth.Length > 0 Then
                                Dim enumerate As MenuItems.ItemEnumerator = SubMenu.TopGroup.Items.GetEnumerator
                                Dim iterate As ALSARO.WebControls.Navigation.MenuItem
                                While enumerate.MoveNext
                                    iterate = enumerate.Current
                                    If IsNumeric(iterate.Width) And IsNumeric(groupWidth) Then
                                        If CInt(iterate.Width) > CInt(groupWidth) Then iterate.Width = groupWidth
                                    End If
                                End While
                            End If
                        End If
                    End If

                Else
                    If SelectedToolID <= 0 Then
                        ScanLink(True, objDS.Tables(1), UserID, CurrentLink)
                    End If

                    tempDataView = New DataView(objDS.Tables(1))
                    ' With no sub menu, only the top level is scanned and filled, and SubMenu is
                    ' passed through as Nothing.
                    If Not addTools(True, TheMenu, UserID, tempDataView, TheMenu.TopGroup, SubMenu, Nothing, DisplayAsTabs) Then
                        returnValue = False
                    End If

                End If

                ' Tab display clears the default group classes and spacing on the top menu.
                If DisplayAsTabs Then
                    TheMenu.DefaultGroupCssClass = Nothing
                    TheMenu.DefaultGroupSelectedCssClass = Nothing
                    TheMenu.DefaultItemSpacing = 0
                End If

                ' Any failure while forcing the highlight is ignored, so the menus are still
                ' returned as built.
                If Not selPItem Is Nothing Then
                    Try
                        TheMenu.ForceHighlightedItem = selPItem
                    Catch ex As Exception

                    End Try
                End If

                If Not selCItem Is Nothing Then
                    Try
                        SubMenu.ForceHighlightedItem = selCItem
                    Catch ex As Exception

                    End Try
                End If

            Catch ex As Exception
                ' ThrowErrors decides whether the error goes to RaiseError or is published through
                ' the Exception Management block. In both cases the method then returns False.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                returnValue = False
            End Try
            Return returnValue
        End Function

        ''' <summary>
        ''' Makes two passes over the rows the user may see. The first records candidate items in
        ''' the hash fields, and the second matches each row against the current page. Every match
        ''' overwrites the selection, so the last matching row wins. The hash fields are not cleared
        ''' here, so entries from earlier calls on the same instance remain. Returns False only when
        ''' an exception is caught.
        ''' </summary>
        Public Function ScanLink(ByVal IsTop As Boolean, ByVal aTable As DataTable, ByVal UserID As Integer, ByVal currentLink As String) As Boolean
            Try
                Dim tempTitle As String = ""
                Dim tempView As DataView = New DataView(aTable)
                Dim currRowView As DataRowView
                ' An empty table returns True and leaves both the hashes and the selection
                ' unchanged.
                If tempView.Count = 0 Then GoTo ReturnSection
                'Scan Ids
                For Each currRowView In tempView
                    ' A row counts only if the user is in its AuthorizedRoles, its Release is not
                    ' 0, and its RequireLogin fits the visitor: 2 needs a logged-in user (UserID >
                    ' 0), 1 needs an anonymous one (UserID < 1), and 0 allows anyone.
                    If beldaVan.Security.UserProfile.IsInRoles(currRowView.Item("AuthorizedRoles")) And Not (currRowView.Item("Release") = 0) Then
                        'Check if we have access
                        If ((currRowView.Item("RequireLogin") = 2 And UserID > 0) Or (currRowView.Item("RequireLogin") = 1 And UserID < 1) Or currRowView.Item("RequireLogin") = 0) Then
                            'Add ID to ID list
                            Select Case currRowView.Item("Selected")
                                ' Only rows with Selected -1, 1 or 3 go into the hashes. Rows with
                                ' Selected 4 are left out, so a later title lookup finds another
                                ' row that shares the title.
                                Case -1, 1
                                Case 3
                                Case Else
                                    GoTo nextButton
                            End Select
                            If IsTop Then
                                ' When an ID repeats, only the first row is kept. The hashes map
                                ' an ID to a lower-cased title, or a sub-item ID to its parent top
                                ' item ID.
                                If Not _topHash.ContainsKey(currRowView.Item("IDToolItem")) Then
                                    _topHash.Add(currRowView.Item("IDToolItem"), CStr(currRowView.Item("Title")).ToLower)
                                End If
                            Else
                                If Not _linkHash.ContainsKey(currRowView.Item("IDToolSubItem")) Then
                                    _linkHash.Add(currRowView.Item("IDToolSubItem"), currRowView.Item("ToolItemID"))
                                End If
                                If Not _bottomHash.ContainsKey(currRowView.Item("IDToolSubItem")) Then
                                    _bottomHash.Add(currRowView.Item("IDToolSubItem"), CStr(currRowView.Item("Title")).ToLower)
                                End If
                            End If
                        End If
                    End If
nextButton:
                Next
                ' The second pass applies the same visibility filter. Here a row with Selected 4
                ' can also match.
                For Each currRowView In tempView
                    If beldaVan.Security.UserProfile.IsInRoles(currRowView.Item("AuthorizedRoles")) And Not (currRowView.Item("Release") = 0) Then
                        'Check if we have access
                        If ((currRowView.Item("RequireLogin") = 2 And UserID > 0) Or (currRowView.Item("RequireLogin") = 1 And UserID < 1) Or currRowView.Item("RequireLogin") = 0) Then
                            ' External rows match on URL text, and internal rows match on their
                            ' ElementsID.
                            If Not currRowView.Item("Internal") Then
                                'Preserve tempURL
                                If currRowView.Item("IURL") <> "" Then
                                    ' When IURL is empty, tempTitle keeps the URL from the
                                    ' previous row.
                                    tempTitle = currRowView.Item("IURL")
                                End If
                                ' A row is selected if Selected is 1, or if the lower-cased
                                ' current link contains the URL and Selected is -1, 3 or 4. For
                                ' example, the link "/shop/cart.aspx" contains "/shop", so a row
                                ' with that IURL and Selected 3 matches.
                                If (currentLink.ToLower.IndexOf(tempTitle.ToLower) > -1 And (currRowView.Item("Selected") = -1 Or currRowView.Item("Selected") = 3 Or currRowView.Item("Selected") = 4)) Or currRowView.Item("Selected") = 1 Then
                                    If IsTop Then
                                        'Check whether we want full section to be selected
                                        If currRowView.Item("Selected") = 4 Then
                                            'Check whether a top button in our cat can be selected as well
                                            If _topHash.ContainsValue(CStr(currRowView.Item("Title")).ToLower) Then
                                                ' With Selected 4, a recorded top item with the same
                                                ' title takes the selection. Otherwise the row's own
                                                ' IDToolItem is used.
                                                SelectedToolID = returnID(_topHash, currRowView.Item("Title"))
                                            Else
                                                SelectedToolID = currRowView.Item("IDToolItem")
                                            End If
                                        Else
                                            SelectedToolID = currRowView.Item("IDToolItem")
                                        End If
                                    Else
                                        If currRowView.Item("Selected") = 4 Then
                                            ' At sub level, Selected 4 picks the recorded sub-item
                                            ' with the same title. The parent is then looked up in
                                            ' _linkHash instead of being read from this row.
                                            SelectedSubToolID = returnID(_bottomHash, currRowView.Item("Title"))
                                            SelectedToolID = _linkHash.Item(SelectedSubToolID)
                                        Else
                                            SelectedToolID = currRowView.Item("ToolItemID")
                                            SelectedSubToolID = currRowView.Item("IDToolSubItem")
                                        End If
                                    End If
                                End If
                            Else
                                ' An internal row matches when its ElementsID equals the request's
                                ' "System.elID" context item, under the same Selected rules as
                                ' external rows.
                                If (currRowView.Item("ElementsID") = objPageUtils.Context.Items("System.elID") And (currRowView.Item("Selected") = -1 Or currRowView.Item("Selected") = 3 Or currRowView.Item("Selected") = 4)) Or currRowView.Item("Selected") = 1 Then
                                    If IsTop Then
                                        'Check whether we want full section to be selected
                                        If currRowView.Item("Selected") = 4 Then
                                            'Check whether a top button in our cat can be selected as well
                                            If _topHash.ContainsValue(CStr(currRowView.Item("Title")).ToLower) Then
                                                SelectedToolID = returnID(_topHash, currRowView.Item("Title"))
                                            Else
                                                SelectedToolID = currRowView.Item("IDToolItem")
                                            End If
                                        Else
                                            SelectedToolID = currRowView.Item("IDToolItem")
                                        End If
                                    Else
                                        If currRowView.Item("Selected") = 4 Then
                                            SelectedSubToolID = returnID(_bottomHash, currRowView.Item("Title"))
                                            SelectedToolID = _linkHash.Item(SelectedSubToolID)
                                        Else
                                            SelectedToolID = currRowView.Item("ToolItemID")
                                            SelectedSubToolID = currRowView.Item("IDToolSubItem")
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
ReturnSection:
                Return True
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns the key of the first entry found whose value equals the lower-cased title, or -1
        ''' if none does. Hashtable enumeration order is unspecified, so when titles repeat, which
        ''' key is returned is not fixed.
        ''' </summary>
        Private Function returnID(ByRef aHash As Hashtable, ByVal title As String) As Integer
            title = title.ToLower
            Dim aDict As DictionaryEntry
            Dim eH As IDictionaryEnumerator = aHash.GetEnumerator()
            While eH.MoveNext
                aDict = eH.Current
                If CStr(aDict.Value) = title Then
                    Return aDict.Key
                End If
            End While
            Return -1
        End Function

    End Class

    ''' <summary>
    ''' A lightweight item with an ID, title, order and release value. It sorts by Order alone.
    ''' </summary>
    Public Class ToolItem
        Implements IComparable

        Private _order As Integer
        Private _title As String
        Private _id As Integer
        Private _release As Integer

        ''' <summary>
        ''' Returns one ToolItem per sub-item row of the given top item, in reader order. Release is
        ''' not filled in.
        ''' </summary>
        Public Function GetToolSubItems(ByVal mConnection As String, ByVal ToolItemID As Integer) As ArrayList
            Dim ord As Integer = 0
            Dim list As New ArrayList
            Dim itemReader As SqlDataReader
            Dim co As New ToolBarDB(mConnection)
            itemReader = co.GetToolSubItemSR(ToolItemID)
            ' A reader that is Nothing or has no rows gives an empty list.
            If Not itemReader Is Nothing AndAlso itemReader.HasRows Then
                While itemReader.Read
                    Dim c As New ToolItem
                    c.Id = itemReader("IDToolSubItem")
                    c.Title = itemReader("Title")
                    c.Order = ord

                    list.Add(c)
                    ' Orders are numbered 0, 2, 4 and so on. An item given an odd Order, such as
                    ' 3, sorts between the items at 2 and 4.
                    ord += 2
                End While
            End If
            ' The reader is closed whenever one was returned, even when it had no rows.
            If Not itemReader Is Nothing Then
                itemReader.Close()
            End If

            Return list
        End Function

        ''' <summary>
        ''' Same as GetToolSubItems, but it reads the top items of a toolbar, keyed by IDToolItem.
        ''' </summary>
        Public Function GetToolItems(ByVal mConnection As String, ByVal ToolBarID As Integer) As ArrayList
            Dim ord As Integer = 0
            Dim list As New ArrayList
            Dim itemReader As SqlDataReader
            Dim co As New ToolBarDB(mConnection)
            itemReader = co.GetToolItemSR(ToolBarID)
            If Not itemReader Is Nothing AndAlso itemReader.HasRows Then
                While itemReader.Read
                    Dim c As New ToolItem
                    c.Id = itemReader("IDToolItem")
                    c.Title = itemReader("Title")
                    c.Order = ord

                    list.Add(c)
                    ord += 2
                End While
            End If
            If Not itemReader Is Nothing Then
                itemReader.Close()
            End If

            Return list
        End Function

        ''' <summary>
        ''' Sorts the list in place by Order, then renumbers it 1, 3, 5 and so on. For example,
        ''' Orders 0, 3, 2 sort to 0, 2, 3 and become 1, 3, 5. Every element must be a ToolItem, or
        ''' the loop's cast fails.
        ''' </summary>
        Public Sub OrderItems(ByVal list As ArrayList)
            Dim ord As Integer = 1
            list.Sort()
            For Each item As ToolItem In list
                item.Order = ord
                ord += 2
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
        ''' Nothing sorts before any item. Comparing with a non-ToolItem throws an invalid-cast
        ''' exception.
        ''' </summary>
        Protected Overridable Function CompareTo(ByVal value As Object) As Integer
            If (value Is Nothing) Then
                Return 1
            End If

            Dim compareOrder As Integer = CType(value, ToolItem).Order
            If Me.Order = compareOrder Then
                Return 0
            ElseIf Me.Order < compareOrder Then
                Return -1
            ElseIf Me.Order > compareOrder Then
                Return 1
            End If
        End Function

        ''' <summary>
        ''' The interface call forwards to the overridable CompareTo, so a subclass that overrides
        ''' it changes how lists are sorted.
        ''' </summary>
        Private Function System_IComparable_CompareTo(ByVal value As Object) As Integer Implements System.IComparable.CompareTo
            Return Me.CompareTo(value)
        End Function
    End Class

End Namespace
