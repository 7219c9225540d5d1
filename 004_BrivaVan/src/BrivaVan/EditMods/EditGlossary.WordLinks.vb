' Handles the word-link events of the glossary editor page. It lets an editor view the glossary
' word behind a selected link, recount words per portal and filter, edit the "See Also" list, sync
' and release links for a tree level, and show which tree items a word is linked to. Each handler
' reads the page's current selections (PortalList, itemFilter, TreeIndex, curGlossaryFocus,
' GlossaryList) and calls objHub.Glossary data methods. It then writes the same text to both
' message controls and calls SetReturn with a section name and a code. Every method catches all
' exceptions and publishes them through ExceptionManager, so a failure is logged rather than
' thrown, and any controls already changed before it keep their new state.
Imports PriteLix
Imports beldaVan
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace BrivaVan.EditMods
    Partial Public Class EditGlossary
        Inherits PortalModuleControl

#Region "Definitions"
#End Region


#Region "Events"

        ''' <summary>
        ''' Resolves the selected link to its word in two reads: the link row supplies GlossaryID,
        ''' and that ID then fetches the word row whose fields fill the edit pane. SetReturn
        ''' receives -1 on the one success path and -2 on every failure path.
        ''' </summary>
        Private Sub GlossaryViewBtn_Click(ByVal sender As System.Object, ByVal E As System.Web.UI.ImageClickEventArgs) Handles GlossaryViewBtn.Click
            Try
                Dim valueset As String = ""
                Dim valueid As String = ""
                If GlossaryList.SelectedItem Is Nothing = False Then
                    Dim oReader As SqlDataReader = objHub.Glossary.GetSingleGlossaryLink(GlossaryList.SelectedValue)

                    If oReader Is Nothing = False AndAlso oReader.Read Then
                        ' The ID is copied out before Close because the same variable is then
                        ' reused for the second reader, and a closed SqlDataReader cannot be read.
                        Dim linkGlossaryID As Object = oReader("GlossaryID")
                        oReader.Close()
                        oReader = objHub.Glossary.GetSingleGlossary(linkGlossaryID)
                        If oReader Is Nothing = False Then
                            If oReader.Read Then
                                SetGlossaryPreview(CType(oReader("IDGlossary"), Integer))
                                curGlossaryID.Text = oReader("IDGlossary")
                                gPortalID.Text = oReader("PortalID")
                                gTitle.Text = oReader("Title")
                                gWord.Text = oReader("Word")
                                beldaVan.Core.Support.DropDowns.ReleaseDropdown(gRelease, oReader("Release"), False, "Internal Only", "")
                                gDefine.Text = oReader("Define")
                                gAutoActive.Checked = oReader("AutoActive")
                                ' AlsoSee holds a comma-separated list of glossary IDs, such as
                                ' "12,40". Each ID is looked up in the portal's glossary table to
                                ' build one list item.
                                valueset = oReader("AlsoSee")
                                gAlsoSee.Items.Clear()
                                ' The lookup table comes from the portal chosen in PortalList, not
                                ' from the PortalID just read, so an ID is found only if it exists
                                ' in that portal's data set.
                                Dim tGlossaryDS As DataSet = objHub.Glossary.GetGlossaryByPortalDS(CType(PortalList.SelectedValue, Integer))
                                Dim tDV As New DataView(tGlossaryDS.Tables(0))
                                If valueset.Length > 0 Then
                                    Dim valuearr() As String = valueset.Split(","c)
                                    For Each valueid In valuearr
                                        tDV.RowFilter = "IDGlossary=" & valueid
                                        ' An ID with no matching row is skipped silently, so stale
                                        ' IDs in AlsoSee simply do not appear in the list.
                                        If tDV.Count = 0 Then
                                        Else
                                            ' Release picks the prefix: 0 gives "(OFF) ", 1 gives
                                            ' "(INT) ", and any other value gives "(EXT) ". For
                                            ' example, a row with Release 2 and Word "Cache"
                                            ' appears as "(EXT) Cache", with its IDGlossary as the
                                            ' item value.
                                            Dim tValueGlossary As Object = tDV.Item(0).Item("Release")
                                            If tValueGlossary = 0 Then
                                                gAlsoSee.Items.Add(New ListItem("(OFF) " & tDV.Item(0).Item("Word"), tDV.Item(0).Item("IDGlossary")))
                                            Else
                                                If tValueGlossary = 1 Then
                                                    gAlsoSee.Items.Add(New ListItem("(INT) " & tDV.Item(0).Item("Word"), tDV.Item(0).Item("IDGlossary")))
                                                Else
                                                    gAlsoSee.Items.Add(New ListItem("(EXT) " & tDV.Item(0).Item("Word"), tDV.Item(0).Item("IDGlossary")))
                                                End If
                                            End If
                                        End If
                                        ' The filter is cleared after each lookup so the view is
                                        ' left unfiltered once the loop ends.
                                        tDV.RowFilter = ""
                                    Next
                                Else
                                    ' An empty AlsoSee produces a single placeholder item whose
                                    ' value is -1, so the list is never empty after a successful
                                    ' read.
                                    gAlsoSee.Items.Add(New ListItem("No words", -1))
                                End If
                                ' The type selector is scoped to "Glossary" and to the portal
                                ' chosen in PortalList, and is set to the word's stored type.
                                gGlossaryType.SetType(CInt(oReader("GlossaryTypeID")), "Glossary", CInt(PortalList.SelectedValue), "", False, False)
                                EditGlossaryPane.Visible = True
                                theMessage.MessageType = TypMessages.Warning
                                theMessage.TextMessage = "word edit-mode enabled."
                                theMessage2.MessageType = TypMessages.Warning
                                theMessage2.TextMessage = "word edit-mode enabled."
                                ' Here -1 marks a successful load. All other outcomes of this
                                ' handler pass -2.
                                SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -1)
                            Else
                                theMessage.MessageType = TypMessages.Error
                                theMessage.TextMessage = "Error reading the word."
                                theMessage2.MessageType = TypMessages.Error
                                theMessage2.TextMessage = "Error reading the word."
                                EditGlossaryPane.Visible = False
                                SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
                            End If
                        Else
                            theMessage.MessageType = TypMessages.Error
                            theMessage.TextMessage = "Error reading the word."
                            theMessage2.MessageType = TypMessages.Error
                            theMessage2.TextMessage = "Error reading the word."
                            EditGlossaryPane.Visible = False
                            SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
                        End If
                    Else
                        ' This branch is reached when the link reader is Nothing or has no row.
                        ' Unlike the two word-read failures above, it leaves EditGlossaryPane's
                        ' visibility unchanged.
                        theMessage.MessageType = TypMessages.Error
                        theMessage.TextMessage = "Error locating actual word"
                        theMessage2.MessageType = TypMessages.Error
                        theMessage2.TextMessage = "Error locating actual word"
                        SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
                    End If
                    ' This closes whichever reader the variable last held: the link reader if its
                    ' read failed, otherwise the word reader. The link reader was already closed
                    ' before the second fetch.
                    If oReader Is Nothing = False Then
                        oReader.Close()
                    End If
                    ' The message panels are shown for every outcome once a link was selected. The
                    ' no-selection branch below sets text but does not make them visible.
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "Please select a word link to view actual word"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "Please select a word link to view actual word"
                    SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
                End If
            Catch Exp As Exception
                ExceptionManager.Publish(Exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Changing portal hides every edit pane and table so nothing from the previous portal
        ''' stays editable, then recounts words for the new portal.
        ''' </summary>
        Private Sub PortalList_SelectedIndexChanged(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles PortalList.SelectedIndexChanged
            Try
                EditlistGlossaryPane.Visible = False
                EditGlossaryPane.Visible = False
                tblLink.Visible = False
                tblItem.Visible = False
                tblTable.Visible = False
                ' When no filter item is selected, -1 is passed to CountGlossary instead of the
                ' filter's value.
                If itemFilter.SelectedItem Is Nothing Then
                    GlossaryCount.Text = objHub.Glossary.CountGlossary(PortalList.SelectedValue, -1)
                Else
                    GlossaryCount.Text = objHub.Glossary.CountGlossary(PortalList.SelectedValue, itemFilter.SelectedValue)
                End If
                SetReturn(portalModule.SectionTypes.Section("Glossary", True).Value, -2)
            Catch exp As Exception
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' The return section is set before the recount, so it is already recorded even if counting
        ''' fails and publishes an exception.
        ''' </summary>
        Private Sub itemFilter_SelectedIndexChanged(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles itemFilter.SelectedIndexChanged
            Try
                SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
                CountItems()
            Catch exp As Exception
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Unlike the portal handler, this passes itemFilter.SelectedValue without a fallback. With
        ''' nothing selected, that value is an empty string rather than -1.
        ''' </summary>
        Private Sub CountItems()
            Try
                GlossaryCount.Text = objHub.Glossary.CountGlossary(PortalList.SelectedValue, itemFilter.SelectedValue)
            Catch exp As Exception
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Adds the chosen word to gAlsoSee in the list control only; nothing is saved here. The
        ''' "(NEW) " prefix sets it apart from entries loaded with a release prefix.
        ''' </summary>
        Private Sub gAddWord_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles gAddWord.Click
            Try
                ' The value must be numeric because it becomes the item's value, alongside the
                ' IDGlossary values loaded from the data view.
                If IsNumeric(gGlossary.Value) = True Then
                    gAlsoSee.Items.Add(New ListItem("(NEW) " & gGlossary.Text, gGlossary.Value))
                    gGlossary.Reset()
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "The word was added"
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "The word was added"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "Please select a word to add to 'See Also'"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "Please select a word to add to 'See Also'"
                End If
                ' The add button is disabled on both paths, so a second add needs a fresh choice
                ' in gGlossary, which re-enables it through gGlossary_SelectedItemChanged.
                gAddWord.Enabled = False
            Catch Exp As Exception
                ExceptionManager.Publish(Exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Removes the selected "See Also" entry from the list control only. The stored AlsoSee
        ''' value is not changed by this handler.
        ''' </summary>
        Private Sub gRemoveWord_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles gRemoveWord.Click
            Try
                If gAlsoSee.SelectedItem Is Nothing = False Then
                    gAlsoSee.Items.Remove(gAlsoSee.SelectedItem)
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "The word was removed"
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "The word was removed"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "Please select a word to remove from 'See Also'"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "Please select a word to remove from 'See Also'"
                End If
            Catch Exp As Exception
                ExceptionManager.Publish(Exp, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Turns the add button back on after a word is chosen, pairing with the disable at the end
        ''' of gAddWord_Click.
        ''' </summary>
        Private Sub gGlossary_SelectedItemChanged(ByVal Sender As System.Object, ByVal E As System.EventArgs)
            Try
                gAddWord.Enabled = True
            Catch Exp As Exception
                ExceptionManager.Publish(Exp, AdditionalInfo.SetInfo(Context))
            End Try

        End Sub

        ''' <summary>
        ''' Creates a link for every word in the portal that has no link yet at the chosen tree item
        ''' under the current focus and filter. TreeIndex "-1" means no tree level is chosen, and
        ''' then nothing is synced.
        ''' </summary>
        Private Sub GlossarySyncAll_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossarySyncAll.Click
            Try
                If TreeIndex.SelectedValue <> "-1" Then

                    ' tds holds the portal's glossary words, and thisDS holds the links that
                    ' already exist at the selected tree item.
                    Dim tds As DataSet = objHub.Glossary.GetGlossaryDS(0, PortalList.SelectedValue, -1, False)
                    Dim thisDS As DataSet = objHub.Glossary.GetGlossaryByTreeItemDS(curGlossaryFocus.SelectedValue, TreeIndex.SelectedValue, itemFilter.SelectedValue, True)

                    Dim tDV As New DataView(thisDS.Tables(0))
                    ' tCnt seeds the order position of new links after the existing ones, stepping
                    ' by 2. For example, with 3 existing links the added links get positions 5, 7
                    ' and 9.
                    Dim tCnt As Integer = tDV.Count
                    Dim cnt As Integer

                    If tds.Tables(0) Is Nothing = False Then
                        For cnt = 0 To tds.Tables(0).Rows.Count - 1
                            ' Filtering the existing links by the word's ID tells whether it is
                            ' already linked. Only unlinked words are added, so running sync again
                            ' adds nothing for words already present.
                            tDV.RowFilter = "IDGlossary=" & tds.Tables(0).Rows(cnt)("IDGlossary")
                            If tDV.Count = 0 Then
                                ' Each new link takes its title and type from the word row, plus
                                ' the position, word ID, tree item and focus. The remaining
                                ' arguments are fixed at 1, 1 and False for every link added.
                                objHub.Glossary.AddGlossaryLink(tds.Tables(0).Rows(cnt)("Title"), tCnt + 2, tds.Tables(0).Rows(cnt)("IDGlossary"), TreeIndex.SelectedValue, curGlossaryFocus.SelectedValue, tds.Tables(0).Rows(cnt)("GlossaryTypeID"), 1, 1, False)
                                tCnt = tCnt + 2
                            End If
                            tDV.RowFilter = ""
                        Next
                    End If
                    ' lgState is cleared after a sync and after a release.
                    lgState.Text = ""
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "The words have been synced"
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "The words have been synced"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "You can not sync unless you choose a tree level"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "You can not sync unless you choose a tree level"
                End If
                ' The return section is set to "Glossary" with -2 whether or not a tree level was
                ' chosen.
                SetReturn(portalModule.SectionTypes.Section("Glossary", True).Value, -2)

            Catch exp As Exception
                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
            End Try

        End Sub

        ''' <summary>
        ''' Passes 1 to FlipGlossaryByTreeItem for the chosen tree level, focus and filter. Like
        ''' sync, it refuses to act when TreeIndex is "-1".
        ''' </summary>
        Private Sub GlossaryReleaseAllBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryReleaseAllBtn.Click
            Try
                If TreeIndex.SelectedValue <> "-1" Then
                    objHub.Glossary.FlipGlossaryByTreeItem(1, curGlossaryFocus.SelectedValue, TreeIndex.SelectedValue, itemFilter.SelectedValue)
                    lgState.Text = ""
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "The glossary links have been released"
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "The glossary links have been released"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "You must select a tree level to release"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "You must select a tree level to release"
                End If
                SetReturn(portalModule.SectionTypes.Section("Glossary", True).Value, -2)

            Catch Exp As Exception
                ExceptionManager.Publish(Exp, AdditionalInfo.SetInfo(Context))
            End Try

        End Sub

        ''' <summary>
        ''' Opens link mode, showing the tree-item list with every item the word is linked to
        ''' selected and labelled. When TreeIndex is "-1", the selected-link check is skipped and
        ''' okExecute stays True, so the pane opens without reading GlossaryList.
        ''' </summary>
        Private Sub GlossaryLinkBtn_Click(ByVal Sender As Object, ByVal E As System.Web.UI.ImageClickEventArgs) Handles GlossaryLinkBtn.Click
            Try
                Dim okExecute As Boolean = True

                ' The warning is set first and is overwritten by an error or information message
                ' only if a check below fails.
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Link-mode enabled"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Link-mode enabled"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                If TreeIndex.SelectedValue <> "-1" Then

                    If GlossaryList.SelectedItem Is Nothing = False Then
                        Dim oReader As SqlDataReader = objHub.Glossary.GetSingleGlossaryLink(GlossaryList.SelectedValue)

                        If oReader Is Nothing = False AndAlso oReader.Read Then
                            ' The link row is used only to preview its word. Which word's links
                            ' are listed comes from tGlossaryID.Text, not from this reader.
                            SetGlossaryPreview(oReader("GlossaryID"))
                        Else
                            theMessage.MessageType = TypMessages.Error
                            theMessage.TextMessage = "Glossary link not found."
                            theMessage2.MessageType = TypMessages.Error
                            theMessage2.TextMessage = "Glossary link not found."
                            okExecute = False
                        End If
                        If oReader Is Nothing = False Then
                            oReader.Close()
                        End If
                    Else
                        theMessage.MessageType = TypMessages.Information
                        theMessage.TextMessage = "Select an item from the list to edit link properties"
                        theMessage2.MessageType = TypMessages.Information
                        theMessage2.TextMessage = "Select an item from the list to edit link properties"
                        okExecute = False
                    End If
                End If

                If okExecute Then
                    EditGlossaryPane.Visible = True
                    tblTable.Visible = False
                    tblLink.Visible = False
                    tblItem.Visible = True

                    linkGlossaryTitle.Text = tGlossaryTitle.Text
                    ' The focus dropdown is filled with the current focus selected. Its
                    ' SelectedValue then chooses which links GetGlossaryLinks returns.
                    objHub.Glossary.GlossaryFocusDropdown(curGlossaryFocus.SelectedValue, linkGlossaryFocus, PortalList.SelectedValue, "No Lists", "Not Specified", -1)
                    ' linkList is filled with the portal's tree items before the link rows mark
                    ' entries in it.
                    objControlUtils.TreeDropdown(linkList, -1, -1, True, PortalList.SelectedValue, "No Trees", "Not Specified", -1, True)

                    Dim linkReader As SqlDataReader = objHub.Glossary.GetGlossaryLinks(linkGlossaryFocus.SelectedValue, tGlossaryID.Text, PortalList.SelectedValue)

                    If linkReader Is Nothing = False AndAlso linkReader.HasRows Then
                        Dim tItem As ListItem
                        linkList.ClearSelection()
                        Dim linkaltTitle As String
                        While linkReader.Read
                            ' Link rows are matched to list items by TreeItemID. Rows whose tree
                            ' item is not in the list are ignored.
                            tItem = linkList.Items.FindByValue(linkReader("TreeItemID"))
                            If tItem Is Nothing = False Then
                                tItem.Selected = True
                                linkaltTitle = ""
                                ' Example label: item "Intro" linked with Title "Cache", AltTitle
                                ' "Caching", differing type IDs and LinkRelease 1 becomes "Intro (
                                ' ON )  (Types Differ)  [Caching]". When Title equals AltTitle,
                                ' the bracketed part is omitted.
                                If linkReader("Title") <> linkReader("AltTitle") Then
                                    linkaltTitle = " [" & linkReader("AltTitle") & "]"
                                End If
                                If linkReader("GlossaryTypeID") <> linkReader("TypeID") Then
                                    linkaltTitle = " (Types Differ) " & linkaltTitle
                                End If
                                ' Any LinkRelease value other than 1 is shown as (OFF).
                                If linkReader("LinkRelease") = 1 Then
                                    tItem.Text = tItem.Text & " ( ON ) " & linkaltTitle
                                Else
                                    tItem.Text = tItem.Text & " (OFF) " & linkaltTitle
                                End If
                            End If
                        End While
                    End If
                    linkReader.Close()
                End If

            Catch exp As Exception

                ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))

            End Try

        End Sub

        ''' <summary>
        ''' Rebuilds the link listing when a different focus is chosen. It requires a numeric,
        ''' non-zero tGlossaryID and a TreeIndex of "-1"; in every other case it shows an error and
        ''' hides the edit pane.
        ''' </summary>
        Private Sub linkGlossaryFocus_SelectedIndexChanged(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles linkGlossaryFocus.SelectedIndexChanged

            Try

                If (IsNumeric(tGlossaryID.Text) And tGlossaryID.Text <> "0") And TreeIndex.SelectedValue = "-1" Then


                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "Link-mode enabled"
                    theMessage2.MessageType = TypMessages.Warning
                    theMessage2.TextMessage = "Link-mode enabled"
                    EditGlossaryPane.Visible = True
                    tblTable.Visible = False
                    tblLink.Visible = False
                    tblItem.Visible = True

                    ' The focus dropdown is refilled with the newly chosen focus kept selected, so
                    ' the link read below uses that focus.
                    objHub.Glossary.GlossaryFocusDropdown(linkGlossaryFocus.SelectedValue, linkGlossaryFocus, PortalList.SelectedValue, "No Lists", "Not Specified", -1)

                    objControlUtils.TreeDropdown(linkList, -1, -1, True, PortalList.SelectedValue, "No Trees", "Not Specified", -1, True)

                    ' The same labelling as in GlossaryLinkBtn_Click is applied, so both handlers
                    ' show the linked tree items in the same format.
                    Dim linkReader As SqlDataReader = objHub.Glossary.GetGlossaryLinks(linkGlossaryFocus.SelectedValue, tGlossaryID.Text, PortalList.SelectedValue)

                    If linkReader Is Nothing = False AndAlso linkReader.HasRows Then
                        Dim tItem As ListItem
                        linkList.ClearSelection()
                        Dim linkaltTitle As String
                        While linkReader.Read
                            tItem = linkList.Items.FindByValue(linkReader("TreeItemID"))
                            If tItem Is Nothing = False Then
                                tItem.Selected = True
                                linkaltTitle = ""
                                If linkReader("Title") <> linkReader("AltTitle") Then
                                    linkaltTitle = " [" & linkReader("AltTitle") & "]"
                                End If
                                If linkReader("GlossaryTypeID") <> linkReader("TypeID") Then
                                    linkaltTitle = " (Types Differ) " & linkaltTitle
                                End If
                                If linkReader("LinkRelease") = 1 Then
                                    tItem.Text = tItem.Text & " ( ON ) " & linkaltTitle
                                Else
                                    tItem.Text = tItem.Text & " (OFF) " & linkaltTitle
                                End If
                            End If
                        End While
                    End If
                    linkReader.Close()

                Else
                    theMessage.MessageType = TypMessages.Error
                    theMessage.TextMessage = "Please select an Glossary from the dropdown before trying to link."
                    theMessage2.MessageType = TypMessages.Error
                    theMessage2.TextMessage = "Please select an Glossary from the dropdown before trying to link."
                    EditGlossaryPane.Visible = False
                End If
            Catch Exp As Exception
                ExceptionManager.Publish(Exp, AdditionalInfo.SetInfo(Context))
            End Try

        End Sub
#End Region


    End Class
End Namespace
