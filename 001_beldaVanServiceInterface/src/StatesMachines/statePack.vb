' Fills the pack-install screen for a loaded portal pack and checks it against the source portal
' when the state machine gets its first message. MessageReceived calls SetInfo, which writes the
' pack's header rows, then calls SetConfig to rate each pack configuration against the source
' portal, then calls setTables to list that configuration's tables. The order matters: setTables
' reads the Checked flag and the Tag that SetConfig puts on each lsvConfigs row. Notes gathered in
' one StringBuilder are shown through SetNotes. Errors are published and turned into a False
' result, and the machine then moves to stateEndPack.
Imports System.Data.SqlClient
Imports System.Xml
Imports beldaVan.Factory.Configuration
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Windows.Forms
Imports Ralnorix.StateCoder


Namespace StatesMachines
    ''' <summary>
    ''' Initial state of PackStateMachine. All of its work goes through the form controls and the
    ''' pack reached through Machine.
    ''' </summary>
    <InitialState()> Friend Class stateInitPack
        Inherits State

        Private _Machine As PackStateMachine

        Private tMessage As String = ""

        ''' <summary>
        ''' Stores the owning machine so that Machine works before the base State has a machine of
        ''' its own.
        ''' </summary>
        Public Sub SetMachine(ByRef parent As PackStateMachine)
            _Machine = parent
        End Sub
        ''' <summary>
        ''' Uses the base machine, cast to PackStateMachine, when one is set, and otherwise falls
        ''' back to the one given to SetMachine. DirectCast throws if the base machine is of another
        ''' type.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As PackStateMachine
            Get
                If MyBase.Machine Is Nothing Then
                    Return _Machine
                Else
                    Return DirectCast(MyBase.Machine, PackStateMachine)
                End If
            End Get

        End Property
        ''' <summary>
        ''' Any message starts the work; the message and its source are not read.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
            Try
                'get all portal info
                SetInfo()

            Catch ex As Exception
                ' Errors are published rather than rethrown, so the move to the next state below
                ' still happens.
                ExceptionManager.Publish(ex)
            End Try
            ' Sits outside the Try, so the machine moves to stateEndPack whether or not SetInfo
            ' succeeded.
            NextState("stateEndPack")
        End Sub
        ''' <summary>
        ''' Rates each pack ConfigItem against the first source configuration with the same Name. If
        ''' Major and Minor are both equal the row shows "pass". If only the existing Major is at
        ''' least as large, tables and fields are compared and the row shows "warning". A lower
        ''' existing Major shows "update/upgrade", and no match at all shows "missing" in red.
        ''' Problems are added to installNotes.
        ''' </summary>
        Public Function SetConfig(Optional ByRef installNotes As System.Text.StringBuilder = Nothing) As Boolean
            Dim blnValid As Boolean = True

            Try
                ' Creates a builder when the caller gave none, so the Append calls and SetNotes
                ' always have one.
                If installNotes Is Nothing Then installNotes = New System.Text.StringBuilder
                Dim tConfig As beldaVan.PortalPacks.ConfigItem
                Dim Config As beldaVan.Factory.Configuration.Configuration
                Dim lstConfig As ListViewItem
                Dim subItem As ListViewItem.ListViewSubItem
                Dim boolExist As Boolean
                Dim boolFail As Boolean
                Dim node As XmlElement
                Dim fieldNode As XmlElement
                Dim existingField As Field
                Dim existingTable As Table

                ' Clearing first keeps a second run from adding duplicate rows.
                Machine.lsvConfigs.Items.Clear()

                For Each tConfig In Machine.uPack.Configuration.PackInfo
                    lstConfig = New ListViewItem(tConfig.Title)
                    lstConfig = Machine.lsvConfigs.Items.Add(lstConfig)

                    boolFail = False
                    boolExist = False

                    For Each Config In Machine.sourcePM.Configuration
                        If Config.Name = tConfig.Name Then
                            boolExist = True

                            ' Only Major and Minor are compared; Revision has no effect on the
                            ' outcome.
                            If Config.Major = tConfig.Major And Config.Minor = tConfig.Minor Then
                                subItem = lstConfig.SubItems.Add(New ListViewItem.ListViewSubItem(lstConfig, "pass"))
                                ' Copying the existing IDs ties the pack item to the configuration
                                ' already in the portal.
                                tConfig.IDConfig = Config.ID
                                tConfig.MasterID = Config.MasterID
                            Else
                                ' Example: existing 2.0 against pack 2.3 gives Major 2 >= 2, so
                                ' the table check runs. Existing 1.9 against pack 2.0 falls to
                                ' "update/upgrade". The row is marked "warning" after the checks
                                ' even when every field passes.
                                If Config.Major >= tConfig.Major Then

                                    'up to date
                                    'compare tables
                                    For Each node In tConfig.Tables
                                        ' Tables are looked up in the default portal's
                                        ' configuration of the same name, not in Config itself.
                                        ' The table that is found is then used as existingTable.
                                        If node.HasAttribute("name") AndAlso _
                                        Config.Parent.Parent.Parent.DefaultPortal.Configuration.Configurations(Config.Name).TableExist(node.GetAttribute("name"), existingTable) Then
                                            For Each fieldNode In node.ChildNodes
                                                'check each table
                                                If fieldNode.HasAttribute("name") AndAlso existingTable.FieldExist(fieldNode.GetAttribute("name"), existingField) Then
                                                    'check size
                                                    If fieldNode.HasAttribute("size") AndAlso IsNumeric(fieldNode.GetAttribute("size")) AndAlso existingField.Size >= CInt(fieldNode.GetAttribute("size")) Then
                                                    Else
                                                        ' Also reached when the size attribute is missing or
                                                        ' not numeric. Example: an existing size of 50
                                                        ' against a pack size of 100 fails, and 100 against
                                                        ' 50 passes.
                                                        installNotes.Append(Config.Name & ": " & existingTable.Name & ": " & existingField.Name & " does not pass size change.")
                                                        boolFail = True
                                                    End If

                                                    ' The IDs are copied on every path through a matched
                                                    ' configuration, pass or fail.
                                                    tConfig.IDConfig = Config.ID
                                                    tConfig.MasterID = Config.MasterID

                                                Else
                                                    ' Reached when the field has no name or the existing
                                                    ' table lacks it.
                                                    If fieldNode.HasAttribute("name") = False Then
                                                        installNotes.Append(Config.Name & ": " & existingTable.Name & ": field missing name attribute.")
                                                    Else
                                                        installNotes.Append(Config.Name & ": " & existingTable.Name & ": " & fieldNode.GetAttribute("name") & " not found in existing configuration.")
                                                    End If
                                                    tConfig.IDConfig = Config.ID
                                                    tConfig.MasterID = Config.MasterID
                                                    boolFail = True
                                                End If
                                            Next
                                        Else
                                            ' Reached when the table has no name or the default
                                            ' portal's configuration lacks it.
                                            If node.HasAttribute("name") = False Then
                                                installNotes.Append(Config.Name & ": table missing name attribute.")
                                            Else
                                                installNotes.Append(Config.Name & ": " & node.GetAttribute("name") & " not found in existing configuration.")
                                            End If
                                            tConfig.IDConfig = Config.ID
                                            tConfig.MasterID = Config.MasterID
                                            boolFail = True
                                        End If
                                    Next

                                    'mark warning
                                    subItem = lstConfig.SubItems.Add(New ListViewItem.ListViewSubItem(lstConfig, "warning"))

                                Else
                                    'update if existing one is lower
                                    subItem = lstConfig.SubItems.Add(New ListViewItem.ListViewSubItem(lstConfig, "update/upgrade"))
                                End If
                            End If
                            ' Only the first source configuration with a matching name is
                            ' considered.
                            Exit For
                        End If
                    Next

                    ' A row is checked only when a same-named configuration exists, and
                    ' ProcessConfig follows the same flag. setTables depends on this.
                    lstConfig.Checked = boolExist
                    tConfig.ProcessConfig = boolExist

                    ' setTables reads the ConfigItem back from this Tag.
                    lstConfig.Tag = tConfig

                    ' boolFail is only set inside the matched branch, so in practice this marks
                    ' every configuration with no match.
                    If boolExist = False And boolFail = False Then
                        lstConfig.ForeColor = Color.Red
                        subItem = lstConfig.SubItems.Add(New ListViewItem.ListViewSubItem(lstConfig, "missing"))
                        subItem.ForeColor = Color.Red
                    End If
                Next
                ' Notes are shown once, after every row has been rated.
                SetNotes(installNotes.ToString)
            Catch ex As Exception
                ' On an error the notes are not shown and the result is False.
                ExceptionManager.Publish(ex)
                blnValid = False
            End Try
            Return blnValid
        End Function


        ''' <summary>
        ''' Writes label/value rows for the pack header into lsvPortal and sets the checkboxes that
        ''' depend on it. It then runs SetConfig and setTables in that order. The result comes from
        ''' setTables or from an error here; the result of SetConfig is ignored.
        ''' </summary>
        Public Function SetInfo() As Boolean
            Dim blnValid As Boolean = True
            ' Shared with SetConfig, which adds problems to it and passes the text on to SetNotes.
            Dim installNotes As New System.Text.StringBuilder("")
            Try
                Machine.lsvPortal.Items.Clear()

                Dim llvInfo As ListViewItem
                Dim subItem As ListViewItem.ListViewSubItem

                llvInfo = New ListViewItem("Title")
                llvInfo = Machine.lsvPortal.Items.Add(llvInfo)

                subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, Machine.uPack.Configuration.Title))

                llvInfo = New ListViewItem("Version")
                llvInfo = Machine.lsvPortal.Items.Add(llvInfo)

                ' Example: Major 2, Minor 1 and Revision 7 display as "2:1:7".
                subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, CStr(Machine.uPack.Configuration.Major) _
                    & ":" & CStr(Machine.uPack.Configuration.Minor) _
                    & ":" & CStr(Machine.uPack.Configuration.Revision)))

                llvInfo = New ListViewItem("Include Files")
                llvInfo = Machine.lsvPortal.Items.Add(llvInfo)

                subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, Machine.uPack.Configuration.IncludeFiles))

                ' When the pack has no files the box is only disabled; its Checked value is left
                ' as it was.
                If Machine.uPack.Configuration.IncludeFiles Then
                    Machine.chkIncludeFiles.Checked = True
                    Machine.chkIncludeFiles.Enabled = True
                Else
                    Machine.chkIncludeFiles.Enabled = False
                End If

                llvInfo = New ListViewItem("Include Pages")
                llvInfo = Machine.lsvPortal.Items.Add(llvInfo)

                ' Any value other than the two named ones is shown as "All pages".
                Select Case Machine.uPack.Configuration.IncludePages
                    Case beldaVan.PortalPacks.PackageIncludePages.IncludeNone
                        subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, "Not included"))

                    Case beldaVan.PortalPacks.PackageIncludePages.IncludeWithRequiredModules
                        subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, "Only required"))

                    Case Else
                        subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, "All pages"))
                End Select
                ' Forcing pages is only offered when the pack includes some pages.
                If Machine.uPack.Configuration.IncludePages <> beldaVan.PortalPacks.PackageIncludePages.IncludeNone Then
                    Machine.chkForcePage.Enabled = True
                Else
                    Machine.chkForcePage.Enabled = False
                End If

                llvInfo = New ListViewItem("Pack Type")
                llvInfo = Machine.lsvPortal.Items.Add(llvInfo)
                If Machine.uPack.Configuration.IsShallow Then
                    subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, "Shallow Install"))
                Else
                    subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, "Deep Install"))
                End If

                llvInfo = New ListViewItem("Pack ID")
                llvInfo = Machine.lsvPortal.Items.Add(llvInfo)
                subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, Machine.uPack.Configuration.PackGUID))


                llvInfo = New ListViewItem("Original Portal")
                llvInfo = Machine.lsvPortal.Items.Add(llvInfo)
                subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, Machine.uPack.Configuration.PortalGUID))


                llvInfo = New ListViewItem("Author")
                llvInfo = Machine.lsvPortal.Items.Add(llvInfo)
                subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, Machine.uPack.Configuration.Author))

                llvInfo = New ListViewItem("Publish Date")
                llvInfo = Machine.lsvPortal.Items.Add(llvInfo)
                subItem = llvInfo.SubItems.Add(New ListViewItem.ListViewSubItem(llvInfo, Machine.uPack.Configuration.PublishDate))

                ' The builder comes back holding any problems found during the configuration
                ' check.
                SetConfig(installNotes)

                blnValid = setTables()

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                blnValid = False
            End Try

            Return blnValid
        End Function
        ''' <summary>
        ''' Builds the notes text: a header line, then either the collected notes or a no-errors
        ''' line, a blank line, and then the pack's own notes. With no As clause it returns Object,
        ''' which holds the Boolean result.
        ''' </summary>
        Public Function SetNotes(ByVal theNote As String)
            Dim blnValid As Boolean = True

            Try
                ' A Nothing note would throw here and be reported as False; SetConfig always
                ' passes a string.
                If theNote.Length = 0 Then
                    Machine.txtNotes.Text = "**** PortalPack Realtime Information ****" & vbNewLine _
                   & "no errors reading pack" & vbNewLine & vbNewLine & Machine.uPack.Configuration.Notes
                Else
                    Machine.txtNotes.Text = "**** PortalPack Realtime Information ****" & vbNewLine _
                   & theNote & vbNewLine & vbNewLine & Machine.uPack.Configuration.Notes
                End If
                ' The Tag keeps only the pack's own notes, without the header or the check
                ' results.
                Machine.txtNotes.Tag = Machine.uPack.Configuration.Notes

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                blnValid = False
            End Try

            Return blnValid
        End Function

        ''' <summary>
        ''' Lists the tables of every checked configuration in lsvTables and reports progress. It
        ''' then always calls SendEnd.
        ''' </summary>
        Private Function setTables() As Boolean
            Dim valid As Boolean = True
            Try
                Dim tConfig As beldaVan.PortalPacks.ConfigItem
                Dim otable As XmlElement
                Dim Lview As ListViewItem
                Dim LviewItem As ListViewItem
                Dim subItem As ListViewItem.ListViewSubItem
                Dim counter As Integer


                Machine.lsvTables.Items.Clear()
                ' Only rows that SetConfig checked, meaning configurations found in the source
                ' portal, are listed.
                For Each Lview In Machine.lsvConfigs.Items
                    If Lview.Checked Then
                        tConfig = CType(Lview.Tag, beldaVan.PortalPacks.ConfigItem)
                        ' Progress restarts for each configuration.
                        counter = 0
                        For Each otable In tConfig.Tables
                            ' Counts every table node, named or not, so the position fits within
                            ' tConfig.Tables.Count.
                            counter += 1
                            If otable.HasAttribute("name") Then
                                LviewItem = New ListViewItem(otable.GetAttribute("name"))
                                LviewItem = Machine.lsvTables.Items.Add(LviewItem)
                                ' The table's XML element is kept on the row for later use.
                                LviewItem.Tag = otable

                                subItem = LviewItem.SubItems.Add(New ListViewItem.ListViewSubItem(LviewItem, Lview.Text))
                                ' The third column starts at 0.
                                subItem = LviewItem.SubItems.Add(New ListViewItem.ListViewSubItem(LviewItem, 0))
                                ' Example: the third of five tables reports 3 of 5.
                                Machine.IsProgress(counter, otable.GetAttribute("name") & " reading tables", tConfig.Tables.Count, False)
                            End If

                        Next

                    End If
                Next
                ' The closing call reports the full count, so progress ends at completion.
                Machine.IsProgress(Machine.lsvConfigs.Items.Count, "Completed reading tables", Machine.lsvConfigs.Items.Count, False)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                valid = False
            End Try


            ' Called outside the Try, so the machine is told to end even after an error.
            Machine.SendEnd()

            Return valid
        End Function
    End Class

    ''' <summary>
    ''' Final state with no behaviour of its own; stateInitPack moves here after each message.
    ''' </summary>
    <FinalState()> Friend Class stateEndPack
        Inherits State
    End Class

End Namespace
