' A user control that shows a summary of one portal: its icon, name, main web address, page count
' and user count, or placeholder text when no portal can be shown. Page_Init calls SetObjects to
' get the shared Utilities and Hub objects before Page_Load runs. Page_Load then picks a portal ID
' and calls the integer LoadPortal. That overload takes the row from the portal section store, or
' else queries it through the Hub, and hands it to the DataRowView overload, which fills the
' controls. NoPortal resets every display control to fixed text whenever no row is found, access
' is refused or filling fails.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Namespace BrivaVan.Manage
    Public Class PortalCurrent
        Inherits beldaVan.PortalModuleControl

        'Only Private variables are required
        Private objHub As Data.Hub
        Private objPageUtils As beldaVan.Support.Utilities
        Private objUtils As PriteLix.Support.DBConvertNulls
        ''' <summary>
        ''' Me typed as the base class, so the module's object store, section types, configuration
        ''' and user checks are reached through one field.
        ''' </summary>
        Private portalModule As beldaVan.PortalModuleControl = Me
#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub
        Protected WithEvents imgPortal As System.Web.UI.WebControls.HyperLink
        Protected WithEvents cPortalName As System.Web.UI.WebControls.HyperLink
        Protected WithEvents cPages As System.Web.UI.WebControls.Label
        Protected WithEvents cWeb As System.Web.UI.WebControls.HyperLink
        Protected WithEvents cUsers As System.Web.UI.WebControls.Label
        Protected WithEvents tblContainer As System.Web.UI.HtmlControls.HtmlTable

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            SetObjects()
        End Sub
#End Region
        ''' <summary>
        ''' Set on the first SetObjects call so the lookups below run at most once per control
        ''' instance.
        ''' </summary>
        Private _IsLoaded As Boolean = False
        Private Sub SetObjects()
            If Not _IsLoaded Then
                _IsLoaded = True
                ' The keyed store is read first, so an object already stored under the same key is
                ' reused. Only when ReadObject returns False is a new one built from the
                ' connection string in Context.Items and stored, and the value SetObject returns
                ' is kept.
                If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then
                    objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Me.Context.Items("connectionString"), Me.Context, Me.Request))
                End If
                If Not portalModule.ReadObject("System.Hub", GetType(Data.Hub), objHub) Then
                    objHub = portalModule.SetObject("System.Hub", New Data.Hub(Me.Context.Items("connectionString")))
                End If
            End If
        End Sub
#Region "   Publishing Code   "

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Controls are filled only on the first request; a postback leaves them as they are.
            If Not Page.IsPostBack Then
                If portalModule.ModuleConfiguration.SingleItem Then
                    LoadPortal(portalModule.ModuleConfiguration.ItemID)
                Else
                    ' ID priority: the configured item when the module is single-item, then a
                    ' numeric request value under the Portal section code, then the module's own
                    ' PortalID. For example, a value of "12" loads portal 12, while "abc" or a
                    ' missing value falls back to PortalID.
                    If Not (Request(portalModule.SectionTypes.Section("Portal").Code) Is Nothing) AndAlso IsNumeric(Request(portalModule.SectionTypes.Section("Portal").Code)) Then
                        LoadPortal(Request(portalModule.SectionTypes.Section("Portal").Code))
                    Else
                        LoadPortal(portalModule.PortalID)
                    End If
                End If
            End If
        End Sub

#End Region

        Public Function LoadPortal(ByVal IDPortal As Int32) As Boolean
            Dim drvPortal As DataRowView
            Dim retValue As Boolean = True
            If portalModule.SectionTypes.Section("Portal").ReadSection(IDPortal, drvPortal) Then
                retValue = LoadPortal(drvPortal)
            Else
                Dim srPortal As SqlDataReader = objHub.Portal.GetSinglePortal(IDPortal)
                If Not (srPortal Is Nothing) AndAlso srPortal.Read Then
                    retValue = LoadPortal(portalModule.SectionTypes.Section("Portal").StoreSingleSection(srPortal, False))
                Else
                    NoPortal()
                    retValue = False
                End If
                If Not (srPortal Is Nothing) Then srPortal.Close()
            End If
            Return retValue
        End Function

        Public Function LoadPortal(ByRef srPortal As DataRowView) As Boolean
            Try
                ' A result above -2 shows the portal. Any other result shows the access-denied
                ' placeholder but still returns True.
                If portalModule.CurrentUser.AllowAccess(portalModule.SectionTypes.Section("Portal").Value, srPortal("IDPortal")) > -2 Then
                    imgPortal.ImageUrl = objPageUtils.BuildImagePath(srPortal("iconPortal"), imgPortal.Visible)
                    If Not imgPortal.Visible Then
                        imgPortal.ImageUrl = objPageUtils.BuildImagePath("admin/noportalicon.gif", imgPortal.Visible)
                        imgPortal.ToolTip = "To set the icon - refer to the Portal properties"
                    End If
                    ' The icon links to the edit-portal page with the section code set to this
                    ' portal's ID.
                    imgPortal.NavigateUrl = objPageUtils.BuildLink(Me.Context.Items("Common.EditPortal"), portalModule.SectionTypes.Section("Portal", True).Code & "=" & srPortal("IDPortal"), False)
                    cPortalName.Text = srPortal("PortalName")
                    cWeb.Text = srPortal("MainURL")
                    cWeb.NavigateUrl = srPortal("MainURL")
                    cPages.Text = srPortal("PageCount")
                    cUsers.Text = srPortal("UserCount")

                Else
                    NoPortal("Access Denied - Select a different Portal")
                    imgPortal.ImageUrl = objPageUtils.BuildImagePath("admin/noportalaccess.gif", imgPortal.Visible)
                    imgPortal.NavigateUrl = objPageUtils.BuildLink(Me.Context.Items("Common.EditPortal"))
                End If
                Return True
            Catch ex As Exception
                NoPortal()
                Return False
            End Try
        End Function

        ''' <summary>
        ''' blankPortal only chooses between the two placeholder icons. The default, False, shows
        ''' the no-access image.
        ''' </summary>
        Private Sub NoPortal(Optional ByVal PortalText As String = "Portal Preview - Select a Portal first", Optional ByVal blankPortal As Boolean = False)
            cPortalName.Text = PortalText
            cWeb.Text = "Control your Portal online"
            cWeb.NavigateUrl = "www.portalvendor.example"
            cPages.Text = "n/a"
            cUsers.Text = "n/a"
            If blankPortal Then
                imgPortal.ImageUrl = objPageUtils.BuildImagePath("admin/noportalicon.gif", imgPortal.Visible)
            Else
                imgPortal.ImageUrl = objPageUtils.BuildImagePath("admin/noportalaccess.gif", imgPortal.Visible)
            End If
            imgPortal.NavigateUrl = objPageUtils.BuildLink(Me.Context.Items("Common.EditPortal"))
            ' The icon's tooltip repeats the link text set above.
            imgPortal.ToolTip = cWeb.Text
        End Sub

    End Class
End Namespace
