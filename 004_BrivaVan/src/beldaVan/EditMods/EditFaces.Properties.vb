' Fills the face-editing form: it records which face bar and module are current, rebuilds the
' portal, module, face-group and face dropdowns, and fills two list boxes. GetProperty does the
' loading. FaceBarList shows either face groups or faces. ModulesList shows either the element IDs
' found in the face's start file or the modules stored for the face. While parsing the file,
' unmatched IDs go through IDType, which also records the required system IDs in the shared
' SysHash so GetProperty can check they are all present. CreateIDType uses the same ID groups to
' tell built-in IDs from new ones.
Imports System.Web.UI.WebControls
Imports System.IO
Imports PriteLix
Imports beldaVan.Support
Imports ActiveUp.WebControls
Imports BrivaVan.Data

Namespace beldaVan.EditMods

Partial Class EditFaces
    Inherits PortalModuleControl

    ''' <summary>
    ''' aSection decides how theID is read: under the Modules section it is a module ID, and under 0
    ''' it is a face bar ID. Other section values leave both text boxes unchanged.
    ''' </summary>
    Private Sub GetProperty(ByVal theID As Integer, Optional ByVal theSelectedItem As Integer = 0, Optional ByVal aSection As Integer = 0)
        Select Case aSection
            Case Modules
                ' The face bar ID is looked up from the module only when the text box does not
                ' already hold a number, so a value kept from an earlier postback wins.
                If (Not IsNumeric(curFaceBarID.Text)) Then
                    curFaceBarID.Text = objHub.Element.GetFaceByModule(theID)
                End If
                curModulesID.Text = theID
            Case 0
                ' "-1" marks that no module is chosen, so later code always finds a number here.
                If (curModulesID.Text = "" Or (Not IsNumeric(curModulesID.Text))) Then
                    curModulesID.Text = "-1"
                End If
                curFaceBarID.Text = theID
        End Select

        ' The current portal selection is passed back, with the module's portal ID as the
        ' fallback, so a postback keeps the user's choice.
        objControlUtils.PortalDropdown(FacePortals, ReturnInt(FacePortals.SelectedValue, portalModule.PortalID), "No Portals", False, ReturnInt(Me.Context.Items("Common.PortalID"), -1))

        ' Each dropdown below follows the same pattern: a default (0, -1 or "") when nothing is
        ' selected yet, otherwise the prior selection so it survives the rebuild.
        If ModTypes.SelectedItem Is Nothing Then
            objControlUtils.ModuleSelectDropDown(ModTypes, 0)
        Else
            objControlUtils.ModuleSelectDropDown(ModTypes, ModTypes.SelectedValue)
        End If

        If fgFocus.SelectedItem Is Nothing Then
            objControlUtils.FaceGroupDropdown(fgFocus, -1, CInt(FacePortals.SelectedValue), "Root Directory", "Root Directory", "", "/")
        Else
            objControlUtils.FaceGroupDropdown(fgFocus, -1, CInt(FacePortals.SelectedValue), "Root Directory", "Root Directory", fgFocus.SelectedValue, "/")
        End If

        If mdFocus.SelectedItem Is Nothing Then
            objControlUtils.ModTypeSelectDropDown(mdFocus, 0)
        Else
            objControlUtils.ModTypeSelectDropDown(mdFocus, mdFocus.SelectedValue)
        End If

        If FaceGroups.SelectedItem Is Nothing Then
            ' A positive face bar ID defaults the selector to 1, which lists faces; otherwise it
            ' defaults to 0, which lists face groups.
            If CInt(curFaceBarID.Text) > 0 Then
                objControlUtils.FaceSelectDropdown(FaceGroups, 1)
            Else
                objControlUtils.FaceSelectDropdown(FaceGroups, 0)
            End If

        Else
            objControlUtils.FaceSelectDropdown(FaceGroups, FaceGroups.SelectedValue)
        End If
        Dim theData As SqlClient.SqlDataReader
        FaceBarList.Items.Clear()
        ' The selector value 0 lists face groups, and any other value lists faces. Each item is
        ' tagged "( ON ) " when Release is at least 1, otherwise "(OFF) ", and carries the row's
        ' ID as its value.
        If CInt(FaceGroups.SelectedValue) = 0 Then
            If IsNumeric(curFaceBarID.Text) Then
                theData = objHub.Element.GetFaceGroupsSR(FacePortals.SelectedValue, True) ' notice what way the bool is
                If Not theData Is Nothing AndAlso theData.HasRows Then
                    While theData.Read
                        If theData.Item("Release") >= 1 Then
                            FaceBarList.Items.Add(New ListItem("( ON ) " & theData.Item("Title"), theData.Item("IDFaceGroups")))
                        Else
                            FaceBarList.Items.Add(New ListItem("(OFF) " & theData.Item("Title"), theData.Item("IDFaceGroups")))
                        End If
                    End While
                Else
                    FaceBarList.Items.Add("No Face Groups")
                End If
                ' The reader is closed before the next query reuses theData.
                If Not (theData Is Nothing) Then theData.Close()
            Else
                ' The error line is added only when the text box holds non-numeric text; an empty
                ' box adds nothing.
                If curFaceBarID.Text <> "" Then FaceBarList.Items.Add("Error reading Face Groups")
            End If
        Else
            If IsNumeric(curFaceBarID.Text) Then
                theData = objHub.Element.GetFacesSR(FacePortals.SelectedValue, True) ' notice what way the bool is
                If Not theData Is Nothing AndAlso theData.HasRows Then
                    While theData.Read
                        If theData.Item("Release") >= 1 Then
                            FaceBarList.Items.Add(New ListItem("( ON ) " & theData.Item("Title"), theData.Item("IDFaces")))
                        Else
                            FaceBarList.Items.Add(New ListItem("(OFF) " & theData.Item("Title"), theData.Item("IDFaces")))
                        End If
                    End While
                Else
                    FaceBarList.Items.Add("No Faces")
                End If
                If Not (theData Is Nothing) Then theData.Close()
            Else
                If curFaceBarID.Text <> "" Then FaceBarList.Items.Add("Error reading Faces")
            End If
        End If

        If curFaceList.SelectedItem Is Nothing Then
            objControlUtils.FaceDropDown(curFaceList, -1, FacePortals.SelectedValue, "No Faces", "")
        Else
            objControlUtils.FaceDropDown(curFaceList, curFaceList.SelectedValue, FacePortals.SelectedValue, "No Faces", "")
        End If

        If curFacePath.SelectedItem Is Nothing Then
            objControlUtils.FaceGroupDropdown(curFacePath, -1, FacePortals.SelectedValue, "Root Directory", "Root Directory", "", "/")
        Else
            objControlUtils.FaceGroupDropdown(curFacePath, -1, FacePortals.SelectedValue, "Root Directory", "Root Directory", curFacePath.SelectedValue, "/")
        End If

        Dim thePath As String
        ModulesList.Items.Clear()
        ' -1 is the "nothing chosen" value that FaceDropDown is given when no face is selected.
        If CDbl(curFaceList.SelectedValue) = -1 Then
            ModulesList.Items.Add(New ListItem("Select a list", "-1"))
        Else ' value is some, load modules into box

            ' The file-parsing branch shows the path dropdown. It validates the face's start file
            ' rather than trusting the database alone.
            ModulesDeleteBtn.Visible = True
            If ModulesDefaultPage.Checked Then
                curFacePath.Visible = True
                theData = objHub.Element.GetSingleFaces(curFaceList.SelectedValue)
                If Not theData Is Nothing AndAlso theData.Read Then
                    ' The face's DesktopStart value is combined with the chosen path through
                    ' SmartMap, then mapped to a physical file.
                    thePath = Server.MapPath(objPageUtils.SmartMap(theData.Item("DesktopStart"), curFacePath.SelectedValue, True))
                    If File.Exists(thePath) Then
                        ' SysHash is reset before parsing so the count checked below reflects only
                        ' this file.
                        SysHash = New Hashtable
                        Dim modulelist As beldaVan.Core.Support.KeyedList = ParseIDs(thePath)
                        Dim paneName As String = ""
                        If modulelist.Keys.Count > 0 Then
                            ' All modules for the face are loaded once into a DataView. Each
                            ' parsed ID then filters it by PaneName instead of querying per ID.
                            ' Only the first matching row is shown.
                            Dim allFaceModules As DataSet = objHub.Modules.GetModulesByFacesIDDS(curFaceList.SelectedValue)
                            Dim allFaceModulesView As New DataView(allFaceModules.Tables(0))
                            Dim IDInstance As Object
                            For Each IDInstance In modulelist.Keys
                                paneName = CStr(IDInstance)
                                allFaceModulesView.RowFilter = "PaneName='" & paneName & "'"
                                If allFaceModulesView.Count > 0 Then
                                    If allFaceModulesView.Item(0).Item("Release") >= 1 Then
                                        ModulesList.Items.Add(New ListItem("( ON ) " & allFaceModulesView.Item(0).Item("ModuleTitle") & " <" & allFaceModulesView.Item(0).Item("FriendlyName") & " - " & allFaceModulesView.Item(0).Item("PaneName") & ">", allFaceModulesView.Item(0).Item("IDModules")))
                                    Else
                                        ModulesList.Items.Add(New ListItem("(OFF) " & allFaceModulesView.Item(0).Item("ModuleTitle") & " <" & allFaceModulesView.Item(0).Item("FriendlyName") & " - " & allFaceModulesView.Item(0).Item("PaneName") & ">", allFaceModulesView.Item(0).Item("IDModules")))
                                    End If
                                Else
                                    ' An ID with no module row is listed with its IDType tag and
                                    ' uses the pane name as its value. IDType is called only here,
                                    ' so a required ID is counted in SysHash only when no module
                                    ' row matches it.
                                    ModulesList.Items.Add(New ListItem(IDType(paneName) & " <" & paneName & ">", paneName))
                                End If
                                ' The filter is cleared so the next key starts from the full
                                ' table.
                                allFaceModulesView.RowFilter = ""
                            Next
                            ' 5 is the number of required system IDs that IDType records. For
                            ' example, a file containing form1, pdbody and pdcss but lacking
                            ' cellextras and displayview gives a count of 3 and the warning.
                            If SysHash.Count = 5 Then
                                theMessage.setMessage("The required IDs were found to function properly.", TypMessages.Success, SystemMSG1)
                                theMessage2.setMessage("The required IDs were found to function properly.", TypMessages.Success, SystemMSG2)
                            Else
                                theMessage.setMessage("Warning some of the required IDs were not found to function properly.  Be sure 'cellextras', 'pdcss', 'displayview', 'form1', 'pdbody' exist", TypMessages.Warning, SystemMSG1)
                                theMessage2.setMessage("Warning some of the required IDs were not found to function properly.  Be sure 'cellextras', 'pdcss', 'displayview', 'form1', 'pdbody' exist", TypMessages.Warning, SystemMSG2)
                            End If
                        Else
                            ' A file that parses to no IDs at all gets the failure message.
                            theMessage.setMessage("The required IDs were not found to function properly.", TypMessages.Failure, SystemMSG1)
                            theMessage2.setMessage("The required IDs were not found to function properly.", TypMessages.Failure, SystemMSG2)
                            ModulesList.Items.Add("no IDs found in current file")
                        End If
                    Else
                        ModulesList.Items.Add("The file does not exist")
                        ' The advice depends on the path: a non-root path suggests adding the file
                        ' through the grid, while the root "/" suggests editing the face.
                        If curFacePath.SelectedValue <> "/" Then
                            ModulesList.Items.Add("Use the grid below to add")
                        Else
                            ModulesList.Items.Add("Edit the face to remedy this")
                        End If
                    End If
                Else
                    ModulesList.Items.Add("Error loading current face")
                End If
                If Not theData Is Nothing Then theData.Close()
            Else
                ' The other branch hides the path dropdown and lists the face's modules straight
                ' from the database, with no file check.
                curFacePath.Visible = False
                theData = objHub.Modules.GetModulesByFacesID(curFaceList.SelectedValue)
                If Not theData Is Nothing AndAlso theData.HasRows Then
                    While theData.Read
                        If theData.Item("Release") >= 1 Then
                            ModulesList.Items.Add(New ListItem("( ON ) " & theData.Item("ModuleTitle") & " <" & theData.Item("FriendlyName") & " - " & theData.Item("PaneName") & ">", theData.Item("IDModules")))
                        Else
                            ModulesList.Items.Add(New ListItem("(OFF) " & theData.Item("ModuleTitle") & " <" & theData.Item("FriendlyName") & " - " & theData.Item("PaneName") & ">", theData.Item("IDModules")))
                        End If
                    End While
                Else
                    ModulesList.Items.Add("No modules defined")
                End If
                If Not (theData Is Nothing) Then theData.Close()
                ' The information message points the user to the validating branch, since this one
                ' cannot report missing IDs.
                theMessage.setMessage("Check 'Show all IDs' to validate face and see all IDs for page.", TypMessages.Information, SystemMSG1)
                theMessage2.setMessage("Check 'Show all IDs' to validate face and see all IDs for page.", TypMessages.Information, SystemMSG2)
            End If
        End If

        ' ModuleListing runs last, after every list and dropdown above has been refilled.
        ModuleListing()
    End Sub

    ''' <summary>
    ''' Returns a tag prefix for a pane ID, matched without regard to case. The five required system
    ''' IDs are also stored in SysHash in lowercase. The ContainsKey guard keeps a repeated ID from
    ''' making Hashtable.Add throw, so each counts once. "versionmessage" is tagged "(SYS) " but is
    ''' not stored, so it never counts toward the five. For example, "Form1" stores "form1" and
    ''' returns "(SYS) ".
    ''' </summary>
    Public Function IDType(ByVal theID As String) As String
        Select Case theID.ToLower
            Case "versionmessage"
                Return ("(SYS) ")
            Case "cellextras", "pdcss", "displayview", "form1", "pdbody"
                If Not SysHash.ContainsKey(theID.ToLower) Then SysHash.Add(theID.ToLower, "")
                Return ("(SYS) ")
            Case "menubar", "navbar", "statusbar", "quickbar", "popupbar"
                Return ("(NAV) ")
            Case "spleftpane", "sprightpane", "navcontainer", "maincontainer", "contentpane", "footerpane", "headerpane", "rightpane", "leftpane", "contentrow", "footerrow", "headerrow", "rightrow", "leftrow", "adynamic"
                Return ("(CNT) ")
            Case Else
                Return ("(NEW) ")
        End Select

    End Function

    ''' <summary>
    ''' Returns False for every ID that IDType tags as SYS, NAV or CNT, and True for any other ID.
    ''' It therefore gives True exactly when IDType would return "(NEW) ", for example for
    ''' "sidebar". Unlike IDType, it does not touch SysHash.
    ''' </summary>
    Public Function CreateIDType(ByVal theID As String) As Boolean
        Select Case theID.ToLower
            Case "cellextras", "versionmessage", "pdcss", "displayview", "form1", "pdbody"
                Return False
            Case "menubar", "navbar", "statusbar", "quickbar", "popupbar"
                Return False
            Case "spleftpane", "sprightpane", "navcontainer", "maincontainer", "contentpane", "footerpane", "headerpane", "rightpane", "leftpane", "contentrow", "footerrow", "headerrow", "rightrow", "leftrow", "adynamic"
                Return False
            Case Else
                Return True
        End Select

    End Function


End Class

End Namespace
