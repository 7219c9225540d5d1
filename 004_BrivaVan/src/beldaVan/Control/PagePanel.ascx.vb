' An ASP.NET user control that shows one element's details, metadata, automation titles and
' print/email options in four collapsible tables. Init pulls shared helper objects from the portal
' settings cache, or creates and stores them there. Load wires the client-side toggle links and
' the print and email icons. A caller then passes an element id or row to LoadElement, which fills
' the labels and decides whether the print and email rows show.
Imports System
Imports System.Web
Imports System.Web.Mail
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports beldaVan.Security
Imports beldaVan.Core.Support
Imports beldaVan
Imports beldaVan.Settings
Imports beldaVan.Support
Imports beldaVan.WorkFlow
Imports beldaVan.Notification
Imports System.Web.UI.HtmlControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan
Imports PriteLix.Support
Imports BrivaVan.Data

Namespace beldaVan.Control

    Public Class PagePanel
        Inherits UserControl

        Private ResultCount As Integer

        Private objUtils As DBConvertNulls
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        Private objHub As Hub

        Protected WithEvents elementPrint As HyperLink
        Protected WithEvents elementEmail As HyperLink
        Protected WithEvents switchDetails As HyperLink
        Protected WithEvents pElementsID As HyperLink
        Protected WithEvents pTitle, pType, pSecure, pReviewer, pStatus As Label
        Protected WithEvents switchMeta As HyperLink
        Protected WithEvents pDescription, pAuthor, pLocation, pRevisit, pExpire As Label
        Protected WithEvents switchAuto As HyperLink
        Protected WithEvents pTitleBar, pTabList, pStatusBar, pMenuBar, pPopupBar As Label
        Protected WithEvents switchOptions As HyperLink
        Protected WithEvents tblDetails As HtmlTable
        Protected WithEvents tblMeta As HtmlTable
        Protected WithEvents tblAuto As HtmlTable
        Protected WithEvents tblOptions As HtmlTable
        Protected WithEvents rowPrint As HtmlTableRow
        Protected WithEvents imgPrint As HtmlImage
        Protected WithEvents rowEmail As HtmlTableRow
        Protected WithEvents imgEmail As HtmlImage
        Protected WithEvents imgDetails As Image
        Protected WithEvents imgMeta As Image
        Protected WithEvents imgAuto As Image
        Protected WithEvents imgOptions As Image
#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub
        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region


        ''' <summary>
        ''' Read from HttpContext.Current.Items when the control is constructed, so PortalSettings
        ''' must already be in the request items by then; if it is Nothing, SetObjects fails with a
        ''' NullReferenceException.
        ''' </summary>
        Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            SetObjects()

        End Sub

        ''' <summary>
        ''' Both Page_Init and LoadElement call SetObjects, and this flag makes the cache lookups
        ''' run only once per control instance, whichever of them runs first.
        ''' </summary>
        Private _IsLoaded As Boolean = False

        Private Sub SetObjects()
            If Not _IsLoaded Then
                _IsLoaded = True

                ' If no DropDowns object is stored under this key, a new one is built from the
                ' connection string in Context.Items, and the field takes the object that
                ' SetObject returns.
                If Not _portalSettings.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils) Then
                    objControlUtils = _portalSettings.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Context.Request))
                End If

                ' Same pattern for the Hub, which LoadElement uses to read an element from the
                ' database when the section cache has no row for it.
                If Not _portalSettings.ReadObject("System.Hub", GetType(Hub), objHub) Then
                    objHub = _portalSettings.SetObject("System.Hub", New Hub(Context.Items("connectionString")))
                End If

                ' The Utilities object supplies the flipInfo script, image paths and the print and
                ' email checks used below.
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then
                    objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Each switch link calls flipInfo with the client ids of its table and image. Details and
        ''' Options start open with a minus image. Meta and Auto start shut with
        ''' a plus image. The style and the image must be changed together.
        ''' </summary>
        Private Sub flipScripts()
            ' The fixed key means the flipInfo script is emitted only once per page, even when
            ' several PagePanel instances run flipScripts.
            If Not Page.IsStartupScriptRegistered("flipInfoScript") Then
                Page.RegisterStartupScript("flipInfoScript", objPageUtils.Scripts.flipInfo)
            End If

            'set default details 
            Me.switchDetails.NavigateUrl = "javascript:flipInfo('" & Me.tblDetails.ClientID & "','" & imgDetails.ClientID & "');"
            Me.tblDetails.Attributes.Add("style", "display:block;")
            imgDetails.ImageUrl = objPageUtils.BuildImagePath("misc/minus.gif")

            'set default metadata section
            Me.switchMeta.NavigateUrl = "javascript:flipInfo('" & Me.tblMeta.ClientID & "','" & imgMeta.ClientID & "');"
            ' ClientID is used rather than ID so the script finds the rendered element names once
            ' the control sits inside a naming container.
            Me.tblMeta.Attributes.Add("style", "display:none;")
            imgMeta.ImageUrl = objPageUtils.BuildImagePath("misc/plus.gif")

            'set defaults for automation section
            Me.switchAuto.NavigateUrl = "javascript:flipInfo('" & Me.tblAuto.ClientID & "','" & imgAuto.ClientID & "');"
            Me.tblAuto.Attributes.Add("style", "display:none;")
            imgAuto.ImageUrl = objPageUtils.BuildImagePath("misc/plus.gif")

            'set defaults for Options section
            Me.switchOptions.NavigateUrl = "javascript:flipInfo('" & Me.tblOptions.ClientID & "','" & imgOptions.ClientID & "');"
            Me.tblOptions.Attributes.Add("style", "display:block;")

            ' Only these four sections are wired, and each one's table style and image are set in
            ' the same place, so they stay in step.
            imgOptions.ImageUrl = objPageUtils.BuildImagePath("misc/minus.gif")

        End Sub

        ''' <summary>
        ''' flipScripts runs on every load, postbacks included, so each section returns to its
        ''' default open or shut state on every round trip.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            flipScripts()

            ' The print and email images may be missing from the markup, hence the checks. Their
            ' paths come from _portalSettings.Utilities, not objPageUtils.
            If Not imgPrint Is Nothing Then
                imgPrint.Src = _portalSettings.Utilities.BuildImagePath("misc/print.gif")
            End If

            If Not imgEmail Is Nothing Then
                imgEmail.Src = _portalSettings.Utilities.BuildImagePath("misc/email.gif")
            End If
        End Sub

        ''' <summary>
        ''' Calls SetObjects first so the helper objects exist even if this runs before Init.
        ''' retMessage is set only on failure paths. For example, IDElement 0 returns False with "No
        ''' Element specified".
        ''' </summary>
        Public Function LoadElement(ByVal IDElement As Integer, Optional ByRef retMessage As String = "", Optional ByVal ForceView As Boolean = False) As Boolean
            SetObjects()
            Dim srElement As SqlDataReader
            Dim rsElement As DataRowView

            If IDElement > 0 Then
                'get the element information
                If _portalSettings.SectionTypes.Section("Element", True).ReadSection(IDElement, rsElement) Then

                    'element found
                    Return LoadElement(rsElement, ForceView)
                Else
                    ' Fallback when the element section has no cached row for this id: the element
                    ' is read straight from the database.
                    srElement = objHub.Element.GetSingleElements(IDElement)

                    If Not srElement Is Nothing Then
                        Try
                            If srElement.Read Then
                                ' StoreSingleSection turns the current reader row into a
                                ' DataRowView for the element section. That row is then passed to
                                ' the other overload.
                                Return LoadElement(_portalSettings.SectionTypes.Section("Element", True).StoreSingleSection(srElement), ForceView)
                            End If
                        Finally
                            ' Runs even when the Return inside the Try leaves the method, so the
                            ' reader is closed on every path after it was obtained.
                            srElement.Close()
                        End Try
                    End If
                    ' Reached when the reader is Nothing or has no rows.
                    retMessage = "Error reading Element"
                    Return False
                End If
            Else
                retMessage = "No Element specified"
                Return False
            End If

        End Function

        ''' <summary>
        ''' ForceView short-circuits the OrElse, so AllowAccess is not called at all. Otherwise a
        ''' result of -2 or lower leaves through Exit Function, which returns False with no message.
        ''' </summary>
        Public Function LoadElement(ByRef srElement As DataRowView, Optional ByVal ForceView As Boolean = False) As Boolean
            Try
                If Not (ForceView OrElse _portalSettings.CurrentUser.AllowAccess(_portalSettings.SectionTypes.Section("Element").Value, CInt(srElement("IDElements")), _portalSettings.CurrentUser.UserID, "SYS") > -2) Then
                    Exit Function
                End If

                ' Each label is optional in the markup and is skipped when absent. A DBNull column
                ' cannot convert to String, so it raises a cast error that lands in the Catch and
                ' leaves the labels partly filled.
                If Not Me.pElementsID Is Nothing Then pElementsID.Text = srElement("IDElements")
                If Not Me.pTitle Is Nothing Then pTitle.Text = srElement("ElName")
                If Not Me.pType Is Nothing Then pType.Text = srElement("Description")
                If Not Me.pSecure Is Nothing Then pSecure.Text = srElement("IsSecure")
                ' ElStatus and Release are converted to integers and turned into display text by
                ' the shared DropDowns print helpers.
                If Not Me.pReviewer Is Nothing Then pReviewer.Text = beldaVan.Core.Support.DropDowns.ReviewStatusPrint(CInt(srElement("ElStatus")))
                If Not Me.pStatus Is Nothing Then pStatus.Text = beldaVan.Core.Support.DropDowns.ReleasePrint(CInt(srElement("Release")))
                If Not Me.pDescription Is Nothing Then pDescription.Text = srElement("MetaDesc")
                If Not Me.pAuthor Is Nothing Then pAuthor.Text = srElement("MetaAuthor")
                If Not Me.pLocation Is Nothing Then pLocation.Text = srElement("MetaLocation")
                If Not Me.pRevisit Is Nothing Then pRevisit.Text = srElement("MetaRevisit")
                If Not Me.pExpire Is Nothing Then pExpire.Text = srElement("MetaExpire")
                If Not Me.pTitleBar Is Nothing Then pTitleBar.Text = srElement("TitleBarTitle")
                If Not Me.pTabList Is Nothing Then pTabList.Text = srElement("TabTitle")
                If Not Me.pStatusBar Is Nothing Then pStatusBar.Text = srElement("StatusBarTitle")
                If Not Me.pMenuBar Is Nothing Then pMenuBar.Text = srElement("MenuBarTitle")
                If Not Me.pPopupBar Is Nothing Then pPopupBar.Text = srElement("PopupBarTitle")

                ' PrintSection gets the link, the image and the page, and its Boolean result
                ' decides whether the print row shows. Unlike the labels, rowPrint is not checked
                ' for Nothing, so the row must exist in the markup.
                If objPageUtils.PrintSection(_portalSettings.SectionTypes.Section("Element", True).Value, CInt(srElement("IDElements")), elementPrint, imgPrint, Me.Page) Then
                    rowPrint.Visible = True
                Else
                    rowPrint.Visible = False
                End If

                'ensure user is logged in and has email rights
                If objPageUtils.EmailSection(_portalSettings.SectionTypes.Section("Element", True).Value, CInt(srElement("IDElements")), elementEmail, imgEmail) Then
                    ' The email link and image are passed to EmailSection in the same way as
                    ' print, and only the row's visibility depends on its result.
                    rowEmail.Visible = True
                Else
                    rowEmail.Visible = False
                End If

                ' True is returned only when the access check passed and every field and option
                ' was set without an exception.
                Return True

            Catch ex As Exception
                ' The exception is published together with request details from the current
                ' context. The method then ends without a Return, so it yields False.
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Function

    End Class


End Namespace
