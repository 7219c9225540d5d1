' Edits one HTML text record for a portal module. On the first request it reads the record named
' by the ModID query value into the form. The Update button then adds a new record or updates the
' existing one, and sends the user back to the page returned by the shared utilities. Page_Init
' must run first, because it supplies the dropdown, utilities and data hub helpers that Page_Load,
' loadHTML and the click handlers call. The record's id travels between requests in the
' curHTMLTextID label, and that value decides whether a save adds or updates. Both message panels
' are always given the same text and message type.
#Region "Namespace"
Imports System
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Mail

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports PriteLix.LordaZo
Imports PriteLix.MiveVo
Imports PriteLix.Support

Imports System.Security.Cryptography

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports Infragistics.WebUI.WebDataInput
Imports Culture = System.Globalization

Imports beldaVan
Imports beldaVan.Support
Imports beldaVan.Control
Imports beldaVan.Enums
Imports beldaVan.Constants
#End Region

Namespace BrivaVan.Manage
    Public Class HTML
        Inherits beldaVan.PortalModuleControl
#Region "Control Declarations"
        Protected WithEvents cssContainer As System.Web.UI.WebControls.TextBox
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        Protected WithEvents hPortalID As System.Web.UI.WebControls.Label
        Protected WithEvents curHTMLTextID As System.Web.UI.WebControls.Label
        Protected WithEvents hTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents hHTMLType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ddImagePath As System.Web.UI.WebControls.DropDownList
        Protected WithEvents hDesktop As beldaVan.Support.EditorControl
        Protected WithEvents hMobileSummary As System.Web.UI.WebControls.TextBox
        Protected WithEvents hMobile As beldaVan.Support.EditorControl
        Protected WithEvents hAutoActivate As System.Web.UI.WebControls.CheckBox
        Protected WithEvents hRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents hSuggestedFlag As System.Web.UI.WebControls.TextBox
        Protected WithEvents updateHTML As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelHTML As System.Web.UI.WebControls.LinkButton
        ''' <summary>
        ''' Holds this control typed as the base class, and is used to reach ReadObject, SetObject
        ''' and CurrentUser.
        ''' </summary>
        Private portalModule As beldaVan.PortalModuleControl = Me
#End Region

#Region "Data Declarations"
        ''' <summary>
        ''' Filled from the query string only on the first request; on postbacks it keeps its
        ''' default of 0, and the save handlers do not read it.
        ''' </summary>
        Private ModID As Integer
        Private objUtils As DBConvertNulls
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' The three helpers are set in Page_Init and kept in the base class's object store under
        ''' fixed keys.
        ''' </summary>
        Private objHub As Data.Hub
#End Region

#Region "Form Events"
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            ' ReadObject returns False when nothing is stored under the key. The helper is then
            ' built from the connection string in Context.Items and stored with SetObject, whose
            ' result is kept, so a stored instance is reused instead of being rebuilt.
            If portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) = False Then
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CType(Context.Items("connectionString"), String), Context, Request), 0)
            End If
            If portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) = False Then
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Request, Application, Server), 0)
            End If
            ' The hub gives loadHTML and updateHTML_Click their access to the HTML text and global
            ' type data.
            If portalModule.ReadObject("System.Hub", GetType(Data.Hub), objHub, 0) = False Then
                objHub = portalModule.SetObject("System.Hub", New Data.Hub(CType(Context.Items("connectionString"), String)), 0)
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' The form is filled only on the first request; on postbacks the controls keep their
            ' posted values, which updateHTML_Click saves.
            If Page.IsPostBack = False Then
                If Not ddImagePath.SelectedItem Is Nothing Then
                    objPageUtils.SetImagePath(ddImagePath, ddImagePath.SelectedValue)
                Else
                    objPageUtils.SetImagePath(ddImagePath, "")
                End If
                ' Integer.Parse throws on a non-numeric ModID, and nothing here catches it. A
                ' missing ModID loads id 0, which loadHTML treats as not found and which hides
                ' Update.
                If Request("ModID") Is Nothing = False Then
                    ModID = Integer.Parse(Request("ModID"))
                    Call loadHTML(ModID)
                Else
                    Call loadHTML(0)
                End If
            End If
            ' Runs on every request, postbacks included, so both editors keep the 40000 limit
            ' whatever was loaded.
            hDesktop.Maxlength = 40000
            hMobile.Maxlength = 40000
        End Sub

#Region "HTML Events"

#Region "Update HTML"
        Private Sub updateHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateHTML.Click
            Try

                ' A non-numeric flag, such as an empty box, becomes "0" so the CInt calls below
                ' cannot throw on it.
                If IsNumeric(hSuggestedFlag.Text) = False Then
                    hSuggestedFlag.Text = "0"
                End If
                ' An empty or "0" id means no record was loaded, so a new record is added and its
                ' returned id is written into the label. Any other id updates that record. The
                ' current user id is passed for both user arguments in each call.
                If curHTMLTextID.Text = "0" Or curHTMLTextID.Text = "" Then
                    curHTMLTextID.Text = objHub.HTML.AddHtmlText(portalModule.CurrentUser.UserID, portalModule.CurrentUser.UserID, Now, hTitle.Text, hDesktop.Text, hMobileSummary.Text, _
                    hMobile.Text, CInt(hPortalID.Text), CInt(hRelease.SelectedValue), CInt(hHTMLType.SelectedValue), CInt(hSuggestedFlag.Text), _
                     hAutoActivate.Checked, cssContainer.Text)
                Else
                    objHub.HTML.UpdateHtmlText(CInt(curHTMLTextID.Text), portalModule.CurrentUser.UserID, portalModule.CurrentUser.UserID, System.DateTime.Now, hTitle.Text, hDesktop.Text, hMobileSummary.Text, _
                    hMobile.Text, CInt(hPortalID.Text), CInt(hRelease.SelectedValue), CInt(hHTMLType.SelectedValue), CInt(hSuggestedFlag.Text), _
                     hAutoActivate.Checked, cssContainer.Text)
                End If
                ' Response.Redirect ends the request by throwing ThreadAbortException, so that
                ' exception is expected here and is not published. Any other failure, such as a
                ' non-numeric portal id or release value, is published and shown as a failure
                ' message, and the page stays as it was.
                Response.Redirect(objPageUtils.ReturnToPage(portalModule.CurrentUser.UserID, CType(Context.Items("System.PortalID"), Integer)))
            Catch ex As Exception

                If ex.GetType Is GetType(System.Threading.ThreadAbortException) = False Then
                    ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                    theMessage.TextMessage = "The html text could not be saved."
                    theMessage2.TextMessage = "The html text could not be saved."
                    theMessage.MessageType = TypMessages.Failure
                    theMessage2.MessageType = TypMessages.Failure
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                End If
            End Try

        End Sub
#End Region

#Region "Load HTML"
        ''' <summary>
        ''' Returns True only when a row was read for a positive id and copied into the form; the
        ''' Else branch and the Catch both leave it False. TheID is tested after Read, so an id of 0
        ''' still queries and reads, then takes the not-found path.
        ''' </summary>
        Private Function loadHTML(ByVal TheID As Integer) As Boolean
            Dim dReader As SqlDataReader = objHub.HTML.GetSingleHtmlText(TheID)
            Dim blnReturn As Boolean
            Try
                ' CStr and CInt throw on a DBNull column; that path goes to the Catch, hides the
                ' Update button, shows a failure message and returns False.
                If Not dReader Is Nothing AndAlso dReader.Read() AndAlso TheID > 0 Then
                    curHTMLTextID.Text = CStr(dReader("IDHTMLText"))
                    hTitle.Text = CStr(dReader("Title"))
                    cssContainer.Text = CStr(dReader("cssContainer"))
                    hPortalID.Text = CStr(dReader("PortalID"))
                    hDesktop.Text = (CStr(dReader("DesktopHtml")))
                    hMobileSummary.Text = (CStr(dReader("MobileSummary")))
                    hMobile.Text = (CStr(dReader("MobileDetails")))
                    hAutoActivate.Checked = CBool(dReader("AutoActivate"))
                    hSuggestedFlag.Text = CStr(dReader("SuggestedFlag"))
                    ' Both dropdowns are filled and selected from the row's values. The type list
                    ' uses the global type of the "HTML" section and is scoped by the record's own
                    ' portal id.
                    Call beldaVan.Core.Support.DropDowns.ReleaseDropdown(hRelease, CInt(dReader("Release")))
                    Call objHub.GlobalType.GlobalTypeDropdown(Me.SectionTypes.Section("HTML").GlobalType, CInt(dReader("HTMLTypeID")), hHTMLType, CInt(dReader("PortalID")))
                    blnReturn = True
                    theMessage.TextMessage = "The html text is set to edit."
                    theMessage2.TextMessage = "The html text is set to edit."
                    theMessage.MessageType = TypMessages.Success
                    theMessage2.MessageType = TypMessages.Success
                Else
                    updateHTML.Visible = False
                    theMessage.TextMessage = "The html text was not found in the database."
                    theMessage2.TextMessage = "The html text was not found in the database."
                    theMessage.MessageType = TypMessages.Failure
                    theMessage2.MessageType = TypMessages.Failure
                End If
                ' The panels are shown for both the found and the not-found outcome.
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Catch ex As Exception

                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                blnReturn = False
                updateHTML.Visible = False
                theMessage.TextMessage = "The html text could not be loaded."
                theMessage2.TextMessage = "The html text could not be loaded."
                theMessage.MessageType = TypMessages.Failure
                theMessage2.MessageType = TypMessages.Failure
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Finally
                ' Closing in Finally releases the reader after success, not-found and failure
                ' alike.
                If Not dReader Is Nothing Then dReader.Close()
                dReader = Nothing
            End Try
            Return blnReturn
        End Function
#End Region

#Region "Cancel HTML"
        Private Sub cancelHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelHTML.Click
            Try
                ' Same return redirect as after a save. Only failures other than the redirect's
                ' ThreadAbortException are published, and a cancel never shows a message.
                Response.Redirect(objPageUtils.ReturnToPage(portalModule.CurrentUser.UserID, CType(Context.Items("System.PortalID"), Integer)))
            Catch ex As Exception

                If ex.GetType Is GetType(System.Threading.ThreadAbortException) = False Then
                    ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                End If
            End Try
        End Sub
#End Region
#End Region

#End Region

#Region "Web Form Designer Generated Code"


        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        '''<summary>
        '''    Required method for Designer support - do not modify
        '''    the contents of this method with the code editor.
        '''</summary>
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

#End Region

    End Class
End Namespace
