' Handles the glossary editor's button clicks, switching between editing a glossary word and
' editing a link that places a word in a glossary tree. TreeIndex.SelectedValue picks the mode:
' "-1" means word mode, driven by tGlossaryID and shown in tblTable, and any other value means
' link mode, driven by GlossaryList and shown in tblLink. On its normal path each click handler
' puts the same text and severity on theMessage and theMessage2, shows SystemMSG1 and SystemMSG2,
' and calls SetReturn with -2. Records come from objHub.Glossary as SqlDataReader objects, which
' are closed after their fields are copied into form controls. LoadGlossary fills the word form
' for both Title_Click and the edit button, and Option Strict Off allows the late binding and
' implicit conversions used throughout.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Web.Mail
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient

Namespace BrivaVan.EditMods
    Partial Public Class EditGlossary
        Inherits beldaVan.PortalModuleControl

        ''' <summary>
        ''' Shows a word chosen from a title control, relying on the sender exposing a
        ''' CommandArgument that holds the word ID; unlike the other handlers it has no Try block,
        ''' so exceptions are not published here.
        ''' </summary>
        Public Sub Title_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Late-bound property access, allowed only because Option Strict is Off; a sender
            ' without CommandArgument raises an error at run time.
            Dim theVal As String = sender.CommandArgument
            ' A numeric argument such as "42" loads the preview and the edit form for word 42,
            ' while an empty or non-numeric argument only shows an error.
            If IsNumeric(theVal) Then
                SetGlossaryPreview(CInt(theVal))
                LoadGlossary(CInt(theVal))
            Else
                theMessage.MessageType = beldaVan.TypMessages.error
                theMessage.TextMessage = "Please select a word to view items"

                theMessage2.MessageType = beldaVan.TypMessages.error
                theMessage2.TextMessage = "Please select a word to view items"
            End If
            ' Runs whether or not the argument was valid, so the return target is always reset to
            ' the Word section.
            SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
            SystemMSG1.Visible = True

            SystemMSG2.Visible = True

        End Sub

        ''' <summary>
        ''' Hides the word or link edit pane without saving anything and reports the cancel.
        ''' </summary>
        Private Sub cancelGlossary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelGlossary.Click
            Try
                EditGlossaryPane.Visible = False
                theMessage.MessageType = beldaVan.TypMessages.notification
                theMessage.TextMessage = "The operation was canceled"

                theMessage2.MessageType = beldaVan.TypMessages.notification
                theMessage2.TextMessage = "The operation was canceled"
                SystemMSG1.Visible = True

                SystemMSG2.Visible = True

                ' SetReturn and the message panels come after the pane is hidden, so an exception
                ' in this block skips them and is only published.
                SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
            Catch exp As Exception
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Same cancel flow as cancelGlossary_Click, but for the list pane, and it returns to the
        ''' Glossary section instead of the Word section.
        ''' </summary>
        Private Sub cancellistGlossary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancellistGlossary.Click
            Try
                EditlistGlossaryPane.Visible = False
                theMessage.MessageType = beldaVan.TypMessages.notification
                theMessage.TextMessage = "The operation was canceled"


                theMessage2.MessageType = beldaVan.TypMessages.notification
                theMessage2.TextMessage = "The operation was canceled"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                ' Uses the "Glossary" section key, where the other handlers in this class use
                ' "Word".
                SetReturn(portalModule.SectionTypes.Section("Glossary", True).Value, -2)
            Catch exp As Exception
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Prepares a blank form for a new record, a link form when a tree node is selected and a
        ''' word form when TreeIndex is "-1".
        ''' </summary>
        Private Sub GlossaryAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryAddBtn.Click
            Try
                ' An ID of "0" marks the form as adding rather than editing an existing record.
                curGlossaryID.Text = "0"
                theMessage.MessageType = beldaVan.TypMessages.normal
                theMessage.TextMessage = "Add-mode enabled"

                theMessage2.MessageType = beldaVan.TypMessages.normal
                theMessage2.TextMessage = "Add-mode enabled"
                ' Records the portal currently selected in PortalList as the owner of the new
                ' record.
                gPortalID.Text = PortalList.SelectedValue
                EditGlossaryPane.Visible = True
                ' Any tree selection other than "-1" means a new link is added under that node, so
                ' the link table is prepared.
                If Not TreeIndex.SelectedValue = "-1" Then
                    lgAltTitle.Text = ""
                    lgGlossary.Text = ""
                    lgState.Text = "1"

                    beldaVan.Core.Support.DropDowns.TrueFalseDropdown(lgIsHome, 0)
                    ' A focus of -1 means no particular glossary list is in focus, so the type
                    ' dropdown offers every type under the Glossary section's global type and
                    ' stays editable.
                    If CInt(curGlossaryFocus.SelectedValue) = -1 Then
                        objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, -1, lgGlossaryType, CInt(PortalList.SelectedValue), "All Types", False, False)
                        curFilterTypeID.Text = portalModule.SectionTypes.Section("Glossary").GlobalType
                        lgGlossaryType.Enabled = True
                    Else
                        ' Reads the focused list so that its type and filter settings limit the
                        ' types offered for the new link.
                        Dim glossaryType As SqlDataReader = objHub.Glossary.GetSingleglossaryList(CInt(curGlossaryFocus.SelectedValue))
                        If glossaryType.Read Then
                            ' A Filter of -1 means the list has no filter, so the list's own type
                            ' becomes the root of the dropdown and the user may still change it.
                            If glossaryType("Filter") = -1 Then
                                objControlUtils.GlobalTypeDropdown(CInt(glossaryType("GlossaryTypeID")), -1, lgGlossaryType, CInt(PortalList.SelectedValue), "All Types", False, False)
                                curFilterTypeID.Text = glossaryType("GlossaryTypeID")
                                lgGlossaryType.Enabled = True
                            Else
                                ' With a filter, the dropdown is preselected to the filter value
                                ' and locked, so new links in a filtered list keep that type;
                                ' curFilterTypeID is set to -1 in this case.
                                objControlUtils.GlobalTypeDropdown(CInt(glossaryType("GlossaryTypeID")), CInt(glossaryType("Filter")), lgGlossaryType, CInt(PortalList.SelectedValue), "All Types", False, False)
                                curFilterTypeID.Text = -1
                                lgGlossaryType.Enabled = False
                            End If
                        Else
                            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, -1, lgGlossaryType, CInt(PortalList.SelectedValue), "All Types", False, False)
                            curFilterTypeID.Text = portalModule.SectionTypes.Section("Glossary").GlobalType
                            lgGlossaryType.Enabled = True
                        End If
                        ' The reader is closed only after all three branches have finished reading
                        ' it.
                        glossaryType.Close()
                    End If
                    lgGlossary.Reset()

                    ' Option Strict Off turns the Boolean into the text "False"; lgRelease holds
                    ' the release value loaded from the link record when editing.
                    lgRelease.Text = False
                    ' New links get sort value 999.
                    lgSort.Text = "999"
                    tblLink.Visible = True
                    tblItem.Visible = False
                    tblTable.Visible = False
                Else
                    ' Word mode: every field of the word form is cleared for a new word.
                    gTitle.Text = ""

                    gWord.Text = ""
                    gDefine.Text = ""
                    gAutoActive.Checked = False
                    gSuggestedFlag.Text = "0"
                    beldaVan.Core.Support.DropDowns.ReleaseDropdown(gRelease, 0, False, "Internal Only", "")
                    gAlsoSee.Items.Clear()
                    ' The also-see list gets a single placeholder item with value -1, the same one
                    ' LoadGlossary shows for a word with no related words.
                    gAlsoSee.Items.Add(New System.Web.UI.WebControls.ListItem("No words", -1))
                    ' Type -1 leaves no type preselected in the Glossary type selector for the
                    ' chosen portal.
                    gGlossaryType.SetType(-1, "Glossary", CInt(PortalList.SelectedValue), "", False, False)

                    tblLink.Visible = False
                    tblItem.Visible = False
                    tblTable.Visible = True
                End If
                ' Runs after both the link and word branches, so the return target is the Word
                ' section in either mode.
                SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
                SystemMSG1.Visible = True

                SystemMSG2.Visible = True

            Catch exp As Exception
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Deletes the whole word in word mode or only the selected link in link mode, after
        ''' checking that the current mode has a selection.
        ''' </summary>
        Private Sub GlossaryDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryDeleteBtn.Click
            Try
                ' Clears the link state flag that the add and edit handlers set to "1".
                lgState.Text = ""
                ' And binds tighter than Or, so this reads (a list item is selected and TreeIndex
                ' is not "-1") or (tGlossaryID is numeric, not "0" and TreeIndex is "-1"); since
                ' And does not short-circuit, every operand is evaluated. For example, TreeIndex
                ' "-1" with tGlossaryID "17" passes, while "0" or "Unknown" fails.
                If (Not GlossaryList.SelectedItem Is Nothing) And (TreeIndex.SelectedValue <> "-1") Or _
                    (IsNumeric(tGlossaryID.Text) And (tGlossaryID.Text <> "0")) And TreeIndex.SelectedValue = "-1" Then
                    ' Deleting by word ID removes the word itself, which the branch comment says
                    ' also takes every link to it in the tree.
                    If TreeIndex.SelectedValue = "-1" Then 'Delete Word and all links in tree
                        objHub.Glossary.DeleteGlossary(CInt(tGlossaryID.Text))
                        tGlossarys.Reset()
                        theMessage.MessageType = beldaVan.TypMessages.notification
                        theMessage.TextMessage = "Word deleted"

                        theMessage2.MessageType = beldaVan.TypMessages.notification
                        theMessage2.TextMessage = "Word deleted"
                        ' The word count is refreshed only after a word delete, not after a link
                        ' delete.
                        CountItems()
                    Else 'delete link
                        ' Deletes by the link ID that GlossaryList holds as its selected value;
                        ' the message still says "Word deleted".
                        objHub.Glossary.DeleteGlossaryLink(CInt(GlossaryList.SelectedValue), False)
                        theMessage.MessageType = beldaVan.TypMessages.notification
                        theMessage.TextMessage = "Word deleted"


                        theMessage2.MessageType = beldaVan.TypMessages.notification
                        theMessage2.TextMessage = "Word deleted"
                    End If
                Else
                    theMessage.MessageType = beldaVan.TypMessages.error
                    theMessage.TextMessage = "Please select a word to delete first"

                    theMessage2.MessageType = beldaVan.TypMessages.error
                    theMessage2.TextMessage = "Please select a word to delete first"
                    ' When nothing is selected, both edit panes are hidden so no stale form
                    ' remains on the page.
                    EditlistGlossaryPane.Visible = False
                End If
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
                ' Any pending word or link edit form is hidden after a delete attempt, whether it
                ' succeeded or not.
                EditGlossaryPane.Visible = False


            Catch exp As Exception
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Opens the selected record for editing: a link is loaded here from GlossaryList, while a
        ''' word is handed to LoadGlossary using tGlossaryID.
        ''' </summary>
        Private Sub GlossaryEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryEditBtn.Click
            Try
                ' Same precedence and full evaluation as the delete check: a list selection is
                ' needed in link mode, and a numeric ID other than "0" is needed in word mode.
                If (Not GlossaryList.SelectedItem Is Nothing) And (TreeIndex.SelectedValue <> "-1") Or _
                    (IsNumeric(tGlossaryID.Text) And (tGlossaryID.Text <> "0")) And TreeIndex.SelectedValue = "-1" Then
                    If TreeIndex.SelectedValue <> "-1" Then 'edit link
                        ' Reads one link row by the ID in GlossaryList; a null reader or an empty
                        ' result takes the warning branch below.
                        Dim linklist As SqlDataReader = objHub.Glossary.GetSingleGlossaryLink(CInt(GlossaryList.SelectedValue))
                        If Not linklist Is Nothing AndAlso linklist.Read Then
                            curGlossaryID.Text = linklist("IDGlossaryLink")
                            lgAltTitle.Text = linklist("AltTitle")

                            lgRelease.Text = linklist("Release")
                            lgSort.Text = linklist("Sort")

                            ' Type dropdown rules match the add handler, except that the link's
                            ' own GlossaryTypeID is preselected when no list is focused or the
                            ' list is unfiltered.
                            If CInt(curGlossaryFocus.SelectedValue) = -1 Then
                                objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, CInt(linklist("GlossaryTypeID")), lgGlossaryType, CInt(PortalList.SelectedValue), "All Types", False, False)
                                curFilterTypeID.Text = portalModule.SectionTypes.Section("Glossary").GlobalType
                                lgGlossaryType.Enabled = True
                            Else
                                Dim glossaryType As SqlDataReader = objHub.Glossary.GetSingleglossaryList(CInt(curGlossaryFocus.SelectedValue))
                                If glossaryType.Read Then
                                    ' Filter -1 means the focused list is unfiltered, so the
                                    ' dropdown is rooted at the list's type with the link's type
                                    ' selected and stays editable.
                                    If glossaryType("Filter") = -1 Then
                                        objControlUtils.GlobalTypeDropdown(CInt(glossaryType("GlossaryTypeID")), CInt(linklist("GlossaryTypeID")), lgGlossaryType, CInt(PortalList.SelectedValue), "All Types", False, False)

                                        curFilterTypeID.Text = glossaryType("GlossaryTypeID")
                                        lgGlossaryType.Enabled = True
                                    Else
                                        ' In a filtered list the dropdown is locked to the filter
                                        ' value, and here curFilterTypeID keeps the list's type
                                        ' instead of -1 as in add mode.
                                        objControlUtils.GlobalTypeDropdown(CInt(glossaryType("GlossaryTypeID")), CInt(glossaryType("Filter")), lgGlossaryType, CInt(PortalList.SelectedValue), "All Types", False, False)

                                        curFilterTypeID.Text = glossaryType("GlossaryTypeID")
                                        lgGlossaryType.Enabled = False
                                    End If
                                Else
                                    objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, CInt(linklist("GlossaryTypeID")), lgGlossaryType, CInt(PortalList.SelectedValue), "All Types", False, False)
                                    curFilterTypeID.Text = portalModule.SectionTypes.Section("Glossary").GlobalType
                                    lgGlossaryType.Enabled = True
                                End If
                                glossaryType.Close()
                            End If
                            ' Marks the link form as loaded; the delete handler clears this flag.
                            lgState.Text = "1"

                            ' The word title may be null in the database, so CDBNull converts it
                            ' before it is put into the text box; Value keeps the linked word's
                            ' ID.
                            lgGlossary.Text = PriteLix.Support.DBConvertNulls.CDBNull(linklist("Title"), PriteLix.Support.DBConvertNulls.DBDataTypes.Object)
                            lgGlossary.Value = linklist("GlossaryID")
                            beldaVan.Core.Support.DropDowns.TrueFalseDropdown(lgIsHome, CInt(linklist("IsHome")))
                            EditGlossaryPane.Visible = True
                            tblLink.Visible = True
                            tblTable.Visible = False
                            tblItem.Visible = False
                            theMessage.MessageType = beldaVan.TypMessages.normal
                            theMessage.TextMessage = "glossary link edit-mode enabled."

                            theMessage2.MessageType = beldaVan.TypMessages.normal
                            theMessage2.TextMessage = "glossary link edit-mode enabled."
                        Else
                            theMessage.MessageType = beldaVan.TypMessages.warning
                            theMessage.TextMessage = "Error reading the glossary link."

                            theMessage2.MessageType = beldaVan.TypMessages.warning
                            theMessage2.TextMessage = "Error reading the glossary link."
                            EditGlossaryPane.Visible = False
                        End If
                        ' The link reader is closed on both the success and warning paths, but
                        ' only if it was returned.
                        If Not linklist Is Nothing Then linklist.Close()
                    Else 'edit Glossary
                        ' Guards against a placeholder ID from the word dropdown before calling
                        ' LoadGlossary.
                        If tGlossaryID.Text = "Unknown" Then
                            theMessage.MessageType = beldaVan.TypMessages.warning
                            theMessage.TextMessage = "Please select a word from the dropdown before trying to edit."


                            theMessage2.MessageType = beldaVan.TypMessages.warning
                            theMessage2.TextMessage = "Please select a word from the dropdown before trying to edit."
                            EditGlossaryPane.Visible = False
                        Else
                            ' LoadGlossary sets its own messages and pane visibility, so this
                            ' branch sets none.
                            LoadGlossary(CInt(tGlossaryID.Text))
                        End If
                    End If
                Else
                    theMessage.MessageType = beldaVan.TypMessages.error
                    theMessage.TextMessage = "Please select a word to edit first"


                    theMessage2.MessageType = beldaVan.TypMessages.error
                    theMessage2.TextMessage = "Please select a word to edit first"
                    EditGlossaryPane.Visible = False
                End If
                SystemMSG1.Visible = True

                SystemMSG2.Visible = True

                SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
            Catch exp As Exception
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Fills the word edit form for the given glossary ID and returns True only when the word
        ''' row was read; on a missing row or an exception it returns the default False.
        ''' </summary>
        Private Function LoadGlossary(ByVal TheID As Integer) As Boolean
            Dim seeID As String
            Dim alsoSee As String = ""
            seeID = ""
            Dim seeList As Array
            Dim seeRelease As Object
            Try
                ' A null reader or an empty result leads to the "Error reading the word" branch
                ' instead of the form.
                Dim glossaryItem As SqlDataReader = objHub.Glossary.GetSingleGlossary(TheID)
                If Not glossaryItem Is Nothing AndAlso glossaryItem.Read Then
                    curGlossaryID.Text = glossaryItem("IDGlossary")
                    gPortalID.Text = glossaryItem("PortalID")
                    gTitle.Text = glossaryItem("Title")
                    gWord.Text = glossaryItem("Word")
                    beldaVan.Core.Support.DropDowns.ReleaseDropdown(gRelease, CInt(glossaryItem("Release")), False, "Internal Only", "")
                    gSuggestedFlag.Text = glossaryItem("SuggestedFlag")
                    gDefine.Text = glossaryItem("Define")
                    gAutoActive.Checked = CBool(glossaryItem("AutoActive"))
                    ' AlsoSee is stored as a comma-separated list of related word IDs.
                    alsoSee = glossaryItem("AlsoSee")
                    gAlsoSee.Items.Clear()
                    ' Loads all words of the selected portal once, so each related ID below is
                    ' found by filtering a DataView rather than by querying once per ID.
                    Dim glossaryDS As DataSet = objHub.Glossary.GetGlossaryByPortalDS(CInt(PortalList.SelectedValue))
                    Dim glossaryView As New DataView(glossaryDS.Tables(0))
                    ' An empty AlsoSee shows the same "No words" placeholder used in add mode.
                    If alsoSee.Length > 0 Then
                        seeList = alsoSee.Split(","c)
                        ' For AlsoSee "12,40", where word 12 has Release 1 and the word "Alpha",
                        ' and ID 40 is not in the portal, one item "(INT) Alpha" with value 12 is
                        ' added and 40 is skipped.
                        For Each seeID In seeList
                            glossaryView.RowFilter = "IDGlossary=" & seeID
                            If glossaryView.Count <> 0 Then
                                seeRelease = glossaryView(0)("Release")
                                ' Release maps to a label prefix: 0 gives "(OFF)", 1 gives
                                ' "(INT)", and any other value gives "(EXT)".
                                If seeRelease = 0 Then
                                    gAlsoSee.Items.Add(New System.Web.UI.WebControls.ListItem("(OFF) " & glossaryView(0)("Word"), glossaryView(0)("IDGlossary")))
                                ElseIf seeRelease = 1 Then
                                    gAlsoSee.Items.Add(New System.Web.UI.WebControls.ListItem("(INT) " & glossaryView(0)("Word"), glossaryView(0)("IDGlossary")))
                                Else
                                    gAlsoSee.Items.Add(New System.Web.UI.WebControls.ListItem("(EXT) " & glossaryView(0)("Word"), glossaryView(0)("IDGlossary")))
                                End If
                            End If
                            ' Clears the filter before the next ID is checked so that each lookup
                            ' starts from the full table.
                            glossaryView.RowFilter = ""
                        Next
                    Else
                        ' Placeholder item with value -1, so the list is never empty.
                        gAlsoSee.Items.Add(New System.Web.UI.WebControls.ListItem("No words", -1))
                    End If
                    tblLink.Visible = False
                    tblItem.Visible = False
                    tblTable.Visible = True
                    ' The type selector is loaded from the word's own type, within the Glossary
                    ' section of the selected portal.
                    gGlossaryType.SetType(CInt(glossaryItem("GlossaryTypeID")), "Glossary", CInt(PortalList.SelectedValue), "", False, False)
                    EditGlossaryPane.Visible = True
                    theMessage.MessageType = beldaVan.TypMessages.normal
                    theMessage.TextMessage = "word edit-mode enabled."

                    theMessage2.MessageType = beldaVan.TypMessages.normal
                    theMessage2.TextMessage = "word edit-mode enabled."
                    ' Assigning to the function name sets the return value; only this path returns
                    ' True.
                    LoadGlossary = True
                Else
                    theMessage.MessageType = beldaVan.TypMessages.warning
                    theMessage.TextMessage = "Error reading the word."

                    theMessage2.MessageType = beldaVan.TypMessages.warning
                    theMessage2.TextMessage = "Error reading the word."
                    EditGlossaryPane.Visible = False
                End If
                ' The reader stays open while the form is filled and is closed here on both the
                ' success and warning paths.
                If Not glossaryItem Is Nothing Then glossaryItem.Close()
            Catch exp As Exception
                ' Exceptions are published and swallowed, so callers see False, and the reader is
                ' not closed on this path.
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Function

    End Class

End Namespace
