' A user control that shows a dropdown of global types for one group type. Beside it is an admin
' panel: a paged, sortable grid of that group's types for a chosen portal, with add, edit and
' delete. Settings passed to a SetType overload are stored in hidden text boxes, so the
' parameterless SetType can replay them on postbacks. The string overloads turn a section name or
' a Context.Items key into an integer and hand it to the integer overload, which fills gTypes and
' portalList and then calls RefreshData. Editing runs Edit_Click or eAddElement_Click, then
' EditTypeItem to fill the form, then GroupUpdateBtn_Click to check the number, save, and reload
' through SetType.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Security.Principal

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Data
Imports PriteLix
Imports PriteLix.cssBELDANIA
Imports beldaVan
Imports beldaVan.Settings
Imports beldaVan.Security
Imports beldaVan.usercontrols
Imports beldaVan.Controls
Imports beldaVan.Controls.Profile
Imports beldaVan.Control

Namespace beldaVan.Support
Partial Public Class GlobalControl
Inherits System.Web.UI.UserControl

#Region "Events"

    ''' <summary>
    ''' Raised only from the gTypes handler, passing its sender and arguments through unchanged so a
    ''' host can react to a new type choice.
    ''' </summary>
    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Raised after paging, delete, edit, add, save, cancel and selection changes, but only while
    ''' the control is visible, so a host can redraw around it.
    ''' </summary>
    Public Event UpdateControl()

#End Region

#Region "Properties"

    ''' <summary>
    ''' The getter reports only gTypes, while the setter also switches the gDefine link so both stay
    ''' in step.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return gTypes.Enabled
        End Get
        Set(ByVal Value As Boolean)
            gTypes.Enabled = Value
            gDefine.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the type dropdown is affected, and the portal list and grid are left alone.
    ''' </summary>
    Public Property AUTOPOSTBACK() As Boolean
        Get
            Return gTypes.AutoPostBack
        End Get
        Set(ByVal Value As Boolean)
            gTypes.AutoPostBack = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the hidden GroupTypeID box written by SetType and returns -1 when the text is not
    ''' numeric, such as empty. Failed string lookups in SetType also write "-1" here.
    ''' </summary>
    Public ReadOnly Property GroupType() As Integer
        Get
            If IsNumeric(GroupTypeID.Text) Then
                Return CInt(GroupTypeID.Text)
            End If
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Holds the aPortalID last passed to SetType, whose default is -1, and returns -1 when the box
    ''' is not numeric.
    ''' </summary>
    Public ReadOnly Property PortalID() As Integer
        Get
            If IsNumeric(IDPortal.Text) Then
                Return CInt(IDPortal.Text)
            End If
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Returns the value of the current gTypes item, or -1 when nothing numeric is selected.
    ''' </summary>
    Public ReadOnly Property IDGlobalType() As Integer
        Get
            If IsNumeric(gTypes.SelectedValue) Then
                Return CInt(gTypes.SelectedValue)
            End If
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Returns "Unknown" when gTypes has no selected item, for example after a failed lookup leaves
    ''' it empty.
    ''' </summary>
    Public ReadOnly Property Title() As String
        Get
            If Not gTypes.SelectedItem Is Nothing Then
                Return gTypes.SelectedItem.Text
            Else
                Return "Unknown"
            End If
        End Get
    End Property

#End Region

#Region " Web Form Designer Generated Code "

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region

#Region "Private Variables"

    ''' <summary>
    ''' Lets SetObjects run its body once per instance, although Page_Init and every SetType
    ''' overload call it.
    ''' </summary>
    Private _IsLoaded As Boolean = False
    ''' <summary>
    ''' Row count from the last RefreshData, used for the count label and to clamp the page index.
    ''' </summary>
    Private ResultCount As Integer
    Private objUtils As PriteLix.Support.DBConvertNulls
    Private objControlUtils As DropDowns
    Private objPageUtils As Utilities
    Private objHub As BrivaVan.Data.Hub
    ''' <summary>
    ''' Read from HttpContext when the control is constructed, so the request must already carry a
    ''' "PortalSettings" item. SetObjects and the string overloads rely on it.
    ''' </summary>
    Private _portalSettings As beldaVan.Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Runs SetObjects before Load, so objPageUtils exists when Page_Load asks it for the script.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        SetObjects()
    End Sub

    ''' <summary>
    ''' For each helper (dropdowns, utilities, hub), first tries ReadObject under a fixed key. If
    ''' that fails, it builds a new helper from the connection string in Context.Items and keeps the
    ''' object returned by SetObject. Helpers are therefore shared through portal settings by key.
    ''' </summary>
    Private Sub SetObjects()
        If Not _IsLoaded Then
            _IsLoaded = True

            If Not _portalSettings.ReadObject("System.Dropdowns", GetType(DropDowns), objControlUtils, 0) Then
                objControlUtils = CType(_portalSettings.SetObject("System.Dropdowns", New DropDowns(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Context.Request), 0), DropDowns)
            End If

            If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                objPageUtils = CType(_portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Context.Request, Me.Context.Application, Me.Context.Server), 0), beldaVan.Support.Utilities)
            End If

            If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                objHub = CType(_portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Me.Context.Items("connectionString"), String)), 0), BrivaVan.Data.Hub)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Hides the message row on every request. Event handlers, which run after Load, turn it back
    ''' on when they have something to report.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Not Page.IsStartupScriptRegistered("flipDisplayScript") Then Page.RegisterStartupScript("flipDisplayScript", objPageUtils.Scripts.flipDisplay)

        Me.rowMessage.Visible = False

        ' The link to the config editor works only for users in the SYS role, and it opens in a
        ' new window.
        Me.gSet.Enabled = beldaVan.Security.UserProfile.IsInRole("SYS")
        Me.gSet.Target = "_blank"

        ' The definition table starts hidden on every request. Edit, add and portal-change
        ' handlers run later and set display:block to reopen it.
        Me.tblDefine.Attributes.Add("style", "display:none;")

        ' Builds a javascript: link that passes the table's rendered ClientID to the flipDisplay
        ' script registered above, so the link does not post back.
        Me.gDefine.NavigateUrl = "javascript:flipDisplay(document.getElementById('" & Me.tblDefine.ClientID & "'));"
        ' On the first request the list row shows and the edit row is hidden. On postbacks, row
        ' visibility is left to the handlers.
        If Not Page.IsPostBack Then
            Me.tblDefine.Attributes.Add("style", "display:none;")
            Me.rowList.Visible = True
            Me.rowEdit.Visible = False
        End If
    End Sub

#End Region

#Region "Selection Elements"

    ''' <summary>
    ''' Replays the settings stored by the last SetType call. CBool needs UseValue and UseID to hold
    ''' "True" or "False", which the overloads write with CStr. Used after a portal change and after
    ''' a save.
    ''' </summary>
    Public Sub SetType()
        SetObjects()
        objControlUtils.GlobalTypeDropdown(GroupType, IDGlobalType, gTypes, PortalID, FirstElement.Text, CBool(UseValue.Text), CBool(UseID.Text))

        RefreshData()
    End Sub

    ''' <summary>
    ''' Core overload. It stores every argument in the hidden boxes, fills gTypes with aGlobalType
    ''' preselected, hides the definition table, fills portalList, then binds the grid. It returns
    ''' True whenever it finishes.
    ''' </summary>
    Public Function SetType(ByVal aGlobalType As Integer, ByVal aGroupType As Integer, Optional ByVal aPortalID As Integer = -1, Optional ByVal aFirstElement As String = "", Optional ByVal aUseValue As Boolean = False, Optional ByVal aUseID As Boolean = False) As Boolean
        SetObjects()

        GlobalTypeID.Text = CStr(aGlobalType)
        GroupTypeID.Text = CStr(aGroupType)
        IDPortal.Text = CStr(aPortalID)
        FirstElement.Text = aFirstElement
        UseValue.Text = CStr(aUseValue)
        UseID.Text = CStr(aUseID)

        ' Passes the PortalID property, just written from aPortalID, so a non-numeric value
        ' arrives as -1.
        objControlUtils.GlobalTypeDropdown(aGroupType, aGlobalType, gTypes, PortalID, aFirstElement, aUseValue, aUseID)

        Me.tblDefine.Attributes.Add("style", "display:none;")

        ' The first fill preselects PortalID, and later fills keep whatever portal is chosen. The
        ' last argument is the current portal taken from Context.Items.
        If Me.portalList.SelectedItem Is Nothing Then
            objControlUtils.PortalDropdown(portalList, PortalID, "No Portals", True, CInt(Me.Context.Items("Common.PortalID")))
        Else
            objControlUtils.PortalDropdown(portalList, CInt(portalList.SelectedValue), "No Portals", True, CInt(Me.Context.Items("Common.PortalID")))
        End If


        RefreshData()

        Return True
    End Function

    ''' <summary>
    ''' Resolves the group type from a string, with -2 meaning unresolved. With no dot, the string
    ''' is a config section name, and its GlobalType is used only if the section's Value is above 0.
    ''' With a dot, it is a Context.Items key. For example, an item "A.B" holding 7 gives lGroupType
    ''' 7.
    ''' </summary>
    Public Function SetType(ByVal aGlobalType As Integer, ByVal aGroupValue As String, Optional ByVal aPortalID As Integer = -1, Optional ByVal aFirstElement As String = "", Optional ByVal aUseValue As Boolean = False, Optional ByVal aUseID As Boolean = False) As Boolean
        Dim lGroupType As Integer = -2

        SetObjects()

        If aGroupValue.IndexOf(".") = -1 Then
            If _portalSettings.SectionTypes.Section(aGroupValue, True).Value > 0 Then lGroupType = _portalSettings.SectionTypes.Section(aGroupValue, True).GlobalType
        Else
            ' A missing key leaves lGroupType at -2, and so does a non-numeric item.
            If Me.Context.Items(aGroupValue) Is Nothing Then
            ElseIf IsNumeric(Me.Context.Items(aGroupValue)) Then
                lGroupType = CInt(Me.Context.Items(aGroupValue))
            End If
        End If

        ' Only -2 fails, so a resolved -1 or 0 still goes on. The gSet link points to the config
        ' editor for the name, and dotted keys also carry the current portal ID.
        If lGroupType > -2 Then
            If aGroupValue.IndexOf(".") = -1 Then
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "Value=" & aGroupValue, True, False, False, False)
            Else
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "PortalID=" & _portalSettings.IDPortal & "&Value=" & aGroupValue, True, False, False, False)
            End If

            Return SetType(aGlobalType, lGroupType, aPortalID, aFirstElement, aUseValue, aUseID)
        Else
            ' Failure path: GroupType becomes -1 and gTypes gets one message item. The grid is not
            ' refreshed, and the function reaches End Function without a Return, so it yields
            ' False.
            Me.GroupTypeID.Text = CStr(-1)

            If aGroupValue.Indexof(".") = -1 Then
                objControlUtils.NoAccessDropdown(gTypes, "Config Section " & aGroupValue & " does not exist", -1)
            Else
                objControlUtils.NoAccessDropdown(gTypes, "You must first set " & aGroupValue, -1)
            End If

            If aGroupValue.IndexOf(".") = -1 Then
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "Value=" & aGroupValue, True, False, False, False)
            Else
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "PortalID=" & _portalSettings.IDPortal & "&Value=" & aGroupValue, True, False, False, False)
            End If
        End If
    End Function

    ''' <summary>
    ''' The section name path and a dotted key both fill lGlobalType, which is passed with
    ''' aGroupType to the integer overload.
    ''' </summary>
    Public Function SetType(ByVal aGlobalValue As String, ByVal aGroupType As Integer, Optional ByVal aPortalID As Integer = -1, Optional ByVal aFirstElement As String = "", Optional ByVal aUseValue As Boolean = False, Optional ByVal aUseID As Boolean = False) As Boolean
        Dim lGlobalType As Integer = -2

        SetObjects()

        If aGlobalValue.IndexOf(".") = -1 Then
            If _portalSettings.SectionTypes.Section(aGlobalValue, True).Value > 0 Then lGlobalType = _portalSettings.SectionTypes.Section(aGlobalValue, True).GlobalType
        Else
            If Me.Context.Items(aGlobalValue) Is Nothing Then
            ElseIf IsNumeric(Me.Context.Items(aGlobalValue)) Then
                lGlobalType = CInt(Me.Context.Items(aGlobalValue))
            End If
        End If

        ' A resolved global type becomes the preselected gTypes value when the call reaches the
        ' integer overload.
        If lGlobalType > -2 Then
            If aGlobalValue.IndexOf(".") = -1 Then
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "Value=" & aGlobalValue, True, False, False, False)
            Else
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "PortalID=" & _portalSettings.IDPortal & "&Value=" & aGlobalValue, True, False, False, False)
            End If

            ' The result is that of the core overload, so True once the grid is bound.
            Return SetType(lGlobalType, aGroupType, aPortalID, aFirstElement, aUseValue, aUseID)
        Else
            ' Failure here also sets GroupTypeID to -1, although it was the global value that did
            ' not resolve.
            Me.GroupTypeID.Text = CStr(-1)
            If aGlobalValue.IndexOf(".") = -1 Then
                objControlUtils.NoAccessDropdown(gTypes, "Config Section " & aGlobalValue & " does not exist", -1)
            Else
                objControlUtils.NoAccessDropdown(gTypes, "You must first set " & aGlobalValue, -1)
            End If

            If aGlobalValue.IndexOf(".") = -1 Then
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "Value=" & aGlobalValue, True, False, False, False)
            Else
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "PortalID=" & _portalSettings.IDPortal & "&Value=" & aGlobalValue, True, False, False, False)
            End If
        End If
    End Function

    ''' <summary>
    ''' Resolves only the global type here, then passes the group value on as a string to the
    ''' (Integer, String) overload, which resolves it in turn. That overload sets gSet on both of
    ''' its paths, so the link built here is replaced by one for the group value.
    ''' </summary>
    Public Function SetType(ByVal aGlobalType As String, ByVal aGroupValue As String, Optional ByVal aPortalID As Integer = -1, Optional ByVal aFirstElement As String = "", Optional ByVal aUseValue As Boolean = False, Optional ByVal aUseID As Boolean = False) As Boolean
        Dim lGlobalType As Integer = -2

        SetObjects()

        If aGlobalType.IndexOf(".") = -1 Then
            If _portalSettings.SectionTypes.Section(aGlobalType, True).Value > 0 Then lGlobalType = _portalSettings.SectionTypes.Section(aGlobalType, True).GlobalType
        Else
            If Me.Context.Items(aGlobalType) Is Nothing Then
            ElseIf IsNumeric(Me.Context.Items(aGlobalType)) Then
                lGlobalType = CInt(Me.Context.Items(aGlobalType))
            End If
        End If

        If lGlobalType > -2 Then
            If aGlobalType.IndexOf(".") = -1 Then
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "Value=" & aGlobalType, True, False, False, False)
            Else
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "PortalID=" & _portalSettings.IDPortal & "&Value=" & aGlobalType, True, False, False, False)
            End If

            Return SetType(lGlobalType, aGroupValue, aPortalID, aFirstElement, aUseValue, aUseID)
        Else
            Me.GroupTypeID.Text = CStr(-1)
            If aGlobalType.Indexof(".") = -1 Then
                objControlUtils.NoAccessDropdown(gTypes, "Config Section " & aGlobalType & " does not exist", -1)
            Else
                objControlUtils.NoAccessDropdown(gTypes, "You must first set " & aGlobalType, -1)
            End If

            If aGlobalType.IndexOf(".") = -1 Then
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "Value=" & aGlobalType, True, False, False, False)
            Else
                Me.gSet.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx?EditOps=EditConfig", "PortalID=" & _portalSettings.IDPortal & "&Value=" & aGlobalType, True, False, False, False)
            End If
        End If
    End Function

#End Region

#Region "Display Options"

    ''' <summary>
    ''' Requires portalList to have been filled by SetType. It loads GroupType's types for the
    ''' chosen portal, sorts them by curSort, binds the paged grid, and sets the count label, the
    ''' no-record labels and the pager buttons. The add button shows only while portal -1 is chosen.
    ''' </summary>
    Public Sub RefreshData()
        Dim ds As DataSet
        Dim dv As DataView
        Dim i As Integer
        If CInt(Me.portalList.SelectedValue) = -1 Then
            Me.eAddElement.Visible = True
        Else
            Me.eAddElement.Visible = False
        End If
        ds = objHub.GlobalType.GetGlobalTypes(GroupType, CInt(Me.portalList.SelectedValue), True, False)

        dv = New DataView(ds.Tables(0))
        ' An empty curSort keeps the DataView's default order. Header clicks fill it through
        ' Sort_Grid.
        dv.Sort = curSort.Text
        Me.EnumGrid.DataSource = dv
        i = dv.Count

        lblPageCount.Visible = True
        RecordCount.Visible = True
        ResultCount = i
        If ResultCount > 0 Then
            If ResultCount = 1 Then
                RecordCount.Text = CStr(i) & " type found"
            Else
                RecordCount.Text = CStr(i) & " types found"
            End If
            lblNoRecords_1.Visible = False
            lblNoRecords_2.Visible = False
            EnumGrid.Visible = True
        Else
            lblPageCount.Visible = False
            RecordCount.Visible = False
            lblNoRecords_1.Visible = True
            lblNoRecords_2.Visible = True
            EnumGrid.Visible = False
        End If
        ' The first request starts at page 0 with 10 rows per page. Postbacks keep the page the
        ' pager or grid left.
        If Not (Page.IsPostBack) Then
            EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = 0
        End If
        ' Moves back to the last page when the current one starts past the data. For example, with
        ' PageSize 10, page index 3 and 25 rows, 30 >= 25 gives (24)\10 = 2. With 0 rows it gives
        ' 0.
        If EnumGrid.CurrentPageIndex * EnumGrid.PageSize >= ResultCount Then EnumGrid.CurrentPageIndex = Math.Max(0, (ResultCount - 1) \ EnumGrid.PageSize)
        EnumGrid.DataBind()

        If Not (EnumGrid.CurrentPageIndex = 0) Then
            Firstbutton.Visible = True
            Prevbutton.Visible = True
        Else
            Firstbutton.Visible = False
            Prevbutton.Visible = False
        End If
        ' With a single page, index 0 equals PageCount - 1, so all four pager buttons are hidden.
        If Not (EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)) Then
            Nextbutton.Visible = True
            Lastbutton.Visible = True
        Else
            Nextbutton.Visible = False
            Lastbutton.Visible = False
        End If

        ' Shown 1-based, for example "Page 2 of 3 - ".
        lblPageCount.Text = "Page " & CStr(EnumGrid.CurrentPageIndex + 1) & " of " & CStr(EnumGrid.PageCount) & " - "

        PageOptions.Visible = True

    End Sub

    ' This is the Click Event that Fires when a Template Pagination Button is Pressed

    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles  Lastbutton.Click, Nextbutton.Click, Prevbutton.Click, Firstbutton.Click


        ' CommandArgument is read late-bound from whichever button fired. "next", "prev" and
        ' "last" are handled, and any other value, such as the first button's, goes to page 0.
        Dim arg As String = sender.CommandArgument


        Select Case arg
            Case "next"

                If (EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1)) Then
                    EnumGrid.CurrentPageIndex += 1
                End If

            Case "prev"
                If (EnumGrid.CurrentPageIndex > 0) Then
                    EnumGrid.CurrentPageIndex -= 1
                End If

            Case "last"
                EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)

            Case Else
                EnumGrid.CurrentPageIndex = 0
        End Select

        ' The event is raised before the rebind, so a host sees the new page index but not the new
        ' rows.
        If Me.Visible Then RaiseEvent UpdateControl()

        RefreshData()
    End Sub

    ''' <summary>
    ''' Keeping the expression in curSort makes the order persist across later refreshes. The page
    ''' index is kept but clamped by RefreshData.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        curSort.Text = e.SortExpression
        RefreshData()
    End Sub

    ''' <summary>
    ''' Works only on data rows, skipping headers, footers and pagers, and fills the template
    ''' controls from the bound row.
    ''' </summary>
    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound



        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

            Dim eStatus As Label = DirectCast(e.Item.FindControl("eStatus"), Label)
            Dim eIcon As HyperLink = DirectCast(e.Item.FindControl("eIcon"), HyperLink)
            Dim eTitle As LinkButton = DirectCast(e.Item.FindControl("eTitle"), LinkButton)
            Dim eNumber As Label = DirectCast(e.Item.FindControl("eNumber"), Label)
            Dim eValue As Label = DirectCast(e.Item.FindControl("eValue"), Label)

            Dim eEdit As LinkButton = DirectCast(e.Item.FindControl("eEdit"), LinkButton)
            Dim eDelete As LinkButton = DirectCast(e.Item.FindControl("eDelete"), LinkButton)

            ' Release 1 shows EXT and 0 shows OFF. Any other value shows SYS, including 2, which
            ' the save handler gives to rows whose number is -1.
            Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                Case 1
                    eStatus.Text = "EXT"
                Case 0
                    eStatus.Text = "OFF"
                Case Else
                    eStatus.Text = "SYS"
            End Select

            ' Hover highlight. The class restored on mouse-out depends on item versus alternating
            ' item, so the stripes come back.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If

            eTitle.Text = HttpUtility.HtmlEncode(CStr(DataBinder.Eval(e.Item.DataItem, "Title")))
            ' IDGlobalTypes is also given to the edit and delete buttons as their argument.
            ' Edit_Click and Delete_Click read it back from the sender.
            eTitle.CommandArgument = CStr(DataBinder.Eval(e.Item.DataItem, "IDGlobalTypes"))
            eTitle.ToolTip = CStr(DataBinder.Eval(e.Item.DataItem, "Description"))


            ' Rows with no imgIcon fall back to icon.gif, and the fourth flag differs between the
            ' two cases.
            If DataBinder.Eval(e.Item.DataItem, "imgIcon") <> "" Then
                eIcon.ImageUrl = objPageUtils.BuildImagePath(CStr(DataBinder.Eval(e.Item.DataItem, "imgIcon")), False, beldaVan.Core.Support.NothingTypes.NoSet, True, "")
            Else
                eIcon.ImageUrl = objPageUtils.BuildImagePath("icon.gif", False, beldaVan.Core.Support.NothingTypes.NoSet, False, "")
            End If

            eNumber.Text = CStr(DataBinder.Eval(e.Item.DataItem, "aNumber"))
            eValue.Text = HttpUtility.HtmlEncode(CStr(DataBinder.Eval(e.Item.DataItem, "aValue")))

            eEdit.Text = "Edit"
            eEdit.CommandArgument = CStr(DataBinder.Eval(e.Item.DataItem, "IDGlobalTypes"))

            ' Rows numbered -1, the "Not Defined" rows the save handler adds, get no delete text
            ' or argument. Other rows ask for confirmation in the browser, and a false answer
            ' stops the postback.
            If eNumber.Text <> "-1" Then
                eDelete.Text = "Delete"
                eDelete.CommandArgument = CStr(DataBinder.Eval(e.Item.DataItem, "IDGlobalTypes"))
                eDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            End If


        End If

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it is wired from the grid template. It deletes by the sender's
    ''' numeric argument, then shows the message and rebinds.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lGlobalType As String = sender.CommandArgument

        If IsNumeric(lGlobalType) Then
            objHub.GlobalType.DeleteGlobalTypes(CInt(lGlobalType))
            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "The type was deleted."
            rowEdit.Visible = True
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Unknown type to delete."
        End If

        rowMessage.Visible = True
        RefreshData()
        If Me.Visible Then RaiseEvent UpdateControl()
    End Sub

    ''' <summary>
    ''' Loads the chosen row into the edit form. The edit row shows only if EditTypeItem succeeded,
    ''' and the definition table is reopened.
    ''' </summary>
    Public Sub Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lGlobalType As String = sender.CommandArgument

        If IsNumeric(CInt(lGlobalType)) Then
            theMessage.MessageType = TypMessages.OK
            theMessage.TextMessage = "View Group items."
            rowEdit.Visible = EditTypeItem(CInt(lGlobalType))

        Else
            theMessage.MessageType = TypMessages.Alert
            theMessage.TextMessage = "Please select a Group to view items"
        End If
        rowMessage.Visible = True
        Me.tblDefine.Attributes.Add("style", "display:block;")
        If Me.Visible Then RaiseEvent UpdateControl()

    End Sub

    ''' <summary>
    ''' When IDType is above 0 and a row is found, fills the form from that record. Otherwise it
    ''' clears the form for a new item, proposing GroupType's next free number, release 1 and -1 for
    ''' both related dropdowns. GlobalTypeID receives IDType, and the save handler treats 0 as
    ''' "add". Exceptions are published and give False, and the reader is closed in Finally.
    ''' </summary>
    Private Function EditTypeItem(ByVal IDType As Integer) As Boolean
        Dim dto As SqlDataReader

        Dim lResult As Boolean = True

        Try
            dto = objHub.GlobalType.GetSingleGlobalType(IDType)

            GlobalTypeID.Text = CStr(IDType)
            If IDType > 0 AndAlso dto.Read Then
                gTitle.Text = CStr(dto("Title"))
                gNumber.Text = CStr(dto("aNumber"))
                gDescription.Text = CStr(dto("Description"))
                gValue.Text = CStr(dto("aValue"))
                gImgIcon.Text = dto("ImgIcon")
                igBaseValue.Text = CStr(dto("BaseValue"))
                gImgMedIcon.Text = dto("ImgMedIcon")
                Call objControlUtils.ReleaseDropdown(gRelease, CInt(dto("Release")), True, "Internal Only", "")

                ' The rating and sub-type dropdowns list types of group -1 for the current portal,
                ' defaulting to -1 via ReturnInt. Stored values are preselected, and "Not
                ' Applicable" comes first.
                Call objControlUtils.GlobalTypeDropdown(-1, CInt(dto("RatingType")), igRatingType, beldaVan.Settings.PortalSettings.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "Not Applicable", False, False)
                Call objControlUtils.GlobalTypeDropdown(-1, CInt(dto("SubGlobalType")), igSubGlobalType, beldaVan.Settings.PortalSettings.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "Not Applicable", False, False)

            Else
                gTitle.Text = ""
                gDescription.Text = ""
                gNumber.Text = CStr(objHub.GlobalType.GetGlobalTypesNextNumber(GroupType))
                gValue.Text = ""
                igBaseValue.Text = "0"
                gImgIcon.Text = ""
                gImgMedIcon.Text = ""

                Call objControlUtils.ReleaseDropdown(gRelease, 1, True, "Internal Only", "")

                Call objControlUtils.GlobalTypeDropdown(-1, -1, igRatingType, beldaVan.Settings.PortalSettings.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "Not Applicable", False, False)
                Call objControlUtils.GlobalTypeDropdown(-1, -1, igSubGlobalType, beldaVan.Settings.PortalSettings.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "Not Applicable", False, False)

            End If

            rowList.Visible = False
        Catch ex As Exception
            lResult = False
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
        Finally
            If Not dto Is Nothing Then dto.Close()
            dto = Nothing
        End Try
        Return lResult
    End Function

    Private Sub eAddElement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eAddElement.Click
        theMessage.MessageType = TypMessages.OK
        theMessage.TextMessage = "New Group item."
        rowEdit.Visible = EditTypeItem(0)
        rowMessage.Visible = True
        Me.tblDefine.Attributes.Add("style", "display:block;")
        If Me.Visible Then RaiseEvent UpdateControl()
    End Sub

    ''' <summary>
    ''' Normalises the id and number, then checks whether another record in this group and portal
    ''' already uses the number. If so, it lists the existing numbers and leaves the form open. If
    ''' not, it adds or updates, makes sure a placeholder exists, closes the form and reloads
    ''' through SetType.
    ''' </summary>
    Private Sub GroupUpdateBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateType.Click
        Dim lRelease As Integer

        ' A non-numeric id counts as 0, a new record. A non-numeric number is replaced by the
        ' group's next number.
        If Not IsNumeric(GlobalTypeID.Text) Then GlobalTypeID.Text = "0"
        If Not IsNumeric(gNumber.Text) Then gNumber.Text = CStr(objHub.GlobalType.GetGlobalTypesNextNumber(GroupType))

        If objHub.GlobalType.GetGlobalTypeMatches(CInt(gNumber.Text), GroupType, PortalID, CInt(GlobalTypeID.Text)) Then
            ' Builds "number = title<br>" for every type of the group in this portal,
            ' HTML-encoded, then strips the final 4-character "<br>".
            Dim sqdr As SqlDataReader = objHub.GlobalType.GetGlobalTypesSR(GroupType, PortalID, True, False)
            Dim conflict As String = ""
            If Not sqdr Is Nothing AndAlso sqdr.HasRows Then
                Do While sqdr.Read
                    conflict &= HttpUtility.HtmlEncode(Convert.ToString(sqdr("aNumber"))) & " = " & HttpUtility.HtmlEncode(Convert.ToString(sqdr("Title"))) & "<br>"
                Loop
                If conflict.Length <> 0 Then conflict = Left(conflict, conflict.Length - 4)
            End If
            If Not sqdr Is Nothing Then sqdr.Close()

            theMessage.MessageType = TypMessages.Alert
            theMessage.TextMessage = "There is a conflict that exists with the <b>Number</b> values.  The number value is a key field.  Please choose another number.  Current values are as follows:<br>" & conflict
            rowMessage.Visible = True
        Else
            lRelease = CInt(gRelease.SelectedValue)
            If Not IsNumeric(igBaseValue.Text) Then igBaseValue.Text = "0"
            theMessage.MessageType = TypMessages.Information

            ' New records get fixed roles "ALL", sort 999 and portal -1. Updates keep the stored
            ' roles, sort, display stats, extended and master type values, and take the rest from
            ' the form.
            If CInt(GlobalTypeID.Text) = 0 Then
                objHub.GlobalType.AddGlobalTypes(gTitle.Text, "ALL", 999, CInt(gRelease.SelectedValue), gValue.Text, CInt(gNumber.Text), -1, gDescription.Text, 0, GroupType, CStr(gImgIcon.Text), 0, 0, CStr(gImgMedIcon.Text), CInt(Me.igRatingType.SelectedValue), CInt(Me.igSubGlobalType.SelectedValue), CDec(igBaseValue.Text))
                theMessage.TextMessage = "Type has been added."
            Else
                Dim sqdr As SqlDataReader = objHub.GlobalType.GetSingleGlobalType(CInt(GlobalTypeID.Text))
                Try
                    If Not sqdr Is Nothing AndAlso sqdr.Read Then
                        ' A stored number of -1 forces release 2, which the grid shows as SYS,
                        ' whatever the dropdown says.
                        If sqdr("aNumber") = -1 Then lRelease = 2
                        objHub.GlobalType.UpdateGlobalTypes(CInt(GlobalTypeID.Text), gTitle.Text, CStr(sqdr("AuthorizedRoles")), CInt(sqdr("Sort")), lRelease, gValue.Text, CInt(gNumber.Text), PortalID, gDescription.Text, CInt(sqdr("DisplayStats")), GroupType, CStr(gImgIcon.Text), CInt(sqdr("Extended")), CInt(sqdr("MasterTypeID")), CStr(gImgMedIcon.Text), CInt(Me.igRatingType.SelectedValue), CInt(Me.igSubGlobalType.SelectedValue), CDec(igBaseValue.Text))
                        theMessage.TextMessage = "Type has been updated."
                    Else
                        theMessage.TextMessage = "Unable to locate type in database - please try again."
                        theMessage.MessageType = TypMessages.Warning
                    End If
                Finally
                    If Not sqdr Is Nothing Then sqdr.Close()
                End Try
            End If

            ' On the portal -1 list, the saved number is used as a group id. If that group has no
            ' row numbered -1, a "Not Defined" row with release 2 is added to it.
            If CInt(portalList.SelectedValue) = -1 Then
                If Not objHub.GlobalType.GetGlobalTypeMatches(-1, CInt(gNumber.Text), CInt(portalList.SelectedValue), -1) Then
                    objHub.GlobalType.AddGlobalTypes("Not Defined", "ALL;", -1, 2, "N/A", -1, -1, "Used to ensure record retrieval for blank items", 0, CInt(gNumber.Text), "", 0, 0, "", -1, -1, 0)
                End If
            End If
            rowMessage.Visible = True
            rowList.Visible = True
            rowEdit.Visible = False

            ' refresh the display items
            SetType()
            ' Hidden again because SetType does not reset the table's style, and the item list is
            ' back in view.
            Me.tblDefine.Attributes.Add("style", "display:none;")
            If Me.Visible Then RaiseEvent UpdateControl()
        End If


    End Sub

    ''' <summary>
    ''' Returns to the list without saving, and shows a message saying so.
    ''' </summary>
    Private Sub GroupCancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelType.Click
        Me.rowList.Visible = True
        Me.rowEdit.Visible = False
        theMessage.MessageType = TypMessages.Information
        theMessage.TextMessage = "Canceled edit operation."
        Me.rowMessage.Visible = True

        Me.tblDefine.Attributes.Add("style", "display:none;")
        If Me.Visible Then RaiseEvent UpdateControl()
    End Sub

    ''' <summary>
    ''' Only the grid and type dropdown are rebuilt, from the stored settings, so the new portal
    ''' choice stays in portalList for RefreshData. The table stays open.
    ''' </summary>
    Private Sub portalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles portalList.SelectedIndexChanged
        SetType()
        Me.tblDefine.Attributes.Add("style", "display:block;")
        If Me.Visible Then RaiseEvent UpdateControl()
    End Sub

    ''' <summary>
    ''' Forwards the gTypes change to the host, then signals UpdateControl when the control is
    ''' visible.
    ''' </summary>
    Private Sub gTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gTypes.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged(sender, e)
        If Me.Visible Then RaiseEvent UpdateControl()
    End Sub

#End Region

End Class
End Namespace
