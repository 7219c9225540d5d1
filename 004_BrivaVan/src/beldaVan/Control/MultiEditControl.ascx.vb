' A toolbar user control for bulk editing. It offers image buttons to link, unlink, parent,
' unparent and delete all, and it can upload an Excel file or download one as a zip. The control
' does none of this work itself: each action raises an event for the hosting page, and most
' actions then raise UpdateControl so the host can refresh. The Show* flags live in ViewState, and
' the Enabled state of the action buttons follows the EnableQuick checkbox. Page_Init must run
' first, because it sets up objPageUtils, which Page_Load and the Excel handlers call.
Imports BrivaVan.AdditionalInfo
Imports System.IO
Imports System.Web
Imports ActiveUp.WebControls
Imports System.Data.SqlClient
Imports Microsoft.Web.Services2
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

Namespace beldaVan.Control
    Public Class MultiEditControl
        Inherits System.Web.UI.UserControl

        Delegate Sub ParentAllEventHandler(ByVal _On As Boolean)
        Delegate Sub LinkAllEventHandler(ByVal _On As Boolean)
        Delegate Sub UpdateControlEventHandler()
        Delegate Sub RecieveExcelDocEventHandler(ByVal fileName As String)
        ''' <summary>
        ''' All four parameters are ByRef, so the handler can replace the workbook path and the zip
        ''' path, supply the download name, or set Cancel to stop the download.
        ''' </summary>
        Delegate Sub RequestExcelDocEventHandler(ByRef excelDoc As String, ByRef zipFilename As String, ByRef zipName As String, ByRef Cancel As Boolean)
        Delegate Sub DeleteAllEventHandler()
        Delegate Sub ActivateFunctionsEventHandler()

        Public Event LinkAll As LinkAllEventHandler
        Public Event UpdateControl As UpdateControlEventHandler
        Public Event RecieveExcelDoc As RecieveExcelDocEventHandler
        Public Event RequestExcelDoc As RequestExcelDocEventHandler
        Public Event ParentAll As ParentAllEventHandler
        Public Event DeleteAll As DeleteAllEventHandler
        Public Event ActivateFunctions As ActivateFunctionsEventHandler

        ''' <summary>
        ''' The ViewState key is prefixed with UniqueID so that two instances on one page keep
        ''' separate flags. If the flag was never set, the stored value is Nothing, which the
        ''' implicit conversion turns into False, so the buttons stay hidden.
        ''' </summary>
        Public Property ShowLink() As Boolean
            Get
                Return ViewState(Me.UniqueID & "_ShowLink")
            End Get
            Set(ByVal Value As Boolean)
                ViewState(Me.UniqueID & "_ShowLink") = Value
                ' The setter applies visibility at once, and Page_Load applies it again on every
                ' request, so setting the flag before or after Load both take effect.
                mLinkAllOn.Visible = Value
                mLinkAllOff.Visible = Value
            End Set
        End Property

        Public Property ShowDelete() As Boolean
            Get
                Return ViewState(Me.UniqueID & "_ShowDelete")
            End Get
            Set(ByVal Value As Boolean)
                ViewState(Me.UniqueID & "_ShowDelete") = Value
                mDeleteAll.Visible = Value
            End Set
        End Property

        Public Property ShowParent() As Boolean
            Get
                Return ViewState(Me.UniqueID & "_ShowParent")
            End Get
            Set(ByVal Value As Boolean)
                ViewState(Me.UniqueID & "_ShowParent") = Value
                mParentAllOn.Visible = Value
                mParentAllOff.Visible = Value
            End Set
        End Property

        ''' <summary>
        ''' This property has no ViewState entry of its own; its state is the checkbox's Checked
        ''' value. Setting it in code does not raise CheckedChanged, so ActivateFunctions is not
        ''' fired.
        ''' </summary>
        Public Property EnableFunctions() As Boolean
            Get
                Return EnableQuick.Checked
            End Get
            Set(ByVal Value As Boolean)
                EnableQuick.Checked = Value
                mLinkAllOn.Enabled = Value
                mLinkAllOff.Enabled = Value
                mParentAllOn.Enabled = Value
                mParentAllOff.Enabled = Value
                mDeleteAll.Enabled = Value
            End Set
        End Property

        Public Property ShowExcel() As Boolean
            Get
                ' An explicit CType gives the same result as the implicit conversions above: a
                ' missing entry reads as False.
                Return CType(ViewState(Me.UniqueID & "_ShowExcel"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                ViewState(Me.UniqueID & "_ShowExcel") = Value
                tblExcel.Visible = Value
                uploadExcel.Enabled = Value
                requestExcel.Enabled = Value
            End Set
        End Property

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region

        ''' <summary>
        ''' This is shared through the portal settings under "System.Utilities" rather than created
        ''' per control. See Page_Init.
        ''' </summary>
        Private objPageUtils As beldaVan.Support.Utilities
        Private _portalSettings As beldaVan.Settings.PortalSettings
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents EnableQuick As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mLinkAllOn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mLinkAllOff As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mParentAllOn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mParentAllOff As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mDeleteAll As System.Web.UI.WebControls.ImageButton
        Protected WithEvents requestExcel As System.Web.UI.WebControls.Button
        Protected WithEvents uploadExcel As System.Web.UI.WebControls.HyperLink
        Protected WithEvents mProcessExcel As System.Web.UI.WebControls.Button
        Protected WithEvents tblExcel As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents FileUpload As System.Web.UI.HtmlControls.HtmlInputFile

        Public Sub New()
            MyBase.New()
            ' The constructor reads the portal settings from the current request's Items. They
            ' must be placed there earlier in the request, or Page_Init has nothing to read from.
            _portalSettings = CType(HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)
        End Sub

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            InitializeComponent()

            ' A cached utilities object is reused if ReadObject succeeds. Otherwise a new one is
            ' built from the request's connection string and context, stored, and taken from
            ' SetObject's return value.
            If Not _portalSettings.ReadObject("System.Utilities", _
                GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                objPageUtils = CType(_portalSettings.SetObject("System.Utilities", _
                    New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, _
                    Request, Application, Server), 0), beldaVan.Support.Utilities)
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            If Not EnableQuick.Checked Then
                SetTheMessage("Select enable multiple edit - to use these features", TypMessages.Warning)
            End If

            ' Visibility and Enabled state are worked out again on every load, from the ViewState
            ' flags and the posted checkbox value, so they are correct before any click handler
            ' runs.
            tblExcel.Visible = ShowExcel
            uploadExcel.Enabled = ShowExcel
            requestExcel.Enabled = ShowExcel
            mLinkAllOn.Enabled = EnableQuick.Checked
            mLinkAllOff.Enabled = EnableQuick.Checked
            mParentAllOn.Enabled = EnableQuick.Checked
            mParentAllOff.Enabled = EnableQuick.Checked
            mDeleteAll.Enabled = EnableQuick.Checked

            'image buttons
            If Not Me.Page.IsStartupScriptRegistered("flipDisplayScript") Then
                ' The script is registered under a fixed key, so several instances on one page
                ' emit only one copy of flipDisplay.
                Me.Page.RegisterStartupScript("flipDisplayScript", objPageUtils.Scripts.flipDisplay)
            End If

            uploadExcel.ImageUrl = objPageUtils.BuildImagePath("admin/upfile.gif", False, NothingTypes.None, False, "")
            uploadExcel.ToolTip = "Click to manual upload file"
            ' The upload link only toggles the table on the client. The table starts hidden by
            ' inline style, while its server-side Visible flag decides whether it is rendered at
            ' all.
            uploadExcel.NavigateUrl = "javascript:flipDisplay(document.getElementById('" & tblExcel.ClientID & "'));"
            tblExcel.Attributes.Add("style", "display:none;")

            mLinkAllOn.ImageUrl = objPageUtils.BuildImagePath("admin/linkadd.gif", False, NothingTypes.None, False, "")
            ' If the confirm dialog returns false, the postback is cancelled, so the Click handler
            ' never runs.
            mLinkAllOn.Attributes.Add("onClick", "javascript:return confirm('Are you sure you want to link items?');")

            mLinkAllOff.ImageUrl = objPageUtils.BuildImagePath("admin/linkdelete.gif", False, NothingTypes.None, False, "")
            mLinkAllOff.Attributes.Add("onClick", "javascript:return confirm('Are you sure you want to unlink items?');")

            mLinkAllOn.Visible = ShowLink
            mLinkAllOff.Visible = ShowLink

            mParentAllOn.ImageUrl = objPageUtils.BuildImagePath("admin/parentadd.gif", False, NothingTypes.None, False, "")
            mParentAllOn.Attributes.Add("onClick", "javascript:return confirm('Are you sure you want to link heirarchy?');")

            mParentAllOff.ImageUrl = objPageUtils.BuildImagePath("admin/parentdelete.gif", False, NothingTypes.None, False, "")
            mParentAllOff.Attributes.Add("onClick", "javascript:return confirm('Are you sure you want to unlink heirarchy?');")

            mParentAllOn.Visible = ShowParent
            mParentAllOff.Visible = ShowParent

            mDeleteAll.ImageUrl = objPageUtils.BuildImagePath("admin/deleteall.gif", False, NothingTypes.None, False, "")
            mDeleteAll.Attributes.Add("onClick", "javascript:return confirm('Are you sure you want to delete all?');")
            mDeleteAll.Visible = ShowDelete

        End Sub

        Private Sub mLinkAllOff_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles mLinkAllOff.Click
            ' Every toolbar action follows the same pattern: raise the action event, then
            ' UpdateControl, so the host's data changes before it rebinds.
            RaiseEvent LinkAll(False)
            RaiseEvent UpdateControl()
        End Sub

        Private Sub mLinkAllOn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles mLinkAllOn.Click
            RaiseEvent LinkAll(True)
            RaiseEvent UpdateControl()
        End Sub

        Private Sub mParentAllOff_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles mParentAllOff.Click
            RaiseEvent ParentAll(False)
            RaiseEvent UpdateControl()
        End Sub

        Private Sub mParentAllOn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles mParentAllOn.Click
            RaiseEvent ParentAll(True)
            RaiseEvent UpdateControl()
        End Sub

        ''' <summary>
        ''' This saves the posted file under a fresh temp name in the configured temp directory. A
        ''' file ending in ".zip" is unzipped first. The resulting path is handed to the host
        ''' through RecieveExcelDoc.
        ''' </summary>
        Private Sub mProcessExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mProcessExcel.Click

            Try
                Dim tFilename As String = ""

                ' OrElse short-circuits, so Directory.Exists is never called with Nothing when the
                ' setting is absent.
                If Me.Context.Items("Common.TempDirectory") Is Nothing OrElse Not Directory.Exists(CType(Me.Context.Items("Common.TempDirectory"), String)) Then
                    SetTheMessage("The temporary directory is not set - please set before uploading", TypMessages.Critical)
                Else

                    If Not Me.FileUpload.PostedFile Is Nothing Then

                        ' The setting is joined to the file name with no separator, so it must end
                        ' with one, e.g. "C:\Temp\" & "tmp1A.tmp".
                        tFilename = CType(Me.Context.Items("Common.TempDirectory"), String) & Path.GetFileName(TempFileName)

                        Try

                            Me.FileUpload.PostedFile.SaveAs(tFilename)

                            ' The extension check is case-sensitive: "Book.ZIP" does not match and
                            ' is passed on as a plain file.
                            If Path.GetExtension(Me.FileUpload.PostedFile.FileName) = ".zip" Then
                                If objPageUtils.UnZip(tFilename, tFilename) Then
                                    RaiseEvent RecieveExcelDoc(CType(Me.Context.Items("Common.TempDirectory"), String) & tFilename)
                                Else
                                    SetTheMessage("Unable to read excel file within zip file uploaded", TypMessages.Critical)
                                End If
                            Else
                                RaiseEvent RecieveExcelDoc(tFilename)
                            End If

                        Catch ex As Exception
                            ' The inner catch both logs the error and shows it to the user. The
                            ' outer catch only logs it.
                            ExceptionManager.Publish(ex, SetInfo(Me.Context))
                            SetTheMessage("Error uploading file. " & ex.Message, TypMessages.Critical)
                        End Try
                    Else
                        SetTheMessage("Please click on the 'Browse' button to select a file to upload.", TypMessages.Information)
                    End If

                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex, SetInfo(Me.Context))
            End Try

            ' UpdateControl is raised whatever the outcome, including after an error message.
            RaiseEvent UpdateControl()
        End Sub

        Public Sub SetTheMessage(ByVal theMess As String, ByVal theType As beldaVan.TypMessages)
            ' An empty message hides the message control but still records its type and text, so
            ' calling this with "" clears any warning shown earlier.
            If theMess.Length = 0 Then
                theMessage2.MessageType = theType
                theMessage2.TextMessage = theMess
                theMessage2.Visible = False
            Else
                theMessage2.MessageType = theType
                theMessage2.TextMessage = theMess
                theMessage2.Visible = True
            End If
        End Sub

        Friend Shared Function TempFileName() As String
            ' GetTempFileName also creates an empty file in the system temp folder; only its
            ' name is used, so that file is deleted at once.
            Dim tempName As String = Path.GetTempFileName
            File.Delete(tempName)
            ' Callers keep only the file-name part of this path, through Path.GetFileName, and
            ' join it to the configured temp directory.
            Return tempName
        End Function

        ''' <summary>
        ''' This overwrites the target with the blank template. Any failure, such as a missing
        ''' template or a bad path, comes back as False instead of an exception.
        ''' </summary>
        Private Function CopyExcelFile(ByVal tFilename As String) As Boolean
            Try
                File.Copy(Server.MapPath("/assets/docs/blank.xls"), tFilename, True)
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Two fresh temp names are made. tZip is passed as the workbook path and tFolder as the
        ''' zip output path. tExcel starts as Nothing and is passed as the download name. After the
        ''' event, the handler's values decide what is zipped and sent.
        ''' </summary>
        Private Sub requestExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles requestExcel.Click
            Dim tZip, tExcel, tFolder As String
            Dim tCancel As Boolean
            tZip = CType(Me.Context.Items("Common.TempDirectory"), String) & Path.GetFileName(TempFileName)

            ' When the setting is absent, it converts to False, so the blank template is copied
            ' only when the setting is explicitly True. The copy's return value is not checked.
            If CType(Me.Context.Items("Common.CopyExcel"), Boolean) Then
                CopyExcelFile(tZip)
            End If

            tFolder = CType(Me.Context.Items("Common.TempDirectory"), String) & Path.GetFileName(TempFileName)
            RaiseEvent RequestExcelDoc(tZip, tFolder, tExcel, tCancel)

            If Not tCancel Then

                ' A handler can blank the workbook path to signal that there is nothing to send.
                If tZip.Length = 0 Then
                    SetTheMessage("Unknown excel file.", TypMessages.Critical)
                    Return
                End If

                ' An emptied zip path is replaced with another fresh temp name, so the zip always
                ' has somewhere to go.
                If tFolder.Length = 0 Then tFolder = CType(Me.Context.Items("Common.TempDirectory"), String) & Path.GetFileName(TempFileName)
                ' The name is normalised before use. For example, "Report.ZIP" is lowercased for
                ' the check, which matches, so it becomes "Report". The zip entry is then
                ' "Report.xls" and the download is "Report.zip". A missing name falls back to
                ' "excel".
                If tExcel Is Nothing OrElse tExcel.Length = 0 Then
                    tExcel = "excel"
                ElseIf tExcel.ToLower.EndsWith(".zip") Then
                    tExcel = tExcel.Substring(0, tExcel.Length - 4)
                End If

                If objPageUtils.ZipFile(tZip, tFolder, tExcel & ".xls", False) Then

                    ' After zipping, the file is expected at tFolder. If it is not there, this is
                    ' reported the same way as a failed zip.
                    Dim myFile As New FileInfo(tFolder)
                    If myFile.Exists Then
                        Response.ContentType = "application/octet-stream"
                        Response.AddHeader("Content-Disposition", "attachment; filename=" & tExcel & ".zip")
                        Response.AddHeader("Content-Length", myFile.Length.ToString())
                        Response.WriteFile(myFile.FullName)
                        Response.Flush()
                        ' The zip is deleted only after Flush, once its bytes have been written
                        ' out.
                        myFile.Delete()
                        ' Response.End stops the request here, so on a successful download the
                        ' UpdateControl call below is not reached.
                        Response.End()
                    Else
                        SetTheMessage("Error zipping file for delivery.", TypMessages.Critical)
                    End If

                Else
                    SetTheMessage("Error zipping file for delivery.", TypMessages.Critical)
                End If

            End If

            RaiseEvent UpdateControl()
        End Sub

        ''' <summary>
        ''' The host is told first through ActivateFunctions, then asked to refresh, and only then
        ''' are the action buttons enabled or disabled to match the new checkbox state.
        ''' </summary>
        Private Sub EnableQuick_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableQuick.CheckedChanged
            RaiseEvent ActivateFunctions()
            RaiseEvent UpdateControl()

            If Not EnableQuick.Checked Then
                SetTheMessage("Select enable multiple edit - to use these features", TypMessages.Warning)
            End If
            mLinkAllOn.Enabled = EnableQuick.Checked
            mLinkAllOff.Enabled = EnableQuick.Checked
            mParentAllOn.Enabled = EnableQuick.Checked
            mParentAllOff.Enabled = EnableQuick.Checked
            mDeleteAll.Enabled = EnableQuick.Checked
        End Sub

        Private Sub mDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles mDeleteAll.Click
            ' This action is guarded by the confirm prompt set in Page_Load, so it runs only after
            ' the user agrees.
            RaiseEvent DeleteAll()
            RaiseEvent UpdateControl()
        End Sub

    End Class

End Namespace
