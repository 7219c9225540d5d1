' Rebuilds a table under a new layout. The state copies every identity value from the existing
' table into a new table that must already exist, fills each new row from its old row with a
' parameterized UPDATE, and then swaps the tables by renaming them. AlterStateMachine holds the
' inputs the state shares: table names, ID columns, the column map in aNew and the Cancel flag. It
' also turns progress, messages and the outcome into events. The caller sets these fields and
' Configuration before the initial state runs; the state then raises Finished with the result and
' moves to the final state.
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Alter

    <Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Alter.stateEndAlterService"), _
     Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Alter.stateInitAlterService")> _
    Public Class AlterStateMachine
        Inherits Ralnorix.StateCoder.StateMachine

        ''' <summary>
        ''' Asks the base machine to run in a new thread, so handlers of the events below may be
        ''' called off the UI thread.
        ''' </summary>
        Public Sub New()
            MyBase.New(Ralnorix.StateCoder.StateMachineFlags.CreateInNewThread)

            MyBase.ActiveMessageSource = New Ralnorix.StateCoder.AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 5))
        End Sub



        Public Delegate Sub FinishedEventHandler(ByVal Success As Boolean)
        Public Event Finished As FinishedEventHandler
        Friend Sub SendEnd(ByVal Success As Boolean)
            RaiseEvent Finished(Success)
        End Sub

        Public Delegate Sub VerboseEventEventHandler(ByVal sender As Object, ByRef e As EventArgs)
        Public Event VerboseEvent As VerboseEventEventHandler
        Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        Public Delegate Sub ConfigErrorEventHandler(ByVal sender As Object, ByVal e As EventArgs)
        Public Event ConfigError As ConfigErrorEventHandler
        Friend Sub SendConfigError(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent ConfigError(sender, e)
        End Sub

        Public Delegate Sub SetResponseEventHandler(ByVal aTitle As String, ByVal type As EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean, ByRef retVal As System.Windows.Forms.DialogResult)
        Public Event SetResponse As SetResponseEventHandler
        ''' <summary>
        ''' Raises SetResponse and returns whatever a handler wrote into retVal. With no handler, or
        ''' when a handler throws, the result stays DialogResult.Ignore, so callers can read Ignore
        ''' as no answer.
        ''' </summary>
        Friend Function SetCaptionBar(ByVal aTitle As String, ByVal type As EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As System.Windows.Forms.MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK, Optional ByVal anIcon As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False) As System.Windows.Forms.DialogResult
            Dim retVal As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.Ignore
            Try
                RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky, retVal)
            Catch ex As Exception
                retVal = Windows.Forms.DialogResult.Ignore
            End Try
            Return retVal
        End Function

        Public Delegate Sub SetProgressEventHandler(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Public Event SetProgress As SetProgressEventHandler
        ''' <summary>
        ''' Cancel is ByRef so a SetProgress handler can ask the copy loop to stop by setting it to
        ''' True.
        ''' </summary>
        Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub

#Region " Show Progress "

        ''' <summary>
        ''' The Cancel panel sets the shared flag, and the copy loop checks it only after each
        ''' record, so a click takes effect between records rather than during an update.
        ''' </summary>
        Private Sub sbMain_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles sbMain.ButtonClick
            Select Case e.Panel.Key
                Case "Cancel"
                    Me.Cancel = True
            End Select
        End Sub

        Friend newTableName As String
        ''' <summary>
        ''' Column map used by the copy: each key is a column read from the old row, and each value
        ''' is the column it is written to in the new table. An empty value leaves that column out.
        ''' </summary>
        Friend aNew As New Collections.Hashtable
        Friend aOld As New Collections.Hashtable
        ''' <summary>
        ''' The state sets this True after a successful swap and False after a partial one.
        ''' </summary>
        Friend IgnoreCommands As Boolean = False
        Friend oldIDField As String = ""
        Friend newIDField As String = ""
        Friend Tablename As String = ""
        ''' <summary>
        ''' Shared by the status bar handler, SetProgress handlers (through IsProgress's ByRef
        ''' argument) and the copy loop, which resets it to False when it stops.
        ''' </summary>
        Friend Cancel As Boolean


#End Region

        Friend WithEvents Configuration As beldaVan.NordeFen.UnPack.UnpackLibrary
        Friend WithEvents sbMain As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    End Class

    <Ralnorix.StateCoder.InitialState()> _
    Friend Class stateInitAlterService
        Inherits Ralnorix.StateCoder.State
        ''' <summary>
        ''' Exposes the owning machine as AlterStateMachine so the state can read its fields and
        ''' raise its events.
        ''' </summary>
        Protected ReadOnly Property Machine() As AlterStateMachine
            Get
                Return MyBase.Machine
            End Get
        End Property

        ''' <summary>
        ''' The whole alteration runs on one message. Every path, including Exit Try on an early
        ''' failure or a cancel, goes through Finally to re-enable the buttons and then reports
        ''' bRetVal through Finished.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            Dim bRetVal As Boolean = True
            Try

                Dim ex As Exception
                Dim sSQLStatementN As String
                Dim sSQLStatementO As String

                Dim objData As beldaVan.Data.ConfigDB
                Dim sFields As String
                Dim conn As System.Data.SqlClient.SqlConnection

                ' 3.) Take the IDs from the old table and put them into the new table
                objData = New beldaVan.Data.ConfigDB(Me.Machine.Configuration.ConnectionString)

                sSQLStatementN = ""


                ' Copies each old ID unchanged into the new table's ID column. IDENTITY_INSERT
                ' must be on for SQL Server to accept explicit identity values, and the rows
                ' created here are the ones the UPDATEs below fill in.
                sSQLStatementN = "SET IDENTITY_INSERT [dbo].[" & Me.Machine.newTableName & "] ON;" & vbNewLine
                sSQLStatementN &= "INSERT INTO [dbo].[" & Me.Machine.newTableName & "] ( " & Me.Machine.newIDField & " )" & vbNewLine
                sSQLStatementN &= "SELECT " & Me.Machine.oldIDField & " FROM [dbo].[" & Me.Machine.Tablename & "];" & vbNewLine

                ' Cancel is passed as a literal here, so a cancel set by a handler during this
                ' report is not kept.
                Me.Machine.IsProgress(0, "Building new table", 0, False)

                ' If the ID insert fails there are no rows to update, so the state re-enables the
                ' buttons, records failure and leaves the Try with both tables unchanged.
                If objData.GetSQLPassThroughNoQuery(sSQLStatementN, ex) = False Then
                    Me.Machine.SetCaptionBar("Error creating IDs for new table: " & ex.Message, EventLogEntryType.Error, True, "Table Manager", , Windows.Forms.MessageBoxIcon.Error)
                    If Not Machine.sbMain Is Nothing Then Me.Machine.sbMain.Panels("Close").Enabled = True
                    If Not Machine.sbMain Is Nothing Then Me.Machine.sbMain.Panels("Alter").Enabled = True
                    bRetVal = False
                    Exit Try
                End If

                ' Build the field list, from the collection of fields
                For Each sKey As String In Me.Machine.aNew.Keys
                    ' Skips entries with an empty value or whose key equals newIDField. For
                    ' example, {"Name" → "FullName", "Notes" → ""} yields "[FullName] = @FullName,
                    ' ".
                    If Me.Machine.aNew(sKey) <> "" And sKey <> Me.Machine.newIDField Then sFields &= "[" & Me.Machine.aNew(sKey) & "] = @" & Me.Machine.aNew(sKey) & ", "
                Next
                ' Strips the trailing separator, so "[FullName] = @FullName, " becomes "[FullName]
                ' = @FullName".
                If sFields.EndsWith(", ") Then sFields = sFields.Remove(sFields.Length - 2, 2)

                sSQLStatementO = "SELECT " & Me.Machine.oldIDField & " FROM " & Me.Machine.Tablename
                ' Every UPDATE shares this one connection, which is opened and closed around each
                ' command; the reads go through objData instead.
                conn = New System.Data.SqlClient.SqlConnection(Me.Machine.Configuration.ConnectionString)

                ' 4.) Update all the new records with values from the other table
                Dim ds As System.Data.DataSet = objData.GetSQLPassThroughDS(sSQLStatementO, Nothing)
                Dim i As Integer
                Dim bFailed As Boolean = False

                ' An empty old table skips the loop, and since bFailed is still False the old
                ' table is then dropped and replaced by the empty new one.
                If ds.Tables(0).Rows.Count <> 0 Then
                    i = 0
                    For xx As Double = 0 To ds.Tables(0).Rows.Count - 1
                        i += 1
                        Dim dr As System.Data.SqlClient.SqlDataReader
                        ' Rereads the full old row for this ID; the UPDATE takes its values from
                        ' this reader, looked up by the old column names in aNew's keys.
                        dr = objData.GetSQLPassThroughSR("SELECT * FROM " & Me.Machine.Tablename & " WHERE " & Me.Machine.oldIDField & " = " & ds.Tables(0).Rows(xx).Item(Me.Machine.oldIDField), Nothing)

                        If Not dr Is Nothing AndAlso dr.Read Then
                            ' Targets the new row with the same ID, which exists because the
                            ' insert above copied the old IDs into newIDField.
                            sSQLStatementO = "UPDATE " & Me.Machine.newTableName & " SET " & sFields & " WHERE " & Me.Machine.newIDField & " = @oldIDValue"
                            Dim cmd As New System.Data.SqlClient.SqlCommand(sSQLStatementO, conn)
                            cmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@oldIDValue", ds.Tables(0).Rows(xx).Item(Me.Machine.oldIDField)))


                            Dim sKey As String = ""
                            For Each sKey In Me.Machine.aNew.Keys
                                If Me.Machine.aNew(sKey) <> "" And sKey <> Me.Machine.newIDField Then
                                    ' Parameter names match the @ names built into sFields because
                                    ' both loops walk aNew with the same filter.
                                    cmd.Parameters.Add("@" & Me.Machine.aNew.Item(sKey), dr.Item(sKey))
                                End If
                            Next

                            ' A failed UPDATE marks the run as failed, but the loop goes on with
                            ' the next record, so one bad row does not stop the copy.
                            Try
                                conn.Open()
                                cmd.ExecuteNonQuery()
                                conn.Close()
                            Catch exc As Exception
                                bFailed = True
                                conn.Close()
                            End Try
                        Else
                            ' A missing old row counts as a failure and is reported on the caption
                            ' bar only, without a message box.
                            Machine.SetCaptionBar("Error transfering data: " & ds.Tables(0).Rows(xx).Item(Me.Machine.oldIDField), EventLogEntryType.Error, False, "Table Manager")
                            bFailed = True
                        End If
                        If Not dr Is Nothing Then dr.Close()
                        ' Total is sent as Count and i reaches Count; with 10 rows the
                        ' reports run 1 to 10 against a total of 10.
                        Me.Machine.IsProgress(i, "Copying records...", ds.Tables(0).Rows.Count, Me.Machine.Cancel)
                        ' On cancel the flag is cleared for the next run and the Try is left at
                        ' once, so neither the rename nor the drop below runs and both tables
                        ' remain.
                        If Me.Machine.Cancel Then
                            Me.Machine.Cancel = False
                            bRetVal = False
                            Me.Machine.IsProgress(0, "Copy cancelled", 0, False)
                            Exit Try
                        End If
                    Next
                End If
                Me.Machine.IsProgress(0, "Completed copying records", 0, False)
                ds = Nothing


                ' 5.) Summary
                If bFailed Then
                    bRetVal = False
                    ' On partial failure nothing is dropped. The old table is renamed with an _OLD
                    ' suffix and the new table takes the original name, so "Orders" becomes
                    ' "Orders_OLD" and the copy becomes "Orders".
                    sSQLStatementN = "sp_rename '" & Me.Machine.Tablename & "','" & Me.Machine.Tablename & "_OLD'"
                    objData.GetSQLPassThroughNoQuery(sSQLStatementN, Nothing)
                    sSQLStatementN = "sp_rename '" & Me.Machine.newTableName & "','" & Me.Machine.Tablename & "'"
                    objData.GetSQLPassThroughNoQuery(sSQLStatementN, Nothing)

                    Me.Machine.SetCaptionBar( _
                        "Operation completed - not all records moved successfully.  " & _
                        "Review the table " & Me.Machine.Tablename & "_OLD for records that did not move", EventLogEntryType.Error, True, "Table Manager", , Windows.Forms.MessageBoxIcon.Warning)
                    Me.Machine.IgnoreCommands = False

                    If Not Machine.sbMain Is Nothing Then Me.Machine.sbMain.Panels("Close").Text = "Ok"
                    ' Relabels the Alter panel as Retry and shows it so the user can run the
                    ' alteration again.
                    If Not Machine.sbMain Is Nothing Then Me.Machine.sbMain.Panels("Alter").Text = "Retry"
                    If Not Machine.sbMain Is Nothing Then Me.Machine.sbMain.Panels("Alter").Visible = True
                Else
                    ' On success the old table is dropped only if it still exists as a user table,
                    ' and the new table is then renamed to the original name.
                    sSQLStatementO = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[" & Me.Machine.Tablename & "]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)" & vbCr & _
                                "drop table [dbo].[" & Me.Machine.Tablename & "]"
                    objData.GetSQLPassThroughNoQuery(sSQLStatementO, Nothing)
                    sSQLStatementN = "sp_rename '" & Me.Machine.newTableName & "','" & Me.Machine.Tablename & "'"
                    objData.GetSQLPassThroughNoQuery(sSQLStatementN, Nothing)
                    Me.Machine.SetCaptionBar("Operation completed successfully.", EventLogEntryType.Information, True, "Table Manager", , Windows.Forms.MessageBoxIcon.Warning)
                    Me.Machine.IgnoreCommands = True

                    If Not Machine.sbMain Is Nothing Then Me.Machine.sbMain.Panels("Close").Text = "Ok"
                    If Not Machine.sbMain Is Nothing Then Me.Machine.sbMain.Panels("Alter").Visible = False
                End If


            Catch ex As Exception
                bRetVal = False
                ' Unexpected errors are published through the exception manager; the user sees a
                ' message only when a status bar is attached.
                ExceptionManager.Publish(ex)
                If Not Machine.sbMain Is Nothing Then Me.Machine.SetCaptionBar("Error: " & ex.Message, EventLogEntryType.Error, True, "Table Manager", , Windows.Forms.MessageBoxIcon.Error)
            Finally
                ' Runs on every exit from the Try, so the Close and Alter panels are re-enabled
                ' whatever the outcome.
                If Not Machine.sbMain Is Nothing Then Me.Machine.sbMain.Panels("Close").Enabled = True
                If Not Machine.sbMain Is Nothing Then Me.Machine.sbMain.Panels("Alter").Enabled = True
            End Try

            ' Finished is raised before the move to the final state, carrying False after any
            ' error, failed record or cancel.
            Me.Machine.SendEnd(bRetVal)
            NextState("stateEndAlterService")
        End Sub

    End Class
    ''' <summary>
    ''' Final state; once it is reached the machine does nothing further.
    ''' </summary>
    <Ralnorix.StateCoder.FinalState()> _
    Friend Class stateEndAlterService
        Inherits Ralnorix.StateCoder.State
    End Class
End Namespace
