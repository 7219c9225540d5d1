#Region " Imports "

Imports System
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports beldaVan.Settings
Imports BrivaVan
Imports System.Web
Imports beldaVan.Core
Imports beldaVan.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports KeyedList = beldaVan.Core.Support.KeyedList
Imports NothingTypes = beldaVan.Core.Support.NothingTypes

#End Region

Namespace beldaVan.Control
    ''' <summary>
    ''' User control for managing one file named in its text box, relative to the Directory
    ''' property: it uploads, deletes, downloads as a zip, copies and clones that file. It can also
    ''' show a nested FileControl for the matching file in the active face folder, and it reports
    ''' its changes to the host page through its three events.
    ''' </summary>
    Public Class FileControl
        Inherits System.Web.UI.UserControl

#Region " Events "
        ''' <summary>
        ''' Raised after a file on disk has been deleted, uploaded or cloned. The nested fOverride
        ''' control's FileChange makes this control run checkControl again, so the override icon
        ''' reflects the new state.
        ''' </summary>
        Public Event FileChange()
        ''' <summary>
        ''' Raised at the end of the delete, upload, download, copy and clone handlers, and passed
        ''' on from fOverride, so a host handling this event also hears about changes made in the
        ''' nested control.
        ''' </summary>
        Public Event UpdateControl()
        ''' <summary>
        ''' Raised only after a successful recursive copy. It carries the new file name, the text
        ''' that was appended to it, and True when child files were copied and re-referenced or
        ''' False when none were found.
        ''' </summary>
        Public Event FileCopy(ByVal FileName As String, ByVal Ext As String, ByVal Recursive As Boolean)
#End Region

#Region " Class Variables "
        ''' <summary>
        ''' Pairs a child reference as it appears in file content (Original) with the same reference
        ''' after the appended text is added to its base name (Replace). btnExecute_Click uses these
        ''' pairs to rewrite references in the copied files.
        ''' </summary>
        Private Class FileReplace
            Public Original As String
            Public Replace As String
        End Class
        Protected WithEvents btnClone As System.Web.UI.WebControls.ImageButton
        Protected WithEvents showDel As System.Web.UI.HtmlControls.HtmlTableCell
        Protected WithEvents showAdd As System.Web.UI.HtmlControls.HtmlTableCell
        Protected WithEvents showCopy As System.Web.UI.HtmlControls.HtmlTableCell
        Protected WithEvents showEdit As System.Web.UI.HtmlControls.HtmlTableCell
        Protected WithEvents showDL As System.Web.UI.HtmlControls.HtmlTableCell
        Protected WithEvents btnEdit As System.Web.UI.WebControls.HyperLink
        Protected WithEvents btnDL As System.Web.UI.WebControls.ImageButton
        Protected WithEvents FileValue As System.Web.UI.WebControls.TextBox
        Protected WithEvents btnDelete As System.Web.UI.WebControls.ImageButton
        Protected WithEvents btnAdd As System.Web.UI.WebControls.HyperLink
        Protected WithEvents imgAdd As System.Web.UI.WebControls.Image
        Protected WithEvents btnUpload As System.Web.UI.WebControls.ImageButton
        Protected WithEvents fileBorder As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents rowAdd As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents FileUpload As System.Web.UI.HtmlControls.HtmlInputFile
        Protected WithEvents theMessage As MessageControl
        Protected WithEvents rowMessage As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents btnCopy As System.Web.UI.WebControls.HyperLink
        Protected WithEvents imgCopy As System.Web.UI.WebControls.Image
        Protected WithEvents Recursive As System.Web.UI.WebControls.CheckBox
        Protected WithEvents txtAppend As System.Web.UI.WebControls.TextBox
        Protected WithEvents btnExecute As System.Web.UI.WebControls.ImageButton
        Protected WithEvents rowCopy As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents rowOverride As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents btnOverride As System.Web.UI.WebControls.HyperLink
        Protected WithEvents imgOverride As System.Web.UI.WebControls.Image
        ''' <summary>
        ''' A second instance of this same control, pointed at the active face folder. checkControl
        ''' copies its permissions and current file name into it, so the face-level copy of the file
        ''' can be managed below this one.
        ''' </summary>
        Protected WithEvents fOverride As FileControl 'Folder override availability
        ''' <summary>
        ''' Shared helper for image paths, path mapping, zipping and file I/O. SetObjects fills it,
        ''' and every handler relies on it having been set first.
        ''' </summary>
        Private objPageUtils As Utilities
        ''' <summary>
        ''' Read from the request's Items when the control is constructed, so the portal settings
        ''' must already be in HttpContext.Current.Items by then.
        ''' </summary>
        Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)
        ''' <summary>
        ''' Makes SetObjects run its lookup only once per instance, even though both Page_Init and
        ''' checkControl call it.
        ''' </summary>
        Private _IsLoaded As Boolean = False
        ''' <summary>
        ''' Holds the message of the last exception caught by CopyFile, so the copy handler can
        ''' include it in its error text after CopyFile has returned False.
        ''' </summary>
        Private _CopyError As String = ""
#End Region

#Region " Properties "
        ''' <summary>
        ''' Leave off the front slash - is assumed
        ''' </summary>
        Public Property IgnorePath() As String
            Get
                ' The ViewState key is prefixed with UniqueID so that several instances on one
                ' page keep separate values. A missing value reads as "". btnExecute_Click
                ' compares this prefix case-insensitively against each child path, and matching
                ' children are not copied.
                If CType(ViewState(UniqueID & "_IgnorePath"), String) Is Nothing Then
                    Return ""
                Else
                    Return CType(ViewState(UniqueID & "_IgnorePath"), String)
                End If
            End Get
            Set(ByVal Value As String)
                ViewState(UniqueID & "_IgnorePath") = Value
            End Set
        End Property
        ''' <summary>
        ''' Defines the entire local physical path for the file (acting as a PATH specifier) prior to delivery.
        ''' </summary>
        Public Property Directory() As String
            Get
                ' Kept in ViewState under a UniqueID-prefixed key and returned as "" when unset.
                ' It is passed as the base to SmartMap in every handler, and checkControl compares
                ' it with ActiveFace.FilePath to decide whether this control is showing the face
                ' folder itself.
                If CType(ViewState(UniqueID & "_Directory"), String) Is Nothing Then
                    Return ""
                Else
                    Return CType(ViewState(UniqueID & "_Directory"), String)
                End If
            End Get
            Set(ByVal Value As String)
                ViewState(UniqueID & "_Directory") = Value
                ' Setting the directory also resets the table layout and hides the message row, so
                ' a message from an earlier action is not shown for the new location.
                fileBorder.Border = 0
                fileBorder.CellPadding = 0
                fileBorder.CellSpacing = 0
                rowMessage.Visible = False
            End Set
        End Property
        ''' <summary>
        ''' Exposed as a string, so the getter converts the text box's integer MaxLength to text. It
        ''' returns 0 before the text box exists.
        ''' </summary>
        Public Property MAXLENGTH() As String
            Get
                If Not FileValue Is Nothing Then
                    Return FileValue.MaxLength
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As String)
                ' Any non-numeric input falls back to 0, which ASP.NET treats as no length limit.
                ' For example, "40" gives a limit of 40 and "abc" gives 0.
                If IsNumeric(Value) Then
                    FileValue.MaxLength = Value
                Else
                    FileValue.MaxLength = 0
                End If
            End Set
        End Property
        ''' <summary>
        ''' The getter returns "" before the text box exists. The setter also resets the layout,
        ''' hides the message row and refreshes every icon through checkControl.
        ''' </summary>
        Public Property Value() As String
            Get
                If Not FileValue Is Nothing Then
                    Return FileValue.Text
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                FileValue.Text = Value
                fileBorder.Border = 0
                fileBorder.CellPadding = 0
                fileBorder.CellSpacing = 0
                rowMessage.Visible = False
                ' A non-empty name means an upload would overwrite that file, so the upload button
                ' asks the user for confirmation. With an empty name, the confirmation is removed
                ' and an upload creates a new file.
                If FileValue.Text.Length > 0 Then
                    btnUpload.Attributes.Add("onClick", "javascript:return confirm('This will overwrite " & FileValue.Text & ". Clear the textbox above to upload a new file. Are you sure?');")
                Else
                    btnUpload.Attributes.Remove("onClick")
                End If
                ' checkControl sets the upload onClick again with its own wording, and it rebuilds
                ' the edit, download and override state for the new name.
                checkControl()
            End Set
        End Property
        ''' <summary>
        ''' The Can* getters return False while their button does not exist yet. The setters assume
        ''' the button exists. Page_Load then picks the enabled or disabled icon from these Enabled
        ''' flags.
        ''' </summary>
        Public Property CanDelete() As Boolean
            Get
                If Not btnDelete Is Nothing Then
                    Return btnDelete.Enabled
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                btnDelete.Enabled = Value
            End Set
        End Property
        Public Property CanAdd() As Boolean
            Get
                If Not btnAdd Is Nothing Then
                    Return btnAdd.Enabled
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                btnAdd.Enabled = Value
            End Set
        End Property
        Public Property CanCopy() As Boolean
            Get
                If Not btnCopy Is Nothing Then
                    Return btnCopy.Enabled
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                btnCopy.Enabled = Value
            End Set
        End Property
        Public Property CanEdit() As Boolean
            Get
                If Not btnEdit Is Nothing Then
                    Return btnEdit.Enabled
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                btnEdit.Enabled = Value
            End Set
        End Property
        ''' <summary>
        ''' Controls whether the user may type a file name. checkControl forces it to False when
        ''' Directory is the active face folder.
        ''' </summary>
        Public Property FilenameEdit() As Boolean
            Get
                If Not FileValue Is Nothing Then
                    Return FileValue.Enabled
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                FileValue.Enabled = Value
            End Set
        End Property
        ''' <summary>
        ''' The Display* properties show or hide the table cell that holds each action. The getters
        ''' return False while the cell does not exist.
        ''' </summary>
        Public Property DisplayEdit() As Boolean
            Get
                If Not showEdit Is Nothing Then
                    Return showEdit.Visible
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                showEdit.Visible = Value
            End Set
        End Property
        Public Property DisplayAdd() As Boolean
            Get
                If Not showAdd Is Nothing Then
                    Return showAdd.Visible
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                showAdd.Visible = Value
            End Set
        End Property
        Public Property DisplayCopy() As Boolean
            Get
                If Not showCopy Is Nothing Then
                    Return showCopy.Visible
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                showCopy.Visible = Value
            End Set
        End Property
        Public Property DisplayDelete() As Boolean
            Get
                If Not showDel Is Nothing Then
                    Return showDel.Visible
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                showDel.Visible = Value
            End Set
        End Property
        Public Property DisplayDownload() As Boolean
            Get
                If Not showDL Is Nothing Then
                    Return showDL.Visible
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                showDL.Visible = Value
            End Set
        End Property
        ''' <summary>
        ''' True prevents overriding, false allows it to be overriden
        ''' </summary>
        Public Property DisableOverride() As Boolean
            Get
                ' An unset value converts to False, so overriding is allowed by default. The value
                ' lives in ViewState under a UniqueID-prefixed key.
                Return CType(ViewState(UniqueID & "_EnableOverride"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                ViewState(UniqueID & "_EnableOverride") = Value
            End Set
        End Property
#End Region

#Region " Web Form Designer Generated Code "

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub


        Private designerPlaceholderDeclaration As Object
#End Region

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            ' Loads the shared Utilities object before Load, because Page_Load and the property
            ' setters call objPageUtils.
            SetObjects()
        End Sub

        Private Sub SetObjects()
            ' Guards against a second lookup, because checkControl calls SetObjects on every
            ' refresh.
            If Not _IsLoaded Then
                _IsLoaded = True
                ' Reuses a Utilities instance already stored in the portal settings under
                ' "System.Utilities". Otherwise it builds one from the request's connection string
                ' and context objects, stores it there, and keeps the returned reference.
                If Not _portalSettings.ReadObject("System.Utilities", GetType(Utilities), objPageUtils, 0) Then
                    objPageUtils = _portalSettings.SetObject("System.Utilities", New Utilities(CType(Context.Items("connectionString"), String), Context, Context.Request, Context.Application, Context.Server), 0)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Registers the client scripts and sets the icons that depend on the Enabled flags, then
        ''' refreshes the file-dependent state. Any exception is published rather than thrown to the
        ''' page.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                ' Each script is registered only once per page, so several instances of this
                ' control share one copy of launchWindowEDIT and flipDisplay.
                If Not Page.IsStartupScriptRegistered("launchScriptEDIT") Then Page.RegisterStartupScript("launchScriptEDIT", objPageUtils.Scripts.launchWindow("EDIT", True, 500, 350))
                If Not Page.IsStartupScriptRegistered("flipDisplayScript") Then Page.RegisterStartupScript("flipDisplayScript", objPageUtils.Scripts.flipDisplay())

                'ADD MORE LINK
                rowAdd.Attributes.Add("style", "display:none;")
                ' The add and copy panels start hidden with display:none. The links toggle them on
                ' the client through flipDisplay, with no postback.
                btnAdd.NavigateUrl = "javascript:flipDisplay(document.getElementById('" & rowAdd.ClientID & "'));"

                rowCopy.Attributes.Add("style", "display:none;")
                btnCopy.NavigateUrl = "javascript:flipDisplay(document.getElementById('" & rowCopy.ClientID & "'));"

                ' The delete icon is chosen from the Enabled flag, and the same confirmation
                ' prompt is attached in both cases.
                If btnDelete.Enabled Then
                    btnDelete.ImageUrl = objPageUtils.BuildImagePath("selector/delete.gif", False, NothingTypes.None, False, "")
                Else
                    btnDelete.ImageUrl = objPageUtils.BuildImagePath("selector/nodelete.gif", False, NothingTypes.None, False, "")
                End If
                btnDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

                If btnAdd.Enabled Then
                    imgAdd.ImageUrl = objPageUtils.BuildImagePath("selector/add.gif", False, NothingTypes.None, False, "")
                Else
                    imgAdd.ImageUrl = objPageUtils.BuildImagePath("selector/noadd.gif", False, NothingTypes.None, False, "")
                End If

                If btnCopy.Enabled Then
                    imgCopy.ImageUrl = objPageUtils.BuildImagePath("selector/copy.gif", False, NothingTypes.None, False, "")
                Else
                    imgCopy.ImageUrl = objPageUtils.BuildImagePath("selector/nocopy.gif", False, NothingTypes.None, False, "")
                End If

                btnUpload.ImageUrl = objPageUtils.BuildImagePath("selector/upload.gif", False, NothingTypes.None, False, "")
                btnExecute.ImageUrl = objPageUtils.BuildImagePath("selector/upload.gif", False, NothingTypes.None, False, "")

                ' The message row is hidden only on the first request. On a postback it keeps
                ' whatever visibility the handlers set.
                If Not Page.IsPostBack Then
                    rowMessage.Visible = False
                End If
                ' Runs after the Can* flags have set the icons, so the edit and override state is
                ' based on the current file name.
                checkControl()
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Sets the edit link, the download state, the clone button and the override display from
        ''' the file name, Directory and the active face folder. It is called from Page_Load, from
        ''' the Value setter and after fOverride reports a change.
        ''' </summary>
        Private Sub checkControl()
            'This control sets the icons and enablement for the file control
            'based on the value in the attribute txtFileValue

            Dim objError As Exception
            Try
                ' Called again here because the Value setter can reach checkControl from outside
                ' the Init and Load path.
                SetObjects()
                'FACEGROUPING
                If Directory = _portalSettings.ActiveFace.FilePath And Directory.Length > 0 Then
                    'Not overridable, root facegroup - can not modify
                    FileValue.Enabled = False
                End If

                ' The clone button is hidden by default, and only the branches further down make
                ' it visible again.
                btnClone.Visible = False
                btnDL.ImageUrl = objPageUtils.BuildImagePath("admin/downfile.gif", False, NothingTypes.None, False, "")

                ' An empty name leaves nothing to edit or overwrite, so the edit icon is greyed
                ' and the upload confirmation is dropped.
                If FileValue.Text.Length > 0 Then
                    btnUpload.Attributes.Add("onClick", "javascript:return confirm('This will overwrite the file listed currently. Clear the textbox above to upload a new file. Are you sure?');")

                    If btnEdit.Enabled Then
                        btnEdit.ImageUrl = objPageUtils.BuildImagePath("selector/open.gif", False, NothingTypes.None, False, "")
                        ' Opens FileEdit.aspx in the EDIT popup registered in Page_Load. The
                        ' Source is the SmartMap result for the file name, and the window title is
                        ' the cleaned base name, so "menu.htm" gives the title "menu" after
                        ' CleanInput.
                        btnEdit.NavigateUrl = "javascript:launchWindowEDIT('" & Context.Items("System.Address") & "Support/FileEdit.aspx?Source=" & objPageUtils.SmartMap(FileValue.Text, Directory, True) & "','" & Utilities.CleanInput(Path.GetFileNameWithoutExtension(FileValue.Text), False) & "');"
                    Else
                        btnEdit.ImageUrl = objPageUtils.BuildImagePath("selector/noopen.gif", False, NothingTypes.None, False, "")
                    End If

                Else

                    btnUpload.Attributes.Remove("onClick")
                    btnEdit.ImageUrl = objPageUtils.BuildImagePath("selector/noopen.gif", False, NothingTypes.None, False, "")

                End If

                ' Three outcomes follow: no name (override shown as absent, download off), a name
                ' with no file on disk (red name, clone offered), and an existing file (download
                ' on, override options evaluated).
                If FileValue.Text.Length > 0 Then
                    'Has file in Directory
                    If File.Exists(Server.MapPath(objPageUtils.SmartMap(FileValue.Text, Directory, True))) Then
                        'OK

                        FileValue.ForeColor = Drawing.Color.Black
                        ' Download is enabled only when the mapped file exists on the server.
                        btnDL.Enabled = True
                        btnDL.ToolTip = "file available"

                        ' Override needs both DisableOverride to be False and a non-empty face
                        ' folder. For example, DisableOverride False with FilePath "/faces/blue/"
                        ' gives True, and an empty FilePath gives False.
                        Dim flgEnableOverride As Boolean = Not DisableOverride AndAlso _portalSettings.ActiveFace.FilePath.Length > 0

                        ' The nested override editor appears only when this control shows a folder
                        ' other than the face folder. Its icon shows whether the same file name
                        ' already exists under the face folder.
                        If flgEnableOverride And Directory <> _portalSettings.ActiveFace.FilePath Then
                            'Has face override available
                            If File.Exists(Server.MapPath(objPageUtils.SmartMap(FileValue.Text, _portalSettings.ActiveFace.FilePath, True))) Then
                                'Has override
                                imgOverride.ImageUrl = objPageUtils.BuildImagePath("admin/override.gif", False, NothingTypes.None, False, "")
                                imgOverride.ToolTip = "Override present"
                            Else
                                'No override
                                imgOverride.ImageUrl = objPageUtils.BuildImagePath("admin/nooverride.gif", False, NothingTypes.None, False, "")
                                imgOverride.ToolTip = "Override not present"
                            End If
                            ' The override row is rendered but starts hidden with display:none,
                            ' and btnOverride toggles it on the client.
                            imgOverride.Visible = True
                            btnOverride.Visible = True
                            rowOverride.Visible = True
                            rowOverride.Attributes.Add("style", "display:none;")
                            btnOverride.NavigateUrl = "javascript:flipDisplay(document.getElementById('" & rowOverride.ClientID & "'));"

                            'SET FILE CONTROL ATTRIBUTES - INHERIT FROM ABOVE AND ASSUME THE FACE LINKING IS CORRECT

                            Try
                                ' The nested control inherits this control's Can* and add/copy
                                ' display settings. Delete, download and edit are always shown
                                ' there, whatever this control's own settings are.
                                fOverride.Directory = _portalSettings.ActiveFace.FilePath
                                fOverride.CanAdd = CanAdd
                                fOverride.CanCopy = CanCopy
                                fOverride.CanDelete = CanDelete
                                fOverride.CanEdit = CanEdit
                                fOverride.DisplayAdd = DisplayAdd
                                fOverride.DisplayCopy = DisplayCopy
                                fOverride.DisplayDelete = True
                                fOverride.DisplayDownload = True
                                fOverride.DisplayEdit = True
                                fOverride.MAXLENGTH = MAXLENGTH
                                ' Setting Value on the nested control runs its own checkControl.
                                ' Because its Directory equals the face folder, it takes the
                                ' clone-or-disabled branch instead of creating another override
                                ' level.
                                fOverride.Value = FileValue.Text

                            Catch ex As Exception
                                ExceptionManager.Publish(ex)
                            End Try


                        Else

                            ' Recomputed with the same rule as above, to choose between the face
                            ' folder's clone button and the disabled override icon.
                            flgEnableOverride = Not DisableOverride AndAlso _portalSettings.ActiveFace.FilePath.Length > 0
                            ' When this control is already showing the face folder, it offers to
                            ' clone the file into that folder in place of the override row.
                            If flgEnableOverride And Directory = _portalSettings.ActiveFace.FilePath Then
                                btnClone.ImageUrl = objPageUtils.BuildImagePath("admin/clone.gif", False, NothingTypes.None, False, "")
                                btnClone.Visible = True
                                ' The file name travels as the button's CommandArgument, and
                                ' btnClone_Click reads it back from the sender.
                                btnClone.CommandArgument = FileValue.Text

                                imgOverride.Visible = False
                                btnOverride.Visible = False
                                rowOverride.Visible = False

                            Else
                                'Not overridable, root facegroup - can not deliver file
                                imgOverride.ImageUrl = objPageUtils.BuildImagePath("admin/disoverride.gif", False, NothingTypes.None, False, "")
                                ' The tooltip tells the user whether overriding was turned off on
                                ' the control or the portal has no face folder set.
                                If Not DisableOverride Then
                                    imgOverride.ToolTip = "Currently the Face Group is root - Set the portal to a Face Group to see options"
                                Else
                                    imgOverride.ToolTip = "Override not allowed"

                                End If
                                imgOverride.Visible = True
                                btnOverride.Visible = True
                                ' Clearing the URL makes the override icon inert while it stays
                                ' visible.
                                btnOverride.NavigateUrl = ""
                                rowOverride.Visible = False

                            End If

                        End If
                    Else
                        'No file
                        FileValue.ForeColor = Drawing.Color.Red
                        ' A name with no file behind it turns red, disables download and offers
                        ' cloning, so the file can be created from its source.
                        btnDL.Enabled = False
                        btnDL.ToolTip = "file missing"
                        btnClone.ImageUrl = objPageUtils.BuildImagePath("admin/clone.gif", False, NothingTypes.None, False, "")
                        btnClone.Visible = True
                        ' The missing name is carried on the button for btnClone_Click.
                        btnClone.CommandArgument = FileValue.Text

                        imgOverride.Visible = False
                        btnOverride.Visible = False
                        rowOverride.Visible = False

                    End If
                Else
                    'Apply no override

                    imgOverride.ImageUrl = objPageUtils.BuildImagePath("admin/nooverride.gif", False, NothingTypes.None, False, "")
                    ' With no file name there is nothing to override, so the icon shows as absent
                    ' and the row cannot be opened.
                    imgOverride.Visible = True
                    btnOverride.NavigateUrl = ""
                    btnOverride.Visible = True
                    rowOverride.Visible = False
                    btnDL.Enabled = False
                    btnDL.ToolTip = "file not available"
                End If
            Catch ex As Exception
                ' Failures are published with the request context and are not rethrown, so a
                ' broken refresh leaves the icons in whatever state they had reached.
                objError = ex
                ExceptionManager.Publish(objError, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Deletes the mapped file after validating the name, sets the message, and always shows
        ''' the message row and raises UpdateControl, even on failure.
        ''' </summary>
        Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnDelete.Click
            Try
                ' The name is built from Directory plus the file name and then mapped again
                ' against Directory through SmartMap.
                Dim objFileName As String = Directory & FileValue.Text
                ' The combined name is empty only when both Directory and the file name are empty.
                If objFileName.Length = 0 Then
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "Can not delete a blank filename."
                ElseIf objFileName.IndexOf("..") > -1 Then
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "Can not use path modifiers."
                Else
                    Dim objLocation As String = Server.MapPath(objPageUtils.SmartMap(objFileName, Directory, True))
                    If File.Exists(objLocation) Then
                        Try
                            File.Delete(objLocation)
                            ' The name is cleared only after the delete succeeds. An exception
                            ' from File.Delete leaves the name as it was and shows the error text.
                            FileValue.Text = ""
                            theMessage.MessageType = TypMessages.Success
                            theMessage.TextMessage = "File deleted."
                            'File value clear - checkControl() not called here - should update itself based off of UpdateControl Event.
                            RaiseEvent FileChange()
                        Catch ex As Exception
                            theMessage.MessageType = TypMessages.Error_Processing
                            theMessage.TextMessage = ex.Message
                        End Try
                    Else
                        theMessage.MessageType = TypMessages.Warning
                        theMessage.TextMessage = "Can not locate file on server to delete."
                    End If
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
            ' Runs on every outcome, after the inner and outer Try blocks, so the user always sees
            ' the message set above.
            rowMessage.Visible = True
            RaiseEvent UpdateControl()
        End Sub

        ''' <summary>
        ''' Saves the posted file either over the named file or under its own name in Directory. It
        ''' raises FileChange on success and UpdateControl at the end.
        ''' </summary>
        Private Sub btnUpload_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnUpload.Click
            Dim objFilename As String
            Dim objFileLocation As String
            Dim objMessage As String = ""
            Dim objVirtualDir As String
            Try
                ' Shown first, so every warning below is visible even when the handler leaves
                ' early.
                rowMessage.Visible = True

                ' PostedFile is Nothing when the form carried no file input. An empty file name is
                ' handled separately below.
                If Not Me.FileUpload.PostedFile Is Nothing Then
                    'Get the filename without the path
                    objFilename = Path.GetFileName(Me.FileUpload.PostedFile.FileName)

                    objVirtualDir = Directory
                    ' Makes the directory start with "/" before it is passed to MapPath; for
                    ' example, "files/docs/" becomes "/files/docs/".
                    If Not objVirtualDir.StartsWith("/") Then objVirtualDir = "/" & objVirtualDir

                    If objFilename.Length = 0 Then
                        theMessage.MessageType = TypMessages.Warning
                        theMessage.TextMessage = "Please click on the 'Browse' button to select a file to upload."
                        ' Exit Sub leaves the handler before the final RaiseEvent, so early
                        ' warnings do not raise UpdateControl.
                        Exit Sub
                    ElseIf Me.objPageUtils.checkLink(objFilename) Then
                        theMessage.MessageType = TypMessages.Warning
                        theMessage.TextMessage = "Only local files on your computer please."
                        Exit Sub
                    End If

                    ' IMPORTANT: the .SaveAs method requires the complete path
                    ' to the PostedFile. We use Server.MapPath() to get the 
                    ' physical path on the server.
                    If FileValue.Text.Length > 0 Then
                        ' An existing name containing ".." is refused, so the overwrite target is
                        ' never built from a path with ".." in it.
                        If FileValue.Text.IndexOf("..") > -1 Then
                            theMessage.MessageType = TypMessages.Warning
                            theMessage.TextMessage = "Can not use path modifiers."
                            Exit Sub
                        End If
                        ' With a name present, the upload overwrites that mapped file, whatever
                        ' the uploaded file was called.
                        objFileLocation = Server.MapPath(objPageUtils.SmartMap(FileValue.Text, Directory, True))
                    Else
                        ' Without a name, the upload's own file name is appended to the mapped
                        ' directory, so the mapped directory must end with a separator for the
                        ' path to join correctly.
                        objFileLocation = Server.MapPath(objVirtualDir) & objFilename
                        ' A new upload never silently replaces an existing file. To overwrite, the
                        ' user must type the name into the box.
                        If File.Exists(objFileLocation) Then
                            theMessage.MessageType = TypMessages.Warning
                            theMessage.TextMessage = "A file already exists with this filename " & objFilename & ".  Please change the name locally or specify the name in the existing box above to force overwrite."
                            Exit Sub
                        End If
                    End If

                    Try
                        Me.FileUpload.PostedFile.SaveAs(objFileLocation)
                        ' The box keeps a name that was typed. Only an empty box takes the
                        ' uploaded file's name.
                        If FileValue.Text.Length <= 0 Then FileValue.Text = objFilename
                        FileValue.ForeColor = Drawing.Color.Black

                        theMessage.MessageType = TypMessages.Success
                        theMessage.TextMessage = "File upload successful."
                        fileBorder.Border = 0
                        fileBorder.CellPadding = 0
                        fileBorder.CellSpacing = 0

                        ' Raised only after SaveAs succeeds. A failed save shows the error and the
                        ' virtual path instead.
                        RaiseEvent FileChange()
                    Catch ex As Exception
                        ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                        theMessage.MessageType = TypMessages.Error_Processing
                        theMessage.TextMessage = "Error uploading file. " & ex.Message & "<br>Virtual Path: " & objVirtualDir
                    End Try

                Else
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "Please click on the 'Browse' button to select a file to upload."
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
            ' Reached on every path except the early Exit Sub returns.
            RaiseEvent UpdateControl()
        End Sub

        ''' <summary>
        ''' Zips the mapped file into a temporary file, streams it as a .zip attachment, then
        ''' deletes the temporary file and ends the response.
        ''' </summary>
        Private Sub btnDL_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnDL.Click
            Try
                Dim objFileName As String = objPageUtils.SmartMap(FileValue.Text, Directory, True)
                ' The ".." check looks at the raw file name, before the mapped path is used.
                If FileValue.Text.IndexOf("..") > -1 Then
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "Can not use path modifiers."
                ElseIf File.Exists(Server.MapPath(objFileName)) Then
                    Dim objFileLocation As String = Server.MapPath(objFileName)
                    ' The temporary zip's file name comes from MultiEditControl.TempFileName and
                    ' is placed in the directory held in Context.Items("Common.TempDirectory").
                    Dim objTemp As String = Context.Items("Common.TempDirectory") & Path.GetFileName(MultiEditControl.TempFileName)
                    ' Both a False result from ZipFile and a missing output file give the same
                    ' error message.
                    If objPageUtils.ZipFile(objFileLocation, objTemp, "", False) Then
                        Dim objFInfo As System.IO.FileInfo
                        objFInfo = New System.IO.FileInfo(objTemp)
                        If objFInfo.Exists Then
                            Response.ContentType = "application/octet-stream"
                            ' The download is named after the source's base name, so "report.pdf"
                            ' arrives as "report.zip". Content-Length is the zip's size, not the
                            ' original's.
                            Response.AddHeader("Content-Disposition", "attachment; filename=" & Path.GetFileNameWithoutExtension(objFileLocation) & ".zip")
                            Response.AddHeader("Content-Length", objFInfo.Length.ToString)
                            Response.WriteFile(objFInfo.FullName)
                            Response.Flush()
                            ' The temporary zip is deleted after Flush, once its bytes have been
                            ' written out.
                            objFInfo.Delete()
                            ' Response.End raises ThreadAbortException to stop the page. The catch
                            ' skips publishing that exception, and it is rethrown at the end of
                            ' the Catch, so the lines after the Try run only when no file was
                            ' sent.
                            Response.End()
                        Else
                            theMessage.MessageType = TypMessages.Error_Processing
                            theMessage.TextMessage = "Error zipping file for delivery."
                        End If
                    Else
                        theMessage.MessageType = TypMessages.Error_Processing
                        theMessage.TextMessage = "Error zipping file for delivery."
                    End If
                Else
                    theMessage.MessageType = TypMessages.Error_Processing
                    theMessage.TextMessage = "Unable to locate file for delivery: " & objFileName
                End If
            Catch ex As Exception
                ' Every exception other than the expected abort from Response.End is published.
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
            ' Shows the message and raises UpdateControl only on the error paths, because a
            ' successful download has already ended the response.
            rowMessage.Visible = True
            RaiseEvent UpdateControl()
        End Sub

        ''' <summary>
        ''' Wraps File.Copy so callers get True or False, with the exception text left in
        ''' _CopyError.
        ''' </summary>
        Private Function CopyFile(ByVal source As String, ByVal destination As String) As Boolean
            Try
                ' Overwrite is False, so copying onto an existing file fails and returns False
                ' instead of replacing it.
                File.Copy(source, destination, False)
                Return True
            Catch ex As Exception
                _CopyError = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Copies the file to a new name. In recursive mode it also copies each child file returned
        ''' by ParseIDs, rewrites the references inside the copies, and rolls back every copy if any
        ''' step fails.
        ''' </summary>
        Private Sub btnExecute_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnExecute.Click
            Try
                'We are going to parse the current containter of which this is in for relative URL changes
                Dim objRef As New KeyedList
                Dim objFileName As String = objPageUtils.SmartMap(FileValue.Text, Directory, True)
                Dim objKey, objMove As String
                Dim objOut As KeyedList = Nothing
                Dim objCounter As Integer
                Dim objFail As Boolean
                Dim objChild As Integer
                Dim objFile As FileReplace
                ' Kept so the text box can be restored if a recursive copy is rolled back.
                Dim objOriginal As String = FileValue.Text

                ' ".." is refused in both the file name and the appended text, because the
                ' appended text becomes part of new file paths.
                If FileValue.Text.IndexOf("..") > -1 OrElse txtAppend.Text.IndexOf("..") > -1 Then
                    theMessage.setMessage("Can not use path modifiers.", TypMessages.Warning)
                ElseIf File.Exists(Server.MapPath(objFileName)) Then
                    Dim objFileLocation As String = Server.MapPath(objFileName)
                    Dim objTested As String = ""
                    Dim objRevert As String = ""
                    ' The appended text is cleaned before any new path is built, and the cleaned
                    ' text is written back to the box.
                    txtAppend.Text = Utilities.CleanInput(txtAppend.Text, False)
                    'Check if we are copying with children
                    If Recursive.Checked Then
                        'Setup the name of the file to append
                        objTested = Path.GetDirectoryName(objFileLocation) & "\" & Path.GetFileNameWithoutExtension(objFileLocation) & txtAppend.Text & Path.GetExtension(objFileLocation)
                        ' The master copy's path is kept so it can be deleted on rollback and
                        ' re-referenced at the end. For example, "page.htm" with appended text
                        ' "_v2" gives "page_v2.htm" in the same folder.
                        objRevert = objTested
                        If CopyFile(objFileLocation, objTested) Then
                            'Move children
                            FileValue.Text = FileValue.Text.Replace(Path.GetFileNameWithoutExtension(objFileLocation), Path.GetFileNameWithoutExtension(objFileLocation) & txtAppend.Text)
                            ' ParseIDs fills objOut with child paths found in the master file. If
                            ' it returns False or finds no keys, only the master is copied, and
                            ' FileCopy is raised with Recursive set to False.
                            If objPageUtils.ParseIDs(objFileLocation, objOut, 0, "+", ">", "support/") AndAlso objOut.Keys.Count > 0 Then
                                objCounter = 0
                                objFail = False
                                ' Children are walked from the last key to the first. The first
                                ' failed copy stops the loop and sets objFail for the rollback
                                ' below.
                                For objChild = objOut.Keys.Count - 1 To 0 Step -1
                                    'Check if we should ignore this file
                                    objKey = objOut.Key(objChild)
                                    ' Children whose key begins with IgnorePath are skipped and
                                    ' are neither copied nor rewritten. With an empty IgnorePath,
                                    ' StartsWith("") is True for every key, so every child is
                                    ' skipped.
                                    If Not objKey.ToLower.StartsWith(IgnorePath.ToLower) Then
                                        'Setup the name of the file to append
                                        objFileLocation = Server.MapPath(objKey)
                                        ' Each child copy gets the same suffix in its own folder,
                                        ' so "img/logo.gif" with "_v2" becomes "img/logo_v2.gif".
                                        objTested = Path.GetDirectoryName(objFileLocation) & "\" & Path.GetFileNameWithoutExtension(objFileLocation) & txtAppend.Text & Path.GetExtension(objFileLocation)
                                        objFile = New FileReplace
                                        objFile.Original = objKey
                                        ' The replacement reference is made by inserting the
                                        ' suffix after every occurrence of the base name in the
                                        ' key, not only in its last segment.
                                        objFile.Replace = objKey.Replace(Path.GetFileNameWithoutExtension(objFileLocation), Path.GetFileNameWithoutExtension(objFileLocation) & txtAppend.Text)
                                        If Not CopyFile(objFileLocation, objTested) Then
                                            objFail = True
                                            Exit For
                                        End If
                                        objCounter += 1
                                        ' objRef is keyed by the copy's physical path, so a child
                                        ' listed twice is recorded once. Its keys are also the
                                        ' exact list of files deleted on rollback.
                                        If Not objRef.ContainsKey(objTested) Then objRef.Add(objTested, objFile)
                                        ' Each copied child's entry is swapped to its copy's path,
                                        ' so the rewrite loop below edits the copies and not the
                                        ' originals.
                                        objOut(objChild) = objTested
                                    End If
                                Next
                                'Should copy master file into each child file
                                If Not objFail Then
                                    ' Every entry of objOut is read and saved once for each
                                    ' recorded replacement, so after all the passes each child
                                    ' copy has every child reference redirected to its copy.
                                    For objChild = objOut.Keys.Count - 1 To 0 Step -1
                                        For Each objMove In objRef.Keys
                                            objFile = CType(objRef(objMove), FileReplace)
                                            ' The file is read fresh on each pass, so replacements
                                            ' build up. A False result from SaveFile stops the
                                            ' inner loop and triggers the rollback.
                                            If Not objPageUtils.SaveFile(CType(objOut(objChild), String), objPageUtils.ReadFile(CType(objOut(objChild), String)).Replace(objFile.Original, objFile.Replace)) Then
                                                objFail = True
                                                Exit For
                                            End If
                                        Next
                                    Next
                                End If
                                ' On failure, each copied child and then the master copy are
                                ' deleted, and the original name is put back.
                                If objFail Then
                                    For Each objMove In objRef.Keys
                                        File.Delete(objMove)
                                    Next
                                    File.Delete(objRevert)
                                    FileValue.Text = objOriginal
                                    theMessage.setMessage("File copied but a child failed - operation rolled back", TypMessages.Error_Processing)
                                Else
                                    ' Redirects the child references inside the master copy, one
                                    ' replacement pair at a time, reading and saving the file each
                                    ' time.
                                    For Each objMove In objRef.Keys
                                        objFile = CType(objRef(objMove), FileReplace)
                                        If Not objPageUtils.SaveFile(objRevert, objPageUtils.ReadFile(objRevert).Replace(objFile.Original, objFile.Replace)) Then
                                            objFail = True
                                            Exit For
                                        End If
                                    Next
                                    If objFail Then
                                        For Each objMove In objRef.Keys
                                            File.Delete(objMove)
                                        Next
                                        File.Delete(objRevert)
                                        FileValue.Text = objOriginal
                                        theMessage.setMessage("File re-references failed.", TypMessages.Error_Processing)
                                    Else
                                        ' objCounter counts only the children actually copied, not
                                        ' the ignored ones.
                                        theMessage.setMessage("File copied AND " & objCounter & " children", TypMessages.Success)
                                        RaiseEvent FileCopy(FileValue.Text, txtAppend.Text, True)
                                    End If
                                End If
                            Else
                                theMessage.setMessage("File copied - no children found", TypMessages.Success)
                                ' The master copy exists and the name box shows its name, but no
                                ' references were rewritten.
                                RaiseEvent FileCopy(FileValue.Text, txtAppend.Text, False)
                            End If
                        Else
                            theMessage.setMessage("Unable to copy file to " & objTested & ": " & _CopyError, TypMessages.Error_Processing)
                        End If
                    Else
                        ' Without Recursive, the appended text replaces the whole base name, so
                        ' "page.htm" with "copy" becomes "copy.htm" in the same folder.
                        objTested = Path.GetDirectoryName(objFileLocation) & "\" & txtAppend.Text & Path.GetExtension(objFileLocation)
                        If CopyFile(objFileLocation, objTested) Then
                            ' The box is updated by replacing the old base name wherever it occurs
                            ' in the name. FileCopy is not raised in this mode.
                            FileValue.Text = FileValue.Text.Replace(Path.GetFileNameWithoutExtension(objFileLocation), txtAppend.Text)
                            theMessage.setMessage("File copied", TypMessages.Success)
                        Else
                            theMessage.setMessage("Unable to copy file to " & objTested & ": " & _CopyError, TypMessages.Error_Processing)
                        End If
                    End If
                Else
                    ' Reached when the mapped source file does not exist.
                    theMessage.setMessage("Unable to locate file for delivery: " & objFileName, TypMessages.Error_Processing)
                End If
            Catch ex As Exception
                ' ThreadAbortException is not published here, the same rule the download handler
                ' uses.
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
            RaiseEvent UpdateControl()
        End Sub

        ''' <summary>
        ''' Passes the nested control's refresh request up, so the host sees a single UpdateControl
        ''' stream.
        ''' </summary>
        Private Sub fOverride_UpdateControl() Handles fOverride.UpdateControl
            RaiseEvent UpdateControl()
        End Sub

        ''' <summary>
        ''' Copies the file from its location mapped with an empty base to the same name under the
        ''' active face folder, overwriting any file already there.
        ''' </summary>
        Private Sub btnClone_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnClone.Click
            Try
                ' sender.CommandArgument is resolved by late binding on the clicked button. It
                ' holds the name that checkControl stored on btnClone.
                Dim objResource As String = Server.MapPath(objPageUtils.SmartMap(sender.CommandArgument, "", True))
                Dim objLocation As String = Server.MapPath(objPageUtils.SmartMap(sender.CommandArgument, _portalSettings.ActiveFace.FilePath, True))
                ' Creates the target folder first, because File.Copy does not create missing
                ' directories.
                Utilities.BuildDirectory(Path.GetDirectoryName(objLocation))
                ' Overwrite is True here, unlike CopyFile, so cloning replaces an existing
                ' face-level copy.
                File.Copy(objResource, objLocation, True)
                theMessage.setMessage("File cloned from original", TypMessages.Success)
                RaiseEvent FileChange()
                RaiseEvent UpdateControl()
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                theMessage.setMessage("Unable to clone filey: " & ex.Message, TypMessages.Error_Processing)
            End Try
        End Sub

        ''' <summary>
        ''' When the nested override control changes a file, this control re-checks it so that its
        ''' override icon and tooltip match the face folder.
        ''' </summary>
        Private Sub fOverride_FileChange() Handles fOverride.FileChange
            checkControl()
        End Sub

    End Class
End Namespace
