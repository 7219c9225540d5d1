' Code-behind for the configuration and stored-procedure views of the pView form. Menu handlers
' create a configuration, open a version-check page, and sync configurations against the default
' portal's copies. The sync work goes through ValidateConfiguration, which shares the tempConfig
' field with the event handlers that report progress. LoadSP binds a configuration's stored
' procedures into a hierarchical grid and fills curSPList. The view and delete handlers then work
' from curSPList and the grid selection, so LoadSP must run before either of them.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient

Partial Public Class pView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by LoadSP. mnuSPView_Click and mnuSPDelete_Click read it and also bump its Parent's
    ''' version, so they rely on a prior LoadSP call.
    ''' </summary>
    Private curSPList As beldaVan.Factory.Configuration.SPList


#Region " Actions "

    Private Sub mnuConfigCreate_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) _
 Handles mnuConfigCreate.Click
        Dim newCFForm As New NewConfig
        Dim oOwner As System.Windows.Forms.IWin32Window

        Try
            ' Check license
            Dim pl As New beldaVan.NordeFen.Pack.PackLibrary
            pl = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar("The developer license is required for creation.", System.Diagnostics.EventLogEntryType.Error, _
                aCaption:="QuickPack(tm) Manager", anIcon:=MessageBoxIcon.Error)
            Return
        End Try

        Try
            ' A handler of RequestOwner may fill oOwner ByRef with a parent window for the dialog.
            ' If none does, the form itself is the owner.
            RaiseEvent RequestOwner(oOwner)
            If oOwner Is Nothing Then
                oOwner = Me
            End If
            If newCFForm.LoadForm(curCFList) Then
                If newCFForm.ShowDialog(oOwner) = DialogResult.OK Then
                    ' The configuration gets its values from the dialog and its PortalID from
                    ' curCFList. It starts at version 0.0.1, so later bumps such as those in
                    ' mnuSPDelete_Click count up from there.
                    Dim newCF As New beldaVan.Factory.Configuration.Configuration(curCFList.ConnectionString)

                    newCF.CanEdit = True
                    newCF.SetNewGUID()
                    newCF.Description = newCFForm.txtDescription.Text
                    newCF.Name = newCFForm.txtName.Text
                    newCF.Title = newCFForm.txtTitle.Text
                    newCF.PortalID = curCFList.PortalID
                    newCF.SetVersion(0, 0, 1)
                    If curCFList.CreateConfiguration(newCF) Then
                        ' A missing or empty image path falls back to logo.gif in the application
                        ' folder.
                        If Not System.IO.File.Exists(newCFForm.txtImage.Text) Then
                            newCFForm.txtImage.Text = System.AppDomain.CurrentDomain.BaseDirectory & "logo.gif"
                        End If
                        Try
                            ' The image is stored as the GUID plus the source extension. For
                            ' example, logo.gif becomes <qpGUID>.gif in the configuration's
                            ' Directory.
                            System.IO.File.Copy(newCFForm.txtImage.Text, newCF.Directory & newCF.qpGUID & System.IO.Path.GetExtension(newCFForm.txtImage.Text))
                        Catch ex As Exception
                            ' A failed copy is reported but not fatal. The configuration already
                            ' exists, so the tree refresh and success message below still run.
                            ExceptionManager.Publish(ex)
                            SetCaptionBar(ex.Message, System.Diagnostics.EventLogEntryType.Error, True, "Configuration Manager", , MessageBoxIcon.Error)
                        End Try

                        RaiseEvent RefreshTree(True, lastObject, False)
                        SetCaptionBar("The configuration was created successfully.", System.Diagnostics.EventLogEntryType.SuccessAudit, True, "Configuration Manager", , MessageBoxIcon.Information)
                    Else
                        SetCaptionBar("The configuration failed to be created.", System.Diagnostics.EventLogEntryType.Error, True, "Configuration Manager", , MessageBoxIcon.Error)
                    End If
                Else
                    SetCaptionBar("Canceled creating configuration.", System.Diagnostics.EventLogEntryType.Information, _
                        aCaption:="Configuration Manager", anIcon:=MessageBoxIcon.Information)
                End If

            Else
                SetCaptionBar("Unable to initial new configuration.", System.Diagnostics.EventLogEntryType.Warning, True, "Configuration Manager", , MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, System.Diagnostics.EventLogEntryType.Error, True, "Configuration Manager", , MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub mnuConfigCheckPack_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) _
    Handles mnuConfigCheckPack.Click

        Try
            ' Opens the default browser with the configuration's GUID and its version joined as
            ' Major.Minor.Revision, for example 1.2.3.
            System.Diagnostics.Process.Start("http://www.versions.example/go.aspx?PAGE=CheckVersion&QPID=" & curCF.qpGUID & "&Version=" & curCF.Major & "." & curCF.Minor & "." & curCF.Revision)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, System.Diagnostics.EventLogEntryType.Error, True, "Configuration Manager", , MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The configuration is matched by Name in the default portal's list, three Parent levels up. A
    ''' No to either prompt returns True at once, without calling Sync. A failed file-list load
    ''' returns False. Paths that reach End Function return the default False.
    ''' </summary>
    Private Function ValidateConfiguration(ByRef aCF As beldaVan.Factory.Configuration.Configuration, Optional ByRef skipAll As Boolean = False) As Boolean
        Dim fileTable As New Hashtable
        Try
            ' Check if versions are the same.
            If aCF.Major <> aCF.Parent.Parent.Parent.DefaultPortal.Configuration.Configurations(aCF.Name).Major _
            Or aCF.Minor <> aCF.Parent.Parent.Parent.DefaultPortal.Configuration.Configurations(aCF.Name).Minor _
            Or aCF.Revision <> aCF.Parent.Parent.Parent.DefaultPortal.Configuration.Configurations(aCF.Name).Revision Then
                If Windows.Forms.MessageBox.Show("The configurations appear to be different.  Do you want upgrade the configuration, " & aCF.Name & " to the new version?", "Configuration Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                    Return True
                End If
            Else
                ' skipAll is ByRef, so one Yes here makes later same-version configurations in a
                ' batch skip this prompt and go straight to Sync.
                If Not skipAll Then
                    If Windows.Forms.MessageBox.Show("The configurations appear to be the same.  Do you want to scan " & aCF.Name & " for changes and update anyways?", "Configuration Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                        Return True
                    Else
                        skipAll = True
                    End If
                End If
            End If

            ' Sync receives the ID of the default-portal counterpart. If Sync returns False, no
            ' file prompt appears and the function falls through.
            If aCF.Sync(aCF.Parent.Parent.Parent.DefaultPortal.Configuration.Configurations(aCF.Name).ID) Then
                If Windows.Forms.MessageBox.Show("At this time you can sync the files in the current portal.  Would you like to do so?", "Configuration Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                    ' The file list is refreshed from the hub before it is read into fileTable, so
                    ' the sync uses current data.
                    aCF.Parent.Parent.Parent.DefaultPortal.Configuration.Configurations(aCF.Name).Files.Refresh("Retrieving files from hub...")
                    If Not objFileBase.ReadFile(fileTable, aCF.Parent.Parent.Parent.DefaultPortal.Configuration.Configurations(aCF.Name).Files, "") Then
                        SetCaptionBar("Error loading file list.", System.Diagnostics.EventLogEntryType.Error)
                        Return False
                    End If

                    ' Files are synced against aCF.Parent.Parent, whose Title names it in the
                    ' messages. All three results are reported; only Success returns True, the
                    ' other two fall through.
                    Select Case objFileBase.SyncFile(fileTable, aCF.Parent.Parent, False)
                        Case beldaVan.Service.BaseClasses.FileResult.Success
                            SetCaptionBar("The file(s) synced successfully for " & aCF.Parent.Parent.Title, System.Diagnostics.EventLogEntryType.Information, True, "File Manager")
                            Return True
                        Case beldaVan.Service.BaseClasses.FileResult.PartialFail
                            SetCaptionBar("Some file(s) failed to sync successfully for " & aCF.Parent.Parent.Title, System.Diagnostics.EventLogEntryType.Warning, True, "File Manager")
                        Case beldaVan.Service.BaseClasses.FileResult.Fail
                            SetCaptionBar("The file(s) failed to sync successfully for " & aCF.Parent.Parent.Title, System.Diagnostics.EventLogEntryType.Error, True, "File Manager")
                    End Select
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, System.Diagnostics.EventLogEntryType.Error, True, "Configuarion Manager", , MessageBoxIcon.Error)
        Finally
            ' The Finally block runs on every Return above as well as after exceptions.
            fileTable = Nothing
        End Try

    End Function

    Private Sub mnuConfigValidate_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) _
 Handles mnuConfigValidate.Click

        Dim pf As beldaVan.Factory.Configuration.Configuration
        ' Starts True and only ever turns False, so any one failing configuration gives the
        ' warning summary.
        Dim allValid As Boolean = True
        ' Passed ByRef through every loop pass, so one Yes to the same-version prompt covers the
        ' rest of the batch.
        Dim skipAll As Boolean

        Try
            ' The status bar stays visible for the whole sync. It is hidden again on both the
            ' normal path and the exception path.
            sbMain.Visible = True

            If WindowType = WindowTypes.ConfigList Then
                For Each pf In curCFList
                    ' tempConfig receives events through Handles, so assigning each configuration
                    ' to it routes that configuration's progress, error and verbose events to the
                    ' handlers below while it syncs.
                    tempConfig = pf
                    If Not ValidateConfiguration(tempConfig, skipAll) Then
                        allValid = False
                    End If
                Next
                ' The list is reloaded after the batch so the view shows versions changed by Sync.
                ' A failed reload is reported instead of the batch summary.
                If LoadConfigs(curCFList) Then
                    If allValid Then
                        SetCaptionBar("The configurations sync'd successfully.", System.Diagnostics.EventLogEntryType.Information, True, "Configuarion Manager", , MessageBoxIcon.Information)
                    Else
                        SetCaptionBar("Some configurations failed to sync.", System.Diagnostics.EventLogEntryType.Warning, True, "Configuarion Manager", , MessageBoxIcon.Warning)
                    End If
                Else
                    SetCaptionBar("The configurations failed to load successfully after sync.", System.Diagnostics.EventLogEntryType.Warning, True, "Configuarion Manager", , MessageBoxIcon.Warning)
                End If

            ElseIf WindowType = WindowTypes.Config Then
                ' Passing a literal False means a single configuration always gets the
                ' same-version prompt.
                If ValidateConfiguration(curCF, False) Then
                    SetCaptionBar("The configuration sync'd successfully.", System.Diagnostics.EventLogEntryType.Information, True, "Configuarion Manager", , MessageBoxIcon.Information)
                Else
                    SetCaptionBar("The configuration failed to sync.", System.Diagnostics.EventLogEntryType.Information, True, "Configuarion Manager", , MessageBoxIcon.Information)
                End If

            End If

            sbMain.Visible = False

            RaiseEvent RefreshTree(True, lastObject, False)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            sbMain.Visible = False
            SetCaptionBar(ex.Message, System.Diagnostics.EventLogEntryType.Error, True, "Configuration Manager", , MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub tempConfig_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles tempConfig.ProgressEvent
        ' Forwards Record of Total to the progress display along with the message.
        SetProgress(Record, aMessage, Total, False)
    End Sub

    Private Sub tempConfig_ConfigError(ByVal sender As Object, ByVal e As beldaVan.Factory.IEventable) Handles tempConfig.ConfigError
        ' Config errors show as error captions, while verbose messages in the next handler show as
        ' information.
        SetCaptionBar(e.aMessage, System.Diagnostics.EventLogEntryType.Error)
    End Sub

    Private Sub tempConfig_VerboseEvent(ByVal sender As Object, ByRef e As beldaVan.Factory.IEventable) Handles tempConfig.VerboseEvent
        SetCaptionBar(e.aMessage, System.Diagnostics.EventLogEntryType.Information)
    End Sub

#End Region

#Region " Load "

    Private Function LoadSP(ByRef aSP As beldaVan.Factory.Configuration.SPList) As Boolean

        Dim isGood As Boolean = True
        Try
            ' Stored first, so curSPList holds aSP even if loading later fails.
            curSPList = aSP
            objConfig = New beldaVan.Data.ConfigDB(aSP.ConnectionString)
            ' The dataset needs two tables: table 0 holds stored procedures (keyed IDConfigSP) and
            ' table 1 holds links (keyed IDConfigSPLink). Every other step below depends on that
            ' layout.
            aDS = objConfig.GetConfigCompleteSPDS(aSP.ConfigID)

            Dim PrimaryKey(1) As DataColumn
            PrimaryKey(0) = aDS.Tables(0).Columns("IDConfigSP")
            aDS.Tables(0).PrimaryKey = PrimaryKey
            PrimaryKey(0) = aDS.Tables(1).Columns("IDConfigSPLink")
            aDS.Tables(1).PrimaryKey = PrimaryKey
            ' The relation name ConfigSPID becomes the child-table name that the grid code below
            ' looks up under ConfigSP.
            aDS.Relations.Add(New DataRelation("ConfigSPID", aDS.Tables(0).Columns("IDConfigSP"), aDS.Tables(1).Columns("ConfigSPID")))

            GridEX1.View = Janus.Windows.GridEX.View.TableView
            If LoadLayout() Then
                ' The SP layout is made current only when it is not already current.
                If Not GridEX1.Layouts.Item("SP").IsCurrentLayout Then
                    GridEX1.Layouts.Item("SP").IsCurrentLayout = True
                End If

                ' The child ConfigID column shows configuration titles as a combo. CompareTarget
                ' Text makes sorting and grouping follow the shown title rather than the stored
                ' ID.
                GridEX1.Tables.Item("ConfigSP").ChildTables.Item("ConfigSPID").Columns("ConfigID").EditType = Janus.Windows.GridEX.EditType.Combo
                GridEX1.Tables.Item("ConfigSP").ChildTables.Item("ConfigSPID").Columns("ConfigID").CompareTarget = Janus.Windows.GridEX.ColumnCompareTarget.Text
                GridEX1.Tables.Item("ConfigSP").ChildTables.Item("ConfigSPID").Columns("ConfigID").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Value
                Dim getValue As Janus.Windows.GridEX.GridEXValueListItemCollection = GridEX1.Tables.Item("ConfigSP").ChildTables.Item("ConfigSPID").Columns("ConfigID").ValueList

                getValue.ReplaceValues = True
                getValue.Clear()

                ' The -1 and False arguments return the rows listed here, each mapped IDConfig to
                ' Title. The reader is closed whenever it is not Nothing, even when it had no
                ' rows.
                Dim sr As SqlDataReader = objConfig.GetConfigSR(-1, False)
                If Not sr Is Nothing Then
                    If sr.HasRows Then
                        Do While sr.Read
                            getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(CInt(sr.Item("IDConfig")), CStr(sr.Item("Title"))))
                        Loop
                    End If
                End If
                If Not sr Is Nothing Then
                    sr.Close()
                End If

                GridEX1.Tables.Item("ConfigSP").Columns("spType").EditType = Janus.Windows.GridEX.EditType.Combo
                GridEX1.Tables.Item("ConfigSP").Columns("spType").CompareTarget = Janus.Windows.GridEX.ColumnCompareTarget.Text
                GridEX1.Tables.Item("ConfigSP").Columns("spType").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Value
                getValue = GridEX1.Tables.Item("ConfigSP").Columns("spType").ValueList
                getValue.Clear()
                getValue.ReplaceValues = True
                ' Maps stored spType codes to labels. Codes 0 to 7 run in order, and 99 means
                ' Other. A stored code missing from this list has no label.
                getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(0, "Add"))
                getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(1, "Copy"))
                getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(2, "Delete"))
                getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(3, "Flip"))
                getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(4, "GetAll"))
                getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(5, "GetSingle"))
                getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(6, "Get"))
                getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(7, "Update"))
                getValue.Add(New Janus.Windows.GridEX.GridEXValueListItem(99, "Other"))

                ' Binding happens only on the layout path. When LoadLayout fails,
                ' RetrieveStructure runs without the combo columns or this binding.
                GridEX1.Layouts.Item("SP").SetDataBinding(aDS, aDS.Tables(0).TableName)

            Else
                GridEX1.RetrieveStructure()
            End If

            GridEX1.Hierarchical = True
            GridEX1.Refresh()
            GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            ' isGood is never changed, so a normal finish returns True. An exception is reported
            ' and leaves through Exit Try, so the function returns the default False.
            Return isGood

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, System.Diagnostics.EventLogEntryType.Error, True, "Stored Procedure Manager", , MessageBoxIcon.Error)
            Exit Try
        End Try
    End Function

#End Region

#Region " Actions "

    Private Sub mnuSPView_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSPView.Click
        Try

            If GridEX1.SelectedItems Is Nothing Then
                SetCaptionBar("Select a stored procedure before trying to view one.", _
                    System.Diagnostics.EventLogEntryType.Information, _
                    True, _
                    "Stored Procedure Manager", , MessageBoxIcon.Warning)
                mnuTaskDelete.Enabled = False
                Exit Try
            End If

            ' An empty list is taken as not yet loaded and reloaded once, with a progress message,
            ' before any lookup.
            If curSPList.Count = 0 Then
                curSPList.Reload("Loading stored procedures for the first time...")
            End If

            ' The decompressor is created lazily and then reused by later views.
            If basePack Is Nothing Then
                basePack = New beldaVan.NordeFen.BaseClass
            End If

            Dim aSPR As Janus.Windows.GridEX.GridEXSelectedItem
            Dim row As Janus.Windows.GridEX.GridEXRow

            For Each aSPR In GridEX1.SelectedItems
                row = aSPR.GetRow()
                ' Rows are matched by the Name cell, whereas the delete handler matches by
                ' IDConfigSP. Selected rows not in the list are skipped silently.
                If curSPList.IsExist(row.Cells.Item("Name").Value) Then
                    Dim aDF As New Warnings
                    aDF.txtWarnings.Text = basePack.DecompressZLibText(curSPList.StoredProcedures(row.Cells.Item("Name").Value).Body)
                    ' Each matching row opens its own modal dialog, so selecting three procedures
                    ' shows three dialogs one after another.
                    aDF.ShowDialog()
                End If
            Next

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, System.Diagnostics.EventLogEntryType.Error, False, "Stored Procedure Manager", , MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuSPDelete_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSPDelete.Click

        Try
            Dim aSPR As Janus.Windows.GridEX.GridEXSelectedItem
            If GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a stored procedure before trying to delete one.", "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuSPDelete.Enabled = False
                Exit Try
            Else
                ' Answering No ends the handler before anything is deleted.
                If MessageBox.Show("Are you sure you want to delete the stored procedure?", "Stored Procedure Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                    Exit Try
                End If
            End If

            Dim aHT As New Hashtable
            Dim aSPRRow As Janus.Windows.GridEX.GridEXRow
            Dim deletedConfig As Boolean

            For Each aSPR In GridEX1.SelectedItems
                ' Rows are gathered before any deletion, so the loop below does not walk
                ' SelectedItems while rows are being removed. Hashtable value order is
                ' unspecified, so rows are deleted in no fixed order.
                aHT.Add(aSPR, aSPR.GetRow)
            Next

            For Each aSPRRow In aHT.Values
                ' Only record rows are processed, so group or header rows in the selection are
                ' ignored.
                If aSPRRow.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If curSPList.IsExist(aSPRRow.Cells.Item("IDConfigSP").Value) Then
                        ' Procedures in the list go through DeleteSP and mark a change only when
                        ' it succeeds. Others are deleted straight from the database and always
                        ' mark a change.
                        If curSPList.DeleteSP(aSPRRow.Cells.Item("IDConfigSP").Value) Then
                            deletedConfig = True
                        End If
                    Else
                        objConfig.DeleteConfigSP(CInt(aSPRRow.Cells.Item("IDConfigSP").Value))
                        deletedConfig = True
                    End If
                    ' The grid row is removed whether or not the deletion above succeeded.
                    CType(aSPRRow.DataRow, System.Data.DataRowView).Delete()
                End If
            Next

            ' The version is bumped once per click, not per row. For example, 1.2.5 becomes 1.3.6
            ' whether one or five procedures were deleted.
            If deletedConfig Then
                curSPList.Parent.CanEdit = True
                curSPList.Parent.Minor += 1
                curSPList.Parent.Revision += 1

                ' CanEdit is turned on only around this save and turned off again whatever the
                ' result.
                If Not curSPList.Parent.Save(True, True) Then
                    SetCaptionBar("Failed to save configuration change.", System.Diagnostics.EventLogEntryType.Error, aCaption:="Configuration Manager", anIcon:=MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show(Me, "The stored procedure deleted successfully.", "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                curSPList.Parent.CanEdit = False
            End If


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, System.Diagnostics.EventLogEntryType.Error, True, "Stored Procedure Manager", , MessageBoxIcon.Error)
        End Try
    End Sub


#End Region

End Class
