' Handles the events of the form's GridEX1 grid and one QuickPack error event. Drag-over only
' accepts dropped files when the window shows a file list. Selection changes enable the menu
' commands, and row formatting colours any row whose record in aDS is modified. Column button
' clicks open a picker that fits the clicked column: a field picker, a folder browser that moves a
' file on disk, file pickers that link, add or overwrite files, or an image picker for menu icons.
' Each confirmed choice is written into the current row between BeginEdit and EndEdit and enables
' mnuSave; exceptions go to ExceptionManager.Publish instead of leaving the handler.
#Region "Imports"

Imports System.IO
Imports System.Web.Mail
Imports beldaVan.Data
Imports beldaVan.Support
Imports beldaVan.Factory
Imports beldaVan.Connector
Imports beldaVan.Service.BaseClasses
Imports beldaVan.Handlers

Imports guru.NetRix

Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

Partial Public Class pView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the ConfigFieldsID cell value as it was when editing of that column began;
    ''' GridEX1_EditingCell sets it.
    ''' </summary>
    Private tConfigFieldsID As Object

    ''' <summary>
    ''' Sets the drop effect while something is dragged over the grid. Anything that is not a file
    ''' drop, and any drop while the window is not a file list, gets None.
    ''' </summary>
    Private Sub GridEX1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridEX1.DragOver
        'Accepts the dragged files into the gridEX if filelist

        Try
            If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.None
            ElseIf WindowType <> WindowTypes.FileList Then
                e.Effect = DragDropEffects.None
            Else
                ' KeyState bit 32 is the Alt key, so holding Alt asks for a link when the source
                ' allows one. Otherwise copy is used if allowed. If neither is allowed, the effect
                ' is left as the event supplied it.
                If (e.KeyState And 32) = 32 And (e.AllowedEffect And DragDropEffects.Link) = DragDropEffects.Link Then
                    ' Link drag-and-drop effect.
                    e.Effect = DragDropEffects.Link
                ElseIf (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                    ' Copy drag-and-drop effect.
                    e.Effect = DragDropEffects.Copy
                End If
            End If
        Catch exp As Exception
            ' Publishing here keeps a drag error from escaping into the drag-and-drop loop.
            ExceptionManager.Publish(exp)
        End Try
    End Sub

#Region "Menubar Group Methods"

    ''' <summary>
    ''' Turns the delete, remove, sync, property and clone commands on for every entity type
    ''' whenever the selection moves. It only ever enables them, and it does nothing while
    ''' InStateMachine is True, so menu state set during that time is kept.
    ''' </summary>
    Private Sub GridEX1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.SelectionChanged
        If Me.InStateMachine = False Then

            mnuHubDelete.Enabled = True

            mnuConfigRemove.Enabled = True
            mnuConfigDelete.Enabled = True

            mnuTableRemove.Enabled = True
            mnuTableSync.Enabled = True

            mnuTaskDelete.Enabled = True
            mnuTaskProperty.Enabled = True
            mnuTaskRemove.Enabled = True

            mnuSPDelete.Enabled = True
            mnuSPSync.Enabled = True

            mnuPortalDelete.Enabled = True
            mnuPageDelete.Enabled = True
            mnuSectionDelete.Enabled = True
            mnuSettingDelete.Enabled = True

            mnuFileDelete.Enabled = True
            mnuModuleDelete.Enabled = True

            mnuRoleDelete.Enabled = True
            mnuDependDelete.Enabled = True
            mnuSysRoleDelete.Enabled = True

            mnuMenuDelete.Enabled = True

            mnuPortalClone.Enabled = True
        End If
    End Sub

#End Region

#Region "GridEX Events"

    Private Sub GridEX1_ExpandingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionCancelEventArgs) Handles GridEX1.ExpandingRow
        Try
            If e.Row.RowType = Janus.Windows.GridEX.RowType.Record Then
                If e.Row.Table Is GridEX1.RootTable Then
                    If Not e.Row.ChildrenLoaded Then
                    End If
                End If
            End If
        Catch exp As Exception
            ExceptionManager.Publish(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Styles each row by using its first cell value as a primary key in every table of aDS.
    ''' Rows.Find needs a primary key on the table; a table without one throws, and the catch below
    ''' publishes that.
    ''' </summary>
    Private Sub GridEX1_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX1.FormattingRow
        Try
            Dim objTable As DataTable
            Dim objRow As DataRow

            For Each objTable In aDS.Tables
                objRow = objTable.Rows.Find(e.Row.Cells(0).Value)
                ' The first table holding a matching Modified row decides the style: errorStyle
                ' once a save has been attempted, selectStyle before that, and then the loop
                ' stops. A table with no match resets the style to Nothing. For example, tables A
                ' (no match) and B (modified match) give Nothing and then selectStyle. If no table
                ' matches, the row ends up unstyled.
                If Not objRow Is Nothing AndAlso objRow.RowState = DataRowState.Modified Then
                    If AttemptedSave Then
                        e.Row.RowStyle = Me.errorStyle
                    Else
                        e.Row.RowStyle = Me.selectStyle
                    End If
                    Exit For
                Else
                    e.Row.RowStyle = Nothing
                End If
            Next

        Catch exp As Exception
            ExceptionManager.Publish(exp)
        End Try
    End Sub

    Private Sub GridEX1_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX1.UpdatingCell
        Try
            Select Case e.Column.DataMember
                Case "ConfigFieldsID"
            End Select
        Catch exp As Exception
            ExceptionManager.Publish(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a picker chosen by the clicked column's DataMember and, for some columns, by the table
    ''' key. On confirmation the chosen value goes into the current row and Save is enabled.
    ''' RequestOwner lets listeners supply the dialog owner; if none does, this form owns the
    ''' dialog.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        Try
            Dim objParent As IWin32Window
            Select Case e.Column.DataMember
                Case "ConfigFieldsID"
                    RaiseEvent RequestOwner(objParent)
                    If objParent Is Nothing Then objParent = Me

                    Dim objFieldForm As New FieldSelect
                    Dim objRow As Janus.Windows.GridEX.GridEXRow
                    objRow = GridEX1.GetRow(GridEX1.Row)

                    ' Loads the field picker with the grandparent of curTBList, the cell's current
                    ' field ID, and the text of the row's fourth cell. The row changes only if the
                    ' dialog returns OK.
                    objFieldForm.LoadConfig(Me.curTBList.Parent.Parent, CInt(objRow.Cells(e.Column.Index).Value), CStr(objRow.Cells(3).Value))
                    If objFieldForm.ShowDialog(objParent) = DialogResult.OK Then
                        objRow.BeginEdit()
                        objRow.Cells(e.Column.Index).Value = objFieldForm.ConfigFieldsID
                        objRow.EndEdit()
                        Me.mnuSave.Enabled = True
                    End If

                ' Moves a ConfigFile row's file to another folder under the file list's root
                ' directory, then stores the new relative folder in the row.
                Case "FilePath"
                    If e.Column.Table.Key = "ConfigFile" Then
                        RaiseEvent RequestOwner(objParent)
                        If objParent Is Nothing Then objParent = Me

                        Dim objRow As Janus.Windows.GridEX.GridEXRow
                        objRow = GridEX1.GetRow(GridEX1.Row)
                        With FolderBrowserDialog1
                            .RootFolder = Environment.SpecialFolder.MyComputer
                            ' The browser opens at the file's current folder, built from the root
                            ' directory plus the row's FilePath.
                            .SelectedPath = curFLList.Parent.Directory & objRow.Cells("FilePath").Value
                            .ShowNewFolderButton = True
                            .Description = "Select the destination for the file to be placed." & _
                            "  The folder must exist under the root tree: " & curFLList.Parent.Directory & _
                            ". If it does not - the operation will be canceled."
                            If .ShowDialog(objParent) = DialogResult.OK Then
                                ' Lowercasing the choice matches it against the lowercased root,
                                ' so the check ignores case.
                                .SelectedPath = .SelectedPath.ToLower
                                ' Directory ends with "\"; the root is compared without it.
                                Dim strRoot As String = curFLList.Parent.Directory.ToLower.TrimEnd("\"c)
                                ' Accepts the root itself or any folder below it. Adding "\" to
                                ' the prefix test stops a sibling such as "c:\site2" from passing
                                ' for the root "c:\site".
                                If .SelectedPath.TrimEnd("\"c) <> strRoot AndAlso Not .SelectedPath.StartsWith(strRoot & "\") Then
                                    MessageBox.Show("File must exist under root configuration folder.", "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Else
                                    Dim strPath As String
                                    Dim objFileInfo As beldaVan.Factory.Configuration.File, objFuseFile As beldaVan.Factory.Configuration.File
                                    ' Keeps the part of the chosen folder after the root
                                    ' directory. For example, with root "c:\site\" and chosen
                                    ' "c:\site\images", this gives "\images". Choosing the
                                    ' root itself gives an empty string.
                                    strPath = .SelectedPath.TrimEnd("\"c).Substring(strRoot.Length)
                                    ' A FilePath of "\" marks a file at the root, so the lookup
                                    ' key is the bare file name; otherwise the key is path\name.
                                    ' Both keys are lowercased before the lookup.
                                    If objRow.Cells("FilePath").Value = "\" Then
                                        objFileInfo = curFLList.Files(CStr(objRow.Cells("FileName").Value).ToLower)
                                    Else
                                        objFileInfo = curFLList.Files(CStr(objRow.Cells("FilePath").Value & "\" & objRow.Cells("FileName").Value).ToLower)
                                    End If
                                    Dim datConfig As New ConfigDB(Me.curFLList.ConnectionString)
                                    Dim sdrFile As SqlClient.SqlDataReader
                                    ' The database record, not the grid row, supplies the current
                                    ' FilePath and FileName used for the move.
                                    sdrFile = datConfig.GetSingleConfigFile(CInt(objRow.Cells("IDConfigFile").Value))
                                    Try
                                    If sdrFile.Read Then
                                        ' Compares the stored folder with the new relative one,
                                        ' ignoring case and any backslashes at either end; for
                                        ' example, "\images" and "images\" count as the same
                                        ' folder.
                                        Dim blnSameFolder As Boolean = String.Compare((sdrFile("FilePath") & "").Trim("\"c), strPath.Trim("\"c), True) = 0
                                        ' When the file goes to a different folder that already
                                        ' holds a file of the same name, the user must agree to
                                        ' replace it. Declining leaves everything untouched.
                                        If Not blnSameFolder AndAlso File.Exists(.SelectedPath & "\" & sdrFile("FileName")) Then
                                            If MessageBox.Show("File currently exists - do you want to replace it and all references to it?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                                                If strPath.Length = 0 Then
                                                    objFuseFile = Me.curFLList.Files(CStr(objRow.Cells("FileName").Value).ToLower)
                                                Else
                                                    objFuseFile = Me.curFLList.Files(strPath & "\" & CStr(objRow.Cells("FileName").Value).ToLower)
                                                End If
                                                If Not objFuseFile Is Nothing Then
                                                End If
                                                ' The existing target is deleted first because
                                                ' File.Move throws when the destination already
                                                ' exists.
                                                File.Delete(.SelectedPath & "\" & sdrFile("FileName"))
                                            Else
                                                ' Nothing is moved; the Finally below closes the
                                                ' reader.
                                                Exit Sub
                                            End If
                                        End If

                                        ' The source is the root plus the stored FilePath plus the
                                        ' file name. No move happens when the folder is unchanged,
                                        ' but the row and the file object below are still updated.
                                        If Not blnSameFolder Then File.Move(curFLList.Parent.Directory & sdrFile("FilePath") & "\" & sdrFile("FileName"), .SelectedPath & "\" & sdrFile("FileName"))

                                        objRow.BeginEdit()
                                        ' Both the grid cell and the in-memory File object get the
                                        ' new relative path, so they stay in step until the next
                                        ' save.
                                        objRow.Cells(e.Column.Index).Value = strPath
                                        objFileInfo.Path = strPath
                                        objRow.EndEdit()
                                        Me.mnuSave.Enabled = True
                                    Else
                                        ' When no record matches IDConfigFile, nothing is moved
                                        ' and the row keeps its old path.
                                        MessageBox.Show("Unable to locate file reference in database. Reload window to update references", "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                    Finally
                                    ' Closes the reader on every path, including the early Exit
                                    ' Sub after the user declines a replacement.
                                    sdrFile.Close()
                                    End Try
                                End If
                            End If
                        End With
                    End If
                ' For ConfigMenu rows, picks one of the site's existing files. For other tables,
                ' picks a file from disk and either overwrites the file the row already links or
                ' adds it as a new file.
                Case "ConfigFileID"
                    RaiseEvent RequestOwner(objParent)
                    If objParent Is Nothing Then objParent = Me

                    Dim objRow As Janus.Windows.GridEX.GridEXRow
                    If e.Column.Table.Key = "ConfigMenu" Then
                        ' A fresh FileSelect is created on every click and kept in the
                        ' objFileSelect field.
                        Me.objFileSelect = New FileSelect

                        SetCaptionBar("Loading file list", EventLogEntryType.Information, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, True)

                        objRow = GridEX1.GetRow(GridEX1.Row)
                        ' Fills the picker with the menu parent's ID, the connection string, the
                        ' row's current ConfigFileID and an empty string. If filling fails, an
                        ' error shows in the caption bar and no dialog opens.
                        If Not objFileSelect.FillFiles(Me.curMNList.Parent.ID, Me.curMNList.ConnectionString, CInt(objRow.Cells("ConfigFileID").Value), "") Then
                            SetCaptionBar("Failed to load file list.", EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        Else
                            If Me.objFileSelect.ShowDialog(objParent) = DialogResult.OK Then
                                ' After OK the picker is hidden, and its IDConfigFile becomes the
                                ' row's ConfigFileID.
                                Me.objFileSelect.Visible = False
                                objRow.BeginEdit()
                                objRow.Cells(e.Column.Index).Value = Me.objFileSelect.IDConfigFile
                                objRow.EndEdit()
                                Me.mnuSave.Enabled = True
                            End If
                        End If
                    Else
                        OpenFileDialog1.InitialDirectory = Me.curFLList.Parent.Directory
                        OpenFileDialog1.Filter = "All files (*.*)|*.*"
                        OpenFileDialog1.FilterIndex = 1
                        OpenFileDialog1.Title = "Select the file"
                        If OpenFileDialog1.ShowDialog(objParent) = DialogResult.OK Then
                            'Add the dropped file
                            Dim objFile As beldaVan.Factory.Configuration.File
                            Try
                                objRow = GridEX1.GetRow(GridEX1.Row)
                                ' A nonzero ConfigFileID means the row already links a file. If
                                ' the database still has that record, the chosen file overwrites
                                ' it on disk and the row keeps its ID. If the record is missing,
                                ' the file is added as a new one.
                                If objRow.Cells("ConfigFileID").Value <> 0 Then
                                    Dim datConfig As New ConfigDB(Me.curFLList.ConnectionString)
                                    Dim sdrFile As SqlClient.SqlDataReader
                                    sdrFile = datConfig.GetSingleConfigFile(CInt(objRow.Cells("ConfigFileID").Value))
                                    Try
                                    If sdrFile.Read Then
                                        ' The third argument True lets File.Copy overwrite the
                                        ' existing file at the stored path.
                                        File.Copy(OpenFileDialog1.FileName, Me.curFLList.Parent.Directory & sdrFile("FilePath") & "\" & sdrFile("FileName"), True)
                                    Else
                                        ' AddFile reports Success, SkipFile and SkipAll alike as
                                        ' linked, and the returned objFile's ID goes into the row.
                                        ' Any other result only shows a failure message and leaves
                                        ' the row unchanged.
                                        Select Case Me.objFileBase.AddFile(OpenFileDialog1.FileName, "", Nothing, objParent, objFile, False)
                                            Case FileResult.Success, FileResult.SkipFile, FileResult.SkipAll
                                                SetCaptionBar("The file has been linked successfully.", EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                                objRow.BeginEdit()
                                                objRow.Cells("ConfigFileID").Value = objFile.ID
                                                objRow.EndEdit()
                                                Me.mnuSave.Enabled = True
                                            Case Else
                                                SetCaptionBar("The file failed to add.", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                        End Select
                                    End If
                                    Finally
                                    sdrFile.Close()
                                    End Try
                                Else
                                    ' With no file linked yet (ID 0), the chosen file is always
                                    ' added as new and linked in the same way.
                                    Select Case Me.objFileBase.AddFile(OpenFileDialog1.FileName, "", Nothing, objParent, objFile, False)
                                        Case FileResult.Success, FileResult.SkipFile, FileResult.SkipAll
                                            SetCaptionBar("The file has been linked successfully.", EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                            objRow.BeginEdit()
                                            objRow.Cells("ConfigFileID").Value = objFile.ID
                                            objRow.EndEdit()
                                            Me.mnuSave.Enabled = True
                                        Case Else
                                            SetCaptionBar("The file failed to add.", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    End Select
                                End If
                            Catch exp As Exception
                                ExceptionManager.Publish(exp)
                            Finally
                                ' The local file reference is cleared whether or not AddFile
                                ' succeeded.
                                objFile = Nothing
                            End Try
                        End If
                    End If
                ' Supplies content for a ConfigFile row from a file chosen on disk and sets the
                ' row's FileStatus to 1 once the file is in place.
                Case "FileStatus"
                    If e.Column.Table.Key = "ConfigFile" Then
                        RaiseEvent RequestOwner(objParent)
                        If objParent Is Nothing Then objParent = Me

                        OpenFileDialog1.InitialDirectory = Me.curFLList.Parent.Directory
                        OpenFileDialog1.Filter = "All files (*.*)|*.*"
                        OpenFileDialog1.FilterIndex = 1
                        OpenFileDialog1.Title = "Select the file"
                        If OpenFileDialog1.ShowDialog(objParent) = DialogResult.OK Then
                            'Add the dropped file
                            Dim objFile As beldaVan.Factory.Configuration.File
                            Try
                                Dim objRow As Janus.Windows.GridEX.GridEXRow
                                objRow = GridEX1.GetRow(GridEX1.Row)
                                ' Same choice as for ConfigFileID: a nonzero IDConfigFile with a
                                ' record in the database is overwritten in place; otherwise the
                                ' file is added and linked as new.
                                If objRow.Cells("IDConfigFile").Value <> 0 Then
                                    Dim datConfig As New ConfigDB(Me.curFLList.ConnectionString)
                                    Dim sdrFile As SqlClient.SqlDataReader
                                    sdrFile = datConfig.GetSingleConfigFile(CInt(objRow.Cells("IDConfigFile").Value))
                                    Try
                                    If sdrFile.Read Then
                                        ' The stored folder is created if it is missing, because
                                        ' File.Copy fails when the destination directory does not
                                        ' exist.
                                        If Not Directory.Exists(Me.curFLList.Parent.Directory & sdrFile("FilePath")) Then
                                            Directory.CreateDirectory(Me.curFLList.Parent.Directory & sdrFile("FilePath"))
                                        End If
                                        File.Copy(OpenFileDialog1.FileName, Me.curFLList.Parent.Directory & sdrFile("FilePath") & "\" & sdrFile("FileName"), True)
                                        objRow.BeginEdit()
                                        objRow.Cells("FileStatus").Value = 1
                                        objRow.EndEdit()
                                        Me.mnuSave.Enabled = True
                                    Else
                                        ' When the record is missing, the added file's new ID
                                        ' replaces IDConfigFile and FileStatus is set to 1 in the
                                        ' same edit.
                                        Select Case Me.objFileBase.AddFile(OpenFileDialog1.FileName, "", Nothing, objParent, objFile, False)
                                            Case FileResult.Success, FileResult.SkipFile, FileResult.SkipAll
                                                SetCaptionBar("The file has been linked successfully.", EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                                objRow.BeginEdit()
                                                objRow.Cells("IDConfigFile").Value = objFile.ID
                                                objRow.Cells("FileStatus").Value = 1
                                                objRow.EndEdit()
                                                Me.mnuSave.Enabled = True
                                            Case Else
                                                SetCaptionBar("The file failed to add.", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                        End Select
                                    End If
                                    Finally
                                    sdrFile.Close()
                                    End Try
                                Else
                                    Select Case Me.objFileBase.AddFile(OpenFileDialog1.FileName, "", Nothing, objParent, objFile, False)
                                        Case FileResult.Success, FileResult.SkipFile, FileResult.SkipAll
                                            SetCaptionBar("The file has been linked successfully.", EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                            objRow.BeginEdit()
                                            objRow.Cells("IDConfigFile").Value = objFile.ID
                                            objRow.Cells("FileStatus").Value = 1
                                            objRow.EndEdit()
                                            Me.mnuSave.Enabled = True
                                        Case Else
                                            SetCaptionBar("The file failed to add.", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    End Select
                                End If
                            Catch exp As Exception
                                ExceptionManager.Publish(exp)
                            Finally
                                objFile = Nothing
                            End Try
                        End If
                    End If
                ' Lets the user choose an image for a ConfigMenu row, adds it through objFileBase,
                ' and stores its path in the clicked cell.
                Case "imgMenu"
                    If e.Column.Table.Key = "ConfigMenu" Then
                        RaiseEvent RequestOwner(objParent)
                        If objParent Is Nothing Then objParent = Me

                        ' With AddExtension on, a name typed without an extension gets DefaultExt
                        ' ("gif") appended. GIF is also the filter chosen first.
                        OpenFileDialog1.DefaultExt = "gif"
                        OpenFileDialog1.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory
                        OpenFileDialog1.AddExtension = True
                        OpenFileDialog1.Filter = "GIF files (*.gif)|*.gif|JPEG files (*.jpg)|*.jpg|PNG files (*.png)|*.png|All files (*.*)|*.*"
                        OpenFileDialog1.FilterIndex = 1
                        OpenFileDialog1.Title = "Select a image to represent the menu icon"
                        If OpenFileDialog1.ShowDialog(objParent) = DialogResult.OK Then
                            'Add the dropped file
                            Dim objFile As beldaVan.Factory.Configuration.File
                            Try
                                Dim objRow As Janus.Windows.GridEX.GridEXRow
                                objRow = GridEX1.GetRow(GridEX1.Row)
                                ' An empty file list on the menu's parent is refreshed before
                                ' adding. A failed refresh shows an error but does not stop the
                                ' add.
                                If Me.curMNList.Parent.Files.Count = 0 Then
                                    SetCaptionBar("Retrieving file list for processing...", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                    If Not Me.curMNList.Parent.Files.Refresh("") Then
                                        SetCaptionBar("The file list was unable to refresh before updating.", EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    End If
                                End If
                                ' curFLList is switched to the menu parent's file list, and it
                                ' stays switched after this handler returns.
                                Me.curFLList = Me.curMNList.Parent.Files

                                Select Case Me.objFileBase.AddFile(OpenFileDialog1.FileName, "", Nothing, objParent, objFile, False)
                                    Case FileResult.Success, FileResult.SkipFile, FileResult.SkipAll
                                        SetCaptionBar("The file has been linked successfully.", EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                        objRow.BeginEdit()
                                        ' Strips a leading "\image\" (7 characters), so
                                        ' "\image\icons\a.gif" is stored as "icons\a.gif". Any
                                        ' other path is stored unchanged.
                                        If objFile.FilenamePath.StartsWith("\image\") Then
                                            objRow.Cells(e.Column.Index).Value = objFile.FilenamePath.Substring(7, objFile.FilenamePath.Length - 7)
                                        Else
                                            objRow.Cells(e.Column.Index).Value = objFile.FilenamePath
                                        End If
                                        objRow.EndEdit()
                                        Me.mnuSave.Enabled = True
                                    Case Else
                                        SetCaptionBar("The file failed to add.", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                End Select
                            Catch exp As Exception
                                ExceptionManager.Publish(exp)
                            Finally
                                objFile = Nothing
                            End Try
                        End If
                    End If
            End Select
        Catch exp As Exception
            ' Catches errors that no inner Try handles, such as those from the field picker, the
            ' folder move or the FileSelect branch, and publishes them.
            ExceptionManager.Publish(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Records the ConfigFieldsID value at the moment editing of that cell starts.
    ''' </summary>
    Private Sub GridEX1_EditingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EditingCellEventArgs) Handles GridEX1.EditingCell
        If e.Column.DataMember = "ConfigFieldsID" Then
            Me.tConfigFieldsID = e.Value
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Shows a QuickPack error in the caption bar. e.Message is used when it has any characters (a
    ''' nonzero length counts as True); otherwise the Message of e.e is shown.
    ''' </summary>
    Private Sub basePack_msgError(ByVal sender As Object, ByVal e As beldaVan.NordeFen.QuickPackEventArgs) Handles basePack.msgError
        If e.Message.Length Then
            SetCaptionBar(e.Message, EventLogEntryType.Error, False, "QuickPack Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Else
            SetCaptionBar(e.e.Message, EventLogEntryType.Error, False, "QuickPack Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End If
    End Sub
End Class
