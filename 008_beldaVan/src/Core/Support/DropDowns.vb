Imports System.Web
Imports System.Web.UI.WebControls

Namespace Core.Support

    ''' <summary>
    ''' Base of the admin selection lists: keeps the connection, context and request the list
    ''' builders read, and builds the fixed lists of the portal's own fields, each as "value|text"
    ''' entries with a Print function where a page shows the text of a stored value.
    ''' beldaVan.Support.DropDowns adds the lists of the widgets.
    ''' </summary>
    Public Class DropDowns

        ' The lists a Dropdown shows and its Print reads back, as "value|text".
        Private Shared ReadOnly ReviewStatusEntries As String() = {"0|Pending", "1|Approved", "2|Rejected"}
        Private Shared ReadOnly ReviewOpEntries As String() = {"0|System", "1|Add", "2|Edit", "3|Update", "4|Delete", "5|Flip"}
        Private Shared ReadOnly ConfigTypeEntries As String() = {"0|Text", "1|Number", "2|True/False", "3|Date", "4|List", "5|Color", "6|Image", "7|File", "8|Folder", "9|HTML", "10|Section", "11|Page", "12|Password"}
        Private Shared ReadOnly ManageEntries As String() = {"0|View", "1|Manage"}

        Protected mConnection As String = ""
        Protected mContext As HttpContext
        Protected mRequest As HttpRequest

        Public Sub New(ByVal theConnection As String)
            mConnection = theConnection
        End Sub
        Public Sub New(ByRef theRequest As HttpRequest)
            mRequest = theRequest
        End Sub
        Public Sub New(ByRef theContext As HttpContext)
            mContext = theContext
        End Sub
        Public Sub New(ByVal theConnection As String, ByRef theContext As HttpContext)
            mConnection = theConnection
            mContext = theContext
        End Sub
        Public Sub New(ByVal theConnection As String, ByRef theRequest As HttpRequest)
            mConnection = theConnection
            mRequest = theRequest
        End Sub
        Public Sub New(ByVal theConnection As String, ByRef theContext As HttpContext, ByRef theRequest As HttpRequest)
            mConnection = theConnection
            mContext = theContext
            mRequest = theRequest
        End Sub

        ''' <summary>
        ''' Release states: 0 not released, 1 internal only, 2 released. The internal item is listed
        ''' only with ShowInternal, under InternalText; NotReleasedText replaces "Not Released" when
        ''' given. A value not listed selects Not Released.
        ''' </summary>
        Public Shared Function ReleaseDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0, Optional ByVal ShowInternal As Boolean = True, Optional ByVal InternalText As String = "Internal Only", Optional ByVal NotReleasedText As String = "") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            aDrop.Items.Clear()
            If NotReleasedText Is Nothing OrElse NotReleasedText.Length = 0 Then NotReleasedText = "Not Released"
            Dim iSel As New ListItem(NotReleasedText, "0")
            aDrop.Items.Add(iSel)
            Dim iNew As ListItem
            If ShowInternal Then
                iNew = New ListItem(InternalText, "1")
                If SelectedRelease = 1 Then iSel = iNew
                aDrop.Items.Add(iNew)
            End If
            iNew = New ListItem("Released", "2")
            If SelectedRelease = 2 Then iSel = iNew
            aDrop.Items.Add(iNew)
            iSel.Selected = True
            Return aDrop
        End Function

        Public Shared Function ReleasePrint(ByVal IsSelected As Integer) As String
            Select Case IsSelected
                Case 1
                    Return "Internal Only"
                Case 2
                    Return "Released"
                Case Else
                    Return "Not Released"
            End Select
        End Function


        ''' <summary>
        ''' A yes/no flag: 0 False, 1 True.
        ''' </summary>
        Public Shared Function TrueFalseDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|False", "1|True"})
        End Function

        ''' <summary>
        ''' Whether a module asks for a login. With SelectText, a first item of value -1 asks for a choice.
        ''' </summary>
        Public Shared Function LoginDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = -1, Optional ByVal SelectText As String = "") As DropDownList
            Return FillList(aDrop, Selected, SelectText, New String() {"0|Not required", "1|Required"})
        End Function

        ''' <summary>
        ''' Whether item counts are shown. With SelectText, a first item of value -1 asks for a choice.
        ''' </summary>
        Public Shared Function ItemCountDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = -1, Optional ByVal SelectText As String = "") As DropDownList
            Return FillList(aDrop, Selected, SelectText, New String() {"0|Hide counts", "1|Show counts"})
        End Function

        ''' <summary>
        ''' Horizontal alignment; AlignPrint gives the HTML align value. With SelectText, a first item of value -1 asks for a choice.
        ''' </summary>
        Public Shared Function AlignDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = -1, Optional ByVal SelectText As String = "") As DropDownList
            Return FillList(aDrop, Selected, SelectText, New String() {"0|Default", "1|Left", "2|Center", "3|Right"})
        End Function

        ''' <summary>
        ''' Vertical alignment; vAlignPrint gives the HTML valign value. With SelectText, a first item of value -1 asks for a choice.
        ''' </summary>
        Public Shared Function VAlignDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = -1, Optional ByVal SelectText As String = "") As DropDownList
            Return FillList(aDrop, Selected, SelectText, New String() {"0|Default", "1|Top", "2|Middle", "3|Bottom"})
        End Function

        ''' <summary>
        ''' The robots meta tag of a page. With SelectText, a first item of value -1 asks for a choice.
        ''' </summary>
        Public Shared Function RobotsDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = -1, Optional ByVal SelectText As String = "") As DropDownList
            Return FillList(aDrop, Selected, SelectText, New String() {"0|index, follow", "1|noindex, follow", "2|index, nofollow", "3|noindex, nofollow"})
        End Function

        ''' <summary>
        ''' The review status of an element. With SelectText, a first item of value -1 asks for a choice.
        ''' </summary>
        Public Shared Function ReviewStatusDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = -1, Optional ByVal SelectText As String = "") As DropDownList
            Return FillList(aDrop, Selected, SelectText, ReviewStatusEntries)
        End Function

        Public Shared Function ReviewStatusPrint(ByVal IsSelected As Integer) As String
            Return PrintList(IsSelected, ReviewStatusEntries)
        End Function

        ''' <summary>
        ''' The operations written to the reviewer log, in the order of OperationFunction. With SelectText, a first item of value -1 asks for a choice.
        ''' </summary>
        Public Shared Function ReviewOpDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = -1, Optional ByVal SelectText As String = "") As DropDownList
            Return FillList(aDrop, Selected, SelectText, ReviewOpEntries)
        End Function

        Public Shared Function ReviewOpPrint(ByVal IsSelected As Integer) As String
            Return PrintList(IsSelected, ReviewOpEntries)
        End Function

        ''' <summary>
        ''' Release state of a setting or section; Override lets a portal replace it.
        ''' </summary>
        Public Shared Function OverrideDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Not Released", "1|Internal Only", "2|Released", "3|Override"})
        End Function

        ''' <summary>
        ''' Whether a section starts at the portal root or in its start directory.
        ''' </summary>
        Public Shared Function ConfigStartDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Portal root", "1|Start directory"})
        End Function

        ''' <summary>
        ''' What a configuration list shows: sections, settings (1) or pages (2).
        ''' </summary>
        Public Shared Function ConfigTypeSelectDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Sections", "1|Settings", "2|Pages"})
        End Function

        ''' <summary>
        ''' The value type of a configuration setting; 12 is a masked password.
        ''' </summary>
        Public Shared Function ConfigTypesDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", ConfigTypeEntries)
        End Function

        Public Shared Function ConfigTypesPrint(ByVal IsSelected As Integer) As String
            Return PrintList(IsSelected, ConfigTypeEntries)
        End Function

        ''' <summary>
        ''' The field a user search looks in.
        ''' </summary>
        Public Shared Function FindUserByDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Name", "1|Email", "2|Screen name"})
        End Function

        ''' <summary>
        ''' Whether users may see and ask for a role.
        ''' </summary>
        Public Shared Function IsPublicRoleDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Private", "1|Public"})
        End Function

        ''' <summary>
        ''' Whether users may request a role.
        ''' </summary>
        Public Shared Function RequestRoleDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|No requests", "1|Users may request"})
        End Function

        ''' <summary>
        ''' The release value a section gives to its items.
        ''' </summary>
        Public Shared Function ReleaseTypeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Not Released", "1|Internal Only", "2|Released"})
        End Function

        ''' <summary>
        ''' The Approved state of a user; 2 is ApprovalTypes.Disabled.
        ''' </summary>
        Public Shared Function UserApprovedDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Not Approved", "1|Approved", "2|Disabled"})
        End Function

        ''' <summary>
        ''' Whether a user record may match another one.
        ''' </summary>
        Public Shared Function UserMatchDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|No match", "1|Possible match", "2|Confirmed match"})
        End Function

        ''' <summary>
        ''' Whether the module toolbar is shown to the user.
        ''' </summary>
        Public Shared Function ViewModulesDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Hide modules", "1|Show modules"})
        End Function

        ''' <summary>
        ''' The format of the mail a user gets.
        ''' </summary>
        Public Shared Function MessageFormatDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Text", "1|HTML"})
        End Function

        ''' <summary>
        ''' Whether a module can be collapsed.
        ''' </summary>
        Public Shared Function CollapsibleDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Fixed", "1|Collapsible"})
        End Function

        ''' <summary>
        ''' Whether a module can be moved.
        ''' </summary>
        Public Shared Function MovableDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Fixed", "1|Movable"})
        End Function

        ''' <summary>
        ''' A search period, as a number of days back (0 for any time).
        ''' </summary>
        Public Shared Function DateRangeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Any time", "1|Today", "7|Last week", "31|Last month", "365|Last year"})
        End Function

        Public Shared Function ManagePrint(ByVal IsSelected As Integer) As String
            Return PrintList(IsSelected, ManageEntries)
        End Function

        Public Shared Function AlignPrint(ByVal IsSelected As Integer) As String
            Return PrintList(IsSelected, New String() {"0|", "1|left", "2|center", "3|right"})
        End Function

        Public Shared Function vAlignPrint(ByVal IsSelected As Integer) As String
            Return PrintList(IsSelected, New String() {"0|", "1|top", "2|middle", "3|bottom"})
        End Function

        ''' <summary>
        ''' Page sizes: count entries of step, 2 x step and so on, each followed by Suffix.
        ''' </summary>
        Public Shared Function PerPageDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0, Optional ByVal Count As Integer = 10, Optional ByVal PageStep As Integer = 5, Optional ByVal Suffix As String = "") As DropDownList
            Dim entries(Count - 1) As String
            For iX As Integer = 1 To Count
                entries(iX - 1) = (iX * PageStep) & "|" & (iX * PageStep) & Suffix
            Next
            Return FillList(aDrop, Selected, "", entries)
        End Function

        ''' <summary>
        ''' How the user is contacted: internal mail (under InternalText) or e-mail; ShowNone adds
        ''' a "None" item of value -1.
        ''' </summary>
        Public Shared Function ContactMethodDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0, Optional ByVal InternalText As String = "Internal Mail", Optional ByVal ShowNone As Boolean = False) As DropDownList
            Return FillList(aDrop, Selected, IIf(ShowNone, "None", ""), New String() {"0|" & InternalText, "1|E-mail"})
        End Function

        ''' <summary>
        ''' Time zones as hours from UTC, -12 to +13.
        ''' </summary>
        Public Shared Function TimeFormatDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Dim entries(25) As String
            For iX As Integer = -12 To 13
                entries(iX + 12) = iX & "|UTC " & IIf(iX < 0, "", "+") & iX
            Next
            Return FillList(aDrop, Selected, "", entries)
        End Function

        ''' <summary>
        ''' Replaces the items with the single item Text of value Value.
        ''' </summary>
        Public Shared Function NoAccessDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Text As String = "No Access", Optional ByVal Value As Integer = -1) As DropDownList
            Return FillList(aDrop, Value, "", New String() {Value & "|" & Text})
        End Function

        ''' <summary>
        ''' Selects the item of value Selected in a list already filled with face groups.
        ''' </summary>
        Public Shared Function FaceSelectDropdown(ByRef aDrop As DropDownList, ByVal Selected As Integer) As DropDownList
            aDrop.ClearSelection()
            Dim item As ListItem = aDrop.Items.FindByValue(CStr(Selected))
            If Not item Is Nothing Then item.Selected = True
            Return aDrop
        End Function

        ''' <summary>
        ''' Sorts a filled list by text, keeping items of negative value (the prompts) first and
        ''' the selection as it was.
        ''' </summary>
        Public Shared Function SortDropDown(ByRef aDrop As DropDownList) As DropDownList
            Dim prompts As New ArrayList, items As New SortedList(StringComparer.CurrentCultureIgnoreCase)
            For Each item As ListItem In aDrop.Items
                If IsNumeric(item.Value) AndAlso CInt(item.Value) < 0 Then
                    prompts.Add(item)
                Else
                    items(item.Text & ChrW(0) & items.Count) = item
                End If
            Next
            aDrop.Items.Clear()
            For Each item As ListItem In prompts
                aDrop.Items.Add(item)
            Next
            For Each item As ListItem In items.Values
                aDrop.Items.Add(item)
            Next
            Return aDrop
        End Function

        ''' <summary>
        ''' Release states as a filter. ShowAll puts an "All Statuses" item of value -2 (any
        ''' status) first; ShowInternal lists Internal Only.
        ''' </summary>
        Public Shared Function StatusFilterDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = -2, Optional ByVal ShowAll As Boolean = True, Optional ByVal ShowInternal As Boolean = True) As DropDownList
            ReleaseDropdown(aDrop, Selected, ShowInternal)
            If ShowAll Then
                aDrop.Items.Insert(0, New ListItem("All Statuses", "-2"))
                If Selected = -2 Then aDrop.ClearSelection() : aDrop.Items(0).Selected = True
            End If
            Return aDrop
        End Function

        ''' <summary>
        ''' Whether a role may only view or also manage; ManagePrint gives the text.
        ''' </summary>
        Public Shared Function ManageDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", ManageEntries)
        End Function

        ''' <summary>
        ''' Where a title bar shows its image: 0 left of the title, 1 right of it, 2 above, 3 below.
        ''' With SelectText, a first item of value -1 asks for a choice.
        ''' </summary>
        Public Shared Function AlignImageDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = -1, Optional ByVal SelectText As String = "") As DropDownList
            Return FillList(aDrop, Selected, SelectText, New String() {"0|Left", "1|Right", "2|Top", "3|Bottom"})
        End Function

        ''' <summary>
        ''' Which source file of a module definition or template the face files list checks:
        ''' desktop, mobile, or edit (the layout source for templates).
        ''' </summary>
        Public Shared Function ModuleSelectDropDown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Desktop", "1|Mobile", "2|Edit / Layout"})
        End Function

        ''' <summary>
        ''' What the face files list shows: templates, module definitions or user controls.
        ''' </summary>
        Public Shared Function ModTypeSelectDropDown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Templates", "1|Modules", "2|User Controls"})
        End Function

        ''' <summary>
        ''' The kind of a module definition (defType): a desktop module or a management module.
        ''' </summary>
        Public Shared Function DefinitionDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal Selected As Integer = 0) As DropDownList
            Return FillList(aDrop, Selected, "", New String() {"0|Desktop", "1|Management"})
        End Function

        ''' <summary>
        ''' The global types of GroupType (-1 lists the type groups themselves), through GlobalTypesDB.
        ''' </summary>
        Public Sub GlobalTypeDropdown(ByVal GroupType As Integer, Optional ByVal SelectedNumber As Integer = -1, Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal portalID As Integer = -1, Optional ByVal FirstElement As String = "", Optional ByVal UseValue As Boolean = False, Optional ByVal UseID As Boolean = False)
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.GlobalTypesDB(mConnection)
            aData.GlobalTypeDropdown(GroupType, SelectedNumber, aDrop, portalID, FirstElement, UseValue, UseID)
        End Sub

        ''' <summary>
        ''' The configurations of a portal (-1 all), keyed by IDConfig.
        ''' </summary>
        Public Function ConfigDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedConfig As Integer = -1, Optional ByVal NoText As String = "No Configurations", Optional ByVal AllText As String = "All Configurations", Optional ByVal PortalID As Integer = -1) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.ConfigDB(mConnection)
            FillRows(aDrop, aData.GetConfigDS(PortalID), "Title", "IDConfig", SelectedConfig, NoText, AllText)
            Return aDrop
        End Function

        ''' <summary>
        ''' The tables of a configuration, keyed by IDConfigTables.
        ''' </summary>
        Public Function ConfigTablesDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedTable As Integer = -1, Optional ByVal NoText As String = "No Tables", Optional ByVal AllText As String = "All Tables", Optional ByVal ConfigID As Integer = -1) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.ConfigDB(mConnection)
            FillRows(aDrop, aData.GetConfigTablesDS(ConfigID), "Title", "IDConfigTables", SelectedTable, NoText, AllText)
            Return aDrop
        End Function

        ''' <summary>
        ''' Module definitions of a configuration and portal (-1 any), keyed by IDModuleDef;
        ''' ShowAll lists the unreleased ones too.
        ''' </summary>
        Public Function ModuleDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedDef As Integer = -1, Optional ByVal ConfigID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal NoText As String = "No Modules", Optional ByVal AllText As String = "All Modules", Optional ByVal ShowAll As Boolean = True) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.ModulesDB(mConnection)
            FillRows(aDrop, aData.GetModuleDefDS(ConfigID, PortalID, ShowAll), "FriendlyName", "IDModuleDef", SelectedDef, NoText, AllText)
            Return aDrop
        End Function

        ''' <summary>
        ''' The modules placed on a page (and face, -1 any), keyed by IDModules.
        ''' </summary>
        Public Function ModulePageDropdown(ByRef aDrop As DropDownList, ByVal ElementID As Integer, Optional ByVal SelectedModule As Integer = -1, Optional ByVal FacesID As Integer = -1, Optional ByVal NoText As String = "No Modules", Optional ByVal AllText As String = "All Modules") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.ModulesDB(mConnection)
            FillRows(aDrop, aData.GetModulesByElementIDDS(ElementID, FacesID), "ModuleTitle", "IDModules", SelectedModule, NoText, AllText)
            Return aDrop
        End Function

        ''' <summary>
        ''' The pages of a tab and portal (-1 any), keyed by IDElements, leaving out ExcludeID
        ''' (the page being copied to); ShowAll lists unreleased pages too.
        ''' </summary>
        Public Function ElementDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedElement As Integer = -1, Optional ByVal TabID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal NoText As String = "No Pages", Optional ByVal AllText As String = "All Pages", Optional ByVal ShowAll As Boolean = True, Optional ByVal ExcludeID As Integer = 0, Optional ByVal ShowTabName As Boolean = False) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.ElementsDB(mConnection)
            FillRows(aDrop, aData.GetElementsDS(TabID, PortalID, ShowAll, ShowTabName), "ElName", "IDElements", SelectedElement, NoText, AllText, "-1", CStr(ExcludeID))
            Return aDrop
        End Function

        ''' <summary>
        ''' The skins of a portal, keyed by IDSkins; AllText (value -1) stands for the default.
        ''' </summary>
        Public Function SkinDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedSkin As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal NoText As String = "No Skins", Optional ByVal AllText As String = "All Skins") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.ElementsDB(mConnection)
            FillRows(aDrop, aData.GetSkinsDS(PortalID), "Title", "IDSkins", SelectedSkin, NoText, AllText)
            Return aDrop
        End Function

        ''' <summary>
        ''' The faces (templates) of a portal, keyed by IDFaces; AllText (value -1) stands for the default.
        ''' </summary>
        Public Function FaceDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedFace As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal NoText As String = "No Faces", Optional ByVal AllText As String = "All Faces") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.ElementsDB(mConnection)
            FillRows(aDrop, aData.GetFacesDS(PortalID), "Title", "IDFaces", SelectedFace, NoText, AllText)
            Return aDrop
        End Function

        ''' <summary>
        ''' The face groups of a portal. Without RootPath the items are keyed by IDFaceGroups and
        ''' SelectedGroup selects; with a RootPath they carry the groups' folders (FilePath), the
        ''' first item stands for RootPath, and SelectedPath selects.
        ''' </summary>
        Public Function FaceGroupDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedGroup As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal NoText As String = "No Face Groups", Optional ByVal AllText As String = "All Face Groups", Optional ByVal SelectedPath As String = "", Optional ByVal RootPath As String = "") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.ElementsDB(mConnection)
            If RootPath.Length = 0 Then
                FillRows(aDrop, aData.GetFaceGroupsDS(PortalID), "Title", "IDFaceGroups", SelectedGroup, NoText, AllText)
            Else
                FillRows(aDrop, aData.GetFaceGroupsDS(PortalID), "Title", "FilePath", SelectedPath, NoText, AllText, RootPath)
            End If
            Return aDrop
        End Function

        ''' <summary>
        ''' The languages of a portal, keyed by IDLanguage; ShowAll lists unreleased ones too.
        ''' </summary>
        Public Function LanguageDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedLanguage As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal NoText As String = "No Languages", Optional ByVal AllText As String = "All Languages", Optional ByVal ShowAll As Boolean = False) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.PortalDB(mConnection)
            FillRows(aDrop, aData.GetLanguageDS(PortalID, ShowAll), "Title", "IDLanguage", SelectedLanguage, NoText, AllText)
            Return aDrop
        End Function

        ''' <summary>
        ''' The roles of a portal, keyed by IDRoles, into a drop-down list or a list box.
        ''' </summary>
        Public Function RolesDropdown(ByVal aDrop As ListControl, Optional ByVal SelectedRole As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal NoText As String = "No Roles", Optional ByVal AllText As String = "") As ListControl
            Dim aData As New beldaVan.Data.UsersDB(mConnection)
            Return FillRows(aDrop, aData.GetRolesDS(PortalID), "RoleName", "IDRoles", SelectedRole, NoText, AllText)
        End Function

        ''' <summary>
        ''' Fills aDrop from the first table of ds: an AllText item of value FirstValue when AllText
        ''' is given, then one item per row (a row whose fields can't be read is skipped, as is the
        ''' one of value ExcludeValue); with no rows only a NoText item of value FirstValue. The
        ''' item of value Selected is marked.
        ''' </summary>
        Private Shared Function FillRows(ByVal aDrop As ListControl, ByVal ds As DataSet, ByVal TextField As String, ByVal ValueField As String, ByVal Selected As String, ByVal NoText As String, ByVal AllText As String, Optional ByVal FirstValue As String = "-1", Optional ByVal ExcludeValue As String = Nothing) As ListControl
            aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If Not AllText Is Nothing AndAlso AllText.Length > 0 Then aDrop.Items.Add(New ListItem(AllText, FirstValue))
                For Each row As DataRow In ds.Tables(0).Rows
                    Try
                        If CStr(row(ValueField)) <> ExcludeValue Then aDrop.Items.Add(New ListItem(CStr(row(TextField)), CStr(row(ValueField))))
                    Catch ex As InvalidCastException
                    End Try
                Next
            ElseIf Not NoText Is Nothing AndAlso NoText.Length > 0 Then
                aDrop.Items.Add(New ListItem(NoText, FirstValue))
            End If
            Dim iSel As ListItem = aDrop.Items.FindByValue(Selected)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function

        ''' <summary>
        ''' Fills aDrop (a new list when Nothing) with "value|text" entries, after a SelectText item
        ''' of value -1 when one is given, and marks the item of value Selected.
        ''' </summary>
        Private Shared Function FillList(ByRef aDrop As DropDownList, ByVal Selected As Integer, ByVal SelectText As String, ByVal entries() As String) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            aDrop.Items.Clear()
            If Not SelectText Is Nothing AndAlso SelectText.Length > 0 Then aDrop.Items.Add(New ListItem(SelectText, "-1"))
            For Each entry As String In entries
                Dim pos As Integer = entry.IndexOf("|"c)
                aDrop.Items.Add(New ListItem(entry.Substring(pos + 1), entry.Substring(0, pos)))
            Next
            Dim iSel As ListItem = aDrop.Items.FindByValue(CStr(Selected))
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function

        Private Shared Function PrintList(ByVal IsSelected As Integer, ByVal entries() As String) As String
            For Each entry As String In entries
                Dim pos As Integer = entry.IndexOf("|"c)
                If entry.Substring(0, pos) = CStr(IsSelected) Then Return entry.Substring(pos + 1)
            Next
            Return ""
        End Function

    End Class

End Namespace
