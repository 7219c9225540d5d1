' Shows or edits one stored HTML text item inside a portal module. On first load the item comes
' from the module configuration: its ItemID when SingleItem is set, otherwise 0. LoadHTML(Integer)
' reads the row from the HTML section cache, or from the database through the hub on a miss, and
' hands it to LoadHTML(DataRowView). That overload either fills the rich editor in edit mode or
' renders the decoded HTML with glossary words turned into links. The current item ID lives in
' ViewState, so the submit, cancel and create handlers on a postback all act on the same record.
Namespace BrivaVan.Desktop
Public MustInherit Class HtmlModule
    Inherits beldaVan.PortalModuleControl
    Implements System.Web.UI.IPostBackEventHandler

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' SetObjects runs during Init so the helpers exist before Load and before postback
        ' handlers such as createMod_Click and editHTML_SubmitClicked, which use objHub and
        ' objPageUtils without calling it themselves.
        SetObjects()
    End Sub

#End Region
    ''' <summary>
    ''' Kept in ViewState so the ID survives postbacks, under a key prefixed with UniqueID so two
    ''' instances on one page keep separate values; before any set the getter yields Nothing, which
    ''' converts to 0.
    ''' </summary>
    Public Property IDHTMLText() As Integer
        Get
            Return ViewState(Me.UniqueID & "_IDHTMLText")
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_IDHTMLText") = Value
        End Set
    End Property

    Private objUtils As PriteLix.Support.DBConvertNulls
    Private objControlUtils As beldaVan.Support.DropDowns
    Private objPageUtils As beldaVan.Support.Utilities
    Private objHub As BrivaVan.Data.Hub
    Private portalModule As beldaVan.PortalModuleControl = Me
    ''' <summary>
    ''' Makes SetObjects do its lookups at most once per control instance, even though both
    ''' Page_Init and LoadHTML call it.
    ''' </summary>
    Private _IsLoaded As Boolean = False

    Private Sub SetObjects()
        If Not _IsLoaded Then
            _IsLoaded = True
            ' Each helper is first looked up by a shared key through ReadObject; only when that
            ' returns False is a new one built from the connection string in Context.Items and
            ' registered with SetObject, whose return value is kept.
            If portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils) = False Then
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request))
            End If
            If portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) = False Then
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request, Me.Application, Me.Server))
            End If
            If portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub) = False Then
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Me.Context.Items("connectionString")))
            End If
        End If
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not Page.IsPostBack Then
                portalModule.Utilities.ScanExistingImages(Me.Controls)
                ' The message panel starts hidden on every request; the event handlers that run
                ' after Load show it again when they have something to report.
                SystemMSG1.Visible = False
                If portalModule.ModuleConfiguration.SingleItem Then
                    Me.LoadHTML(portalModule.ModuleConfiguration.ItemID)
                Else
                    ' Passing 0 selects the empty branch of LoadHTML, which offers the create form
                    ' in edit mode.
                    Me.LoadHTML(0)
                End If
            Else
                SystemMSG1.Visible = False
            End If

        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the ID is 0 or no row is found. IDHTMLText is assigned first, so later
    ''' postbacks target this ID even when the lookup fails.
    ''' </summary>
    Public Function LoadHTML(ByVal HTMLTextID As Integer) As Boolean
        LoadHTML = True
        SetObjects()
        Me.IDHTMLText = HTMLTextID
        Dim drv As DataRowView
        If Me.IDHTMLText > 0 Then
            ' ReadSection fills drv by reference and returns True on a cache hit.
            If portalModule.SectionTypes.Section("HTML").ReadSection(Me.IDHTMLText, drv) Then
                LoadHTML = Me.LoadHTML(drv)
            Else
                Dim objRDR As SqlClient.SqlDataReader
                objRDR = Me.objHub.HTML.GetSingleHtmlText(Me.IDHTMLText)
                If Not objRDR Is Nothing AndAlso objRDR.Read Then
                    ' On a miss the first reader row is stored through StoreSingleSection and the
                    ' returned row view is rendered; the function result stays the True set at the
                    ' top.
                    Me.LoadHTML(portalModule.SectionTypes.Section("HTML").StoreSingleSection(objRDR))
                Else
                    LoadHTML = False
                End If
                ' The reader is closed whether or not a row was read.
                If Not objRDR Is Nothing Then objRDR.Close()
            End If
        Else
            ' With no item everything is hidden; only in edit mode do the type picker, the create
            ' form and a hint reappear.
            Me.editHTML.Visible = False
            Me.HtmlHolder.Visible = False
            Me.newMod.Visible = False
            Me.htmlProps.Visible = False
            If EditMode() Then
                Me.typeMod.SetType(-1, "HTML", beldaVan.PortalModuleControl.ReturnInt(Me.Context.Items("Common.PortalID")), "Select a type", False, False)
                Me.newMod.Visible = True
                Me.SystemMSG1.Visible = True
                Me.theMessage.MessageType = beldaVan.TypMessages.Information
                Me.theMessage.TextMessage = "Enter a title and press 'create new text' to quickly start a html module"
            End If
            LoadHTML = False
        End If
    End Function

    ''' <summary>
    ''' The overload that renders a row. newMod and htmlProps are hidden first, so the properties
    ''' table shows only on the edit branch. A Nothing row changes nothing further and returns
    ''' False. Exceptions are published and swallowed.
    ''' </summary>
    Public Function LoadHTML(ByRef dr As DataRowView) As Boolean
        Try
            Dim HTMLtext As String
            Me.newMod.Visible = False
            Me.htmlProps.Visible = False
            If Not dr Is Nothing Then
                Me.IDHTMLText = dr("IDHTMLText")
                LoadHTML = True
                If EditMode() Then
                    Me.HtmlHolder.Visible = False
                    Me.editHTML.Visible = True
                    ' The editor allows browse, upload and delete of files and disallows scripts.
                    ' SaveInFile is False, so the content goes back through editHTML_SubmitClicked
                    ' rather than to a file.
                    objPageUtils.setTextbox(Me.editHTML, False, , Telerik.WebControls.EditorFileOptions.Browse Or Telerik.WebControls.EditorFileOptions.Upload Or Telerik.WebControls.EditorFileOptions.Delete, True, Me.Context.Items("Common.PortalID"))
                    Me.editHTML.HasPermission = True
                    Me.editHTML.Editable = True
                    Me.editHTML.SaveInFile = False
                    Me.editHTML.AllowScripts = False
                    Me.editHTML.Overflow = "Visible"
                    Me.editHTML.ToolsOnPage = False
                    Me.cssWrapper.Text = dr("cssContainer")
                    Me.chkActivate.Checked = CType(dr("AutoActivate"), Boolean)
                    Me.editHTML.Html = PriteLix.Support.DBConvertNulls.CDBNull(dr("DesktopHtml"), PriteLix.Support.DBConvertNulls.DBDataTypes.DBDataItem)
                    Me.htmlProps.Visible = True
                Else
                    Me.editHTML.Visible = False
                    ' Null or empty stored content hides both the editor and the label, so the
                    ' module renders nothing.
                    If PriteLix.Support.DBConvertNulls.CDBNull(dr("DesktopHtml"), PriteLix.Support.DBConvertNulls.DBDataTypes.DBDataItem) <> "" Then
                        ' The page meta description is set from the content with its tags
                        ' stripped.
                        portalModule.PortalSettings.ActiveElement.MetaTag.SetDescription(beldaVan.Core.Support.Utilities.ClearHTMLTags(dr("DesktopHtml")))
                        Me.HtmlHolder.Visible = True
                        HTMLtext = Me.Server.HtmlDecode(dr("DesktopHtml"))
                        ' Glossary linking runs only when AutoActivate is non-zero.
                        If dr("AutoActivate") <> 0 Then 'only do the autoactive words if the checkbox was not 0
                            Dim objRDR As SqlClient.SqlDataReader
                            objRDR = Me.objHub.Glossary.GetAutoActiveByPortalSR(Me.Context.Items("System.PortalID"))
                            If Not objRDR Is Nothing AndAlso objRDR.HasRows Then
                                Dim attributes As New Hashtable
                                ' For each auto-active entry with a non-empty Word, TagIt wraps
                                ' the word in an anchor pointing to the glossary entry, with the
                                ' definition as its title. The same Hashtable is cleared per word
                                ' so attributes don't carry over between entries.
                                While objRDR.Read
                                    If PriteLix.Support.DBConvertNulls.CDBNull(objRDR("Word"), PriteLix.Support.DBConvertNulls.DBDataTypes.DBDataItem) <> "" Then
                                        attributes.Clear()
                                        attributes.Add("href", portalModule.SectionTypes.Section("Glossary").PrintLink(objRDR("IDGlossary")))
                                        attributes.Add("title", objRDR("Define"))
                                        attributes.Add("class", "linkwords")
                                        HTMLtext = PriteLix.Support.HTMLManipulator.TagIt("a", objRDR("Word"), HTMLtext, New String() {"a", "option"}, attributes)
                                    End If
                                End While
                            End If
                            If Not objRDR Is Nothing Then objRDR.Close()
                        End If
                        ' The wrapper CSS class is applied only when the column is neither null
                        ' nor empty; otherwise the label keeps its markup class.
                        If Not IsDBNull(dr("cssContainer")) AndAlso dr("cssContainer") <> "" Then
                            Me.HtmlHolder.CssClass = dr("cssContainer")
                        End If
                        HtmlHolder.Text = HTMLtext
                    Else
                        Me.editHTML.Visible = False
                        Me.HtmlHolder.Visible = False
                    End If
                End If
            End If

        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Function

    ''' <summary>
    ''' Creates a record titled from titleMod; AddHtmlText returns the new ID, and a value of 0 or
    ''' below counts as failure.
    ''' </summary>
    Private Sub createMod_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles createMod.Click
        If Me.titleMod.Text.Length > 0 Then
            Dim intResult As Integer
            intResult = objHub.HTML.AddHtmlText(portalModule.CurrentUser.UserID, portalModule.CurrentUser.UserID, Now, titleMod.Text, , , , portalModule.PortalID, 2, typeMod.IDGlobalType, , , "generalText")
            If intResult > 0 Then
                portalModule.RecordOperation(, "New html module added")
                ' The new item is bound to this module before reloading. The cached configuration
                ' for this element, and for "Config:0" when it is the start element, is cleared so
                ' the next render sees the binding.
                Me.objHub.Modules.UpdateModuleItem(portalModule.IDModules, intResult)
                LoadHTML(intResult)
                'Clear relevant cache
                objPageUtils.RemoveCache("Config:" & portalModule.ModuleConfiguration.ElementId)
                If portalModule.PortalSettings.ActiveElement.IsStart Then objPageUtils.RemoveCache("Config:0")
            Else
                Me.SystemMSG1.Visible = True
                Me.theMessage.MessageType = beldaVan.TypMessages.ErrorMessage
                Me.theMessage.TextMessage = "Error creating html module"
            End If
        Else
            Me.SystemMSG1.Visible = True
            Me.theMessage.MessageType = beldaVan.TypMessages.WarningMessage
            Me.theMessage.TextMessage = "You must enter a title to create a new html module"
        End If
    End Sub

    ''' <summary>
    ''' Reloads from the stored ID, discarding what was typed in the editor; the row comes from the
    ''' section cache when present.
    ''' </summary>
    Private Sub editHTML_CancelClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles editHTML.CancelClicked
        Me.SystemMSG1.Visible = True
        Me.theMessage.MessageType = beldaVan.TypMessages.Information
        Me.theMessage.TextMessage = "Updates canceled"
        Me.LoadHTML(Me.IDHTMLText)
    End Sub

    Private Sub editHTML_SubmitClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles editHTML.SubmitClicked
        Me.SystemMSG1.Visible = True
        ' Saves the editor HTML, wrapper class and auto-activate flag. On success it clears this
        ' item's section cache entry, so the next LoadHTML reads fresh data from the database; the
        ' control itself is not reloaded here.
        If objHub.HTML.UpdateHtmlText(Me.IDHTMLText, Me.editHTML.Html, Me.cssWrapper.Text, Me.chkActivate.Checked) Then
            portalModule.RecordOperation(, "")
            portalModule.SectionTypes.Section("HTML").ClearCache(Me.IDHTMLText)
            Me.theMessage.MessageType = beldaVan.TypMessages.Success
            Me.theMessage.TextMessage = "Updates successfully made"
        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.ErrorMessage
            Me.theMessage.TextMessage = "Failed to update changes"
        End If
    End Sub

    ''' <summary>
    ''' The argument is compared case-insensitively. "new" shows the empty state and sets the
    ''' ViewState ID to 0, so later postbacks no longer target the old item.
    ''' </summary>
    Public Shadows Sub RaisePostBackEvent(ByVal eventArgument As String) Implements System.Web.UI.IPostBackEventHandler.RaisePostBackEvent
        If eventArgument.ToLower = "new" Then
            Me.LoadHTML(0)
        End If
    End Sub

    Protected WithEvents cssWrapper As System.Web.UI.WebControls.TextBox
    Protected WithEvents chkActivate As System.Web.UI.WebControls.CheckBox
    Protected WithEvents htmlProps As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents addNewPage As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' Same effect as the "new" postback argument.
    ''' </summary>
    Private Sub addNewPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addNewPage.Click
        Me.LoadHTML(0)
    End Sub

    Protected WithEvents typeMod As beldaVan.Support.GlobalControl

    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents newMod As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents createMod As System.Web.UI.WebControls.Button
    Protected WithEvents titleMod As System.Web.UI.WebControls.TextBox
    Protected WithEvents editHTML As Telerik.WebControls.RadEditor

    Protected WithEvents HtmlHolder As System.Web.UI.WebControls.Label

End Class
End Namespace
