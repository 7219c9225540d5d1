' Hosts an activity log in a list view and passes entries on to listeners through the Notify
' event. The three AddEntry overloads feed it. The message-box overload raises Notify with its
' display options and then records the row. The plain overload records the row and raises Notify
' unless told not to. The exception overload records the message with the stack trace as extended
' text. Each row keeps its extended text in Tag, which the side pane shows on selection and the
' Save tool writes to XML, while the toolbar and dock handlers keep the Extended button in step
' with the pane's visibility.
Imports System.IO
Imports System.Xml
Imports Infragistics.Win.UltraWinToolbars
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Support.Controls
Public Class AppLogger
    Inherits BaseControl

#Region " Properites "

#End Region

#Region " Event Delegates "

#End Region

#Region " Delegates "
    ''' <summary>
    ''' Carries the entry's text and type with message box options; the plain and exception
    ''' overloads always pass False, an empty caption, OK and no icon, so only the first overload
    ''' delivers real display settings.
    ''' </summary>
    Public Delegate Sub NotifyEventHandler(ByVal tMessage As String, ByVal EventType As EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As MessageBoxButtons, ByVal anIcon As MessageBoxIcon, ByVal Sticky As Boolean)
#End Region

#Region " Form Variables "
    ''' <summary>
    ''' Set once at load to the message column, which fills the list width left after the two fixed
    ''' 100-pixel columns.
    ''' </summary>
    Private MessageColumn As ColumnHeader
#End Region


#Region " Events "

    Public Event Notify As NotifyEventHandler
#End Region

#Region " Methods "

    Public Sub New()
        MyBase.New()
        
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Raises Notify with the caller's display options, then records the row through the plain
    ''' overload with IgnoreManager True so listeners are not notified twice. Example:
    ''' AddEntry("Done", SuccessAudit, True) notifies once with ShowMessageBox True and caption
    ''' "Application Manager", then adds a Success row.
    ''' </summary>
    Public Function AddEntry(ByVal tMessage As String, ByVal EventType As EventLogEntryType, ByVal ShowMessageBox As Boolean, Optional ByVal aCaption As String = "Application Manager", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.None, Optional ByVal Sticky As Boolean = False, Optional ByVal tExtended As String = "", Optional ByVal IgnoreManager As Boolean = False) As Boolean

        'This function adds the event to the manager of the control so it can be exposed 
        'outside of the ocx

        RaiseEvent Notify(tMessage, EventType, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
        Return Me.AddEntry(tMessage, EventType, tExtended, True)

    End Function

    ''' <summary>
    ''' Builds a row of short time, status label and message, with the image index picking the icon
    ''' for the type. Always returns True, even when building the row fails and the exception is
    ''' published instead.
    ''' </summary>
    Public Function AddEntry(ByVal tMessage As String, ByVal EventType As EventLogEntryType, Optional ByVal tExtended As String = "", Optional ByVal IgnoreManager As Boolean = False) As Boolean

        'This function is to add an entry to the log
        Dim log As ListViewItem
        ' Reused for both the status cell and the message cell.
        Dim Mess As ListViewItem.ListViewSubItem

        Try
            log = New ListViewItem(Now.ToShortTimeString)
            ' An EventType outside these five values adds no status cell, so the message becomes
            ' the second column instead of the third.
            Select Case EventType
                Case EventLogEntryType.SuccessAudit
                    log.ImageIndex = 1
                    Mess = New ListViewItem.ListViewSubItem(log, "Success")
                    log.SubItems.Add(Mess)
                Case EventLogEntryType.Error
                    log.ImageIndex = 4
                    Mess = New ListViewItem.ListViewSubItem(log, "Error")
                    log.SubItems.Add(Mess)
                Case EventLogEntryType.FailureAudit
                    log.ImageIndex = 3
                    Mess = New ListViewItem.ListViewSubItem(log, "Failure")
                    log.SubItems.Add(Mess)
                Case EventLogEntryType.Information
                    log.ImageIndex = 0
                    Mess = New ListViewItem.ListViewSubItem(log, "Information")
                    log.SubItems.Add(Mess)
                Case EventLogEntryType.Warning
                    log.ImageIndex = 2
                    Mess = New ListViewItem.ListViewSubItem(log, "Warning")
                    log.SubItems.Add(Mess)
            End Select
            Mess = New ListViewItem.ListViewSubItem(log, tMessage)
            log.SubItems.Add(Mess)
            ' Tag holds the extended text that the side pane shows on selection and that Save
            ' exports as the Log element's inner text.
            log.Tag = tExtended
            lsvLog.Items.Add(log)

            ' IgnoreManager lets the other overloads record a row without raising Notify again
            ' after raising it themselves.
            If IgnoreManager = False Then
                'This function adds the event to the manager of the control so it can be exposed 
                'outside of the ocx
                RaiseEvent Notify(tMessage, EventType, False, "", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            End If
        Catch ex As Exception
            ' Published directly rather than through AddEntry(ex), which would come back into this
            ' method.
            ExceptionManager.Publish(ex)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Records an exception as an Error row whose extended text is the stack trace followed by the
    ''' inner exception text from the utility helper. Notify is raised here, so the row is added
    ''' with IgnoreManager True. Returns False if anything throws before the row is recorded.
    ''' </summary>
    Public Function AddEntry(ByVal ex As Exception) As Boolean
        Dim bRet As Boolean
        Try
            ' Publishing to the exception manager happens only while the Auto state button is
            ' checked.
            If CType(tbMain.Tools("Auto"), StateButtonTool).Checked = True Then
                ExceptionManager.Publish(ex)
            End If
            RaiseEvent Notify(ex.Message, EventLogEntryType.Error, False, "", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            bRet = Me.AddEntry(ex.Message, EventLogEntryType.Error, ex.StackTrace & vbCrLf & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException), True)
        Catch e As Exception
            ' Published directly because calling AddEntry(ex) from its own handler could repeat
            ' the same failure.
            ExceptionManager.Publish(e)
        End Try
        Return bRet
    End Function

#End Region

#Region " Windows Control Functions "

    Private Sub AppLogger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The message column takes the list width minus the 200 pixels of the first two; a
            ' 700-pixel list gives it 500.
            lsvLog.Columns.Add("Time", 100, HorizontalAlignment.Right)
            lsvLog.Columns.Add("Status", 100, HorizontalAlignment.Center)
            Me.MessageColumn = lsvLog.Columns.Add("Message", lsvLog.Width - 200, HorizontalAlignment.Left)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvLog_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvLog.SelectedIndexChanged
        Try
            If lsvLog.SelectedItems.Count > 0 Then
                ' Only the first selected row's extended text is shown.
                logExtended.Text = CStr(lsvLog.SelectedItems(0).Tag)
            End If
        Catch ex As Exception
            AddEntry(ex)
        End Try
    End Sub

    Private Sub tbMain_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbMain.ToolClick
        Try
            Select Case e.Tool.Key
                Case "Save"
                    Me.Cursor = Cursors.WaitCursor
                    ' Uses the message-box overload only to pass Sticky True; no message box is
                    ' requested.
                    AddEntry("Exporting log file.  Please wait...", EventLogEntryType.Information, False, , , , True)
                    'Save the log
                    Dim Register As XmlDocument = New XmlDocument
                    ' The document nests Register, then Logs (export date plus user, web server
                    ' and portal when readable), then one Log per row.
                    Dim node As XmlElement = Register.CreateElement("Register")
                    Register.AppendChild(node)
                    Dim log As XmlElement = Register.CreateElement("Logs")
                    log.SetAttribute("date", Now.ToString)
                    ' If reading a Settings value throws, the attributes after it are skipped and
                    ' the export continues without them.
                    Try
                        log.SetAttribute("user", Settings.EmailAddress)
                        log.SetAttribute("webserver", Settings.WSServer)
                        log.SetAttribute("portal", CStr(Settings.IDPortal))
                    Catch ex As Exception

                    End Try

                    node.AppendChild(log)

                    'Loop the log and display
                    Dim entries As XmlElement
                    Dim item As ListViewItem
                    Try
                        ' Each Log takes time, status and message from the three columns; extended
                        ' text becomes inner text only when non-empty.
                        For Each item In lsvLog.Items
                            'Add to the register
                            entries = Register.CreateElement("Log")
                            entries.SetAttribute("date", item.Text)
                            entries.SetAttribute("status", item.SubItems(1).Text)
                            entries.SetAttribute("message", item.SubItems(2).Text)
                            If CStr(item.Tag).Length > 0 Then entries.InnerText = CStr(item.Tag)
                            log.AppendChild(entries)
                        Next
                    Catch ex As Exception
                        AddEntry(ex)
                    End Try

                    ' Rows added after the loop, such as this one, are not in the saved document,
                    ' while the "Exporting log file" row above is.
                    AddEntry("Exporting finished", EventLogEntryType.SuccessAudit, False)
                    Me.Cursor = Cursors.Default

                    'Save it...
                    If Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "logs") = False Then
                        Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "logs")
                    End If
                    ' The dialog opens in the logs folder under the application base directory,
                    ' created just above if missing; cancelling discards the document.
                    SaveFileDialog1.DefaultExt = "xml"
                    SaveFileDialog1.AddExtension = True
                    SaveFileDialog1.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory & "logs\"
                    SaveFileDialog1.Filter = "XML files (*.xml)|*.xml|All files (*.*)|*.*"
                    SaveFileDialog1.Title = "Save Log File"
                    If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                        Register.Save(SaveFileDialog1.FileName)
                    End If

                Case "Auto"
                    'Are we saving automatically...

                Case "Clear"
                    'Clear the log
                    lsvLog.Items.Clear()
                    logExtended.Text = ""

                ' Goes through the message-box overload so listeners receive ShowMessageBox True
                ' with an Information icon.
                Case "Send"
                    'Send the log
                    AddEntry("Feature not available yet.  Please save and send log to register@vendor.example", EventLogEntryType.Information, True, , , MessageBoxIcon.Information)

                ' Wrap and Extended are state buttons, so their checked state after the click
                ' drives the change.
                Case "Wrap"
                    'Wrap the extended
                    logExtended.WordWrap = CType(e.Tool, StateButtonTool).Checked
                    logExtended.Refresh()

                Case "Extended"
                    ShowMe(CType(e.Tool, StateButtonTool).Checked)

            End Select
        Catch ex As Exception
            AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Showing the Log pane pins it when docked and checks the Extended button. Hiding unpins a
    ''' docked pane or closes an undocked one, and leaves the button alone because the Extended
    ''' click that calls it has already unchecked it.
    ''' </summary>
    Private Sub ShowMe(ByVal bEnable As Boolean)
        Try
            If bEnable = True Then
                dockMain.PaneFromKey("Log").Show()
                If dockMain.PaneFromKey("Log").DockedState = Infragistics.Win.UltraWinDock.DockedState.Docked Then
                    dockMain.PaneFromKey("Log").Pin()
                End If
                CType(tbMain.Tools("Extended"), StateButtonTool).Checked = True
            Else
                If dockMain.PaneFromKey("Log").DockedState = Infragistics.Win.UltraWinDock.DockedState.Docked Then
                    dockMain.PaneFromKey("Log").Unpin()
                Else
                    dockMain.PaneFromKey("Log").Close()
                End If
            End If

        Catch ex As Exception
            AddEntry(ex)
        End Try
    End Sub

    Private Sub lsvLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvLog.DoubleClick
        ' Double-clicking a row opens the pane with its extended text.
        ShowMe(True)
    End Sub

#End Region

    ''' <summary>
    ''' Copies the Log pane's visibility back into the Extended button so it stays in step when the
    ''' pane is opened or closed without the toolbar.
    ''' </summary>
    Private Sub dockMain_PaneActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinDock.ControlPaneEventArgs) Handles dockMain.PaneActivate
        Try
            Select Case e.Pane.Key
                Case "Log"
                    CType(tbMain.Tools("Extended"), StateButtonTool).Checked = e.Pane.IsVisible
            End Select
        Catch ex As Exception
            AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same sync as on activation, covering pane button clicks such as pin or close.
    ''' </summary>
    Private Sub dockMain_AfterPaneButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinDock.PaneButtonEventArgs) Handles dockMain.AfterPaneButtonClick
        Try
            Select Case e.Pane.Key
                Case "Log"
                    CType(tbMain.Tools("Extended"), StateButtonTool).Checked = e.Pane.IsVisible
            End Select
        Catch ex As Exception
            AddEntry(ex)
        End Try
    End Sub
End Class
End Namespace
