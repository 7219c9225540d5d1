' Builds each row of the EnumGrid DataGrid and handles the row buttons that delete, download or
' clone files. ItemDataBound reads mdFocus to pick which record columns to show and ModTypes to
' pick which source-path column to check, then checks whether the base file and the copy under the
' fgFocus folder exist on disk. It stores the resulting virtual paths in each button's
' CommandArgument or CommandName, and Delete_Click, Save_Click and Clone_Click read them back from
' the sender. Delete and Clone call ModuleListing after a successful change so the grid shows the
' new file states, and results go to both theMessage and theMessage2.
Imports PriteLix.Support
Imports BrivaVan
Imports BrivaVan.Common
Imports BrivaVan.Common.Workflow
Imports ghaTool = BrivaVan.Common.Workflow.ghTool
Imports BrivaVan.CommonData
Imports gtSite = BrivaVan.Common.CommonData.gtSite
Imports gtModule = BrivaVan.Common.CommonData.gtModule
Imports System.Threading
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Infragistics.WebUI.UltraWebTab


Namespace beldaVan.EditMods
    Partial Public Class EditFaces
        Inherits PortalModuleControl

#Region " DataGrid Items "

        ''' <summary>
        ''' Runs once per bound row and sets each row's labels and buttons from its data item. The
        ''' oLoad tooltip it fills for the base file decides what the custom, upload, delete, clone
        ''' and save buttons do further down.
        ''' </summary>
        Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
            Dim blnModuleAccount As Boolean
            Dim oStatus As Label
            Dim oGroup As Label
            Dim oEdit, oLoad, oDelete, oUpload, oClone, oCustom As LinkButton
            Dim oSave As LinkButton
            Dim lstSource As ListItem

            ' Header, footer and pager rows have no data item or row controls, so only data rows
            ' are handled.
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                oStatus = e.Item.FindControl("eStatus")
                oGroup = e.Item.FindControl("eGroup")
                oEdit = e.Item.FindControl("eTitle")
                oLoad = e.Item.FindControl("eDefault")
                oCustom = e.Item.FindControl("eCustom")
                oDelete = e.Item.FindControl("eDelete")
                oUpload = e.Item.FindControl("eUpload")
                oClone = e.Item.FindControl("eClone")
                oSave = e.Item.FindControl("eSave")

                ' Becomes True only when the row offers a custom-folder path that may be deleted,
                ' whether the file exists or fgFocus is the root.
                blnModuleAccount = False
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                ' The mouse-out handler puts back the row's own style class, so alternating rows
                ' keep their two colours after hover.
                If e.Item.ItemType = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If

                ' mdFocus picks the column set. Value 1 reads FriendlyName and IDModuleDef, value
                ' 0 reads Title and IDFaces, and value 2 reads Name under "controls/". Any other
                ' value skips all three branches, so oLoad.ToolTip keeps its default empty string
                ' and the row takes the N/A path below.
                Select Case CInt(mdFocus.SelectedValue)
                    Case 1
                        ' A Release of 0 shows "Not Released", and any other value shows
                        ' "Released".
                        If DataBinder.Eval(e.Item.DataItem, "Release") = 0 Then
                            oStatus.Text = "Not Released"
                        Else
                            oStatus.Text = "Released"
                        End If
                        If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "FriendlyName"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                            oEdit.Text = "blank module name"
                        Else
                            oEdit.Text = DataBinder.Eval(e.Item.DataItem, "FriendlyName")
                        End If
                        oEdit.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDModuleDef")

                        ' Shows the ConfigFilter entry whose value equals the row's ConfigID. If
                        ' no entry matches, the row shows "Unknown" rather than failing.
                        lstSource = ConfigFilter.Items.FindByValue(DataBinder.Eval(e.Item.DataItem, "ConfigID"))
                        If lstSource Is Nothing Then
                            oGroup.Text = "Unknown"
                        Else
                            oGroup.Text = lstSource.Text
                        End If

                        ' ModTypes picks the source column: 1 reads MobileSrc, 2 reads EditSrc,
                        ' and anything else reads DesktopSrc. Each column leads to one of three
                        ' states: "not set" with an empty tooltip, "exists" and enabled, or
                        ' "missing" and disabled. In the last two the tooltip keeps the stored
                        ' path.
                        Select Case CInt(ModTypes.SelectedValue)
                            Case 1
                                If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "MobileSrc"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                                    oLoad.Text = "not set"
                                    oLoad.ToolTip = ""
                                    oLoad.Enabled = False
                                Else
                                    If System.IO.File.Exists(Server.MapPath(objPageUtils.SmartMap(DataBinder.Eval(e.Item.DataItem, "MobileSrc"), "", True))) Then
                                        oLoad.Text = "exists"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "MobileSrc")
                                        oLoad.Enabled = True
                                    Else
                                        oLoad.Text = "missing"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "MobileSrc")
                                        oLoad.Enabled = False
                                    End If
                                End If
                            Case 2
                                If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "EditSrc"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                                    oLoad.Text = "not set"
                                    oLoad.ToolTip = ""
                                    oLoad.Enabled = False
                                Else
                                    If System.IO.File.Exists(Server.MapPath(objPageUtils.SmartMap(DataBinder.Eval(e.Item.DataItem, "EditSrc"), "", True))) Then
                                        oLoad.Text = "exists"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "EditSrc")
                                        oLoad.Enabled = True
                                    Else
                                        oLoad.Text = "missing"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "EditSrc")
                                        oLoad.Enabled = False
                                    End If
                                End If
                            Case Else
                                If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "DesktopSrc"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                                    oLoad.Text = "not set"
                                    oLoad.ToolTip = ""
                                    oLoad.Enabled = False
                                Else
                                    If System.IO.File.Exists(Server.MapPath(objPageUtils.SmartMap(DataBinder.Eval(e.Item.DataItem, "DesktopSrc"), "", True))) Then
                                        oLoad.Text = "exists"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "DesktopSrc")
                                        oLoad.Enabled = True
                                    Else
                                        oLoad.Text = "missing"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "DesktopSrc")
                                        oLoad.Enabled = False
                                    End If
                                End If
                        End Select
                        ' The tooltip holds the stored path and the CommandArgument holds the
                        ' SmartMap form of it. An empty tooltip here marks the row as having no
                        ' source file for the custom step below.
                        oLoad.CommandArgument = objPageUtils.SmartMap(oLoad.ToolTip, "", True)
                    Case 0
                        If DataBinder.Eval(e.Item.DataItem, "Release") = 0 Then
                            oStatus.Text = "Not Released"
                        Else
                            oStatus.Text = "Released"
                        End If
                        If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                            oEdit.Text = "blank template name"
                        Else
                            oEdit.Text = DataBinder.Eval(e.Item.DataItem, "Title")
                        End If
                        oEdit.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDFaces")

                        oGroup.Text = "Not applicable"

                        ' Same three-state check as the branch above, but on the template columns:
                        ' MobileStart for 1, LayoutSrc for 2 and DesktopStart otherwise.
                        Select Case CInt(ModTypes.SelectedValue)
                            Case 1
                                If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "MobileStart"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                                    oLoad.Text = "not set"
                                    oLoad.ToolTip = ""
                                    oLoad.Enabled = False
                                Else
                                    If System.IO.File.Exists(Server.MapPath(objPageUtils.SmartMap(DataBinder.Eval(e.Item.DataItem, "MobileStart"), "", True))) Then
                                        oLoad.Text = "exists"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "MobileStart")
                                        oLoad.Enabled = True
                                    Else
                                        oLoad.Text = "missing"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "MobileStart")
                                        oLoad.Enabled = False
                                    End If
                                End If
                            Case 2
                                If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "LayoutSrc"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                                    oLoad.Text = "not set"
                                    oLoad.ToolTip = ""
                                    oLoad.Enabled = False
                                Else
                                    If System.IO.File.Exists(Server.MapPath(objPageUtils.SmartMap(DataBinder.Eval(e.Item.DataItem, "LayoutSrc"), "", True))) Then
                                        oLoad.Text = "exists"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "LayoutSrc")
                                        oLoad.Enabled = True
                                    Else
                                        oLoad.Text = "missing"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "LayoutSrc")
                                        oLoad.Enabled = False
                                    End If
                                End If
                            Case Else
                                If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "DesktopStart"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                                    oLoad.Text = "not set"
                                    oLoad.ToolTip = ""
                                    oLoad.Enabled = False
                                Else
                                    If System.IO.File.Exists(Server.MapPath(objPageUtils.SmartMap(DataBinder.Eval(e.Item.DataItem, "DesktopStart"), "", True))) Then
                                        oLoad.Text = "exists"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "DesktopStart")
                                        oLoad.Enabled = True
                                    Else
                                        oLoad.Text = "missing"
                                        oLoad.ToolTip = DataBinder.Eval(e.Item.DataItem, "DesktopStart")
                                        oLoad.Enabled = False
                                    End If
                                End If
                        End Select
                        oLoad.CommandArgument = objPageUtils.SmartMap(oLoad.ToolTip, "", True)
                    ' In this view the Name column is the file name. Existence is checked through
                    ' SmartMap with the "controls/" folder, and the tooltip stores "controls/"
                    ' plus the name. For example, a Name of "menu.ascx" gives the tooltip
                    ' "controls/menu.ascx".
                    Case 2
                        oStatus.Text = "n/a"
                        If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Name"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                            oEdit.Text = "blank control name"
                        Else
                            oEdit.Text = DataBinder.Eval(e.Item.DataItem, "Name")
                        End If
                        ' An empty CommandArgument leaves the title link with no record id for
                        ' this view.
                        oEdit.CommandArgument = ""

                        oGroup.Text = "Not applicable"

                        If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Name"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                            oLoad.Text = "not set"
                            oLoad.ToolTip = ""
                            oLoad.Enabled = False
                        Else
                            If System.IO.File.Exists(Server.MapPath(objPageUtils.SmartMap(DataBinder.Eval(e.Item.DataItem, "Name"), "controls/", True))) Then
                                oLoad.Text = "exists"
                                oLoad.ToolTip = "controls/" & DataBinder.Eval(e.Item.DataItem, "Name")
                                oLoad.Enabled = True
                            Else
                                oLoad.Text = "missing"
                                oLoad.ToolTip = "controls/" & DataBinder.Eval(e.Item.DataItem, "Name")
                                oLoad.Enabled = False
                            End If
                        End If
                        oLoad.CommandArgument = objPageUtils.SmartMap(oLoad.ToolTip, "", True)
                End Select

                ' With no source path, there is nothing to compare against in the fgFocus folder,
                ' so the custom column is shown as N/A and its tooltip stays empty.
                If oLoad.ToolTip.Length = 0 Then
                    oCustom.Text = "N/A"
                    oCustom.ToolTip = ""
                    oCustom.Enabled = False
                Else
                    ' Clone starts hidden and is shown only in the branch where the custom copy is
                    ' absent.
                    oClone.Visible = False
                    ' When fgFocus is "/", the custom path is built on the root itself. That path
                    ' is still recorded and marked deletable, but it is shown as "n/a" and
                    ' disabled.
                    If fgFocus.SelectedValue = "/" Then
                        oCustom.Text = "n/a"
                        oCustom.ToolTip = objPageUtils.SmartMap(oLoad.ToolTip, fgFocus.SelectedValue, True)
                        blnModuleAccount = True
                        oCustom.Enabled = False
                    Else
                        ' The custom path is SmartMap applied to the source path and the fgFocus
                        ' prefix. Its existence decides whether the row offers Save and Delete
                        ' (exists) or Clone (not present).
                        If System.IO.File.Exists(Server.MapPath(objPageUtils.SmartMap(oLoad.ToolTip, fgFocus.SelectedValue, True))) Then
                            oCustom.Text = "exists"
                            oCustom.ToolTip = objPageUtils.SmartMap(oLoad.ToolTip, fgFocus.SelectedValue, True)
                            blnModuleAccount = True
                            oCustom.CommandArgument = oCustom.ToolTip
                            oCustom.Enabled = True
                        Else
                            oClone.Visible = True
                            oCustom.Text = "not present"
                            oCustom.ToolTip = objPageUtils.SmartMap(oLoad.ToolTip, fgFocus.SelectedValue, True)
                            oCustom.Enabled = False
                        End If
                    End If
                End If

                ' An empty custom tooltip means no custom path was worked out, so the file-action
                ' buttons are hidden.
                If oCustom.ToolTip.Length = 0 Then
                    oUpload.Visible = False
                    oDelete.Visible = False
                    oClone.Visible = False
                Else
                    oUpload.Visible = True
                    oUpload.Text = "Upload"
                    ' Clone copies from the source path mapped with "/" (in CommandArgument) to
                    ' the custom path (in CommandName). Clone_Click reads both fields.
                    oClone.CommandArgument = objPageUtils.SmartMap(oLoad.ToolTip, "/", True)
                    oClone.CommandName = oCustom.ToolTip
                    ' Delete points at the custom path. If the confirm dialog is cancelled it
                    ' returns false, which stops the postback.
                    If blnModuleAccount Then
                        oDelete.Visible = True
                        oDelete.Text = "Delete"
                        oDelete.CommandArgument = oCustom.ToolTip
                        oDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
                    End If
                End If

                ' Save is offered only when the custom link is enabled, which happens only in the
                ' branch where the custom file exists. Save_Click then zips that path.
                If oCustom.Enabled Then
                    oSave.CommandArgument = oCustom.ToolTip
                    oSave.Visible = True
                Else
                    oSave.Visible = False
                End If
            End If
        End Sub

        ''' <summary>
        ''' Deletes the file at the virtual path that ItemDataBound stored in the clicked button's
        ''' CommandArgument, after mapping it to a physical path. It rebuilds the grid only when the
        ''' delete succeeds.
        ''' </summary>
        Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Sender is late-bound, so CommandArgument is resolved at run time and any sender type
            ' works as long as it has that property.
            Dim FilePath As String = Server.MapPath(sender.CommandArgument)
            If System.IO.File.Exists(FilePath) Then
                ' A delete can still fail on permissions or a locked file. The exception text is
                ' shown in both message controls, and the grid is not refreshed.
                Try
                    System.IO.File.Delete(FilePath)
                    theMessage.MessageType = beldaVan.TypMessages.OK
                    theMessage.TextMessage = "File deleted."
                    theMessage2.MessageType = beldaVan.TypMessages.OK
                    theMessage2.TextMessage = "File deleted."
                    ModuleListing()
                Catch ex As Exception
                    theMessage.MessageType = beldaVan.TypMessages.ErrorMessage
                    theMessage.TextMessage = ex.Message
                    theMessage2.MessageType = beldaVan.TypMessages.ErrorMessage
                    theMessage2.TextMessage = ex.Message
                End Try
            Else
                ' A path that no longer exists on disk, for example one already removed from
                ' another page, gives an alert instead of an error.
                theMessage.MessageType = beldaVan.TypMessages.AlertMessage
                theMessage.TextMessage = "Can not locate file on server to delete."
                theMessage2.MessageType = beldaVan.TypMessages.AlertMessage
                theMessage2.TextMessage = "Can not locate file on server to delete."
            End If
            ' Both message panels are made visible on every outcome, so the result appears in both
            ' places on the page.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        ''' <summary>
        ''' Zips the custom file named in the button's CommandArgument and redirects the browser to
        ''' the zip so it is downloaded.
        ''' </summary>
        Public Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs)

            Dim strFileName As String
            Dim strZipName As String

            Try
                strFileName = Server.MapPath(sender.CommandArgument)
                ' The zip goes in the same folder with the same base name. For example,
                ' "D:\site\skins\a\page.ascx" gives "D:\site\skins\a\page.zip".
                strZipName = System.IO.Path.GetDirectoryName(strFileName) & "\" & System.IO.Path.GetFileNameWithoutExtension(strFileName) & ".zip"

                ' On success, the download URL is Context.Items("System.Address") followed by the
                ' virtual path with its extension changed to ".zip". For example,
                ' "skins/a/page.ascx" becomes that address plus "skins/a/page.zip".
                If objPageUtils.ZipFile(strFileName, strZipName, "", False) Then
                    Response.Redirect(Context.Items("System.Address") & CStr(sender.CommandArgument).Replace(System.IO.Path.GetExtension(sender.CommandArgument), ".zip"))
                Else
                    theMessage.MessageType = beldaVan.TypMessages.ErrorMessage
                    theMessage.TextMessage = "Error zipping file for delivery."
                    theMessage2.MessageType = beldaVan.TypMessages.ErrorMessage
                    theMessage2.TextMessage = "Error zipping file for delivery."
                End If

            Catch exThread As Threading.ThreadAbortException

            Catch exc As Exception

                ' ThreadAbortException is caught first and ignored because Response.Redirect ends
                ' the request by throwing it. Only other exceptions reach this line and are
                ' published with the request context.
                ExceptionManager.Publish(exc, BrivaVan.AdditionalInfo.SetInfo(Context))

            End Try
        End Sub

        ''' <summary>
        ''' Copies the base file into the custom folder so it can be edited there. It uses the two
        ''' paths that ItemDataBound stored on the clone button.
        ''' </summary>
        Public Sub Clone_Click(ByVal sender As Object, ByVal e As EventArgs)

            Dim strFileName As String
            Dim strCloneName As String

            Try
                ' CommandArgument holds the base file path (mapped with "/"), and CommandName
                ' holds the target custom path. Both are turned into physical paths.
                strFileName = Server.MapPath(sender.CommandArgument)
                strCloneName = Server.MapPath(sender.CommandName)

                ' File.Copy without the overwrite flag throws if the target already exists or the
                ' folder is missing. That failure only shows a message and leaves the grid as it
                ' was.
                Try
                    System.IO.File.Copy(strFileName, strCloneName)
                    ' The listing is rebuilt so the new copy shows as "exists" and the row offers
                    ' Save and Delete instead of Clone.
                    ModuleListing()
                Catch ex As Exception
                    theMessage.MessageType = beldaVan.TypMessages.ErrorMessage
                    theMessage.TextMessage = "Error cloning original file."
                    theMessage2.MessageType = beldaVan.TypMessages.ErrorMessage
                    theMessage2.TextMessage = "Error cloning original file."
                End Try

            Catch exThread As Threading.ThreadAbortException

            Catch exc As Exception

                ' Any other failure is published with the request context, such as a path that
                ' MapPath rejects.
                ExceptionManager.Publish(exc, BrivaVan.AdditionalInfo.SetInfo(Context))

            End Try
        End Sub


#End Region

    End Class
End Namespace
