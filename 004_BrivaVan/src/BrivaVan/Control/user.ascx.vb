' Displays one user's profile (photo, full name, screen name, email and web address) inside a web
' page. On Init, SetObjects gets the shared utility and data-hub objects from the portal settings
' cache, or creates them there. LoadUser must therefore run after Init. It takes the user row from
' the cached "User" section, or reads it from the database and stores it, then passes the row to
' LoadCompany. LoadCompany copies the row's columns into whichever child controls the markup
' defines and reports success as a Boolean.
#Region " Namespaces "
Imports System
Imports System.ComponentModel
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports beldaVan.Core.Objects
Imports beldaVan.Settings

Imports PriteLix.BusinessObjects.BrivaVan
Imports PriteLix.BusinessObjects.cssBELDANIA
#End Region

Namespace BrivaVan.Control

Public Class User
    Inherits System.Web.UI.UserControl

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

        '------------------------------------------------------------------
        'SET CUSTOM ATTRIBUTES
        '------------------------------------------------------------------
        SetObjects()
    End Sub

#End Region

#Region " Local Class Variables "
    Private objUtils As PriteLix.Support.DBConvertNulls
    Private objPageUtils As beldaVan.Support.Utilities
    Private objHub As BrivaVan.Data.Hub

    ''' <summary>
    ''' Taken from the current request's items when the control is constructed. Every cache lookup
    ''' below goes through it, so the request must hold PortalSettings before this control is
    ''' created.
    ''' </summary>
    Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"),  _
        PortalSettings)

    ''' <summary>
    ''' Guards SetObjects so the shared objects are looked up at most once per control instance.
    ''' </summary>
    Private _IsLoaded As Boolean = False
#End Region

#Region " Controls "
    Protected WithEvents uImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents uFullName As System.Web.UI.WebControls.HyperLink
    Protected WithEvents uScreenName As System.Web.UI.WebControls.HyperLink
    Protected WithEvents uEmail As System.Web.UI.WebControls.Label
    Protected WithEvents uWeb As System.Web.UI.WebControls.Label
    Protected WithEvents rowImage As HtmlTableRow
    Protected WithEvents rowSpace As HtmlTableRow
#End Region

#Region " Local Subs "
    ''' <summary>
    ''' Each object is first read from the portal settings cache under a fixed key. When ReadObject
    ''' returns False, a new instance is built from the request's connection string and passed to
    ''' SetObject, and its return value is cast into the field.
    ''' </summary>
    Private Sub SetObjects()
        If _IsLoaded = False Then
            _IsLoaded = True

            If _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) = False Then _
                objPageUtils = CType( _
                _portalSettings.SetObject("System.Utilities", _
                New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Context.Request, Context.Application, Context.Server), 0), beldaVan.Support.Utilities)

            If _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) = False Then _
                objHub = CType( _
                _portalSettings.SetObject("System.Hub", _
                New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String)), 0), BrivaVan.Data.Hub)
        End If

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Returns True only when a user row is found and LoadCompany succeeds. ID 0 shows "Unknown
    ''' User" and returns False without any lookup.
    ''' </summary>
    Public Function LoadUser(ByVal IDUsers As Integer) As Boolean
        Dim ReturnValue As Boolean = True
        Dim drUser As DataRowView

        If IDUsers <> 0 Then
            ' Cached section first. On a miss the row is read from the database and passed through
            ' StoreSingleSection before display, and the value it returns is what LoadCompany
            ' receives.
            If _portalSettings.SectionTypes("User").ReadSection( _
                    IDUsers, drUser) = True Then
                ReturnValue = LoadCompany(drUser)
            Else
                Dim drSingleUser As SqlDataReader
                drSingleUser = objHub.User.GetSingleUsers(IDUsers)
                If Not drSingleUser Is Nothing Then
                    Try
                        If drSingleUser.Read = True Then
                            ReturnValue = LoadCompany(CType( _
                                _portalSettings, PortalSettings).SectionTypes("User").StoreSingleSection( _
                                drSingleUser))
                        Else
                            ReturnValue = False
                        End If
                    Finally
                        ' Closed in Finally so the reader is released even when StoreSingleSection
                        ' or LoadCompany throws.
                        drSingleUser.Close()
                    End Try
                Else
                    ' No reader, or a reader with no row, means the user could not be found.
                    ReturnValue = False
                End If
            End If
        Else
            If Not uFullName Is Nothing Then
                uFullName.Text = "Unknown User"
            End If
            ReturnValue = False
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Every child control is checked for Nothing, so the markup may leave any of them out.
    ''' </summary>
    Public Function LoadCompany(ByRef srUser As DataRowView) As Boolean
        Dim ReturnValue As Boolean
        Dim bFillRowImage As Boolean

        Try


            ' bFillRowImage starts False and only BuildImagePath can change it. An empty PhotoURL,
            ' or a path for which the flag stays False, therefore leaves both image rows hidden by
            ' the block below.
            If srUser("PhotoURL") <> "" Then
                If Not uImage Is Nothing Then
                    uImage.ImageUrl = objPageUtils.BuildImagePath( _
                            CType(srUser("PhotoURL"), String), bFillRowImage, NothingTypes.None, False, "")
                    uImage.ToolTip = CType(srUser("FullName"), String)
                    uImage.Visible = bFillRowImage
                End If
                If Not rowImage Is Nothing Then rowImage.Visible = bFillRowImage
                If Not rowSpace Is Nothing Then rowSpace.Visible = bFillRowImage
            End If

            If bFillRowImage = False Then
                If Not rowImage Is Nothing Then rowImage.Visible = False
                If Not rowSpace Is Nothing Then rowSpace.Visible = False
            End If
            If Not uFullName Is Nothing Then
                ' The name is HTML-encoded before being placed in the hyperlink text.
                uFullName.Text = HttpUtility.HtmlEncode(CType(srUser("FullName"), String))
            End If
            If Not uScreenName Is Nothing Then
                objPageUtils.FormatLabel(CType(srUser("ScreenName"), String), uScreenName, 20, _
                    "Not published", "", False, True)
            End If
            If Not uEmail Is Nothing Then
                ' Email is shown only when the request's user ID item is above zero; otherwise a
                ' login prompt replaces it.
                If Context.Items("User.UserID") > 0 Then
                    objPageUtils.FormatLabel(CType(srUser("FakeEmail"), String), uEmail, 20, _
                        "Not published", True)
                Else
                    uEmail.Text = "You must login to view"
                End If
            End If
            If Not uWeb Is Nothing Then
                objPageUtils.FormatLabel(CType(srUser("URL"), String), uWeb, 20, _
                    "Not published", True)
            End If
            ReturnValue = True

        Catch ex As Exception
            ' Handle the Error
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))

            ' On error ReturnValue keeps its default False, and the exception message replaces the
            ' full name so the failure shows on the page.
            If Not uFullName Is Nothing Then
                uFullName.Text = ex.Message
            End If
        End Try

        Return ReturnValue
    End Function
#End Region

End Class
End Namespace
