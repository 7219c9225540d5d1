Imports PriteLix.Support
Imports PriteLix.WebControls
Imports BrivaVan
Imports ActiveUp.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks


Namespace beldaVan
    ''' <summary>
    ''' Server-side file browser popup. It lists the files and subfolders of a storage location
    ''' picked from configured quick packs and previews the selected file. It can upload, replace,
    ''' delete and copy files, and create or delete folders. A generated script writes the chosen
    ''' file's URL back into a field of the opener window and closes the popup.
    ''' </summary>
    Public Class ImageUpload
        Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        ''' <summary>
        ''' Runs before Page_Load and every handler, so the three helper fields are set by the time
        ''' they are used. Each helper is read from the portal settings cache under a fixed key. It
        ''' is built and stored only when the read reports it is absent.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            ' When ReadObject returns False, a new instance is built from the request's connection
            ' string, and the value returned by SetObject becomes the field. Later requests then
            ' reuse the stored object.
            If Not _portalSettings.ReadObject("System.Dropdowns", GetType(Support.DropDowns), objControlUtils, 0) Then
                objControlUtils = _portalSettings.SetObject("System.Dropdowns", New Support.DropDowns(Context.Items("connectionString"), Context, Request), 0)
            End If
            If Not _portalSettings.ReadObject("System.Utilities", GetType(Support.Utilities), objPageUtils, 0) Then
                objPageUtils = _portalSettings.SetObject("System.Utilities", New Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
            End If
            If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)
            End If
        End Sub


#End Region

        ''' <summary>
        ''' Several of these fields are reassigned in setTab to the instances that live inside the
        ''' tab control's content, so the declared bindings are not the ones used afterwards.
        ''' </summary>
        Protected WithEvents assetIcon As System.Web.UI.WebControls.Image
        Protected WithEvents javaUpload As ActiveUp.WebControls.UploadApplet
        Protected WithEvents ddSkin As System.Web.UI.WebControls.DropDownList
        Protected WithEvents setAll As System.Web.UI.WebControls.CheckBox
        Protected WithEvents setAutoLoad As System.Web.UI.WebControls.CheckBox
        Protected WithEvents sysCSS As System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents setSize As System.Web.UI.WebControls.CheckBox
        Protected WithEvents pdCSS As System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents ddLocation As System.Web.UI.WebControls.DropDownList
        Protected WithEvents cellImage As System.Web.UI.HtmlControls.HtmlTableCell
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents upDirectory As System.Web.UI.WebControls.ImageButton
        Protected WithEvents deleteDir As System.Web.UI.WebControls.ImageButton
        Protected WithEvents lblFile As System.Web.UI.WebControls.Label
        Protected WithEvents uploadFile As System.Web.UI.WebControls.ImageButton
        Protected WithEvents copyFile As System.Web.UI.WebControls.ImageButton
        Protected WithEvents deleteFile As System.Web.UI.WebControls.ImageButton
        Protected WithEvents btnClose As System.Web.UI.WebControls.HyperLink
        Protected WithEvents lnkFile As System.Web.UI.WebControls.HyperLink
        Protected WithEvents ddFolders As System.Web.UI.WebControls.DropDownList
        Protected WithEvents lstFiles As System.Web.UI.WebControls.ListBox
        Protected WithEvents FileUpload As System.Web.UI.HtmlControls.HtmlInputFile
        Protected WithEvents createDir As System.Web.UI.WebControls.HyperLink
        Protected WithEvents folderName As System.Web.UI.WebControls.TextBox
        Protected WithEvents saveDir As System.Web.UI.WebControls.ImageButton
        Protected WithEvents showExtras As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tabItem As Infragistics.WebUI.UltraWebTab.UltraWebTab

        ''' <summary>
        ''' Set when the page object is constructed, so the portal settings must already be in
        ''' HttpContext.Items by then. If the entry is missing, Page_Init fails on its first
        ''' ReadObject call.
        ''' </summary>
        Private _portalSettings As Settings.PortalSettings = CType(System.Web.HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)
        Private objControlUtils As Support.DropDowns
        Private objPageUtils As Support.Utilities
        Private objHub As BrivaVan.Data.Hub
        Private objUtils As DBConvertNulls

        ''' <summary>
        ''' Physical folder (localString) and URL prefix (urlString) of the current location. Both
        ''' fields start empty on every request and are filled only by setImageLocation. fillImages,
        ''' SetFilename, the folder handlers and the returnSelected script all read them, so
        ''' setImageLocation must run before any of these.
        ''' </summary>
        Private localString As String = ""
        Private urlString As String = ""
        Private RcdCount As Integer
        Private ResultCount As Integer
        ''' <summary>
        ''' Handed to BuildFileDS together with the current folder each time fillImages runs.
        ''' </summary>
        Private fileDataset As DataSet
        Private fileData As DataView
        Private imageData As DataView
        Private workScript As String = ""
        ''' <summary>
        ''' Folder relative to the location, taken from the query string on the first request. On
        ''' postbacks it is taken from the folder dropdown.
        ''' </summary>
        Private virtualPath As String = ""
        ''' <summary>
        ''' File name to preselect in the list. It is set only while parsing virtualPath on the
        ''' first request and stays empty on postbacks.
        ''' </summary>
        Private virtualFile As String = ""
        ''' <summary>
        ''' Picks which entry of the current quick pack is selected on first load: 0 image
        ''' directory, 1 file directory, 2 secure directory. It is set only from a numeric isFile
        ''' query value, so postbacks always see 0.
        ''' </summary>
        Private doFile As Integer = 0
        ''' <summary>
        ''' Collects the image path of every quick pack, keyed by insertion count (0, 1, 2, ...).
        ''' fillImages uses it only through ContainsValue to decide whether the current folder is an
        ''' image folder. Duplicates from repeated setImageLocation calls do not change that test.
        ''' </summary>
        Private typHash As New Hashtable

        ''' <summary>
        ''' Kept in ViewState under a key prefixed with the page's UniqueID, so it survives
        ''' postbacks. A missing or empty value reads as "Common".
        ''' </summary>
        Public Property QuickPack() As String
            Get
                If CType(ViewState(Me.UniqueID + "_QuickPack"), String) Is Nothing OrElse CType(ViewState(Me.UniqueID + "_QuickPack"), String) = "" Then Return "Common"
                Return CType(ViewState(Me.UniqueID + "_QuickPack"), String)
            End Get
            Set(ByVal Value As String)
                ViewState(Me.UniqueID + "_QuickPack") = Value
            End Set
        End Property

        ''' <summary>
        ''' Client id of the opener's input that receives the selected file URL. Page_Load stores ""
        ''' when the query omits it, and the value is escaped before it goes into the script.
        ''' </summary>
        Public Property ReturnVariable() As String
            Get
                Return CType(ViewState(Me.UniqueID + "_ReturnVariable"), String)
            End Get
            Set(ByVal Value As String)
                ViewState(Me.UniqueID + "_ReturnVariable") = Value
            End Set
        End Property

        ''' <summary>
        ''' Client id of an optional opener input that receives the physical folder. The
        ''' returnSelected script writes to it only when this is non-empty.
        ''' </summary>
        Public Property ReturnPath() As String
            Get
                Return CType(ViewState(Me.UniqueID + "_ReturnPath"), String)
            End Get
            Set(ByVal Value As String)
                ViewState(Me.UniqueID + "_ReturnPath") = Value
            End Set
        End Property

        ''' <summary>
        ''' Skin value requested by the opener. It is used only to preselect the skin dropdown on
        ''' the first request.
        ''' </summary>
        Public Property ReturnSkin() As String
            Get
                Return CType(ViewState(Me.UniqueID + "_ReturnSkin"), String)
            End Get
            Set(ByVal Value As String)
                ViewState(Me.UniqueID + "_ReturnSkin") = Value
            End Set
        End Property

        ''' <summary>
        ''' The listed controls sit inside the Infragistics tab's content panes. FindControl rebinds
        ''' each field to the real instance there. Page_Load calls this first, because every later
        ''' step, event handlers included, goes through these fields.
        ''' </summary>
        Private Sub setTab()
            objPageUtils.SetInfragistics(tabItem, "")
            deleteFile = CType(tabItem.FindControl("deleteFile"), System.Web.UI.WebControls.ImageButton)
            setAutoLoad = CType(tabItem.FindControl("setAutoLoad"), System.Web.UI.WebControls.CheckBox)
            ddSkin = CType(tabItem.FindControl("ddSkin"), System.Web.UI.WebControls.DropDownList)
            setAll = CType(tabItem.FindControl("setAll"), System.Web.UI.WebControls.CheckBox)
            lstFiles = CType(tabItem.FindControl("lstFiles"), System.Web.UI.WebControls.ListBox)
            cellImage = CType(tabItem.FindControl("cellImage"), System.Web.UI.HtmlControls.HtmlTableCell)
            FileUpload = CType(tabItem.FindControl("FileUpload"), System.Web.UI.HtmlControls.HtmlInputFile)
            uploadFile = CType(tabItem.FindControl("uploadFile"), System.Web.UI.WebControls.ImageButton)
            copyFile = CType(tabItem.FindControl("copyFile"), System.Web.UI.WebControls.ImageButton)
            setSize = CType(tabItem.FindControl("setSize"), System.Web.UI.WebControls.CheckBox)
            javaUpload = CType(tabItem.FindControl("javaUpload"), ActiveUp.WebControls.UploadApplet)
        End Sub

        ''' <summary>
        ''' Builds the page state on every request: skin list, location, styles, button images and
        ''' the returnSelected script. Query-string inputs are read only on the first request.
        ''' Postbacks rebuild the location from the posted dropdowns before the control event
        ''' handlers run.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            'Put user code to initialize the page here
            Try
                setTab()
                If Not Page.IsPostBack Then
                    ' The skin from the query string is remembered so the dropdown can preselect
                    ' it.
                    If Request("varSkin") Is Nothing Then
                        ReturnSkin = ""
                    Else
                        ReturnSkin = Request("varSkin")
                    End If

                    ' The skin list is rebuilt on every request with "Root Directory" mapped to
                    ' "/". On the first request the query value is preselected. On postbacks the
                    ' posted selection is passed back in, so rebuilding keeps the user's choice.
                    objControlUtils.FaceGroupDropdown(ddSkin, -1, _portalSettings.IDPortal, "Root Directory", "Root Directory", ReturnSkin, "/")
                Else
                    objControlUtils.FaceGroupDropdown(ddSkin, -1, _portalSettings.IDPortal, "Root Directory", "Root Directory", ddSkin.SelectedValue, "/")
                End If
                _portalSettings.Utilities.ScanExistingImages(Controls)

                ' These context entries back the "Assets Directory" location (value
                ' "System.AssetsURL:System.AssetsPath"). They have to exist before
                ' setImageLocation looks that value up.
                _portalSettings.SetContext("System.AssetsPath", CType(Server.MapPath("/assets"), Object), False)
                _portalSettings.SetContext("System.AssetsURL", CType("assets/", Object), False)

                ' Registered once per request under a fixed key, so repeated calls cannot emit the
                ' script twice.
                If Not IsStartupScriptRegistered("closeWindow") Then
                    RegisterStartupScript("closeWindow", objPageUtils.Scripts.closeWindow)
                End If

                ' Provides the flipDisplay function that the createDir link calls below.
                If Not Page.IsStartupScriptRegistered("flipDisplayScript") Then Page.RegisterStartupScript("flipDisplayScript", objPageUtils.Scripts.flipDisplay)

                assetIcon.ImageUrl = objPageUtils.BuildImagePath("manager/assetIcon.gif", False, Core.Support.NothingTypes.None, False, "")

                deleteFile.ImageUrl = objPageUtils.BuildImagePath("manager/delete.gif", False, Core.Support.NothingTypes.None, False, "")
                ' Returning false from the confirm dialog cancels the client click, so no postback
                ' or deletion happens.
                deleteFile.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

                ' Set CSS
                If Not sysCSS Is Nothing Then
                    sysCSS.Attributes("TYPE") = "text/css"
                    sysCSS.Attributes("REL") = "stylesheet"
                    sysCSS.Attributes("HREF") = objPageUtils.BuildLink("system.css", "", True, False, False, False)
                End If

                If Not pdCSS Is Nothing Then
                    ' Uses the user's own skin stylesheet only when the skin is enabled, the
                    ' portal allows skins and BuildLink yields a non-empty link. Otherwise it
                    ' falls back in order: active element skin, then active portal skin, then
                    ' portal.css, each used only if its file validates.
                    If _portalSettings.CurrentUser.Skin.Enable And _portalSettings.IsSkinable AndAlso objPageUtils.BuildLink(_portalSettings.CurrentUser.Skin.CSSPath, "", True, True, False, False).Length > 0 Then
                        ' The portal skin id follows the user's skin only when that id is
                        ' positive.
                        If _portalSettings.CurrentUser.Skin.Enable And _portalSettings.IsSkinable And _portalSettings.CurrentUser.Skin.IDSkins > 0 Then
                            _portalSettings.SkinsID = _portalSettings.CurrentUser.Skin.IDSkins
                        End If
                        pdCSS.Attributes("HREF") = objPageUtils.BuildLink(_portalSettings.CurrentUser.Skin.CSSPath, "", True, True, False, False)
                    Else
                        If Not _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.ActiveElement.ActiveSkin.CSSPath) Then
                            If Not _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath) Then
                                pdCSS.Attributes("HREF") = objPageUtils.BuildLink("portal.css", "", True, False, False, False)
                            Else
                                ' Replace collapses the doubled slash that appears when the root
                                ' ends with "/" and the CSS path starts with one. For example,
                                ' "/site/" & "/skin.css" gives "/site//skin.css", which becomes
                                ' "/site/skin.css".
                                pdCSS.Attributes("HREF") = CType(Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath, String).Replace("//", "/")
                            End If
                        Else
                            pdCSS.Attributes("HREF") = CType(Context.Items("System.CurrentRoot") & _portalSettings.ActiveElement.ActiveSkin.CSSPath, String).Replace("//", "/")
                        End If
                    End If
                    pdCSS.Attributes("TYPE") = "text/css"
                    pdCSS.Attributes("REL") = "stylesheet"
                End If

                ' The new-folder panel is hidden on every render. The createDir link toggles it on
                ' the client through flipDisplay, using the table's generated ClientID.
                Me.showExtras.Attributes.Add("style", "display:none;")
                createDir.NavigateUrl = "javascript:flipDisplay(document.getElementById('" + showExtras.ClientID + "'));"

                saveDir.ImageUrl = objPageUtils.BuildImagePath("manager/foldersave.gif", False, Core.Support.NothingTypes.None, False, "")
                createDir.ImageUrl = objPageUtils.BuildImagePath("manager/folderadd.gif", False, Core.Support.NothingTypes.None, False, "")
                upDirectory.ImageUrl = objPageUtils.BuildImagePath("manager/folderrefresh.gif", False, Core.Support.NothingTypes.None, False, "")
                uploadFile.ImageUrl = objPageUtils.BuildImagePath("manager/upfile.gif", False, Core.Support.NothingTypes.None, False, "")
                copyFile.ImageUrl = objPageUtils.BuildImagePath("manager/copy.gif", False, Core.Support.NothingTypes.None, False, "")
                deleteDir.ImageUrl = objPageUtils.BuildImagePath("manager/folderdel.gif", False, Core.Support.NothingTypes.None, False, "")
                deleteDir.Attributes.Add("onClick", "javascript:return confirm('Are you sure - this is the directory?');")

                ' Query-string inputs are read only on the first request. Postbacks rely on
                ' ViewState properties and the posted dropdowns instead.
                If Not IsPostBack Then
                    ' A non-numeric isFile is ignored and leaves doFile at 0. For example,
                    ' isFile=1 selects the quick pack's file directory.
                    If Not Request("isFile") Is Nothing Then
                        If IsNumeric(Request("isFile")) Then
                            doFile = CType(Request("isFile"), Integer)
                        End If
                    End If
                    If Not Request("varQuickPack") Is Nothing Then QuickPack = Request("varQuickPack")
                    If Not Request("varReturn") Is Nothing Then
                        ReturnVariable = Request("varReturn")
                    Else
                        ReturnVariable = ""
                    End If
                    If Not Request("pathReturn") Is Nothing Then
                        ReturnPath = Request("pathReturn")
                    Else
                        ReturnPath = ""
                    End If
                    If Not Request("virtualPath") Is Nothing Then
                        virtualPath = Request("virtualPath")
                    Else
                        virtualPath = ""
                    End If
                    ' Runs after doFile and QuickPack are set, because its first-load branch uses
                    ' both to select the location entry and fill localString and urlString.
                    setImageLocation()
                    ' Form "folder~file": the part after the last "~" is the file. For example,
                    ' "icons/sub~logo.gif" gives virtualFile "logo.gif" and virtualPath
                    ' "icons/sub". A file part that is an http or https URL shows the label with a
                    ' link to that URL.
                    If (virtualPath.LastIndexOf("~") <> -1) Then
                        virtualFile = virtualPath.Substring(virtualPath.LastIndexOf("~") + 1)
                        virtualPath = virtualPath.Substring(0, virtualPath.LastIndexOf("~"))
                        If virtualFile.ToLower.StartsWith("http://") OrElse virtualFile.ToLower.StartsWith("https://") Then
                            lblFile.Visible = True
                            lblFile.Text = "Click here to save file first."
                            Me.lnkFile.NavigateUrl = virtualFile
                        Else
                            lblFile.Visible = False
                        End If
                    ElseIf virtualPath.Length > 0 Then
                        virtualPath = virtualPath.Replace("\", "/")
                        virtualFile = virtualPath.Substring(virtualPath.LastIndexOf("/") + 1)
                        If virtualFile = virtualPath Then
                            virtualPath = ""
                        End If
                        If virtualPath.IndexOf("/") > -1 Then
                            virtualPath = virtualPath.Substring(0, virtualPath.LastIndexOf("/"))
                        End If
                        If (virtualFile.IndexOf("://") <> -1) Then
                            Me.lblFile.Visible = True
                            lblFile.Text = "Click here to save file first."
                            Me.lnkFile.NavigateUrl = virtualFile
                        Else
                            Me.lblFile.Visible = False
                        End If
                    Else
                        Me.lblFile.Visible = False
                        Me.lnkFile.Visible = False
                    End If
                    ' A folder containing ".." anywhere is discarded, so the listing starts at the
                    ' location root.
                    If virtualPath.IndexOf("..") > -1 Then virtualPath = ""
                    fillImages(virtualPath)
                Else
                    ' On postback setImageLocation rebuilds localString and urlString from the
                    ' posted location. If the folder dropdown has no selected item, the exception
                    ' lands in the Catch below.
                    setImageLocation()
                    virtualPath = ddFolders.SelectedItem.Value
                End If

                ' Builds returnSelected(). It reads the selected list option's value, strips the
                ' first urlString.Length characters and writes the rest to the opener's
                ' ReturnVariable input. The length is fixed when the page renders. For example,
                ' with urlString "images/" (7 characters), the value "images/icons/a.gif" becomes
                ' "icons/a.gif".
                workScript = "<script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> function returnSelected()" & Chr(13) & Chr(10) & _
                             "  {" & Chr(13) & Chr(10) & _
                             "     var imagePath = document.getElementById('" + lstFiles.ClientID + "').options[document.getElementById('" + lstFiles.ClientID + "').selectedIndex].value;" & Chr(13) & Chr(10) & _
                             "     if (!imagePath) {" & Chr(13) & Chr(10) & _
                             "        window.close();" & Chr(13) & Chr(10) & _
                             "     }" & Chr(13) & Chr(10) & _
                             "     imagePath = imagePath.substring(" & urlString.Length & ",imagePath.length);" & Chr(13) & Chr(10) & _
                             vbTab & "  window.opener.document.getElementById('" & EscapeScriptString(ReturnVariable) & "').value = imagePath;" & Chr(13) & Chr(10)
                ' The physical folder is emitted as a JavaScript string, so each backslash is
                ' doubled. For example, "D:\img" is written as "D:\\img".
                If ReturnPath.Length > 0 Then
                    workScript += vbTab & "  window.opener.document.getElementById('" & EscapeScriptString(ReturnPath) & "').value = """ & localString.Replace("\", "\\") & """;" & Chr(13) & Chr(10)
                End If
                workScript += "     window.opener.document.getElementById('" & EscapeScriptString(ReturnVariable) & "').focus();" & Chr(13) & Chr(10) & _
                "     window.close();" & Chr(13) & Chr(10) & _
                "  }</script>"

                If Not Page.IsStartupScriptRegistered("imageScript") Then
                    Page.RegisterStartupScript("imageScript", workScript)
                End If

                ' btnClose is a hyperlink whose target calls returnSelected, so choosing a file
                ' happens entirely on the client.
                btnClose.ImageUrl = objPageUtils.BuildImagePath("manager/setfile.gif", False, Core.Support.NothingTypes.None, False, "")
                btnClose.NavigateUrl = "javascript:returnSelected();"

            Catch ex As Exception
                ' Any failure is published and the page still renders, with whatever controls were
                ' already configured.
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Only theMessage2 is used. Type and text are always assigned, and an empty text hides the
        ''' control instead of showing an empty box.
        ''' </summary>
        Private Sub SetTheMessage(ByVal theMess As String, ByVal theType As TypMessages)
            If theMess.Length = 0 Then
                theMessage2.MessageType = theType
                theMessage2.TextMessage = theMess
                theMessage2.Visible = False                                ' Hide the message
            Else
                theMessage2.MessageType = theType
                theMessage2.TextMessage = theMess
                theMessage2.Visible = True                              ' Show the message
            End If
        End Sub

        ' Encode a value for use inside a quoted JavaScript string literal
        Private Function EscapeScriptString(ByVal value As String) As String
            If value Is Nothing Then Return ""
            Dim sb As New System.Text.StringBuilder
            Dim i As Integer
            Dim c As Char
            For i = 0 To value.Length - 1
                c = value.Chars(i)
                If c = "\"c OrElse c = "'"c OrElse c = """"c OrElse c = "<"c OrElse c = ">"c OrElse c = "&"c OrElse AscW(c) < 32 OrElse AscW(c) = &H2028 OrElse AscW(c) = &H2029 Then
                    sb.Append("\u")
                    sb.Append(AscW(c).ToString("x4"))
                Else
                    sb.Append(c)
                End If
            Next
            Return sb.ToString()
        End Function

        ' Add the folders to the combobox
        Private Function ListDirs(ByVal theDirectory As String, ByVal ParentDir As String, Optional ByVal CurrentDir As String = "", Optional ByRef ItmX As ListItem = Nothing)
            Dim myDir As String
            Dim childDir As ListItem
            Dim tempDir As String

            For Each myDir In IO.Directory.GetDirectories(theDirectory.Replace("/", "\"))
                ' Folders named "-1" or starting with "_vti" are left out of the list, along with
                ' everything below them, since recursion happens only for accepted folders.
                If myDir.Substring(myDir.Replace("/", "\").LastIndexOf("\") + 1) <> "-1" Then
                    If myDir.Substring(myDir.Replace("/", "\").LastIndexOf("\") + 1).StartsWith("_vti") = False Then
                        tempDir = ParentDir & myDir.Substring(myDir.Replace("/", "\").LastIndexOf("\") + 1)
                        childDir = New ListItem(tempDir.Replace("\", "/"), tempDir)

                        ddFolders.Items.Add(childDir)

                        ' The first folder found is taken only when no item was passed in.
                        ' fillImages always passes its root item, so there the selection moves
                        ' only on an exact value match.
                        If CurrentDir = tempDir Or ItmX Is Nothing Then
                            ItmX = childDir
                        End If

                        ' The parent prefix grows with a trailing backslash. For example, "icons\"
                        ' plus "small" gives the value "icons\small".
                        ListDirs(myDir, tempDir.Replace("/", "\") & "\", CurrentDir, ItmX)

                    End If
                End If
            Next

        End Function

        ' Set the image location for displaying
        Private Sub setImageLocation()
            Try
                Dim tempName As String
                Dim ctlItem As ListItem
                'Add the ImageURL:ImagePath icon
                Dim PathKey As New Hashtable

                If ddLocation.SelectedItem Is Nothing Then
                    For Each tempName In CType(Context.Items("System.QuickPacks"), Hashtable).Keys
                        If Not Context.Items(tempName & ".ImagePath") Is Nothing Then
                            If Not Context.Items(tempName & ".ImagePath") = "" Then
                                ' Each entry's value holds two Context.Items keys joined by a
                                ' colon, "URL key:path key". The Else branch splits this value to
                                ' look up urlString and localString.
                                ctlItem = New ListItem("Image Directory (" & tempName & ")", tempName & ".ImageURL:" & tempName & ".ImagePath")
                                If Not PathKey.ContainsKey(Context.Items(tempName & ".ImagePath")) Then
                                    PathKey.Add(Context.Items(tempName & ".ImagePath"), "")
                                    ddLocation.Items.Add(ctlItem)
                                End If
                                typHash.Add(typHash.Count, Context.Items(tempName & ".ImagePath"))
                            End If
                        End If

                        If Not Context.Items(tempName & ".AttachPath") Is Nothing Then
                            If Not Context.Items(tempName & ".AttachPath") = "" Then
                                ctlItem = New ListItem("File Directory (" & tempName & ")", tempName & ".AttachURL:" & tempName & ".AttachPath")
                                If Not PathKey.ContainsKey(Context.Items(tempName & ".AttachPath")) Then
                                    PathKey.Add(Context.Items(tempName & ".AttachPath"), "")
                                    ddLocation.Items.Add(ctlItem)
                                End If
                            End If
                        End If

                        If Not Context.Items(tempName & ".SecurePath") Is Nothing Then
                            If Not Context.Items(tempName & ".SecurePath") = "" Then
                                ' Secure entries have no URL key, only the text before the colon
                                ' is empty, so urlString ends up empty for them.
                                ctlItem = New ListItem("Secure Directory (" & tempName & ")", ":" & tempName & ".SecurePath")
                                ddLocation.Items.Add(ctlItem)
                            End If
                        End If
                        ' For the requested quick pack, doFile picks the entry to select and the
                        ' fields to load. For example, QuickPack "Common" with doFile 1 uses
                        ' Common.AttachPath and Common.AttachURL.
                        If tempName = QuickPack Then
                            Select Case doFile
                                Case 0
                                    localString = CType(Context.Items(tempName & ".ImagePath"), String)
                                    urlString = CType(Context.Items(tempName & ".ImageURL"), String)
                                    ddLocation.Items.FindByValue(tempName & ".ImageURL:" & tempName & ".ImagePath").Selected = True
                                Case 1
                                    localString = CType(Context.Items(tempName & ".AttachPath"), String)
                                    urlString = CType(Context.Items(tempName & ".AttachURL"), String)
                                    ddLocation.Items.FindByValue(tempName & ".AttachURL:" & tempName & ".AttachPath").Selected = True
                                Case 2
                                    localString = CType(Context.Items(tempName & ".SecurePath"), String)
                                    urlString = ""
                                    ddLocation.Items.FindByValue(":" & tempName & ".SecurePath").Selected = True
                            End Select
                        End If
                    Next
                    ' SYS-role users also get the assets folder as the first entry. It is inserted
                    ' after the selection is made, so the quick pack entry stays selected.
                    If Security.UserProfile.IsInRole("SYS") Then
                        ctlItem = New ListItem("Assets Directory", "System.AssetsURL:System.AssetsPath")
                        ddLocation.Items.Insert(0, ctlItem)
                    End If
                Else
                    For Each tempName In CType(Context.Items("System.QuickPacks"), Hashtable).Keys
                        If Not Context.Items(tempName & ".ImagePath") Is Nothing Then
                            If Not Context.Items(tempName & ".ImagePath") = "" Then
                                typHash.Add(typHash.Count, Context.Items(tempName & ".ImagePath"))
                            End If
                        End If
                    Next

                    ' Text before the first colon is the URL key. For example,
                    ' "Common.ImageURL:Common.ImagePath" looks up
                    ' Context.Items("Common.ImageURL"). A missing entry becomes "".
                    urlString = CType(Context.Items(ddLocation.SelectedValue.Substring(0, ddLocation.SelectedValue.IndexOf(":"))), String)
                    If urlString Is Nothing Then urlString = ""

                    ' Without a URL, or when checkLink accepts it, skin overlays do not apply. The
                    ' skin list is reset to the root and locked. Otherwise the user may pick a
                    ' skin.
                    If urlString.Length = 0 OrElse objPageUtils.checkLink(urlString) Then
                        objControlUtils.FaceGroupDropdown(ddSkin, -1, _portalSettings.IDPortal, "Root Directory", "Root Directory", "/", "/")

                        ddSkin.Enabled = False
                    Else
                        ddSkin.Enabled = True
                    End If

                    ' Text after the first colon is the key for the physical folder. For example,
                    ' "Common.ImagePath" gives localString = Context.Items("Common.ImagePath").
                    localString = CType(Context.Items(ddLocation.SelectedValue.Substring(ddLocation.SelectedValue.IndexOf(":") + 1, (ddLocation.SelectedValue.Length - (ddLocation.SelectedValue.IndexOf(":") + 1)))), String)
                End If
            Catch ex As Exception
                ' On error the error is published and the fields keep whatever was assigned before
                ' the failure.
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try

        End Sub

        ''' <summary>
        ''' Rebuilds the folder dropdown and the file list for the folder imgSection, relative to
        ''' the location, and configures the upload tabs and applet for it. Returns True when the
        ''' folder holds at least one file. On an exception it returns False and replaces the folder
        ''' list with a no-access entry.
        ''' </summary>
        Public Function fillImages(ByVal imgSection As String) As Boolean
            Try
                Dim imagesArray As String()
                Dim filePrefix As String = ""
                Dim tempFiles As String
                Dim hasImages As Boolean
                Dim ctlDir As ListItem
                Dim ctlItm As ListItem
                Dim selItem As ListItem
                Dim workScript As String

                setImageLocation()
                ' The ActiveX tab loads the image viewer when the current folder is one of the
                ' quick packs' image folders, and the file viewer otherwise.
                If typHash.ContainsValue(localString) Then
                    Me.tabItem.Tabs.FromKeyTab("ActiveX").ContentPane.TargetUrl = "/support/imageview.aspx"
                Else
                    Me.tabItem.Tabs.FromKeyTab("ActiveX").ContentPane.TargetUrl = "/support/fileview.aspx"
                End If
                ddFolders.Items.Clear()

                ' "-1" is treated as the location root.
                If imgSection = "-1" Then imgSection = ""

                ' The root item, with an empty value, always comes first. It stays selected unless
                ' ListDirs finds a folder whose value equals imgSection.
                ctlDir = New ListItem("<root>", "")
                Me.ddFolders.Items.Add(ctlDir)

                ' Skin overlay mode applies when a real skin is chosen and the location has a URL
                ' that checkLink does not accept. Uploads are disabled and copying is offered
                ' instead. The overlay folder is "/" + skin + URL + section; for example,
                ' "skins/blue/" + "images/" + "icons" maps "/skins/blue/images/icons". It is
                ' created if missing.
                If ddSkin.SelectedValue.Length > 1 And urlString.Length > 0 AndAlso Not objPageUtils.checkLink(urlString) Then
                    Me.tabItem.Tabs.FromKeyTab("ActiveX").Enabled = False
                    Me.tabItem.Tabs.FromKeyTab("Java").Enabled = False
                    createDir.Enabled = False
                    uploadFile.Visible = False
                    copyFile.Visible = True

                    filePrefix = New IO.DirectoryInfo(Server.MapPath("/" + ddSkin.SelectedValue.Replace("\", "/") + urlString.Replace("\", "/") + imgSection)).FullName
                    Core.Support.Utilities.BuildDirectory(filePrefix)

                    ' With "all" checked, the files and folders come from the skin folder itself.
                    ' Otherwise they come from the base location, and the prefixes added below
                    ' show which of those files already exist in the skin folder.
                    If setAll.Checked Then
                        imagesArray = IO.Directory.GetFiles(Server.MapPath("/" + ddSkin.SelectedValue.Replace("\", "/") + urlString.Replace("\", "/") + imgSection))
                        Call ListDirs(Server.MapPath("/" + ddSkin.SelectedValue.Replace("\", "/") + urlString.Replace("\", "/")), "", imgSection, ctlDir)
                    Else
                        ' The trailing separator is removed so that adding "\" gives exactly one.
                        ' For example, "D:\img\" with section "icons" gives "D:\img\icons".
                        If localString.EndsWith("\") Then localString = localString.TrimEnd("\")
                        imagesArray = IO.Directory.GetFiles(localString + "\" + imgSection)
                        Call ListDirs(localString, "", imgSection, ctlDir)
                    End If
                Else
                    Me.tabItem.Tabs.FromKeyTab("ActiveX").Enabled = True
                    Me.tabItem.Tabs.FromKeyTab("Java").Enabled = True
                    createDir.Enabled = True
                    uploadFile.Visible = True
                    copyFile.Visible = False
                    If localString.EndsWith("\") Then localString = localString.TrimEnd("\")

                    ' The folder is created first because Directory.GetFiles on a missing folder
                    ' would throw.
                    Core.Support.Utilities.BuildDirectory((New IO.DirectoryInfo(localString + "\" + imgSection)).FullName)

                    imagesArray = IO.Directory.GetFiles(localString + "\" + imgSection)

                    ' With the root skin "/" selected, this only adds a separator that ListDirs
                    ' turns into "\". For example, "D:\img" + "/" is walked as "D:\img\".
                    Call ListDirs(localString + ddSkin.SelectedValue, "", imgSection, ctlDir)

                    filePrefix = localString + "\" + imgSection
                End If

                'Mark the active section
                If Not ctlDir Is Nothing Then ctlDir.Selected = True

                ' From here imgSection is the selected item's value: "" for the root, or the
                ' backslash form found by ListDirs. File URLs below are built from it.
                imgSection = ctlDir.Value

                'File list definition
                lstFiles.Items.Clear()

                ' Each file becomes an item whose text is the bare name and whose value is its
                ' URL: urlString + section + "/" + name, or urlString + name at the root. For
                ' example, urlString "images/", section "icons" and file "D:\img\icons\a.gif" give
                ' "images/icons/a.gif". returnSelected later trims the urlString part from this
                ' value.
                For Each tempFiles In imagesArray
                    hasImages = True
                    If ddSkin.SelectedValue.Length > 1 Then
                        If setAll.Checked Then
                            If imgSection.Length > 0 Then
                                ctlItm = New ListItem(tempFiles.Substring(tempFiles.Replace("/", "\").LastIndexOf("\") + 1), urlString & imgSection & "/" & tempFiles.Substring(tempFiles.LastIndexOf("\") + 1))
                            Else
                                ctlItm = New ListItem(tempFiles.Substring(tempFiles.Replace("/", "\").LastIndexOf("\") + 1), urlString & tempFiles.Substring(tempFiles.Replace("/", "\").LastIndexOf("\") + 1))
                            End If
                        Else
                            ' "[*] " marks a base file that already has a copy in the skin folder,
                            ' and "[-] " marks one that does not.
                            Dim shortPrefix As String = ""
                            If imgSection.Length > 0 Then
                                If IO.File.Exists(Server.MapPath("/" + ddSkin.SelectedValue.Replace("\", "/") + urlString.Replace("\", "/") + imgSection) + "\" + IO.Path.GetFileName(tempFiles)) Then
                                    shortPrefix = "[*] "
                                Else
                                    shortPrefix = "[-] "
                                End If
                            Else
                                If IO.File.Exists(Server.MapPath("/" + ddSkin.SelectedValue.Replace("\", "/") + urlString.Replace("\", "/") + imgSection) + IO.Path.GetFileName(tempFiles)) Then
                                    shortPrefix = "[*] "
                                Else
                                    shortPrefix = "[-] "
                                End If
                            End If
                            If imgSection.Length > 0 Then
                                ctlItm = New ListItem(shortPrefix + tempFiles.Substring(tempFiles.Replace("/", "\").LastIndexOf("\") + 1), urlString & imgSection & "/" & tempFiles.Substring(tempFiles.LastIndexOf("\") + 1))
                            Else
                                ctlItm = New ListItem(shortPrefix + tempFiles.Substring(tempFiles.Replace("/", "\").LastIndexOf("\") + 1), urlString & tempFiles.Substring(tempFiles.Replace("/", "\").LastIndexOf("\") + 1))
                            End If
                        End If
                    Else
                        If imgSection.Length > 0 Then
                            ctlItm = New ListItem(tempFiles.Substring(tempFiles.Replace("/", "\").LastIndexOf("\") + 1), urlString & imgSection & "/" & tempFiles.Substring(tempFiles.LastIndexOf("\") + 1))
                        Else
                            ctlItm = New ListItem(tempFiles.Substring(tempFiles.Replace("/", "\").LastIndexOf("\") + 1), urlString & tempFiles.Substring(tempFiles.Replace("/", "\").LastIndexOf("\") + 1))
                        End If
                    End If
                    Me.lstFiles.Items.Add(ctlItm)
                    ' The first file named like the query's virtualFile is selected and previewed.
                    ' virtualFile is empty on postbacks, so this matches only on the first
                    ' request.
                    If virtualFile = System.IO.Path.GetFileName(tempFiles) AndAlso selItem Is Nothing Then
                        selItem = ctlItm
                        Me.SetFilename(virtualFile)
                    End If
                Next

                If Not selItem Is Nothing Then selItem.Selected = True

                ' The placeholder goes after the loop, so it appears only when the folder has no
                ' files.
                If Not hasImages Then Me.lstFiles.Items.Add("No files currently in directory")

                objPageUtils.BuildFileDS(localString + "\" + imgSection, fileDataset, "*.*")

                'define the filePath variable as a URL in the javascript
                filePrefix = filePrefix.Replace("/", "\").Replace("\", "\\")

                ' fillFields() finds the client tab object "tabItem" and writes the folder into
                ' the "pathLocation" control on the second tab. setInterval repeats it every 1000
                ' ms, so the field is also filled when that tab's content loads later.
                workScript = "<script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> function fillFields()" & Chr(13) & Chr(10) & _
                                    "{" & Chr(13) & Chr(10) & _
                                    "              var ultraTab = igtab_getTabById(""tabItem"");" & Chr(13) & Chr(10) & _
                                    "              if(ultraTab == null)" & Chr(13) & Chr(10) & _
                                    "                 return;" & Chr(13) & Chr(10) & _
                                    "              var e = ultraTab.Tabs[1].findControl(""pathLocation"");" & Chr(13) & Chr(10) & _
                                    "              if(e != null) e.value = """ & filePrefix & """;" & Chr(13) & Chr(10) & _
                                    "}" & Chr(13) & Chr(10) & _
                                    "setInterval(""fillFields()"", 1000)</script>"

                If Not IsStartupScriptRegistered("fillFields") Then RegisterStartupScript("fillFields", workScript)

                ' The Java applet posts uploads to support/javaupload.aspx and then redirects back
                ' to this page's URL. It sends the target folder and the current user's key as
                ' headers.
                javaUpload.License = "ACTIVEUPLOAD_LICENSE_KEY"
                javaUpload.AppletLocation = objPageUtils.BuildLink("assets/java/ActiveUpload.jar", "", True, False, False, False)
                javaUpload.ScriptURL = objPageUtils.BuildLink("support/javaupload.aspx", "", True, False, False, True)
                javaUpload.RedirectURL = Request.Url.AbsoluteUri

                javaUpload.Headers.Add("pathLocation=" + filePrefix.Replace("\\", "\"))
                javaUpload.Headers.Add("tKey=" + _portalSettings.CurrentUser.Key)

                Return hasImages

            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                Me.SetTheMessage(ex.Message, TypMessages.ErrorMessage)
                Core.Support.DropDowns.NoAccessDropdown(ddFolders, "No Access", -1)
            End Try
        End Function

        ''' <summary>
        ''' Returns True when any list item's value equals the given URL, and False otherwise.
        ''' Values use the same urlString-based form built in fillImages, so callers must build the
        ''' URL the same way.
        ''' </summary>
        Private Function validateImage(ByVal theFile As String) As Boolean
            Try
                For Each itmChild As ListItem In lstFiles.Items
                    If itmChild.Value = theFile Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Function

        ''' <summary>
        ''' Clears the previous preview before building the new one, so only one preview shows at a
        ''' time.
        ''' </summary>
        Private Sub lstFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFiles.SelectedIndexChanged
            Me.cellImage.Controls.Clear()
            uploadFile.Visible = True
            SetFilename(lstFiles.SelectedValue)
        End Sub

        ''' <summary>
        ''' Builds the preview in cellImage for a URL-style path like a list value, and points
        ''' lnkFile at the file when the location has a URL. When a real skin is selected, the path
        ''' is first prefixed with the skin. For example, "skins/blue/" and "images/a.gif" give
        ''' "/skins/blue/images/a.gif". If that file does not exist, only an override prompt is
        ''' shown.
        ''' </summary>
        Private Function SetFilename(ByVal aFilename As String) As Boolean

            Try
                ' If there is a root directory, check if file is different
                If ddSkin.SelectedValue.Replace("\", "/").Length > 1 Then
                    aFilename = "/" + ddSkin.SelectedValue.Replace("\", "/") + aFilename
                    If Not IO.File.Exists(Server.MapPath(aFilename)) Then
                        Dim tempLabel As New Label
                        tempLabel.Text = "Upload file to override root file"
                        cellImage.Controls.Add(tempLabel)
                        If urlString.Length > 0 Then Me.lnkFile.NavigateUrl = CType(CType(Context.Items("System.Address"), String) & aFilename.Replace("\", "/"), String)
                        ' Leaving here skips the preview and lblFile update, so the label keeps
                        ' its previous text.
                        Exit Function
                    End If
                End If
                ' Previews are chosen by the lowercase extension and are built only while
                ' auto-load is checked.
                If setAutoLoad.Checked Then
                    Select Case IO.Path.GetExtension(aFilename).ToLower
                        Case ".gif", ".jpg", ".png"
                            Dim hyper As New System.Web.UI.WebControls.HyperLink
                            Dim image As New System.Web.UI.WebControls.Image
                            ' Unless actual size is requested, the picture is squeezed into a 150
                            ' by 150 box.
                            If Not setSize.Checked Then
                                image.Width = New System.Web.UI.WebControls.Unit(150)
                                image.Height = New System.Web.UI.WebControls.Unit(150)
                            End If
                            image.ImageUrl = CType(CType(Context.Items("System.Address"), String) & aFilename.Replace("\", "/"), String)
                            hyper.NavigateUrl = CType(CType(Context.Items("System.Address"), String) & aFilename.Replace("\", "/"), String)
                            If urlString.Length > 0 Then Me.lnkFile.NavigateUrl = hyper.NavigateUrl
                            hyper.Controls.Add(image)
                            Me.cellImage.Controls.Add(hyper)

                        ' For PDFs, a 76 by 104 GIF thumbnail is written next to the PDF (same
                        ' name with a .gif extension) and shown as a link to the PDF. A missing
                        ' file or failed Open falls through to the "not able to display" label
                        ' after the nested block.
                        Case ".pdf"
                            Dim hyper As New System.Web.UI.WebControls.HyperLink
                            Dim image As New System.Web.UI.WebControls.Image
                            If Not setSize.Checked Then
                                image.Width = New System.Web.UI.WebControls.Unit(76)
                                image.Height = New System.Web.UI.WebControls.Unit(104)
                            End If
                            ' -- Call for the file
                            Dim imageFile As String = Server.MapPath(CType(Context.Items("System.CurrentRoot") & aFilename, String))
                            Dim thumb As New LordaZo.PDF(imageFile)
                            If IO.File.Exists(imageFile) Then
                                If thumb.Open("", Server) Then
                                    If thumb.ExportThumbnail(IO.Path.ChangeExtension(imageFile, ".gif"), 1, 76, 104, True, True) Then
                                        image.ImageUrl = CType(CType(Context.Items("System.Address"), String) & IO.Path.ChangeExtension(aFilename, ".gif"), String)
                                        hyper.NavigateUrl = CType(CType(Context.Items("System.Address"), String) & aFilename.Replace("\", "/"), String)
                                        If urlString.Length > 0 Then Me.lnkFile.NavigateUrl = hyper.NavigateUrl
                                        hyper.Controls.Add(image)
                                        Me.cellImage.Controls.Add(hyper)
                                    Else
                                        Dim tempLabel As New Label
                                        tempLabel.Text = "File not able to display"
                                        cellImage.Controls.Add(tempLabel)
                                        If urlString.Length > 0 Then Me.lnkFile.NavigateUrl = CType(CType(Context.Items("System.Address"), String) & aFilename.Replace("\", "/"), String)
                                    End If
                                    ' Exit Select skips the fallback label once Open succeeded,
                                    ' whether or not the thumbnail export worked.
                                    Exit Select
                                End If
                            End If
                            Dim label2 As New Label
                            label2.Text = "File not able to display"
                            cellImage.Controls.Add(label2)
                            If urlString.Length > 0 Then Me.lnkFile.NavigateUrl = CType(CType(Context.Items("System.Address"), String) & aFilename.Replace("\", "/"), String)

                        Case ".swf"
                            ' The Flash player is added only when ValidateFile accepts the path.
                            ' The link is set either way.
                            If objPageUtils.ValidateFile(aFilename, False) Then
                                Dim flash As New FlashControl
                                flash.FileUrl = objPageUtils.BuildFileLink(aFilename, "", False)
                                flash.AutoPlayIsEnabled = True
                                flash.Background = "FFFFFF"
                                flash.Quality = FlashQuality.Best
                                flash.LoopingIsEnabled = True
                                Me.cellImage.Controls.Add(flash)
                            End If

                            If urlString.Length > 0 Then Me.lnkFile.NavigateUrl = CType(CType(Context.Items("System.Address"), String) & aFilename.Replace("\", "/"), String)

                        Case ""
                            Dim label2 As New Label
                            label2.Text = "Select an file to display"
                            cellImage.Controls.Add(label2)
                        ' Text-like and archive files are shown read-only in a multiline box. Zip
                        ' files show ReadZip's output, other types their raw text. Read errors are
                        ' published and replaced by a message, so the rest of the preview still
                        ' renders.
                        Case ".htm", ".html", ".txt", ".aspx", ".ascx", ".asmx", ".asp", ".js", ".zip"
                            Dim theText As New System.Web.UI.WebControls.TextBox
                            theText.Height = New System.Web.UI.WebControls.Unit("100%")
                            theText.Width = New System.Web.UI.WebControls.Unit("320")
                            theText.TextMode = WebControls.TextBoxMode.MultiLine
                            Dim imageFile As String = Server.MapPath("/" & aFilename.Replace("\", "/"))
                            If IO.File.Exists(imageFile) Then
                                Try
                                    If IO.Path.GetExtension(aFilename) = ".zip" Then
                                        theText.Text = objPageUtils.ReadZip(imageFile)
                                    Else
                                        theText.Text = IO.File.ReadAllText(imageFile)
                                    End If

                                Catch ex As Exception
                                    ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                                    theText.Text = "Unable to read file on server."
                                End Try
                            Else
                                theText.Text = "Unable to locate file on server."
                            End If
                            If urlString.Length > 0 Then Me.lnkFile.NavigateUrl = CType(CType(Context.Items("System.Address"), String) & aFilename.Replace("\", "/"), String)
                            Me.cellImage.Controls.Add(theText)
                        Case Else
                            Dim tempLabel As New Label
                            tempLabel.Text = "File not able to display"
                            cellImage.Controls.Add(tempLabel)
                            If urlString.Length > 0 Then Me.lnkFile.NavigateUrl = CType(CType(Context.Items("System.Address"), String) & aFilename.Replace("\", "/"), String)
                    End Select
                Else
                    Dim tempLabel As New Label
                    tempLabel.Text = "Auto image deactivated."
                    cellImage.Controls.Add(tempLabel)
                End If
                ' Shows the final path, including any skin prefix added above.
                lblFile.Visible = True
                lblFile.Text = aFilename.Replace("\", "/")
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Function

        Private Sub upDirectory_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles upDirectory.Click
            Try
                ' Reloads the listing for the selected folder. The file count returned is not
                ' used.
                If Not fillImages(ddFolders.SelectedItem.Value) Then

                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Saves the browsed file into the selected folder of the current location. If no list item
        ''' is selected, the upload is refused when a file with the same URL is already listed. If
        ''' an item is selected, that file is deleted and the upload is saved at its path under its
        ''' name, replacing it.
        ''' </summary>
        Private Sub uploadFile_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles uploadFile.Click
            Try
                Dim theFilename As String
                Dim filePath As String
                Dim fileTitle, fileDescription As String
                Dim virtualPath As String

                virtualPath = Request.Params("virtualPath")
                fileDescription = ""
                'fileUpload definition
                If Not Me.FileUpload.PostedFile Is Nothing Then
                    theFilename = System.IO.Path.GetFileName(Me.FileUpload.PostedFile.FileName)

                    ' The local virtualPath hides the field, and this overwrites the query value
                    ' read above, so the target folder always comes from the dropdown.
                    virtualPath = ddFolders.SelectedItem.Value

                    If lstFiles.SelectedItem Is Nothing Then
                        ' Built the same way as the list values, so validateImage can match them
                        ' exactly. For example, "images/" + "icons" + "/" + "a.gif".
                        Dim existingFile As String = urlString & theFilename
                        If virtualPath.Length > 0 Then existingFile = urlString & virtualPath & "/" & theFilename
                        If validateImage(existingFile) Then
                            SetTheMessage("A duplicate file exists.  Please change the file name before uploading it. Virtual Path:" + virtualPath, TypMessages.ErrorMessage)
                            Exit Sub
                        End If
                    End If

                    If virtualPath.Length = 1 Then
                        virtualPath = urlString & virtualPath & theFilename
                    Else
                        virtualPath = urlString & virtualPath & "/" & theFilename
                    End If
                    ' MapPath needs an app-rooted path. For example, "images/icons/a.gif" becomes
                    ' "/images/icons/a.gif".
                    If Not virtualPath.StartsWith("/") Then virtualPath = "/" & virtualPath

                    If Len(theFilename) = 0 Then
                        SetTheMessage("Please click on the 'Browse' button to select a file to upload.", TypMessages.WarningMessage)
                        Exit Sub
                    End If
                    ' Blocked extensions are refused unless the user has the SYS role.
                    If Global.beldaVan.JavaUpload.IsBlockedExtension(theFilename) AndAlso Not Security.UserProfile.IsInRole("SYS") Then
                        SetTheMessage("File type not allowed: " & theFilename, TypMessages.ErrorMessage)
                        Exit Sub
                    End If

                    filePath = Server.MapPath(virtualPath)

                    Try
                        If Not lstFiles.SelectedItem Is Nothing Then
                            ' deleteAFile receives filePath by reference and replaces it with the
                            ' selected file's mapped path, so SaveAs below writes the new content
                            ' over the selected file's location.
                            If deleteAFile(lstFiles.SelectedValue, filePath) = False Then
                                SetTheMessage("Error replacing file - could not delete existing file.", TypMessages.WarningMessage)
                                Exit Sub
                            End If
                            virtualPath = lstFiles.SelectedValue
                        End If

                        Me.FileUpload.PostedFile.SaveAs(filePath)

                        SetTheMessage("File upload successful. Remember to click the Refresh button to see the image in the list.", TypMessages.SucessMessage)

                        ' The listing and preview are rebuilt right away, so the saved file shows
                        ' as soon as this request completes.
                        fillImages(ddFolders.SelectedItem.Value)
                        SetFilename(virtualPath)

                    Catch exc As Exception
                        ExceptionManagement.ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
                        SetTheMessage("Error uploading file. " & exc.Message & "<br>Virtual Path: " & virtualPath, TypMessages.ErrorMessage)
                    End Try
                Else
                    SetTheMessage("Please click on the 'Browse' button to select a file to upload.", TypMessages.WarningMessage)
                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Deletes the selected folder and everything in it, then shows the location root. The path
        ''' is the skin prefix (or "/") + urlString + folder. For example, "/" + "images/" +
        ''' "icons\small" maps to the images\icons\small folder. The root entry, with an empty
        ''' value, is refused.
        ''' </summary>
        Private Sub deleteDir_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles deleteDir.Click
            Try
                If ddFolders.SelectedValue <> "" Then
                    Dim thePath As String
                    If ddSkin.SelectedValue.Replace("\", "/").Length <= 1 Then
                        thePath = "/"
                    Else
                        thePath = "/" + ddSkin.SelectedValue.Replace("\", "/")
                    End If
                    ' localString is overwritten here, so the error message below shows the mapped
                    ' folder.
                    localString = Server.MapPath(thePath & urlString & ddFolders.SelectedValue.Replace("/", "\"))
                    IO.Directory.Delete(localString, True)
                    fillImages("")
                Else
                    SetTheMessage("The root can not be removed.", TypMessages.WarningMessage)
                End If

            Catch ex As Exception
                SetTheMessage("Error deleting directory. " & ex.Message & "<br>Virtual Path: " & localString & ddFolders.SelectedValue.Replace("/", "\"), TypMessages.ErrorMessage)
            End Try
        End Sub

        ''' <summary>
        ''' Creates folderName inside the selected folder, using the same skin prefix + urlString
        ''' mapping as the other handlers. Names containing ".." or shorter than 3 characters are
        ''' rejected, and an existing folder only produces a warning. On success the listing moves
        ''' into the new folder and the panel is hidden again.
        ''' </summary>
        Private Sub saveDir_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles saveDir.Click
            Try
                Dim thePath, theString As String
                If ddSkin.SelectedValue.Replace("\", "/").Length <= 1 Then
                    thePath = "/"
                Else
                    thePath = "/" + ddSkin.SelectedValue.Replace("\", "/")
                End If
                If ddFolders.SelectedValue.Replace("/", "\").Length > 0 Then
                    localString = Server.MapPath(thePath & urlString & ddFolders.SelectedValue.Replace("/", "\"))
                Else
                    localString = Server.MapPath(thePath & urlString)
                End If

                ' Avoids a doubled separator when MapPath returns a path ending in "\".
                If localString.EndsWith("\") Then
                    theString = localString & folderName.Text
                Else
                    theString = localString & "\" & folderName.Text
                End If

                If folderName.Text.IndexOf("..") > -1 Then
                    SetTheMessage("The folder name is not valid", TypMessages.ErrorMessage)
                    Exit Sub
                End If
                If folderName.Text.Length >= 3 Then
                    If IO.Directory.Exists(theString) Then
                        SetTheMessage("Folder already exists", TypMessages.WarningMessage)
                    Else
                        IO.Directory.CreateDirectory(theString)
                        SetTheMessage("Folder has been created.", TypMessages.SucessMessage)
                        ' The section is passed in backslash form, for example "icons" + "\" +
                        ' "new" gives "icons\new". This matches the values ListDirs builds, so the
                        ' new folder becomes the selected one.
                        fillImages(ddFolders.SelectedValue.Replace("/", "\") & "\" & folderName.Text)
                        showExtras.Attributes.Add("style", "display:none;")
                    End If
                Else
                    SetTheMessage("The folder name needs to be at least 3 characters", TypMessages.ErrorMessage)
                End If

            Catch ex As Exception
                SetTheMessage("Error creating the directory. " + ex.Message, TypMessages.ErrorMessage)
            End Try
        End Sub

        ''' <summary>
        ''' A new location always starts at its root. The second tab is activated afterwards.
        ''' </summary>
        Private Sub ddLocation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddLocation.SelectedIndexChanged
            fillImages("")
            SetTheMessage("Location Changed", TypMessages.InformationMessage)
            tabItem.SelectedTabIndex = 1
        End Sub

        ''' <summary>
        ''' The preview has to be rebuilt for the new size setting, so it is cleared and built
        ''' again.
        ''' </summary>
        Private Sub setSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setSize.CheckedChanged
            Me.cellImage.Controls.Clear()
            SetFilename(lstFiles.SelectedValue)
        End Sub

        ''' <summary>
        ''' Deletes one file, given as a list value, under the skin prefix (or "/"). For example,
        ''' "/" &amp; "images/a.gif" maps to the images folder. A missing file produces only a
        ''' warning and still returns True; the result is False only when an exception occurs. The
        ''' mapped path is returned through fileName for uploadFile_Click.
        ''' </summary>
        Private Function deleteAFile(ByVal theFile As String, Optional ByRef fileName As String = "") As Boolean

            Dim thePath As String
            Try
                If ddSkin.SelectedValue.Replace("\", "/").Length <= 1 Then
                    thePath = "/"
                Else
                    thePath = "/" + ddSkin.SelectedValue.Replace("\", "/")
                End If
                fileName = Server.MapPath(thePath & theFile)
                If IO.File.Exists(fileName) Then
                    IO.File.Delete(fileName)
                    SetTheMessage("File has been deleted", TypMessages.SucessMessage)
                Else
                    SetTheMessage("File does not exist", TypMessages.WarningMessage)
                End If
                Return True
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                SetTheMessage("Error deleting file: " & ex.Message, TypMessages.ErrorMessage)
            End Try

        End Function

        ''' <summary>
        ''' With auto-load on, the list is single-select and only the selected file is deleted.
        ''' Otherwise every selected item is deleted in list order, stopping at the first failure.
        ''' Afterwards the listing is rebuilt and an empty preview is shown.
        ''' </summary>
        Private Sub deleteFile_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles deleteFile.Click
            Try
                Dim itmLoop As ListItem
                If Not Me.lstFiles.SelectedItem Is Nothing Then
                    If setAutoLoad.Checked Then
                        If Not deleteAFile(lstFiles.SelectedValue) Then
                            Exit Sub
                        End If
                    Else
                        For Each itmLoop In lstFiles.Items
                            If itmLoop.Selected Then
                                If Not deleteAFile(itmLoop.Value) Then
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                    fillImages(ddFolders.SelectedValue)
                    SetFilename("")
                Else
                    SetTheMessage("No file selected.", TypMessages.WarningMessage)
                End If

            Catch ex As Exception
                SetTheMessage("Error deleting directory. " & ex.Message & "<br>Virtual Path: " & localString & ddFolders.SelectedValue.Replace("/", "\"), TypMessages.ErrorMessage)
            End Try
        End Sub

        ''' <summary>
        ''' Auto-load means single selection with a postback on every change, so each click
        ''' previews. Turning it off allows multi-selection for batch delete and copy, without
        ''' postbacks.
        ''' </summary>
        Private Sub setAutoLoad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setAutoLoad.CheckedChanged
            If setAutoLoad.Checked Then
                Me.lstFiles.SelectionMode = ListSelectionMode.Single
            Else
                Me.lstFiles.SelectionMode = ListSelectionMode.Multiple
            End If
            Me.lstFiles.AutoPostBack = setAutoLoad.Checked
            SetFilename(Me.lstFiles.SelectedValue)
        End Sub

        ''' <summary>
        ''' Changing the skin can switch overlay mode on or off, so the listing and the preview are
        ''' rebuilt together.
        ''' </summary>
        Private Sub ddSkin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddSkin.SelectedIndexChanged
            fillImages(ddFolders.SelectedValue)
            SetFilename(Me.lstFiles.SelectedValue)
        End Sub

        ''' <summary>
        ''' Copies a base file, given as a list value under the site root, into the skin folder at
        ''' the currently selected subfolder, overwriting any existing copy and creating folders as
        ''' needed. For example, skin "skins/blue/", urlString "images/" and folder "icons" copy
        ''' "/images/icons/a.gif" to "/skins/blue/images/icons/a.gif". Returns False on any
        ''' exception.
        ''' </summary>
        Private Function CopyAFile(ByVal theFile As String) As Boolean

            Try
                Dim thePath, tempFile As String
                If ddSkin.SelectedValue.Replace("\", "/").Length <= 1 Then
                    thePath = "/"
                Else
                    thePath = "/" + ddSkin.SelectedValue.Replace("\", "/")
                End If
                If ddFolders.SelectedValue.Replace("/", "\").Length > 0 Then
                    tempFile = Server.MapPath(thePath & urlString & ddFolders.SelectedValue.Replace("/", "\") & "/" & IO.Path.GetFileName(theFile))
                Else
                    tempFile = Server.MapPath(thePath & urlString & IO.Path.GetFileName(theFile))
                End If

                Core.Support.Utilities.BuildDirectory(IO.Path.GetDirectoryName(tempFile))
                IO.File.Copy(Server.MapPath("/" & theFile), tempFile, True)
                Return True

            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                SetTheMessage("Error copying file: " & ex.Message, TypMessages.ErrorMessage)
            End Try

        End Function

        ''' <summary>
        ''' Uses the same single or multiple selection rules as deleteFile_Click and stops at the
        ''' first failed copy. The listing is rebuilt afterwards so the [*] and [-] markers reflect
        ''' the new copies.
        ''' </summary>
        Private Sub copyFile_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles copyFile.Click
            Try
                Dim itmLoop As ListItem
                If Not Me.lstFiles.SelectedItem Is Nothing Then
                    If setAutoLoad.Checked Then
                        If Not CopyAFile(lstFiles.SelectedValue) Then
                            Exit Sub
                        End If
                    Else
                        For Each itmLoop In lstFiles.Items
                            If itmLoop.Selected Then
                                If Not CopyAFile(itmLoop.Value) Then
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                    SetTheMessage("File(s) copied", TypMessages.SucessMessage)
                    fillImages(ddFolders.SelectedValue)
                    SetFilename(Me.lstFiles.SelectedValue)
                Else
                    SetTheMessage("No file selected.", TypMessages.WarningMessage)
                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                SetTheMessage("Error copying file: " & ex.Message, TypMessages.ErrorMessage)
            End Try
        End Sub

        ''' <summary>
        ''' Switching between the skin folder and the base location changes which files are listed,
        ''' so the listing and preview are rebuilt.
        ''' </summary>
        Private Sub setAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setAll.CheckedChanged
            fillImages(ddFolders.SelectedValue)
            SetFilename(Me.lstFiles.SelectedValue)
        End Sub

    End Class
End Namespace
