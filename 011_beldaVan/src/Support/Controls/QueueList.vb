' Displays the document transfer queue in a grid and drives a DirectoryStateMachine that first
' builds the queue and then processes it. LoadData creates or restarts the machine for the
' TransferQueue operation. When that finishes with success, the Pause button checked and items
' left, the Finished handler enables a 500 ms timer whose Elapsed handler calls StartTransfer to
' run the ProcessQueue operation. A LoadData call made while the machine is busy is deferred
' through the reScan flag and replayed after the next finish. Toolbar buttons and drag-and-drop
' edit the machine's queue DataSet directly, matching rows on localpath, and reorder it through
' the order column.
Imports System.Resources
Imports System.Xml
Imports System.ComponentModel
Imports beldaVan.Forms
Imports beldaVan.StatesMachines.Directory
Imports Microsoft.ApplicationBlocks.Updater
Imports beldaVan.Interfaces.Data
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinToolbars
Imports beldaVan.Support.Helper

Namespace Support.Controls
    ''' <summary>
    ''' This control shows the transfer queue and uses the StatesMachine to transfer documents.
    ''' </summary>
    Public Class QueueList

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

#Region " Private Members "

        ''' <summary>
        ''' Declared WithEvents so the FileCompleted, Finished, DisableControls and FileTransfer
        ''' handlers below attach to whichever machine is assigned here; it stays Nothing until the
        ''' first LoadData.
        ''' </summary>
        Private WithEvents _DirectorySM As DirectoryStateMachine
        ''' <summary>
        ''' True while the mouse is over a grid header or scroll bar, so double clicks there are
        ''' ignored by fileGrid_DoubleClick.
        ''' </summary>
        Private _gridDoubleClickFlag As Boolean
        ''' <summary>
        ''' Only the Finished handler enables this timer, and the Elapsed handler disables it at
        ''' once, so each enabling produces one delayed call about 500 ms later.
        ''' </summary>
        Private WithEvents _Timer As New System.Timers.Timer(500)
        ''' <summary>
        ''' Last progress percentage that caused a grid refresh; starting at -1 means the first
        ''' report, even 0, always differs and refreshes.
        ''' </summary>
        Private tPercentage As Integer = -1
        ''' <summary>
        ''' Set when LoadData is called while the machine is still running; after the next finish
        ''' the timer fires, and Elapsed runs LoadData again and clears it.
        ''' </summary>
        Dim reScan As Boolean
        ''' <summary>
        ''' Handed to the machine as QueueDS and taken back from it after each TransferQueue finish.
        ''' </summary>
        Dim DirectoryDS As DataSet
        Private Class MySortComparer
            Implements IComparer

            ''' <summary>
            ''' Orders two grid cells by their values read as integers, e.g. cells holding 3 and 7
            ''' give -1, 7 and 3 give 1, equal values give 0; a value that cannot convert to Integer
            ''' throws.
            ''' </summary>
            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements _
                System.Collections.IComparer.Compare

                Dim iX As Integer, iY As Integer
                Dim cellX As UltraGridCell
                Dim cellY As UltraGridCell

                ' Get the cells to compare.
                cellX = x
                cellY = y
                iX = cellX.Value
                iY = cellY.Value

                ' Perform a numeric comparison.
                If iX = iY Then
                    Return 0
                ElseIf iX < iY Then
                    Return -1
                Else
                    Return 1
                End If
            End Function

        End Class

#End Region

#Region " Overriden Methodes "

        ''' <summary>
        ''' Only AppState.Connected enables the grid; Normal and UnConnected disable it, and any
        ''' other value leaves it as it was.
        ''' </summary>
        Public Overrides Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState)
            Try
                Select Case bEnable
                    Case AppState.Normal
                        fileGrid.Enabled = False
                    Case AppState.UnConnected
                        fileGrid.Enabled = False
                    Case AppState.Connected
                        fileGrid.Enabled = True
                End Select
            Catch ex As Exception
                Logger.AddEntry(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Settings carried by e are applied before the machine is configured, so CurrentPath and
        ''' xmlDirectory below see the new Filter and Settings. The first call builds and starts a
        ''' machine; later calls restart it only when it is finished, and otherwise only mark a
        ''' rescan.
        ''' </summary>
        Public Overrides Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing)
            Try
                If e IsNot Nothing Then
                    SetExtendedSettings(e)
                    LoadSettings()
                End If
                If _DirectorySM Is Nothing Then
                    _DirectorySM = New DirectoryStateMachine
                    _DirectorySM.Hub = Hub
                    _DirectorySM.QueueDS = DirectoryDS
                    _DirectorySM.ownerWindow = Me.ParentForm
                    _DirectorySM.DirectoryGrid = fileGrid
                    _DirectorySM.IDPortal = Settings.IDPortal
                    _DirectorySM.QueueDS = DirectoryDS
                    _DirectorySM.Logger = Logger
                    ' The queue is scanned under the path held in ExtendedSettings.Filter;
                    ' xmlDirectory is set only when Settings is an XmlDocument.
                    _DirectorySM.CurrentPath = ExtendedSettings.Filter
                    If TypeOf ExtendedSettings.Settings Is XmlDocument Then
                        _DirectorySM.xmlDirectory = DirectCast(ExtendedSettings.Settings, XmlDocument)
                    End If
                    _DirectorySM.CurrentOperation = CurrentTask.TransferQueue
                    _DirectorySM.Start()
                Else
                    If _DirectorySM.IsFinished Then
                        ' Reset comes first, then path, XML, dataset and operation are reapplied
                        ' before StartAgain so the new run uses the current settings.
                        _DirectorySM.Reset()
                        _DirectorySM.CurrentPath = ExtendedSettings.Filter
                        If TypeOf ExtendedSettings.Settings Is XmlDocument Then
                            _DirectorySM.xmlDirectory = DirectCast(ExtendedSettings.Settings, XmlDocument)
                        End If
                        _DirectorySM.QueueDS = DirectoryDS
                        _DirectorySM.CurrentOperation = CurrentTask.TransferQueue
                        _DirectorySM.StartAgain()
                    Else
                        ' The machine is busy; the request is replayed from the timer after its
                        ' Finished event.
                        reScan = True
                    End If
                End If
            Catch ex As Exception
                ' If the machine cannot even be reset, the reference is dropped so the next
                ' LoadData builds a new one.
                Logger.AddEntry(ex)
                Try
                    If _DirectorySM IsNot Nothing Then _DirectorySM.Reset()
                Catch ex1 As Exception
                    _DirectorySM = Nothing
                End Try
            End Try
        End Sub
#End Region

#Region " Private Methods "


        ''' <summary>
        ''' This will set the Queue
        ''' </summary>
        Private Sub SetQueue()
            ' Shows the empty label and disables every queue-editing tool when there is no machine
            ' or its queue is empty; OrElse keeps QueueLength from being read on Nothing.
            Try
                If _DirectorySM Is Nothing OrElse _DirectorySM.QueueLength = 0 Then
                    lblEmpty.Visible = True
                    tbMain.Tools("Clear").SharedProps.Enabled = False
                    tbMain.Tools("ClearDone").SharedProps.Enabled = False
                    tbMain.Tools("Reset").SharedProps.Enabled = False
                    tbMain.Tools("RemoveItem").SharedProps.Enabled = False
                    tbMain.Tools("ResetItem").SharedProps.Enabled = False
                    tbMain.Tools("TransferNext").SharedProps.Enabled = False
                Else
                    lblEmpty.Visible = False
                    tbMain.Tools("Clear").SharedProps.Enabled = True
                    tbMain.Tools("ClearDone").SharedProps.Enabled = True
                    tbMain.Tools("Reset").SharedProps.Enabled = True
                    tbMain.Tools("RemoveItem").SharedProps.Enabled = True
                    tbMain.Tools("ResetItem").SharedProps.Enabled = True
                    tbMain.Tools("TransferNext").SharedProps.Enabled = True
                End If
            Catch ex As Exception
                Logger.AddEntry(ex)
            End Try
        End Sub

        Private Sub _DirectorySM_FileCompleted(ByVal localpath As String, ByVal filename As String) Handles _DirectorySM.FileCompleted
            ' Passes "Directory", "Update" and the completed file's local path in a BaseEventArgs
            ' through SendTask.
            Me.SendTask(Me, New BaseEventArgs("Directory", "Update", localpath))
        End Sub

        ''' <summary>
        ''' Refreshes the toolbar state, then branches on which operation just ended: after
        ''' TransferQueue it may schedule processing; after any other operation it passes
        ''' "Directory" and "Finished" through SendTask. A pending rescan restarts the timer in
        ''' either case.
        ''' </summary>
        Private Sub _DirectorySM_Finished(ByVal Success As Boolean, ByVal theOperation As CurrentTask) Handles _DirectorySM.Finished
            Try
                SetQueue()
                Select Case theOperation
                    Case CurrentTask.TransferQueue
                        ' CInt turns True into -1 and False into 0, and that integer is used as
                        ' the AppState value.
                        EnableControls(CType(CInt(Success), AppState))
                        DirectoryDS = _DirectorySM.QueueDS
                        GridSupport.SortMe(fileGrid, False, "order")
                        ' The Pause button being checked means transfers should continue, so
                        ' processing is scheduled only then and only with items queued.
                        If Success And DirectCast(tbMain.Tools.Item("Pause"), StateButtonTool).Checked Then
                            'Small pause in between
                            If _DirectorySM.QueueLength > 0 Then
                                _Timer.Enabled = True
                            End If
                        End If
                    Case Else
                        EnableControls(CType(CInt(Success), AppState))
                        Me.SendTask(Me, New BaseEventArgs("Directory", "Finished", ""))
                End Select
                If reScan Then
                    _Timer.Enabled = True
                End If
            Catch ex As Exception
                Logger.AddEntry(ex)
            End Try
        End Sub

        Private Sub _DirectorySM_DisableControls() Handles _DirectorySM.DisableControls
            EnableControls(AppState.UnConnected)
        End Sub

        ''' <summary>
        ''' Repaints the grid only when the percentage changes, e.g. reports of 10, 10, 11 cause two
        ''' refreshes, not three.
        ''' </summary>
        Private Sub _DirectorySM_FileTransfer(ByVal localpath As String, ByVal filename As String, ByVal percentage As Integer) Handles _DirectorySM.FileTransfer
            If percentage <> tPercentage Then
                tPercentage = percentage
                fileGrid.Refresh()
            End If
        End Sub
        ''' <summary>
        ''' Reuses a finished machine for the ProcessQueue operation, refreshing hub, owner window,
        ''' portal id and logger first; if there is no machine or it is still running, LoadData
        ''' either creates one or marks a rescan.
        ''' </summary>
        Private Sub StartTransfer()
            Try
                If _DirectorySM IsNot Nothing AndAlso _DirectorySM.IsFinished Then
                    _DirectorySM.Hub = Hub
                    _DirectorySM.ownerWindow = Me.ParentForm
                    _DirectorySM.IDPortal = Settings.IDPortal
                    _DirectorySM.Logger = Logger
                    _DirectorySM.CurrentOperation = CurrentTask.ProcessQueue
                    _DirectorySM.Reset()
                    _DirectorySM.StartAgain()
                Else
                    LoadData()
                End If
            Catch ex As Exception
                Logger.AddEntry(ex)
                ' After a failure the machine is discarded, so the next LoadData builds a fresh
                ' one.
                _DirectorySM = Nothing
            End Try
        End Sub

        Private Sub fileGrid_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles fileGrid.InitializeLayout
            Try
                ' The Progress column is edited and drawn through the UltraProgressBar1 control.
                fileGrid.DisplayLayout.Bands(0).Columns("Progress").EditorControl = UltraProgressBar1
                Dim band As UltraGridBand
                band = fileGrid.DisplayLayout.Bands(0)
                band = Nothing
            Catch ex As Exception
                Logger.AddEntry(ex)
            End Try
        End Sub

        Private Sub fileGrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles fileGrid.InitializeRow
            Try
            Catch ex As Exception
                Logger.AddEntry(ex)
            End Try
        End Sub

        Private Sub fileGrid_BeforeRowActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles fileGrid.BeforeRowActivate
            Dim theRow As UltraGridRow
            theRow = fileGrid.ActiveRow
            Try
                If theRow Is Nothing Then
                    theRow = fileGrid.GetRow(0)
                End If
            Catch ex As Exception
                Logger.AddEntry(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Double clicks over a header or scroll bar are dropped by the flag check; otherwise, with
        ''' an active row, the value 24 cast to UltraGridAction is passed to PerformAction.
        ''' </summary>
        Private Sub fileGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileGrid.DoubleClick
            If _gridDoubleClickFlag = True Then
                Exit Sub
            End If

            Dim theRow As UltraGridRow
            theRow = fileGrid.ActiveRow
            If Not theRow Is Nothing Then
                Try
                    If theRow Is Nothing Then
                        theRow = fileGrid.GetRow(0)
                    End If

                    fileGrid.PerformAction(CType(24, UltraGridAction))
                Catch ex As Exception
                    Logger.AddEntry(ex)
                End Try
            End If
        End Sub

        Private Sub fileGrid_MouseLeaveElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles fileGrid.MouseLeaveElement
            ' Or evaluates both TypeOf tests; leaving either element type clears the flag again.
            If (TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement) Or (TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement) Then
                _gridDoubleClickFlag = False
            End If
        End Sub

        Private Sub fileGrid_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles fileGrid.MouseEnterElement
            If (TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement) Or (TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement) Then
                _gridDoubleClickFlag = True
            End If
        End Sub

        ''' <summary>
        ''' Dispatches toolbar clicks by tool key. Every branch that touches the queue works on the
        ''' machine's QueueDS table, finding rows by their localpath value rather than by grid
        ''' position.
        ''' </summary>
        Private Sub tbMain_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbMain.ToolClick
            Try
                Select Case e.Tool.Key
                    Case "Pause"
                        ' Checking Pause lifts any pause and calls LoadData to resume the cycle;
                        ' unchecking it sets PauseTransfer only while the machine is still
                        ' running.
                        If CType(e.Tool, StateButtonTool).Checked Then
                            If _DirectorySM IsNot Nothing Then
                                _DirectorySM.PauseTransfer = False
                            End If
                            LoadData()
                        Else
                            If _DirectorySM IsNot Nothing AndAlso Not _DirectorySM.IsFinished Then
                                _DirectorySM.PauseTransfer = True
                            End If
                        End If
                    Case "Clear"
                        'Removes all files from the Queue
                        If _DirectorySM IsNot Nothing Then
                            ' Clear and ClearDone call clearQueue with True and False
                            ' respectively, then set the empty label from the resulting
                            ' QueueLength.
                            _DirectorySM.aWorkerThread.clearQueue(True)
                            If _DirectorySM.QueueLength = 0 Then
                                lblEmpty.Visible = True
                            Else
                                lblEmpty.Visible = False
                            End If
                            fileGrid.Refresh()
                        End If
                    ' The AutoClear setting follows the button's checked state.
                    Case "Auto Clear"
                        If _DirectorySM IsNot Nothing Then
                            _DirectorySM.AutoClear = CType(e.Tool, StateButtonTool).Checked
                        End If


                    Case "ClearDone"
                        If _DirectorySM IsNot Nothing Then
                            _DirectorySM.aWorkerThread.clearQueue(False)
                            If _DirectorySM.QueueLength = 0 Then
                                lblEmpty.Visible = True
                            Else
                                lblEmpty.Visible = False
                            End If
                        End If
                        fileGrid.Refresh()
                    Case "Reset"
                        If _DirectorySM IsNot Nothing Then
                            _DirectorySM.aWorkerThread.resetQueue(False)
                        End If
                        fileGrid.Refresh()

                    Case "RemoveItem"
                        'Removes selected Items
                        If fileGrid.Selected.Rows.Count > 0 Then
' Target of the GoTo below: the selected-rows loop restarts here as long as the grid still reports
' selected rows, since removing data rows changes that collection.
any:
                            For Each theRow As UltraGridRow In fileGrid.Selected.Rows
                                ' Rows with an empty xpath cell skip the XML step but are still
                                ' removed from the table below.
                                If CStr(theRow.Cells("xpath").Value).Length > 0 Then
                                    Try
                                        ' The row stores its XPath from the document element,
                                        ' e.g. "/*/a/b".
                                        ' Dropping the "queue" attribute takes the node out of the
                                        ' queue in the directory XML.
                                        _DirectorySM.CurrentNode = _DirectorySM.xmlDirectory.SelectSingleNode(CType(theRow.Cells("xpath").Value, String).Replace("\", "/"))
                                        If _DirectorySM.CurrentNode IsNot Nothing Then
                                            _DirectorySM.CurrentNode.RemoveAttribute("queue")
                                            _DirectorySM.CurrentNode = Nothing
                                        End If
                                    Catch ex As Exception
                                        Logger.AddEntry(ex)
                                    End Try
                                End If


                                Dim df As New DataView(_DirectorySM.QueueDS.Tables(0))
                                ' Single quotes are doubled for the DataView filter syntax, e.g. a
                                ' path it's.txt becomes localpath='it''s.txt'; only the first
                                ' match is removed.
                                df.RowFilter = "localpath='" & Convert.ToString(theRow.Cells("localpath").Value).Replace("'", "''") & "'"
                                If df.Count > 0 Then
                                    _DirectorySM.QueueDS.Tables(0).Rows.Remove(df(0).Row)
                                End If

                            Next
                            If fileGrid.Selected.Rows.Count > 0 Then GoTo any
                            ' Written after the loop ends, once per click, as a SuccessAudit
                            ' entry.
                            Logger.AddEntry("Items removed from queue", EventLogEntryType.SuccessAudit, "", False)

                            fileGrid.Refresh()
                        End If
                    Case "ResetItem"
                        If fileGrid.Selected.Rows.Count > 0 Then
                            Dim df As DataView
                            For Each theRow As UltraGridRow In fileGrid.Selected.Rows
                                df = New DataView(_DirectorySM.QueueDS.Tables(0))
                                df.RowFilter = "localpath='" & Convert.ToString(theRow.Cells("localpath").Value).Replace("'", "''") & "'"
                                If df.Count > 0 Then
                                    ' Puts matched rows back to status 0, progress 0 and time
                                    ' "pending".
                                    df(0).Item("status") = 0
                                    df(0).Item("progress") = 0
                                    df(0).Item("time") = "pending"
                                End If
                            Next
                            fileGrid.Refresh()
                        End If
                    Case "TransferNext"
                        If fileGrid.Selected.Rows.Count > 0 Then
                            Dim df As DataView
                            For Each theRow As UltraGridRow In fileGrid.Selected.Rows
                                df = New DataView(_DirectorySM.QueueDS.Tables(0))
                                df.RowFilter = "localpath='" & Convert.ToString(theRow.Cells("localpath").Value).Replace("'", "''") & "'"
                                If df.Count > 0 Then
                                    ' Drag-and-drop renumbering assigns orders from 0 up, so -1
                                    ' places these rows ahead of the others when the column is
                                    ' sorted ascending.
                                    df(0).Item("order") = -1
                                End If
                            Next
                        End If
                        ' The sort runs on every TransferNext click, with or without a selection.
                        GridSupport.SortMe(fileGrid, False, "order")

                End Select
            Catch ex As Exception
                Logger.AddEntry(ex)
            End Try
        End Sub

        Private Sub QueueList_RequestTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Handles Me.RequestTask
            ' Only the "start" task, matched case-insensitively, is handled; its arguments go to
            ' LoadData so their settings are applied.
            Select Case e.TaskName.ToLower
                Case "start"
                    LoadData(e)
            End Select
        End Sub

        Private Sub QueueList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' No machine exists yet at load, so this shows the empty label and disables the queue
            ' tools until the first Finished event.
            SetQueue()
        End Sub


        Private Sub _Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Timer.Elapsed
            ' Disabled first so the one scheduled action runs once; a rescan takes priority over
            ' starting the transfer.
            _Timer.Enabled = False
            If reScan Then
                LoadData()
                reScan = False
            Else
                StartTransfer()
            End If

        End Sub



        ''' <summary>
        ''' The grid's Selected object is the drag payload; DragEnter, DragOver and DragDrop accept
        ''' only data of that type.
        ''' </summary>
        Private Sub fileGrid_SelectionDrag(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles fileGrid.SelectionDrag
            ' Begin dragging, setting allowed effects to Move
            fileGrid.DoDragDrop(fileGrid.Selected, DragDropEffects.Move)
        End Sub

        ''' <summary>
        ''' Renumbers the order column so the dragged rows sit right after the row under the drop
        ''' point, then re-sorts.
        ''' </summary>
        Private Sub fileGrid_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fileGrid.DragDrop
            Try
                ' Figure out which row in the grid we're dropping to...
                Dim theGrid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid)
                Dim theRow As UltraGridRow
                ' The screen drop coordinates are converted to grid client coordinates to find the
                ' UI element, and from it the row; a drop outside any row does nothing.
                Dim element As UIElement = theGrid.DisplayLayout.UIElement.ElementFromPoint(theGrid.PointToClient(New System.Drawing.Point(e.X, e.Y)))
                theRow = CType(element.GetContext(GetType(UltraGridRow)), UltraGridRow)
                If theRow IsNot Nothing Then
                    Dim data As DataObject = e.Data
                    Dim formats() As String = data.GetFormats(True)
                    For i As Integer = 0 To formats.Length - 1
                        Console.WriteLine(formats(i))
                    Next
                    Dim nuevoOrder As Integer
                    If data.GetDataPresent(GetType(Selected)) Then

                        Dim sRows As SelectedRowsCollection = CType(e.Data.GetData(GetType(Selected)), Selected).Rows
                        Dim theRowAfter As UltraGridRow = sRows.Item(0)
                        ' Local paths of the dragged rows, so the renumbering pass below skips
                        ' them.
                        Dim dups As Hashtable = New Hashtable()
                        For Each rxsel As UltraGridRow In sRows
                            dups(rxsel.Cells("localpath").Value) = True
                        Next
                        ' Walking the grid rows in order, each row that was not dragged gets the
                        ' running counter, which then advances for every row. At the target row
                        ' the dragged rows take the next values. Example: rows A,B,C,D, with B and
                        ' D dropped on A, give A=0, B=1, D=2, C=4, sorting to A,B,D,C; the gaps do
                        ' not matter.
                        nuevoOrder = 0

                        'Put everyone in proper order
                        For Each rx As UltraGridRow In fileGrid.Rows
                            If Not dups.ContainsKey(rx.Cells("localpath").Value) Then
                                rx.Cells("order").Value = nuevoOrder
                            End If
                            nuevoOrder += 1
                            ' The target is recognised by its localpath value, so it also works
                            ' when the target row is one of the dragged rows.
                            If rx.Cells("localpath").Value = theRow.Cells("localpath").Value Then
                                For Each rxrand As UltraGridRow In sRows
                                    rxrand.Cells("order").Value = nuevoOrder
                                    nuevoOrder += 1
                                Next
                            End If
                        Next
                        ' A Save tool, when the toolbar has one, is enabled after a reorder.
                        If tbMain.Tools.Exists("Save") Then
                            tbMain.Tools.Item("Save").SharedProps.Enabled = True
                        End If

                    End If
                    ' The sort also runs when the drop landed on a row but carried no Selected
                    ' payload.
                    GridSupport.SortMe(fileGrid, False, "order")
                End If
            Catch ex As Exception
                Logger.AddEntry(ex)
            End Try
        End Sub

        Private Sub fileGrid_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fileGrid.DragEnter
            Dim data As DataObject = e.Data
            ' Any other payload leaves the drop effect unchanged.
            If data.GetDataPresent(GetType(Selected)) Then
                ' Show the appropriate cursor
                e.Effect = DragDropEffects.Move
            End If
        End Sub

        Private Sub fileGrid_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fileGrid.DragOver
            ' Figure out which row in the grid we're dropping onto...
            Dim theGrid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim theRow As UltraGridRow
            ' Get the dragged data
            Dim data As DataObject = e.Data
            ' If it is compatible...
            If data.GetDataPresent(GetType(Selected)) Then
                ' Provide appropriate feedback to user...
                Dim element As UIElement = theGrid.DisplayLayout.UIElement.ElementFromPoint(theGrid.PointToClient(New System.Drawing.Point(e.X, e.Y)))

                theRow = CType(element.GetContext(GetType(UltraGridRow)), UltraGridRow)
                ' Over a header, scroll bar or empty area there is no row, so a drop is refused
                ' there.
                If theRow Is Nothing Then
                    e.Effect = DragDropEffects.None
                Else
                    e.Effect = DragDropEffects.Move
                End If
            Else
                ' Reject attempt
                ' (Red circle with line through it cursor)
                e.Effect = DragDropEffects.None
            End If
        End Sub

#End Region

    End Class
End Namespace
