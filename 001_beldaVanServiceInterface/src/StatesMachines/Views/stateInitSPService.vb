' Runs one stored-procedure task for SPStateMachine when a message arrives, then always moves on
' to stateEndSPService. MessageReceived locks the smtMain items and picks Add, Scan, Sync or Clean
' from Machine.SPOperation. It reports the outcome through the caption bar and SendEnd, then
' unlocks the items again. Scan, Sync and Clean each replace Machine.qPack with a fresh
' NordeFen.BaseClass loaded over the list's connection. The row-walking ScanSPs overload reads
' that object, so it must only run after the parameterless ScanSPs has loaded it. Long loops poll
' Machine.CancelMe to stop early.
Imports Ralnorix.StateCoder
Imports beldaVan.Factory.Configuration
Imports beldaVan.Service
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace StatesMachines.Views

''' <summary>
''' Marked InitialState, so this is the state that receives the message starting a task.
''' </summary>
<InitialState()> Friend Class stateInitSPService
	Inherits State
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Hides the base Machine with a typed view; the CType throws InvalidCastException if the
    ''' hosting machine is not an SPStateMachine.
    ''' </summary>
    Protected Overloads ReadOnly Property Machine() As SPStateMachine
        Get
            Return CType(MyBase.Machine, SPStateMachine)
        End Get
    End Property

    ''' <summary>
    ''' Every path reaches NextState, because the task and both item loops sit in Try blocks that
    ''' publish and swallow errors. An SPOperation outside the four cases runs no task but still
    ''' ends the machine.
    ''' </summary>
    Public Overloads Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
        Dim endFlag As Boolean
        Try
            ' Items are disabled in their own Try so a UI failure is logged without stopping the
            ' task.
            Try
                Dim itmSP As Xceed.SmartUI.SmartItem
                For Each itmSP In Me.Machine.smtMain.Items
                    itmSP.Enabled = False
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            ' Resets the progress display to zero of one before the task reports its own counts.
            Machine.IsProgress(0, "", 1, False)
            Select Case Machine.SPOperation
                Case SPTask.Sync
                    Machine.SetCaptionBar("Syncing stored procedures...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                    If SyncSPs() Then
                        Machine.SendEnd(True, endFlag)
                        Machine.SetCaptionBar("Sync successful", EventLogEntryType.SuccessAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Machine.SendEnd(False, False)
                        Machine.SetCaptionBar("Sync failed", EventLogEntryType.FailureAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    End If
                Case SPTask.Scan
                    Machine.SetCaptionBar("Scanning stored procedures...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                    If ScanSPs() Then
                        Machine.SendEnd(True, endFlag)
                        Machine.SetCaptionBar("Scan successful", EventLogEntryType.SuccessAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Machine.SendEnd(False, False)
                        Machine.SetCaptionBar("Scan failed", EventLogEntryType.FailureAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    End If
                Case SPTask.Add
                    Machine.SetCaptionBar("Adding stored procedures...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                    If AddSPs() Then
                        Machine.SendEnd(True, endFlag)
                        Machine.SetCaptionBar("Add successful", EventLogEntryType.SuccessAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Machine.SendEnd(False, False)
                        Machine.SetCaptionBar("Add failed", EventLogEntryType.FailureAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    End If
                Case SPTask.Clean
                    Machine.SetCaptionBar("Cleaning stored procedures...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                    If CleanSPs() Then
                        Machine.SendEnd(True, endFlag)
                        Machine.SetCaptionBar("Clean successful", EventLogEntryType.SuccessAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Machine.SendEnd(False, False)
                        Machine.SetCaptionBar("Clean failed", EventLogEntryType.FailureAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    End If
            End Select
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        ' Re-enabling sits outside the task's Try, so the items come back even when the task
        ' threw.
        Try
            Dim itmSP As Xceed.SmartUI.SmartItem
            For Each itmSP In Me.Machine.smtMain.Items
                itmSP.Enabled = True
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        NextState("stateEndSPService")
    End Sub

    ''' <summary>
    ''' Returns False when a reload or FillSPs fails, on cancel, or on an exception. A dialog closed
    ''' without OK leaves it True with nothing changed. Single procedures that fail to add are
    ''' reported but do not change the result.
    ''' </summary>
    Private Function AddSPs() As Boolean
        Dim retVal As Boolean = True
        Dim newSPSelect As ItemSelect = Nothing
        Try
            Dim didAdd As Boolean
            Dim CurConfig As Configuration
            Dim nX As Integer = 0
            If Machine.ReloadSPs Then
                ' Reloads every configuration in the grandparent collection. A failure clears
                ' retVal but the loop still tries the rest, and any failure skips the dialog
                ' entirely.
                For Each CurConfig In Machine.curSPList.Parent.Parent
                    Machine.SetCaptionBar("Loading stored procedures for " & CurConfig.Title, EventLogEntryType.Information, False, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                    If Not CurConfig.StoredProcedures.Reload("Parsing " & CurConfig.Title & " stored procedures...") Then
                        Machine.SetCaptionBar("Failed to load stored procedures for " & CurConfig.Title, EventLogEntryType.Error, False, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        retVal = False
                    End If
                Next
            End If
            If retVal Then

                ' A new dialog on each run, so earlier selections are not carried over. It is
                ' released at the end of this function, once its choices have been read.
                newSPSelect = New ItemSelect
                ' Kept on the machine as well, so the machine holds the same instance that the
                ' Finally disposes.
                Machine.objSPSelect = newSPSelect
                Machine.SetCaptionBar("Preparing all stored procedures for comparison", EventLogEntryType.Information, False, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                ' FillSPs receives both the whole configuration collection and the current list's
                ' own configuration.
                If Not Machine.objSPSelect.FillSPs(Machine.curSPList.Parent.Parent, Machine.curSPList.Parent) Then
                    Machine.SetCaptionBar("Failed to load configuration.", EventLogEntryType.Error, False, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    retVal = False
                Else
                    If Machine.objSPSelect.ShowDialog(Machine.ownerWindow) = DialogResult.OK Then
                        Dim chkItm As Xceed.SmartUI.Controls.CheckedListBox.CheckedListBoxItem
                        Dim qItm As NordeFen.StoredProcedure
                        Dim newSP As SP
                        ' Hidden, not disposed, because its checked list is still read below;
                        ' disposal waits for the Finally.
                        Machine.objSPSelect.Visible = False
                        For Each chkItm In Machine.objSPSelect.mainCheck.Items
                            If chkItm.Checked Then
                                qItm = CType(chkItm.Tag, NordeFen.StoredProcedure)
                                Try
                                    Dim clsQP As New NordeFen.BaseClass
                                    newSP = New SP(Machine.curSPList.ConnectionString)
                                    newSP.CanEdit = True
                                    newSP.Name = qItm.Name
                                    newSP.SPType = clsQP.ParseType(qItm.Name)
                                    newSP.Title = qItm.Name
                                    ' Title mirrors the name, and the version numbers are copied
                                    ' unchanged from the source procedure.
                                    newSP.Major = qItm.Major
                                    newSP.Minor = qItm.Minor
                                    ' spBody holds compressed text, not plain SQL; the scan
                                    ' decompresses it before comparing.
                                    newSP.Body = clsQP.CompressZLibText(qItm.Text, Xceed.Compression.CompressionMethod.Deflated64, Xceed.Compression.CompressionLevel.Highest)
                                    If Not Machine.curSPList.AddSP(newSP, True) Then
                                        Machine.SetCaptionBar("The stored procedure failed to add.", EventLogEntryType.Error, False, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    Else
                                        didAdd = True
                                    End If
                                Catch ex As Exception
                                    ExceptionManager.Publish(ex)
                                    Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                End Try
                            End If
                            ' Counts every item, checked or not, so progress always ends at
                            ' Items.Count; 3 checked of 10 still finishes at 10 of 10.
                            nX += 1
                            Machine.IsProgress(nX, "Adding stored procedure", Machine.objSPSelect.mainCheck.Items.Count, Machine.CancelMe)
                            ' Cancelling returns False at once and skips the version bump, even if
                            ' some procedures were already added; the Finally still disposes the
                            ' dialog.
                            If Machine.CancelMe Then Return False
                        Next
                        ' One or more successful adds bump the parent configuration once; Minor 3
                        ' and Revision 7 become 4 and 8. CanEdit is opened only around the Save.
                        If didAdd Then
                            Machine.curSPList.Parent.CanEdit = True
                            Machine.curSPList.Parent.Minor += 1
                            Machine.curSPList.Parent.Revision += 1
                            If Not Machine.curSPList.Parent.Save(True, True) Then Machine.SetCaptionBar("Failed to save configuration change.", EventLogEntryType.Error, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            Machine.curSPList.Parent.CanEdit = False
                        Else
                            Machine.SetCaptionBar("Nothing was changed.", EventLogEntryType.SuccessAudit, True, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors here are not published, only turned into a False result.
            retVal = False
        Finally
            If Not newSPSelect Is Nothing Then newSPSelect.Dispose()
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Loads the live procedures into qPack and compares them with the grid rows, then bumps and
    ''' saves the configuration if any body changed. Returns False on a load failure, a scan
    ''' failure, a cancel or an exception.
    ''' </summary>
    Private Function ScanSPs() As Boolean
        Dim retVal As Boolean = True
        Dim nX As Integer
        Try
            Machine.SetCaptionBar("Preparing stored procedures from database. Please wait...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
            Machine.qPack = New NordeFen.BaseClass
            Machine.qPack.ConnectionString = Machine.curSPList.ConnectionString
            ' The flag pair False, False is what separates this load from the Sync and Clean loads
            ' below.
            If Not Machine.qPack.LoadSPs(Machine.curSPList.ConfigID, False, False) Then
                Machine.SetCaptionBar("Error loading stored procedures.", EventLogEntryType.Error, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                retVal = False
            Else
                Dim wasChanged As Boolean
                nX = 0
                Machine.SetCaptionBar("Validating stored procedures. Please wait...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                ' wasChanged and nX start at False and 0, and the recursive walk over the grid's
                ' top-level rows fills them ByRef.
                If ScanSPs(Machine.GridEX1.GetRows(), wasChanged, nX, False) Then
                    Machine.GridEX1.Refresh()
                    If wasChanged Then
                        Machine.curSPList.Parent.CanEdit = True
                        Machine.curSPList.Parent.Minor += 1
                        Machine.curSPList.Parent.Revision += 1
                        If Not Machine.curSPList.Parent.Save(True, True) Then Machine.SetCaptionBar("Failed to save configuration change.", EventLogEntryType.Error, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Machine.curSPList.Parent.CanEdit = False
                    End If
                    ' nX counts altered procedures. When it is nonzero, the SP list is saved as
                    ' well, after the configuration save above.
                    If nX = 0 Then
                        Machine.SetCaptionBar("No changes were found in the stored procedures.", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Machine.SetCaptionBar(nX & " stored procedure(s) have been found altered.", EventLogEntryType.SuccessAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Machine.curSPList.Save()
                    End If
                Else
                    Machine.SetCaptionBar("Failed to scan for changes in the stored procedures.", EventLogEntryType.Error, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    retVal = False
                End If
            End If
        Catch ex As Exception
            retVal = False
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Record rows are compared against qPack, and group headers recurse into their children.
    ''' didChange and spCount accumulate ByRef across all levels, so callers must initialize them.
    ''' Returns False when any level fails or on cancel.
    ''' </summary>
    Private Function ScanSPs(ByVal rows() As Janus.Windows.GridEX.GridEXRow, ByRef didChange As Boolean, ByRef spCount As Integer, Optional ByVal IsChild As Boolean = False) As Boolean
        Dim retVal As Boolean = True
        Dim aRow As Janus.Windows.GridEX.GridEXRow
        Dim qItm As NordeFen.StoredProcedure
        Dim cntr As Integer = 0
        Try
            For Each aRow In rows
                If aRow.RowType = Janus.Windows.GridEX.RowType.Record Then
                    ' The lookup key is the upper-cased grid Name; rows with no match in
                    ' qPack.SPNames are left untouched.
                    If Machine.qPack.SPNames.ContainsKey(CStr(aRow.Cells("Name").Value).ToUpper()) Then
                        Try
                            qItm = CType(Machine.qPack.SPValues(Machine.qPack.SPNames(CStr(aRow.Cells("Name").Value).ToUpper())), NordeFen.StoredProcedure)
                            ' Rows.Find needs a primary key on Tables(0). If no row matches it
                            ' returns Nothing, the next line throws, and that row is published and
                            ' skipped.
                            Dim sRow As DataRow = Machine.aDS.Tables(0).Rows.Find(aRow.Cells("IDConfigSP").Value)
                            ' Only a real text difference counts, since both sides are compared as
                            ' decompressed text.
                            If Machine.qPack.DecompressZLibText(sRow.Item("spBody")) <> qItm.Text Then
                                aRow.BeginEdit()
                                didChange = True
                                sRow.Item("spBody") = Machine.qPack.CompressZLibText(qItm.Text, Xceed.Compression.CompressionMethod.Deflated64, Xceed.Compression.CompressionLevel.Highest)
                                ' A changed body raises spMajor and resets spMinor, so 2 and 5
                                ' become 3 and 0.
                                aRow.Cells("spMajor").Value = aRow.Cells("spMajor").Value + 1
                                aRow.Cells("spMinor").Value = 0
                                aRow.EndEdit()
                                aRow.RowStyle = Machine.selectStyle
                                Machine.mnuSave.Enabled = True
                                spCount += 1
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                        End Try
                    End If
                ElseIf aRow.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    ' Nested calls pass IsChild True so only top-level rows drive the progress
                    ' bar. A failing child marks this level failed, but the loop continues.
                    If Not ScanSPs(aRow.GetChildRows, didChange, spCount, True) Then retVal = False
                End If
                cntr += 1
                ' Progress uses rows.Length, which counts group headers as well as records.
                If Not IsChild Then Machine.IsProgress(cntr, "Scanning procedures...", rows.Length, Machine.CancelMe)
                ' Checked after every row at every depth; a cancel inside a child returns False up
                ' through each parent's own check.
                If Machine.CancelMe Then Return False
            Next
        Catch ex As Exception
            retVal = False
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Only reloads qPack, with the second LoadSPs flag set; the grid and the configuration are not
    ''' touched here.
    ''' </summary>
    Private Function SyncSPs() As Boolean
        Dim retVal As Boolean = True
        Try
            Machine.SetCaptionBar("Preparing stored procedures from database for syncing. Please wait...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
            Machine.qPack = New NordeFen.BaseClass
            Machine.qPack.ConnectionString = Machine.curSPList.ConnectionString
            If Not Machine.qPack.LoadSPs(Machine.curSPList.ConfigID, False, True) Then
                retVal = False
            End If
        Catch ex As Exception
            retVal = False
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Same steps as SyncSPs, except that the first LoadSPs flag is set instead of the second.
    ''' </summary>
    Private Function CleanSPs() As Boolean
        Dim retVal As Boolean = True
        Try
            Machine.SetCaptionBar("Preparing stored procedures from database for syncing. Please wait...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
            Machine.qPack = New NordeFen.BaseClass
            Machine.qPack.ConnectionString = Machine.curSPList.ConnectionString
            If Not Machine.qPack.LoadSPs(Machine.curSPList.ConfigID, True, False) Then
                retVal = False
            End If
        Catch ex As Exception
            retVal = False
        End Try
        Return retVal
    End Function
End Class
End Namespace
