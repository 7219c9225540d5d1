' Shows a dialog where the user picks a tab and a page (element) for one portal. LoadPage must run
' before the form is shown: it reads the tabs, the elements and the element types from the
' database. It fills a tab button bar, a tab filter combo and a page button bar grouped by type,
' and preselects the requested ids. The OK and Default buttons write the chosen ids into
' IDElements and IDTab and close with OK. The combo hides pages of other tabs, and Preview opens a
' template page for the current selection under the web address kept in cmdPreview.Tag.
Imports Infragistics.Win
Imports System.Windows.Forms
Imports Microsoft.ApplicationBlocks

Public Class PageSelect

    Dim aDS As DataSet

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private theList As beldaVan.Factory.Configuration.SiteList
    ''' <summary>
    ''' Set only by the OK and Default buttons: the Tag of the selected page item, or 0 when nothing
    ''' is selected. Callers read it after the dialog closes with OK.
    ''' </summary>
    Public IDElements As Integer
    Public IDTab As Integer

    ''' <summary>
    ''' Returns False when any step throws, after publishing the exception, so a non-numeric
    ''' PortalID makes CInt fail and yields False. With the default ids of -1, an item is
    ''' preselected only if some row carries the id -1.
    ''' </summary>
    Public Function LoadPage(ByVal ConnectionString As String, ByVal PortalID As String, Optional ByVal ElementsID As Integer = -1, Optional ByVal TabID As Integer = -1, Optional ByVal WebAddress As String = "") As Boolean
        Dim retunvalue As Boolean = True

        Try
            Dim pagesDB As New beldaVan.Data.ConfigDB(ConnectionString)
            Dim typesDB As New beldaVan.Data.GlobalTypesDB(ConnectionString)

            ' Tabs with PortalID -1 are included alongside the portal's own tabs. PortalID passes
            ' through CInt before concatenation, so only a number reaches the SQL text.
            Dim aDS As DataSet = pagesDB.GetSQLPassThroughDS("SELECT * FROM Tab WHERE PortalID = -1 OR PortalID = " & CInt(PortalID) & " ORDER BY TabName")
            Dim bDS As DataSet = pagesDB.GetSQLPassThroughDS("SELECT * FROM Elements WHERE PortalID = " & CInt(PortalID) & " ORDER BY MobileElName")

            ' Each returned row supplies a Title and an aNumber. Together they name and key one
            ' page group further down.
            Dim typeDS As DataSet = typesDB.GetChildGlobalTypesDS("Element", CInt(PortalID), False, True)
            'Add the type subtypes
            Dim FoundUndefinedType As Boolean = False
            Dim typeDV As New DataView(typeDS.Tables(0))

            ' Turns Nothing into an empty string so the Length test below cannot fail on a null
            ' reference.
            If WebAddress Is Nothing Then
                WebAddress = ""
            End If

            If WebAddress.Length > 0 Then
                cmdPreview.Enabled = True

                ' Trailing slashes are trimmed because cmdPreview_Click appends "/template.aspx",
                ' so the joined address ends up with a single slash.
                If WebAddress.EndsWith("/") Then
                    cmdPreview.Tag = WebAddress.TrimEnd(CChar("/"))
                Else
                    cmdPreview.Tag = WebAddress
                End If
            Else
                cmdPreview.Enabled = False
            End If

            'Setting the combobox part
            cboTabs.Items.Clear()
            ' Both the combo and the groups are cleared first, so calling LoadPage again rebuilds
            ' the lists instead of appending duplicates.
            btnTabs.Groups.Clear()

            btnTabs.Groups.Add("Panels")
            btnTabs.Groups(0).View = Janus.Windows.ButtonBar.ButtonBarView.Details

            'Add elements to their matching tabs.
            Dim aDV As New DataView(aDS.Tables(0))
            Dim bDV As New DataView(bDS.Tables(0))

            Dim cBBI As Janus.Windows.ButtonBar.ButtonBarItem
            Dim cLI As ListItem
            ' With no tab rows, a placeholder button with Tag 0 and a combo entry with value -1
            ' are the only items.
            If aDV.Count = 0 Then
                cBBI = New Janus.Windows.ButtonBar.ButtonBarItem("no panels")
                cBBI.Tag = 0

                btnTabs.Groups(0).Items.Add(cBBI)

                cLI = New ListItem("no types")
                cLI.value = -1
                cboTabs.Items.Add(cLI)

            Else
                ' Tag 0 matches what cmdOk_Click stores when no tab is selected, so choosing "not
                ' specified" also gives IDTab 0.
                cBBI = New Janus.Windows.ButtonBar.ButtonBarItem("not specified")
                cBBI.Tag = 0
                btnTabs.Groups(0).Items.Add(cBBI)

                For Each TabData As DataRowView In aDV
                    cBBI = New Janus.Windows.ButtonBar.ButtonBarItem(CStr(TabData("tabname")))
                    ' Release 0 and 1 map to images 0 and 1. Every other value maps to image 2.
                    Select Case TabData("Release")
                        Case 0
                            cBBI.SmallImageIndex = 0
                        Case 1
                            cBBI.SmallImageIndex = 1
                        Case Else
                            cBBI.SmallImageIndex = 2
                    End Select
                    cBBI.Tag = TabData("idtab")
                    btnTabs.Groups(0).Items.Add(cBBI)

                    ' Preselects the tab whose idtab equals the requested TabID.
                    If TabData("idtab") = TabID Then
                        btnTabs.SelectedItem = cBBI
                    End If
                Next

                ' -2 is the value cboTabs_SelectedIndexChanged treats as "show every page".
                cLI = New ListItem("Not filtered")
                cLI.value = -2
                cboTabs.Items.Add(cLI)

                Dim TotalCount As Integer
                For Each TabData As DataRowView In aDV

                    TotalCount = 0
                    Try
                        ' Counts this tab's elements through a temporary filter, then clears the
                        ' filter so later code sees all elements. For example, three elements with
                        ' TabID 5 give "Name (Total Pages: 3)". Any failure leaves the count at 0.
                        bDV.RowFilter = "TabID=" & TabData("idtab")
                        TotalCount = bDV.Count
                        bDV.RowFilter = ""
                    Catch exp As Exception
                        TotalCount = 0
                        'Silently do nothing 
                    End Try

                    cLI = New ListItem(TabData("tabname") & " (Total Pages: " & TotalCount & ")")
                    cLI.value = TabData("idtab")
                    cboTabs.Items.Add(cLI)

                    ' A tab row with idtab -1 already represents the undefined tab. The extra "Not
                    ' defined" combo entry and page group are then skipped.
                    If TabData("idtab") = -1 Then
                        FoundUndefinedType = True
                    End If
                Next

                If Not FoundUndefinedType Then
                    Dim notSpecifiedCount As Integer = 0

                    Try
                        ' Counts the elements whose TabID is -1 for the extra "Not defined" combo
                        ' entry. That entry has value -1, so the combo filter shows those pages.
                        bDV.RowFilter = "TabID=-1"
                        notSpecifiedCount = bDV.Count
                        bDV.RowFilter = ""
                    Catch exp As Exception
                        notSpecifiedCount = 0
                        'Silently do nothing 
                    End Try

                    cLI = New ListItem("Not defined (Total Pages: " & notSpecifiedCount & ")")
                    cLI.value = -1
                    cboTabs.Items.Add(cLI)

                End If
            End If

            'Set the pages
            btnPages.Groups.Clear()

            Dim uBBG As Janus.Windows.ButtonBar.ButtonBarGroup
            Dim uBBI As Janus.Windows.ButtonBar.ButtonBarItem

            ' Every filter has been reset at this point, so this is the total element count.
            ' Without elements, only a "Miscellaneous" group with a Tag 0 placeholder is shown.
            If bDV.Count = 0 Then
                btnPages.Groups.Add("Miscellaneous")
                uBBI = New Janus.Windows.ButtonBar.ButtonBarItem("no pages")
                uBBI.Tag = 0
                btnPages.Groups(0).Items.Add(uBBI)
                btnPages.Groups(0).View = Janus.Windows.ButtonBar.ButtonBarView.Details
            Else
                'Check for undefined pages too
                If Not FoundUndefinedType Then
                    uBBG = New Janus.Windows.ButtonBar.ButtonBarGroup("Not defined")
                    uBBG.View = Janus.Windows.ButtonBar.ButtonBarView.Details
                    uBBG.TextAlignment = Janus.Windows.ButtonBar.Alignment.Near

                    bDV.RowFilter = "PageTypeID=-1"
                    For Each PageData As DataRowView In bDV
                        uBBI = New Janus.Windows.ButtonBar.ButtonBarItem(CStr(PageData("MobileElName")))
                        uBBI.Tag = PageData("idelements")
                        ' The TabID is kept as text so the combo filter can compare it with the
                        ' selected entry's value as a string.
                        uBBI.TagString = CStr(PageData("TabID"))
                        Select Case PageData("Release")
                            Case 0
                                uBBI.SmallImageIndex = 0
                            Case 1
                                uBBI.SmallImageIndex = 1
                            Case Else
                                uBBI.SmallImageIndex = 2
                        End Select
                        uBBG.Items.Add(uBBI)

                        ' Selecting a page also selects its group so the matching item is shown.
                        If PageData("idelements") = ElementsID Then
                            btnPages.SelectedItem = uBBI
                            btnPages.SelectedGroup = uBBG
                        End If
                    Next
                    bDV.RowFilter = ""
                    btnPages.Groups.Add(uBBG)
                End If

                For Each TypeDescription As DataRowView In typeDV
                    uBBG = New Janus.Windows.ButtonBar.ButtonBarGroup(CStr(TypeDescription("Title")))
                    uBBG.View = Janus.Windows.ButtonBar.ButtonBarView.Details
                    uBBG.TextAlignment = Janus.Windows.ButtonBar.Alignment.Near

                    ' Each type's aNumber selects its pages, and a group is added even when it has
                    ' no pages. Elements whose PageTypeID matches no type (and is not -1) appear
                    ' in no group.
                    bDV.RowFilter = "PageTypeID=" & TypeDescription("aNumber")

                    For Each PageData As DataRowView In bDV

                        uBBI = New Janus.Windows.ButtonBar.ButtonBarItem(CStr(PageData("MobileElName")))
                        uBBI.Tag = PageData("idelements")
                        uBBI.TagString = CStr(PageData("TabID"))
                        Select Case PageData("Release")
                            Case 0
                                uBBI.SmallImageIndex = 0
                            Case 1
                                uBBI.SmallImageIndex = 1
                            Case Else
                                uBBI.SmallImageIndex = 2
                        End Select
                        uBBG.Items.Add(uBBI)

                        If PageData("idelements") = ElementsID Then
                            btnPages.SelectedItem = uBBI
                            btnPages.SelectedGroup = uBBG
                        End If
                    Next

                    ' Clears the filter so the next type starts from the full element list.
                    bDV.RowFilter = ""
                    btnPages.Groups.Add(uBBG)
                Next

            End If

        Catch exp As Exception
            ExceptionManagement.ExceptionManager.Publish(exp)
            retunvalue = False
        End Try

        Return retunvalue
    End Function

    ''' <summary>
    ''' A missing selection becomes 0 for both ids. Any exception is published and the dialog stays
    ''' open.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            If btnPages.SelectedItem Is Nothing Then
                IDElements = 0
            Else
                IDElements = btnPages.SelectedItem.Tag
            End If

            If btnTabs.SelectedItem Is Nothing Then
                IDTab = 0
            Else
                IDTab = btnTabs.SelectedItem.Tag
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch exp As Exception
            ExceptionManagement.ExceptionManager.Publish(exp)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch exp As Exception
            ExceptionManagement.ExceptionManager.Publish(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Closes with OK and both ids set to 0, whatever is selected.
    ''' </summary>
    Private Sub cmdDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefault.Click
        Try
            IDElements = 0
            IDTab = 0
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch exp As Exception
            ExceptionManagement.ExceptionManager.Publish(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a page item only when the filter value is -2 or the value as text equals the item's
    ''' TagString. For example, value 5 shows the items tagged "5" and hides the rest. Group headers
    ''' stay visible.
    ''' </summary>
    Private Sub cboTabs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTabs.SelectedIndexChanged
        Try

            Dim aBBG As Janus.Windows.ButtonBar.ButtonBarGroup
            Dim aBBI As Janus.Windows.ButtonBar.ButtonBarItem

            For Each aBBG In btnPages.Groups
                For Each aBBI In aBBG.Items
                    If (CType(cboTabs.SelectedItem, ListItem).value = -2) OrElse (CStr(CType(cboTabs.SelectedItem, ListItem).value) = aBBI.TagString) Then
                        aBBI.Visible = True
                    Else
                        aBBI.Visible = False
                    End If
                Next
            Next

        Catch exp As Exception
            ExceptionManagement.ExceptionManager.Publish(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query from the selections: both give "?elid=12&amp;tabid=3", only a tab gives
    ''' "?tabid=3", and neither gives no query. Process.Start then opens the address with the
    ''' system's default handler. Any error shows a message box instead of being published.
    ''' </summary>
    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        Try
            Dim tmpString As String = ""

            If Not btnPages.SelectedItem Is Nothing Then
                tmpString = "elid=" & btnPages.SelectedItem.Tag
            End If

            If Not btnTabs.SelectedItem Is Nothing Then
                If tmpString.Length > 0 Then
                    tmpString = tmpString & "&tabid=" & btnTabs.SelectedItem.Tag
                Else
                    tmpString = "tabid=" & btnTabs.SelectedItem.Tag
                End If

            End If

            If tmpString.Length > 0 Then tmpString = "?" & tmpString

            Process.Start(cmdPreview.Tag & "/template.aspx" & tmpString)

        Catch
            MessageBox.Show("Error trying to launch browser to website to preview selected page", "Browser Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
