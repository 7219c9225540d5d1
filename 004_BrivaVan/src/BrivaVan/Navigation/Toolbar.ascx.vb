' Two portal module controls render a toolbar menu for the module's configured item. On Init, each
' control looks up shared Utilities and Hub objects under the keys "System.Utilities" and
' "System.Hub". If they are not found, it builds them from the connection string in Context.Items
' and stores them with SetObject. On Load, it scans existing images, then binds the menu with
' ItemID when the configuration is SingleItem, or with 0 otherwise, which hides the menu. ToolBar
' fills one menu, while ToolBarPlus fills two tab levels and copies CSS class names from optional
' labels onto table cells.
Imports System
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Security.Cryptography
Imports System.Web.Security
Imports System.Net.Mail
Imports ActiveUp.Mail
Imports BrivaVan.Data
Imports beldaVan.PortalModuleControl
Imports ActiveUp.WebControls.HTMLTextBox
Imports HtmlTextBox = ActiveUp.WebControls.HTMLTextBox
Imports beldaVan.httpHandlerSupport
Imports beldaVan.Support
Imports System.Web.UI.WebControls.TreeNode
Imports Microsoft.ApplicationBlocks.ExceptionManagement

'*********************************************************************************************************
'*** Part of the BrivaVan Core Model -  Core.User Interface Navigation Layer
'*********************************************************************************************************
'*** This object is responsible for the representation of a Toolbar. 
'*********************************************************************************************************

Namespace BrivaVan.Navigation

    Public Class ToolBar
        Inherits beldaVan.PortalModuleControl

        ''' <summary>
        ''' Both fields are assigned in Page_Init and read in BindMenu, so Init must run before Load
        ''' for binding to work.
        ''' </summary>
        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As Data.Hub
        ''' <summary>
        ''' Holds Me typed as the base class, and all ReadObject, SetObject, Utilities and
        ''' ModuleConfiguration calls go through it.
        ''' </summary>
        Private portalModule As beldaVan.PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            ' ReadObject fills objPageUtils and returns True when the object already exists, so
            ' only the first control to ask creates and stores a new Utilities instance.
            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                objPageUtils = portalModule.SetObject("System.Utilities", (New beldaVan.Support.Utilities(Me.Context.Items("connectionString"), Me.Context, Me.Request, Me.Application, Me.Server)), 0)
            End If

            'Read or Set the Hub object
            If Not portalModule.ReadObject("System.Hub", GetType(Data.Hub), objHub, 0) Then
                ' Data.Hub is built from the same connection string, with the same
                ' look-up-then-create pattern as Utilities.
                objHub = portalModule.SetObject("System.Hub", (New Data.Hub(Me.Context.Items("connectionString"))), 0)
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' Exceptions from image scanning or menu building are caught and published with
            ' context info, so they do not reach the page.
            Try
                portalModule.Utilities.ScanExistingImages(Me.Controls)

                ' A module not set to SingleItem always binds with 0, which hides the menu.
                If portalModule.ModuleConfiguration.SingleItem Then
                    BindMenu(portalModule.ModuleConfiguration.ItemID)
                Else
                    BindMenu(0)
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub

        Private Sub BindMenu(ByVal TheID As Integer)
            ' The Integer is converted to Boolean, so any nonzero ID builds the menu. For example,
            ' ItemID 7 builds it, while 0 hides it.
            If TheID Then
                ' Unlike ToolBarPlus, no second-level control or CSS names are passed, so only
                ' ASPnetMenu1 is filled.
                objHub.ToolBar.buildToobars(TheID, ASPnetMenu1, objPageUtils, Request.QueryString.ToString, Nothing, Nothing, Nothing, False, 0, 0)
                ASPnetMenu1.Visible = True
            Else
                ASPnetMenu1.Visible = False
            End If

        End Sub

    End Class

    ''' <summary>
    ''' Follows the same Init and Load flow as ToolBar, but binds two tab controls and styles the
    ''' surrounding cells.
    ''' </summary>
    Public Class ToolBarPlus
        Inherits beldaVan.PortalModuleControl

        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As Data.Hub
        Private portalModule As beldaVan.PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                objPageUtils = portalModule.SetObject("System.Utilities", (New beldaVan.Support.Utilities(Me.Context.Items("connectionString"), Me.Context, Me.Request, Me.Application, Me.Server)), 0)
            End If

            'Read or Set the Hub object
            If Not portalModule.ReadObject("System.Hub", GetType(Data.Hub), objHub, 0) Then
                objHub = portalModule.SetObject("System.Hub", (New Data.Hub(Me.Context.Items("connectionString"))), 0)
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            Try
                portalModule.Utilities.ScanExistingImages(Me.Controls)

                If portalModule.ModuleConfiguration.SingleItem Then
                    BindMenu(portalModule.ModuleConfiguration.ItemID)
                Else
                    BindMenu(0)
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub

        Private Sub BindMenu(ByVal TheID As Integer)
            ' As in ToolBar, a nonzero ID shows and builds both levels, and 0 hides both.
            If TheID Then
                Dim CSS1 As String
                Dim CSS2 As String

                ' cell1CSS and cell2CSS may be absent from the markup, and a missing label gives a
                ' null class name instead of an error.
                If cell1CSS Is Nothing Then
                    CSS1 = Nothing
                Else
                    CSS1 = cell1CSS.Text
                End If
                If cell2CSS Is Nothing Then
                    CSS2 = Nothing
                Else
                    CSS2 = cell2CSS.Text
                End If

                Level1Tabs.Visible = True
                Level2Tabs.Visible = True
                ' The class names read from the labels are passed to buildToobars and then applied
                ' to the cells afterwards.
                objHub.ToolBar.buildToobars(TheID, Level1Tabs, objPageUtils, _
                        Request.QueryString.ToString, Level2Tabs, CSS1, CSS2, False, 0, 0)

                ' A class is added only when both the cell and the class name exist, so a missing
                ' piece leaves cell1 unchanged.
                If Not cell1 Is Nothing Then
                    If Not CSS1 Is Nothing Then
                        cell1.Attributes.Add("CLASS", CSS1)
                    End If
                End If
                SetClass(CSS2)

                ' The spacer image path is resolved through BuildImagePath only when the imgSpace
                ' control is present.
                If Not imgSpace Is Nothing Then
                    imgSpace.Src = objPageUtils.BuildImagePath("1x1.gif", False, Nothing, False, "")
                End If
            Else
                Level1Tabs.Visible = False
                Level2Tabs.Visible = False
            End If

        End Sub

        ''' <summary>
        ''' Does nothing when cCSS is null or cell2 is missing, so calling it with no argument is a
        ''' no-op.
        ''' </summary>
        Private Sub SetClass(Optional ByVal cCSS As String = Nothing)
            If Not cCSS Is Nothing Then
                If Not cell2 Is Nothing Then
                    cell2.Attributes.Add("CLASS", cCSS)
                End If
            End If
        End Sub

    End Class

End Namespace
