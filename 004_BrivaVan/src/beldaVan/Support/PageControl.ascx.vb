' Lets an editor pick a link target for an item: either an internal page and optional tab within a
' chosen portal, or a free external URL. It can also create a new page on the spot. The hidden
' labels aElID, aTabID and aPortalID hold the values the host sets through the properties, and
' setPageBind uses them to fill the portal, tab and page lists from one dataset and reselect the
' matching entries. The radio buttons, SetState and the list handlers switch between the two modes
' and rebind. The host reads the result back through URL, Internal, ElementsID and TabID.
Imports System.Web
Imports BrivaVan
Imports BrivaVan.Data
Imports beldaVan.Settings
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports Microsoft.VisualBasic
Imports System.IO.Directory
Imports System.Web.HttpServerUtility
Imports PriteLix.Data.SqlClient


Namespace beldaVan.Support
    Public Class PageControl
        Inherits System.Web.UI.UserControl

        ''' <summary>
        ''' Raised by the radio handler, SetPortal and the portal/type list handler, and only while
        ''' the control is visible; the latter two raise it before the lists are rebound, the radio
        ''' handler after.
        ''' </summary>
        Public Event UpdateControl()

        Protected WithEvents aElID As System.Web.UI.WebControls.Label
        Protected WithEvents showAdd As System.Web.UI.WebControls.HyperLink
        Protected WithEvents showPage As System.Web.UI.WebControls.HyperLink
        Protected WithEvents pTypes As System.Web.UI.WebControls.DropDownList
        Protected WithEvents aTabID As System.Web.UI.WebControls.Label
        Protected WithEvents aPortalID As System.Web.UI.WebControls.Label
        Protected WithEvents lstPages As System.Web.UI.WebControls.ListBox
        Protected WithEvents lstTabs As System.Web.UI.WebControls.ListBox


        Protected WithEvents pAdd As System.Web.UI.WebControls.Button
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents tblAdd As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents rdInternal As System.Web.UI.WebControls.RadioButton
        Protected WithEvents rdExternal As System.Web.UI.WebControls.RadioButton
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents pTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents ItemURL As System.Web.UI.WebControls.TextBox
        Protected WithEvents theMessage As Control.MessageControl
        Protected WithEvents rowAdd As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents SetPortal As System.Web.UI.WebControls.ImageButton
        Protected WithEvents PageTypes As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pageTitle As System.Web.UI.WebControls.Label

        Private objControlUtils As DropDowns
        Private objHub As Hub
        ''' <summary>
        ''' Read from the request's Items when the control is constructed, so the portal settings
        ''' must already be in HttpContext at that point.
        ''' </summary>
        Dim _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)
        Dim tTabID As Integer

        ''' <summary>
        ''' The setter shows or hides both the add-page row and the link that expands it; the getter
        ''' reports only the row's visibility.
        ''' </summary>
        Property AllowAdd() As Boolean
            Get
                Return rowAdd.Visible
            End Get
            Set(ByVal Value As Boolean)
                rowAdd.Visible = Value
                showAdd.Visible = Value
            End Set
        End Property

        Property ControlTitle() As String
            Get
                Return pageTitle.Text
            End Get
            Set(ByVal Value As String)
                pageTitle.Text = Value
            End Set
        End Property

        ''' <summary>
        ''' Reports 1 only when the internal option is checked and ElementsID resolves above zero,
        ''' so an internal choice with the page at Not Specified and aElID at 0 reads back as 0.
        ''' Setting any nonzero value checks the internal radio and clears the external one, and
        ''' zero does the reverse. The setter changes only the radios; call SetState afterwards to
        ''' update the lists and URL box.
        ''' </summary>
        Property Internal() As Integer
            Get
                If Not IsNothing(rdInternal) Then
                    If rdInternal.Checked = True And Me.ElementsID > 0 Then
                        Return 1
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                rdInternal.Checked = CBool(Value)

                If rdInternal.Checked = True Then
                    rdExternal.Checked = False
                Else
                    rdExternal.Checked = True
                End If

            End Set
        End Property
        Property URL() As String
            Get
                ' Builds a query-string fragment from the selected tab and page, skipping any
                ' whose value is 0 (the Not Specified entry). For example, tab 5 and page 12 give
                ' "tabid=5&elid=12", no tab and page 12 give "elid=12", and neither gives an empty
                ' string.
                If rdInternal.Checked = True Then
                    Dim myRetVal As String = ""
                    If Not IsNothing(lstTabs.SelectedItem) Then
                        If CInt(lstTabs.SelectedValue) > 0 Then
                            myRetVal = "tabid=" & lstTabs.SelectedValue
                        End If
                    End If
                    If Not IsNothing(lstPages.SelectedItem) Then
                        If CInt(lstPages.SelectedValue) > 0 Then
                            If Not myRetVal = "" Then
                                myRetVal &= "&"
                            End If
                            myRetVal &= "elid=" & lstPages.SelectedValue
                        End If
                    End If
                    Return myRetVal
                Else
                    ' In external mode the placeholder text that internal mode writes into the box
                    ' counts as no URL.
                    If Not IsNothing(ItemURL) Then
                        If ItemURL.Text = "<not applicable>" Then
                            Return ""
                        Else
                            Return ItemURL.Text
                        End If
                    Else
                        Return ""
                    End If
                End If
            End Get
            Set(ByVal Value As String)
                ' Writes the box regardless of mode; SetState later replaces the text with the
                ' placeholder if the internal option is checked.
                ItemURL.Text = Value

            End Set
        End Property
        ''' <summary>
        ''' In internal mode it prefers a numeric selection in the pages list, then the value stored
        ''' in aElID, then 0; external mode gives 0. The setter only stores into aElID, which
        ''' setPageBind later uses to reselect the page.
        ''' </summary>
        Property ElementsID() As Integer
            Get
                If rdInternal.Checked = True Then
                    If Not IsNothing(lstPages.SelectedItem) AndAlso IsNumeric(lstPages.SelectedValue) Then
                        Return CInt(lstPages.SelectedValue)
                    Else
                        If IsNumeric(aElID.Text) Then
                            Return CInt(aElID.Text)
                        Else
                            Return 0
                        End If
                    End If
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                aElID.Text = Value

            End Set
        End Property

        ''' <summary>
        ''' Same fallback order as ElementsID, using lstTabs and aTabID instead.
        ''' </summary>
        Property TabID() As Integer
            Get
                If rdInternal.Checked = True Then
                    If Not IsNothing(lstTabs.SelectedItem) AndAlso IsNumeric(lstTabs.SelectedValue) Then
                        Return CInt(lstTabs.SelectedValue)
                    Else
                        If IsNumeric(aTabID.Text) Then
                            Return CInt(aTabID.Text)
                        Else
                            Return 0
                        End If
                    End If
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                aTabID.Text = Value

            End Set
        End Property
        ''' <summary>
        ''' Returns -1 when the hidden label is blank or not numeric, which setPageBind treats as
        ''' the current portal from the settings.
        ''' </summary>
        Property PortalID() As Integer
            Get
                If IsNumeric(aPortalID.Text) Then
                    Return CInt(aPortalID.Text)
                Else
                    Return -1
                End If
            End Get
            Set(ByVal Value As Integer)
                aPortalID.Text = Value
                Try

                Catch ex As Exception
                    Err.Clear()
                End Try

            End Set
        End Property

        ''' <summary>
        ''' Guards SetObjects so the shared helpers are looked up only once per control instance.
        ''' </summary>
        Private IsLoaded As Boolean = False
#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            ' Helpers are resolved during Init so Page_Load and the event handlers can rely on
            ' objControlUtils and objHub.
            SetObjects()

        End Sub
#End Region

        ''' <summary>
        ''' Reuses the DropDowns and Hub objects stored in the portal settings under the
        ''' System.Dropdowns and System.Hub keys. When ReadObject reports one is absent, it creates
        ''' it with the request's connection string and keeps what SetObject returns.
        ''' </summary>
        Private Sub SetObjects()
            If IsLoaded = False Then
                IsLoaded = True
                If _portalSettings.ReadObject("System.Dropdowns", GetType(DropDowns), objControlUtils, 0) = False Then
                    objControlUtils = _portalSettings.SetObject("System.Dropdowns", New DropDowns(Me.Context.Items("connectionString"), Me.Context, Me.Context.Request), 0)
                End If
                If _portalSettings.ReadObject("System.Hub", GetType(Hub), objHub, 0) = False Then
                    objHub = _portalSettings.SetObject("System.Hub", New Hub(Me.Context.Items("connectionString")), 0)
                End If
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            'Put user code to initialize the page here

            If Not Page.IsStartupScriptRegistered("flipDisplayScript") Then
                Page.RegisterStartupScript("flipDisplayScript", _portalSettings.Utilities.Scripts.flipDisplay())
            End If
            If Not Page.IsStartupScriptRegistered("launchScriptPREVIEW") Then
                Page.RegisterStartupScript("launchScriptPREVIEW", _portalSettings.Utilities.Scripts.launchWindow("PREVIEW", True, 500, 350))
            End If
            SystemMSG1.Visible = True

            ' The add table starts collapsed on every request; showAdd expands it in the browser
            ' through the flipDisplay script.
            tblAdd.Attributes.Add("style", "display:none;")
            showAdd.NavigateUrl = "javascript:flipDisplay(document.getElementById('" & tblAdd.ClientID & "'));"
            ' The preview address is completed in the browser from the currently selected page and
            ' tab options, so it reflects selections made since the last postback.
            showPage.NavigateUrl = "javascript:launchWindowPREVIEW('" & _portalSettings.Utilities.BuildLink("", "", False, False, False, True) & _portalSettings.SectionTypes.Section("Element").Code & "=' + document.getElementById('" & lstPages.ClientID & "').options[document.getElementById('" & lstPages.ClientID & "').selectedIndex].value + '&tabid=' + document.getElementById('" & lstTabs.ClientID & "').options[document.getElementById('" & lstTabs.ClientID & "').selectedIndex].value,'Preview');"

            ' On first load the hidden labels get defaults unless the host already set them: the
            ' request's portal, and 0 for page and tab.
            If Not Page.IsPostBack Then
                If Not IsNumeric(aPortalID.Text) Then
                    aPortalID.Text = Me.Context.Items("System.PortalID")
                End If
                If Not IsNumeric(aElID.Text) Then
                    aElID.Text = "0"
                End If
                If Not IsNumeric(aTabID.Text) Then
                    aTabID.Text = "0"
                End If

                ' Fills the new-page type list, passing its current selection if there is one,
                ' otherwise -1.
                If IsNothing(pTypes.SelectedItem) Then
                    objControlUtils.GlobalTypeDropdown(_portalSettings.SectionTypes.Section("Element").GlobalType, -1, pTypes, CInt(aPortalID.Text), "All Types", False, False)
                Else
                    objControlUtils.GlobalTypeDropdown(_portalSettings.SectionTypes.Section("Element").GlobalType, pTypes.SelectedValue, pTypes, CInt(aPortalID.Text), "All Types", False, False)

                End If
            End If
        End Sub

        ''' <summary>
        ''' Handles both radio buttons. Switching to external clears the tab and page lists and
        ''' unlocks the URL box. Switching to internal locks the box with the placeholder and
        ''' rebinds from the hidden labels, so the last stored portal, tab and page are reselected.
        ''' </summary>
        Private Sub rdInternal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdInternal.CheckedChanged, rdExternal.CheckedChanged

            theMessage.MessageType = TypMessages.Confirmation
            If rdExternal.Checked = True Then
                theMessage.TextMessage = "Enter a URL to link the item to"
                ItemURL.ReadOnly = False
                ItemURL.Text = ""
                lstTabs.Items.Clear()
                lstPages.Items.Clear()
                PortalList.Enabled = False

            Else
                theMessage.TextMessage = "Select a page and optional tab to represent the link for the item"
                PortalList.Enabled = True
                ItemURL.ReadOnly = True
                ItemURL.Text = "<not applicable>"
                setPageBind(CInt(aPortalID.Text), CInt(aTabID.Text), CInt(aElID.Text))
            End If
            If Me.Visible = True Then
                RaiseEvent UpdateControl()
            End If
        End Sub

        ''' <summary>
        ''' Public counterpart of the radio handler, meant for use after the host sets Internal, URL
        ''' and the IDs. It also toggles PageTypes. In external mode it keeps a URL the host set and
        ''' clears only the placeholder. It raises no event.
        ''' </summary>
        Sub SetState()
            If rdInternal.Checked = True Then
                PortalList.Enabled = True
                PageTypes.Enabled = True
                ItemURL.ReadOnly = True
                ItemURL.Text = "<not applicable>"
                setPageBind(CInt(aPortalID.Text), CInt(aTabID.Text), CInt(aElID.Text))
            Else
                PortalList.Enabled = False
                PageTypes.Enabled = False
                rdExternal.Checked = True
                ItemURL.ReadOnly = False
                If ItemURL.Text = "<not applicable>" Then ItemURL.Text = ""
                lstTabs.Items.Clear()
                lstPages.Items.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Rebinds for the portal picked in PortalList, with tab and page reset to Not Specified.
        ''' </summary>
        Private Sub SetPortal_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SetPortal.Click
            If Me.Visible = True Then
                RaiseEvent UpdateControl()
            End If
            setPageBind(CInt(PortalList.SelectedValue), 0, 0)
        End Sub

        ''' <summary>
        ''' Refills the portal, type, tab and page lists from GetCompletePortals, whose first three
        ''' tables hold portals, tabs and pages, and preselects PortalID, theTab and thePage. Any
        ''' exception is published with the request context and leaves the lists only as far as they
        ''' got.
        ''' </summary>
        Sub setPageBind(ByVal PortalID As Integer, Optional ByVal theTab As Integer = 0, Optional ByVal thePage As Integer = 0)
            Try
                ' Ensures the helpers exist, since the host may call this method directly.
                SetObjects()
                Dim ds As DataSet = objHub.Portal.GetCompletePortals()
                Dim selTabItem, selectedPageItem As ListItem
                Dim listItem As ListItem

                PortalList.Items.Clear()

                For Each dr As DataRow In ds.Tables(0).Rows
                    ' Rows whose IDPortal is -1 are never listed.
                    If dr("IDPortal") <> -1 Then
                        listItem = New ListItem(dr("PortalName"), dr("IDPortal"))
                        PortalList.Items.Add(listItem)
                        ' An explicit PortalID selects its row, while -1 selects the settings'
                        ' current portal, taking only the first such row. The chosen ID is written
                        ' to aPortalID; when nothing matches, the label keeps its earlier value.
                        If (PortalID = dr("IDPortal")) Or (PortalID = -1 And _portalSettings.IDPortal = dr("IDPortal") And selectedPageItem Is Nothing) Then
                            selectedPageItem = listItem
                            aPortalID.Text = dr("IDPortal")
                        End If

                    End If
                Next

                ' PortalID is reloaded from the label so a -1 argument becomes the resolved
                ' portal. For example, -1 with current portal 3 gives 3 for the tab and page
                ' filters below.
                PortalID = PortalModuleControl.ReturnInt(aPortalID.Text, -1)

                If IsNothing(selectedPageItem) = False Then selectedPageItem.Selected = True

                ' Both type lists are rebuilt for the portal selected in PortalList, keeping their
                ' current selections.
                If IsNothing(PageTypes.SelectedItem) Then
                    objControlUtils.GlobalTypeDropdown(_portalSettings.SectionTypes.Section("Element").GlobalType, -1, PageTypes, CInt(PortalList.SelectedValue), "All Types", False, False)
                Else
                    objControlUtils.GlobalTypeDropdown(_portalSettings.SectionTypes.Section("Element").GlobalType, PageTypes.SelectedValue, PageTypes, CInt(PortalList.SelectedValue), "All Types", False, False)
                End If
                If IsNothing(pTypes.SelectedItem) Then
                    objControlUtils.GlobalTypeDropdown(_portalSettings.SectionTypes.Section("Element").GlobalType, -1, pTypes, CInt(PortalList.SelectedValue), "All Types", False, False)
                Else
                    objControlUtils.GlobalTypeDropdown(_portalSettings.SectionTypes.Section("Element").GlobalType, pTypes.SelectedValue, pTypes, CInt(PortalList.SelectedValue), "All Types", False, False)
                End If

                selectedPageItem = Nothing
                lstTabs.Items.Clear()
                ' Not Specified (value 0) stays selected unless a tab of this portal matches
                ' theTab; 0 is the value that URL and TabID treat as no tab.
                listItem = New ListItem("Not Specified", 0)
                lstTabs.Items.Add(listItem)
                selTabItem = listItem

                For Each dr As DataRow In ds.Tables(1).Rows
                    If PortalID = dr("PortalID") Then
                        listItem = New ListItem(dr("TabName"), dr("IDTab"))
                        lstTabs.Items.Add(listItem)

                        If theTab = dr("IDTab") = True Then
                            selTabItem = listItem
                        End If

                    End If
                Next

                If IsNothing(selTabItem) = False Then selTabItem.Selected = True

                selectedPageItem = Nothing
                lstPages.Items.Clear()
                ' As with tabs, Not Specified stays selected unless a listed page matches thePage,
                ' so a page excluded by the type filter below is never selected.
                listItem = New ListItem("Not Specified", "0")
                lstPages.Items.Add(listItem)
                selectedPageItem = listItem
                Dim cView As DataView = New DataView(ds.Tables(2))
                ' Page type -1 means all types, so pages are filtered by portal only; otherwise
                ' they are also filtered by type. For example, type 4 in portal 3 gives
                ' "PageTypeID=4 AND PortalID=3".
                If CInt(PageTypes.SelectedValue) = -1 Then
                    cView.RowFilter = "PortalID=" & PortalID
                Else
                    cView.RowFilter = "PageTypeID=" & PageTypes.SelectedValue & " AND PortalID=" & PortalID
                End If


                For Each drv As DataRowView In cView
                    listItem = New ListItem(drv("ElName"), drv("IDElements"))
                    lstPages.Items.Add(listItem)

                    If thePage = drv("IDElements") = True Then
                        selectedPageItem = listItem
                    End If
                Next
                If Not selectedPageItem Is Nothing Then selectedPageItem.Selected = True

            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub

        ''' <summary>
        ''' Handles both the type list and the portal list; either change rebinds the selected
        ''' portal with tab and page reset to 0.
        ''' </summary>
        Private Sub PageTypes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageTypes.SelectedIndexChanged, PortalList.SelectedIndexChanged
            If Me.Visible = True Then
                RaiseEvent UpdateControl()
            End If
            setPageBind(CInt(PortalList.SelectedValue), 0, 0)

        End Sub

        ''' <summary>
        ''' Creates a page titled from pTitle under the current TabID, with the type from pTypes, in
        ''' the portal taken from the request context.
        ''' </summary>
        Private Sub pAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pAdd.Click
            If pTitle.Text.Length > 0 Then  'Add page
                Dim i As Integer = objHub.Element.AddElements(0, Me.TabID, pTitle.Text, pTitle.Text, "ALL;", True, Me.Context.Items("System.PortalID"), 2, 0, CInt(pTypes.SelectedValue), False)
                ' The elements cache is cleared whether or not creation succeeded.
                _portalSettings.Utilities.ClearCache("Elements", True)
                ' A positive return is used as the new page's ID, so the rebind selects it among
                ' the pages of the portal chosen in PortalList.
                If i > 0 Then
                    theMessage.TextMessage = "Page successfully created"
                    theMessage.MessageType = TypMessages.Success
                    'set the control
                    setPageBind(CInt(PortalList.SelectedItem.Value), Me.TabID, i)
                Else
                    theMessage.TextMessage = "Unable to create page"
                    theMessage.MessageType = TypMessages.Critical
                End If

            Else
                theMessage.TextMessage = "You must enter a title for the page"
                theMessage.MessageType = TypMessages.Warning
            End If

        End Sub

    End Class


End Namespace
