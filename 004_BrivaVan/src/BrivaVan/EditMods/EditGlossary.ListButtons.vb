' Handles button clicks on the glossary editing screen: toggling a word's release state, and
' adding, deleting or loading glossary lists into the shared list edit pane. The add and edit
' handlers fill the same set of gl* controls and the ccPageType control, so any field added to one
' handler has to be added to the other. Every click handler sets the same text and type on both
' theMessage and theMessage2, shows both system message panels, and (except add) ends by calling
' SetReturn. Two shared DbCombo results methods serve the word and user lookup combos without a
' page instance.
Imports System.Data.SqlClient
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.Control
Imports System.Web.UI.WebControls
Imports System.Web.HttpServerUtility
Imports beldaVan
Imports beldaVan.Support
Imports beldaVan.Data
Imports beldaVan.Support.FileSystem
imports BrivaVan.Data
Imports BrivaVan
Imports beldaVan.Control
Imports Infragistics.WebUI.UltraWebNavigator.v5
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.EditMods
    Partial Public Class EditGlossary
        Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

#End Region


#Region "Glossary List Editing"

        'This method deals with releasing a glossary word
        Private Sub GlossaryReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryReleaseBtn.Click
            ' Any exception in the handler is published with the request context instead of
            ' reaching the page; the message panels keep whatever state was set before the throw.
            Try
                ' And binds tighter than Or, so this reads (a word is selected in GlossaryList and
                ' TreeIndex is not "-1") Or (tGlossaryID holds a number other than "0" and
                ' TreeIndex is "-1"). For example, with TreeIndex at "-1" and tGlossaryID "15",
                ' the second half passes even if nothing is selected in GlossaryList.
                If Not (GlossaryList.SelectedItem Is Nothing) And (TreeIndex.SelectedValue <> "-1") Or IsNumeric(tGlossaryID.Text) And tGlossaryID.Text <> "0" And TreeIndex.SelectedValue = "-1" Then
                    If TreeIndex.SelectedValue <> "-1" Then
                        ' With a tree node chosen, the flip applies to the selected link in
                        ' GlossaryList, and the release label is left unchanged.
                        objHub.Glossary.FlipGlossaryLinkRelease(CInt(GlossaryList.SelectedValue))
                    Else
                        ' With no tree node chosen, the word itself is flipped by its ID, and the
                        ' returned state drives the label: 0 shows Not Released, 1 shows Internal
                        ' Only, and any other value shows External.
                        Select Case objHub.Glossary.FlipGlossaryRelease(CInt(tGlossaryID.Text))
                            Case 0
                                tGlossaryRelease.Text = "Not Released"
                            Case 1
                                tGlossaryRelease.Text = "Internal Only"
                            Case Else
                                tGlossaryRelease.Text = "External"
                        End Select
                    End If

                    ' The state label is cleared on success only; the failure branch leaves it as
                    ' it was.
                    lgState.Text = ""
                    theMessage.MessageType = TypMessages.OK
                    theMessage.TextMessage = "The word was updated"
                    theMessage2.MessageType = TypMessages.OK
                    theMessage2.TextMessage = "The word was updated"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else
                    theMessage.MessageType = TypMessages.Failed
                    theMessage.TextMessage = "Please select a word to enable/disable"
                    theMessage2.MessageType = TypMessages.Failed
                    theMessage2.TextMessage = "Please select a word to enable/disable"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                End If

                ' Runs on both the success and the failure path, so the Word section is reselected
                ' even when nothing changed.
                SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
            Catch ex As Exception
                ' catch and publish the error as required...
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub


        ''' <summary>
        ''' Prepares the list edit pane for a new glossary list by resetting every field to its
        ''' default. The control set matches what listGlossaryEditBtn_Click fills from a stored row.
        ''' </summary>
        Private Sub listGlossaryAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles listGlossaryAddBtn.Click
            Try
                ' set flag to indicate add mode
                curlistGlossaryID.Text = "0"

                theMessage.MessageType = TypMessages.Add
                theMessage.TextMessage = "Add-mode enabled"
                theMessage2.MessageType = TypMessages.Add
                theMessage2.TextMessage = "Add-mode enabled"
                ' make the edit form visible
                EditlistGlossaryPane.Visible = True

                ' reset all the data binders
                objControlUtils.PortalDropdown(glPortalList, CInt(PortalList.SelectedValue), "No Portals", True, Me.Context.Items("Common.PortalID"))
                ' The defaults for a new list are empty text, 10 elements per page, paging and
                ' forced title on, and cNode as the key value.
                glTitle.Text = ""
                glIName.Text = ""
                glNumElements.Text = 10
                glShowPaging.Checked = True
                glForceTitle.Checked = True
                glKeyValue.Text = "cNode"
                glDescription.Text = ""
                glAppendVars.Text = ""
                glCSSHighlight.Text = ""

                ' The page-link control is reset to no URL or tab, internal, on the portal chosen
                ' in PortalList. SetState must come after the properties are assigned so the
                ' control picks them up.
                ccPageType.URL = ""
                ccPageType.TabID = 0
                ccPageType.PortalID = CInt(PortalList.SelectedValue)
                ccPageType.Internal = 1
                ccPageType.ElementsID = 0
                ccPageType.SetState()

                ' -1 is passed as the selected focus here, where edit mode passes the stored
                ' ListFocus.
                objHub.Glossary.GlossaryFocusDropdown(-1, glFocusType, CInt(PortalList.SelectedValue), "No Lists", "Not Specified", -1)
                beldaVan.Core.Support.DropDowns.TrueFalseDropdown(glIGFilter, 0)
                DropDowns.AlphaDropdown(glAlphaSelect, 0)
                DropDowns.ListTypeDropdown(glListType, 0)

                ' A new list takes the global type of the Glossary section as its glossary type.
                glGlossaryTypeID.Text = portalModule.SectionTypes.Section("Glossary").GlobalType
                ' Add mode passes the section name "Glossary" to SetType, where edit mode passes
                ' the stored numeric GlossaryTypeID in the same position.
                glFilterType.SetType(-1, "Glossary", CInt(PortalList.SelectedValue), "No Filter", False, False)
                glGlossaryType.SetType("Glossary", -1, CInt(PortalList.SelectedValue), "", False, False)
                objControlUtils.TreeStartDropdown(-1, glStartLocation, CInt(PortalList.SelectedValue), "No Trees", "All Items")
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Catch ex As Exception
                ' catch and publish the error as required...
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ''' <summary>
        ''' Deletes the list chosen in listGlossaryList, or reports that none was selected.
        ''' </summary>
        Private Sub listGlossaryDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles listGlossaryDeleteBtn.Click
            Try
                ' AndAlso stops SelectedValue from being read when nothing is selected, and
                ' IsNumeric keeps CInt from throwing on a non-numeric value.
                If Not (listGlossaryList.SelectedItem Is Nothing) AndAlso IsNumeric(listGlossaryList.SelectedValue) Then
                    objHub.Glossary.DeleteglossaryList(CInt(listGlossaryList.SelectedValue))

                    theMessage.MessageType = TypMessages.OK
                    theMessage.TextMessage = "Glossary List deleted"
                    theMessage2.MessageType = TypMessages.OK
                    theMessage2.TextMessage = "Glossary List deleted"
                Else
                    theMessage.MessageType = TypMessages.Failed
                    theMessage.TextMessage = "Please select a glossary list to delete first"
                    theMessage2.MessageType = TypMessages.Failed
                    theMessage2.TextMessage = "Please select a glossary list to delete first"
                End If

                ' The edit pane is hidden whether or not a delete took place, so a half-filled
                ' form for a deleted list is not left open.
                EditlistGlossaryPane.Visible = False
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                SetReturn(portalModule.SectionTypes.Section("Glossary", True).Value, -2)
            Catch ex As Exception
                ' catch and publish the error as required...
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ''' <summary>
        ''' Loads one glossary list row into the edit pane, using the same controls that
        ''' listGlossaryAddBtn_Click resets.
        ''' </summary>
        Private Sub listGlossaryEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles listGlossaryEditBtn.Click
            Try
                If Not (listGlossaryList.SelectedItem Is Nothing) AndAlso IsNumeric(listGlossaryList.SelectedValue) Then

                    ' get the data...only one row
                    Dim dr As SqlDataReader = objHub.Glossary.GetSingleglossaryList(CInt(listGlossaryList.SelectedValue))
                    ' The inner Try/Finally closes the reader even when binding a column throws.
                    ' The outer Catch then publishes the error.
                    Try

                    ' AndAlso keeps Read from being called on a Nothing reader. A false Read,
                    ' meaning no row for that ID, falls to the warning branch.
                    If Not dr Is Nothing AndAlso dr.Read Then
                        ' bind the data to the controls
                        curlistGlossaryID.Text = CStr(dr("IDGlossaryList"))
                        ' The portal dropdown uses the row's PortalID, while the filter, type and
                        ' tree dropdowns further down use the value currently in PortalList.
                        objControlUtils.PortalDropdown(glPortalList, CInt(dr("PortalID")), "No Portals", True, Me.Context.Items("Common.PortalID"))
                        glTitle.Text = CStr(dr("Title"))
                        glIName.Text = CStr(dr("IName"))
                        glNumElements.Text = CStr(dr("numElements"))
                        glShowPaging.Checked = CBool(dr("ShowPaging"))
                        glForceTitle.Checked = CBool(dr("ForceTitle"))
                        glKeyValue.Text = CStr(dr("KeyValue"))
                        glCSSHighlight.Text = CStr(dr("CSSHighlight"))
                        glDescription.Text = CStr(dr("Description"))
                        glAppendVars.Text = CStr(dr("AppendVars"))
                        ' The page-link control is filled from the wrd-prefixed columns. SetState
                        ' is called last, in the same order as in add mode.
                        ccPageType.URL = CStr(dr("CommonURL"))
                        ccPageType.TabID = CInt(dr("wrdTabID"))
                        ccPageType.PortalID = CInt(dr("wrdPortalID"))
                        ccPageType.Internal = CInt(dr("wrdInternal"))
                        ccPageType.ElementsID = CInt(dr("wrdElementsID"))
                        ccPageType.SetState()

                        objHub.Glossary.GlossaryFocusDropdown(CInt(dr("ListFocus")), glFocusType, CInt(dr("PortalID")), "No Lists", "Not Specified", -1)
                        beldaVan.Core.Support.DropDowns.TrueFalseDropdown(glIGFilter, CInt(dr("igFilter")))
                        DropDowns.AlphaDropdown(glAlphaSelect, CInt(dr("ShowChar")))
                        DropDowns.ListTypeDropdown(glListType, CInt(dr("ListType")))

                        glGlossaryTypeID.Text = CStr(dr("GlossaryTypeID"))
                        ' Both the filter and the glossary type selectors take the stored
                        ' GlossaryTypeID, with the filter's stored value as the first argument.
                        glFilterType.SetType(CInt(dr("Filter")), CInt(dr("GlossaryTypeID")), CInt(PortalList.SelectedValue), "No Filter", False, False)
                        glGlossaryType.SetType(CInt(dr("GlossaryTypeID")), -1, CInt(PortalList.SelectedValue), "", False, False)
                        objControlUtils.TreeStartDropdown(CInt(dr("StartItemID")), glStartLocation, CInt(PortalList.SelectedValue), "No Trees", "All Items")

                        ' make the edit form visible
                        EditlistGlossaryPane.Visible = True

                        theMessage.MessageType = TypMessages.Add
                        theMessage.TextMessage = "Glossary List edit-mode enabled."
                        theMessage2.MessageType = TypMessages.Add
                        theMessage2.TextMessage = "Glossary List edit-mode enabled."
                    Else
                        ' If no row was read, a warning is shown and the pane stays hidden so the
                        ' fields are not edited with stale values.
                        theMessage.MessageType = TypMessages.Warning
                        theMessage.TextMessage = "Error reading the Glossary List."
                        theMessage2.MessageType = TypMessages.Warning
                        theMessage2.TextMessage = "Error reading the Glossary List."

                        EditlistGlossaryPane.Visible = False
                    End If

                    Finally
                        ' The reader is released on every path through the inner Try, including
                        ' exceptions during binding.
                        If Not dr Is Nothing Then dr.Close()
                    End Try

                Else
                    ' An empty or non-numeric selection never reaches the database.
                    theMessage.MessageType = TypMessages.Failed
                    theMessage.TextMessage = "Please select a Glossary List to edit first"
                    theMessage2.MessageType = TypMessages.Failed
                    theMessage2.TextMessage = "Please select a Glossary List to edit first"

                    EditlistGlossaryPane.Visible = False
                End If

                ' show the system message panel
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                ' Called on every path, including the failure branches, and returns to the
                ' Glossary section rather than Word.
                SetReturn(portalModule.SectionTypes.Section("Glossary", True).Value, -2)
            Catch ex As Exception
                ' catch and publish the error as required...
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub


#End Region

        ''' <summary>
        ''' Changing the tree selection only refreshes the return target to the Word section; no
        ''' glossary data is touched here.
        ''' </summary>
        Private Sub TreeIndex_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeIndex.SelectedIndexChanged
            Try
                SetReturn(portalModule.SectionTypes.Section("Word", True).Value, -2)
            Catch ex As Exception
                ' catch and publish the error as required...
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub


#Region "Combo Box Interaction"
        ''' <summary>
        ''' Shared results method for a DbCombo user lookup. With no page instance, the connection
        ''' and portal come from the combo's ServerState, and Top and Query from the request. If an
        ''' exception occurs it is published, and the function returns Nothing because no Return
        ''' runs on that path.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> _
        Public Shared Function DbComboMethod2(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs)
            Try
                Dim objUsersDB As beldaVan.Data.UsersDB = New beldaVan.Data.UsersDB(args.ServerState("Connection"))

                Return objUsersDB.GetAllUsers(args.Top, args.Query, args.ServerState("PortalID"), 0, -1)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        End Function

        ''' <summary>
        ''' Shared results method for the glossary word combo. GlobalType, PortalID, ItemFilter and
        ''' EnumValue are read from ServerState, and the remaining arguments are fixed literals. On
        ''' an exception it publishes the error and returns Nothing.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> _
        Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs)
            Try
                Dim objGlossaryDB As GlossaryDB = New GlossaryDB(args.ServerState("Connection"))

                ' args.Top limits the number of rows returned and args.Query is the text typed
                ' into the combo.
                Return objGlossaryDB.GetAllGlossary(args.ServerState("GlobalType"), args.Top, args.Query, args.ServerState("PortalID"), 0, args.ServerState("ItemFilter"), 3, False, True, 0, args.ServerState("EnumValue"), True)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        End Function
#End Region

    End Class
End Namespace
