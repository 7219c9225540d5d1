' Lists global types in a grid and shows one selected type in a side editor pane, where it can be
' viewed and saved. The host hands over the hub, settings and logger through SetControl, then
' calls LoadInterface and LoadData or ActivateData. LoadData builds a new state machine for each
' load, scoped to one portal or to all portals by a toolbar toggle. The machine's DisableControls
' and Finished events lock and unlock the grid and toolbar while it runs. A double-click on a row
' passes that row's IDGlobalTypes to the SingleType1 editor, whose LoadSection and SaveSection
' events are answered here through the hub's cache and the shared aGlobal transport object.
Option Strict On
Option Explicit On 

#Region " Imports "
Imports System.Windows.Forms
Imports beldaVan.StatesMachines
Imports beldaVan.Interfaces
Imports System.ComponentModel
Imports beldaVan.Connector
Imports Infragistics.Win.UltraWinGrid
imports beldaVan.Core.Data
#End Region


Namespace Support.Forms
Public Class TypeManager
    Implements beldaVan.Interfaces.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Declarations "

    'Variables
    Private _gridDoubleClickFlag As Boolean

    ''' <summary>
    ''' Value lists for the Release column, rebuilt in LoadInterface from the same release dropdown
    ''' call; vlcRelease is the one bound to the grid in InitializeLayout.
    ''' </summary>
    Private vlpRelease As New Infragistics.Win.ValueList
    Private vlcRelease As New Infragistics.Win.ValueList
    ''' <summary>
    ''' Created in SingleType1_LoadSection and read by SingleType1_SaveSection, so a save expects a
    ''' section to have been loaded first.
    ''' </summary>
    Private aGlobal As Transport.GlobalTypes

    'Form Communication Variables
    Private MasterForm As System.Windows.Forms.Form
    ''' <summary>
    ''' Stays False until LoadSettings runs, so that LoadData applies settings on its first call
    ''' even when it gets no arguments.
    ''' </summary>
    Private _LoadedSettings As Boolean = False

    'State Machines
    Event RequestTask As beldaVan.Interfaces.Base.RequestTaskEventHandler Implements beldaVan.Interfaces.Form.RequestTask
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to it; LoadData assigns a new instance
    ''' each time, and the handlers then follow that instance.
    ''' </summary>
    Private WithEvents _GlobalSM As StatesMachines.GlobalType.GlobalTypeStateMachine

    ''' <summary>
    ''' Starts as an empty BaseEventArgs; ActivateData compares incoming arguments against it to
    ''' decide whether to reload.
    ''' </summary>
    Private _ExtendedSettings As New beldaVan.Forms.BaseEventArgs
    Private Hub As Hub
    Private Settings As AppSettings

    'Loggers
    Private Logger As Controls.AppLogger


#End Region

#Region " Enable Controls "
    Public Sub ReceiveTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.ReceiveTask

    End Sub

    Public Property ExtendedSettings() As beldaVan.Forms.BaseEventArgs Implements beldaVan.Interfaces.Form.ExtendedSettings
        Get
            Return _ExtendedSettings
        End Get
        Set(ByVal Value As beldaVan.Forms.BaseEventArgs)
            _ExtendedSettings = Value
        End Set
    End Property

    ''' <summary>
    ''' Begin and Processing lock both the grid and the toolbar, and Complete unlocks them; any
    ''' other state leaves them as they are.
    ''' </summary>
    Public Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState) Implements beldaVan.Interfaces.Form.EnableControls
        Select Case bEnable
            Case beldaVan.Forms.AppState.Begin, beldaVan.Forms.AppState.Processing
                Me.typeGrid.Enabled = False
                Me.tbMain.Enabled = False
            Case beldaVan.Forms.AppState.Complete
                Me.typeGrid.Enabled = True
                Me.tbMain.Enabled = True

        End Select
    End Sub
#End Region

#Region " Load Data "

    Public Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.LoadData
        Try
            ' The condition uses Or, so settings are applied when arguments are given or on the
            ' first load. A later call with Nothing, such as the All Portals click, skips both
            ' calls and keeps the previous ExtendedSettings.
            If Not (e Is Nothing) Or Not _LoadedSettings Then
                SetExtendedSettings(e)
                LoadSettings()
            End If
            ' The loading overlay starts here and is stopped in _GlobalSM_Finished.
            Me.LoadingControl1.StartMe()

            ' Hub, owner window and grid are all wired in before Start, so the machine has them
            ' when it runs.
            Me._GlobalSM = New StatesMachines.GlobalType.GlobalTypeStateMachine
            Me._GlobalSM.Hub = Me.hub
            Me._GlobalSM.ownerWindow = Me
            Me._GlobalSM.globaltypeGrid = Me.typeGrid

            ' When All Portals is checked, -1 is passed in place of the portal taken from
            ' Settings.
            If CType(Me.tbMain.Tools("All Portals"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True Then
                Me._GlobalSM.IDPortal = -1
            Else
                Me._GlobalSM.IDPortal = Me.Settings.IDPortal
            End If

            Me._GlobalSM.Logger = Me.Logger
            ' The operation is set before Start so the machine knows which task to run.
            Me._GlobalSM.CurrentOperation = beldaVan.StatesMachines.GlobalType.CurrentTask.LoadGlobalType
            Me._GlobalSM.Start()

        Catch ex As Exception
            Me.Logger.AddEntry(ex)
        End Try
    End Sub

    Public Sub LoadSettings() Implements beldaVan.Interfaces.Form.LoadSettings
        Me._LoadedSettings = True
    End Sub

    ''' <summary>
    ''' Call this before LoadData, because Hub, Settings and Logger are only set here. CType passes
    ''' Nothing through but throws if the control is not an AppLogger. The same objects are
    ''' forwarded to the editor control.
    ''' </summary>
    Public Sub SetControl(ByRef bHub As Connector.Hub, ByRef bSettings As Connector.AppSettings, Optional ByRef bLogger As System.Windows.Forms.UserControl = Nothing) Implements beldaVan.Interfaces.Form.SetControl
        Me.Hub = bHub
        Me.Settings = bSettings
        Me.Logger = CType(bLogger, Controls.AppLogger)

        Me.SingleType1.SetControl(bHub, bSettings, bLogger)
    End Sub

    Public Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.SetExtendedSettings
        Try
            ' A Nothing argument leaves the current ExtendedSettings unchanged.
            If e Is Nothing Then Exit Sub

            Me.ExtendedSettings = e
        Catch ex As Exception
            Me.Logger.AddEntry(ex)
        End Try
    End Sub

    Public Sub ActivateData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.ActivateData
        ' A reload is skipped only when arguments are supplied and BaseEventArgs.Equals matches
        ' the current settings; a Nothing argument always reloads.
        If Not (e Is Nothing) AndAlso e.Equals(Me.ExtendedSettings) Then
            'Do nothing if the two settings are the same 
        Else
            LoadData(e)
        End If
    End Sub

    Public Sub LoadInterface() Implements beldaVan.Interfaces.Form.LoadInterface
        Try
            ' The overlay fills and covers the form while data loads.
            Me.LoadingControl1.Dock = DockStyle.Fill
            Me.LoadingControl1.BringToFront()
            vlcRelease = Helper.ComboSupport.ToValueList(Core.Support.DropDowns.ReleaseDropdown(Nothing, 0, True, "Internal Only", ""))
            vlpRelease = Helper.ComboSupport.ToValueList(Core.Support.DropDowns.ReleaseDropdown(Nothing, 0, True, "Internal Only", ""))

        Catch ex As Exception
            Me.Logger.AddEntry(ex)
        End Try
    End Sub

    Public Sub MainForm(ByRef aForm As System.Windows.Forms.Form) Implements beldaVan.Interfaces.Form.MainForm
        MasterForm = aForm
    End Sub

#End Region

#Region " Grid Events "

    Private Sub typeGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles typeGrid.InitializeLayout
        Try
            ' Band 0 is the top-level band. Attaching the value list makes the Release column show
            ' list entries in place of raw values.
            With Me.typeGrid.DisplayLayout.Bands(0)
                .Columns("Release").ValueList = vlcRelease
            End With
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub


    Private Sub typeGrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles typeGrid.InitializeRow
    End Sub

    Private Sub typeGrid_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles typeGrid.AfterRowActivate
        Dim UltraGridRow As UltraGridRow = Me.typeGrid.ActiveRow
        Try
            If UltraGridRow Is Nothing Then
                UltraGridRow = Me.typeGrid.GetRow(ChildRow.First)
            End If
        Catch ex As Exception
            Me.Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub typeGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles typeGrid.DoubleClick
        ' The flag is True while the mouse is over a column header or scroll bar, so double-clicks
        ' there do not open the editor.
        If Me._gridDoubleClickFlag = True Then Exit Sub
        Dim UltraGridRow As UltraGridRow = Me.typeGrid.ActiveRow

        If Not (UltraGridRow Is Nothing) Then
            Try
                If UltraGridRow Is Nothing Then UltraGridRow = Me.typeGrid.GetRow(ChildRow.First)
                ' The cell's existence is checked before its value is read. The value goes through
                ' CType to Integer, so a value that cannot convert throws and the exception is
                ' logged.
                If UltraGridRow.Cells.Exists("IDGlobalTypes") Then
                    If Not UltraGridRow.Cells Is Nothing Then
                        Me.Cursor = Cursors.WaitCursor
                        Me.tbMain.Tools("TypeEditor").SharedProps.Visible = True
                        ' The editor gets a BaseEventArgs with the mode "View" and the row's ID.
                        Me.SingleType1.LoadData(New beldaVan.Forms.BaseEventArgs("", "View", CType(UltraGridRow.Cells("IDGlobalTypes").Value, Integer)))
                        ' The TypeEditor tool is selected in the Tasks pane, and the pane is then
                        ' shown.
                        CType(Me.tbMain.Toolbars("Tasks"), Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar).SelectedTaskPaneTool = Me.tbMain.Tools("TypeEditor")
                        Me.tbMain.Toolbars("Tasks").Visible = True
                        Me.Cursor = Cursors.Default
                    End If
                End If

            Catch ex As Exception
                Me.Logger.AddEntry(ex)
            End Try
        End If
    End Sub

    Private Sub typeGrid_MouseLeaveElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles typeGrid.MouseLeaveElement
        ' Leaving a header or scroll bar clears the flag, which allows double-clicks on rows
        ' again.
        If TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement Or TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement Then
            Me._gridDoubleClickFlag = False
        End If
    End Sub

    Private Sub typeGrid_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles typeGrid.MouseEnterElement
        ' Entering a header or scroll bar sets the flag that typeGrid_DoubleClick checks.
        If TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement Or TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement Then
            Me._gridDoubleClickFlag = True
        End If
    End Sub

#End Region

#Region " GlobalType _SM "

    Private Sub _GlobalSM_DisableControls() Handles _GlobalSM.DisableControls
        Me.EnableControls(beldaVan.Forms.AppState.Begin)
    End Sub

    ''' <summary>
    ''' Success and the operation are not inspected, so the overlay stops and the controls unlock
    ''' whether or not the load worked.
    ''' </summary>
    Private Sub _GlobalSM_Finished(ByVal Success As Boolean, ByVal theOperation As beldaVan.StatesMachines.GlobalType.CurrentTask) Handles _GlobalSM.Finished
        Me.LoadingControl1.StopMe()
        Me.EnableControls(beldaVan.Forms.AppState.Complete)
    End Sub

#End Region

#Region " TBMain "
    Private Sub tbMain_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbMain.ToolClick
        Try
            Select Case e.Tool.Key
                Case "Editors"
                    ' The Editors toggle shows or hides the Tasks pane to match its checked state.
                    CType(Me.tbMain.Toolbars("Tasks"), Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar).Visible = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                Case "All Portals"
                    ' The reload is called without arguments, so, by the check in LoadData,
                    ' settings are not reapplied after the first load.
                    Me.LoadData()
            End Select

        Catch ex As Exception
            Me.Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub tbMain_ToolbarModified(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolbarModifiedEventArgs) Handles tbMain.ToolbarModified
        Select Case e.Toolbar.Key
            Case "Tasks"
                ' Keeps the Editors toggle in step when the Tasks pane is shown or hidden by other
                ' means, such as closing it.
                CType(Me.tbMain.Tools("Editors"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = e.Toolbar.Visible
        End Select
    End Sub


#End Region

#Region " Property Editor Events "

    Private Sub SingleType1_ExportSection(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Handles SingleType1.ExportSection
        Try

        Catch ex As Exception
            Me.Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub SingleType1_LoadSection(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Handles SingleType1.LoadSection
        Try
            Me.aGlobal = New Transport.GlobalTypes(Me.hub.Cache)
            ' Fetches the dataset for the editor's ID from the "GlobalTypes" cache entry, using a
            ' CM expiration of 10 seconds.
            Me.SingleType1.DS = Me.hub.Cache.GetSingleDS(Me.SingleType1.ID, "GlobalTypes", New Cache.expParamters(Cache.ExpirationType.CM, New TimeSpan(0, 0, 10)), False)
            ' With no data, the editor stays in its Begin state.
            If Me.SingleType1.DS Is Nothing Then
                Me.SingleType1.EnableControls(beldaVan.Forms.AppState.Begin)
            Else
                Me.SingleType1.EnableControls(beldaVan.Forms.AppState.Complete)
                ' The property bag is built from the dataset and set read-only before being shown
                ' in the property grid.
                Me.SingleType1.SetBag(Me.aGlobal.ToPropertyBag(Me.SingleType1.DS, 0, 0, Nothing, Nothing))
                Me.SingleType1.propBag.IsReadOnly = True
                Me.SingleType1.propGrid.SelectedObject = Me.SingleType1.propBag
            End If
        Catch ex As Exception
            Me.Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub SingleType1_SaveSection(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Handles SingleType1.SaveSection
        'Save the section here 
        Try
            ' If FromPropertyBag returns False, nothing is saved and nothing is logged.
            If Me.aGlobal.FromPropertyBag(Me.SingleType1.propBag, Nothing, False) Then
                ' A return of zero or less counts as a failure and is logged with the type's ID.
                If Me.hub.GlobalTypes.SaveGlobalTypes(Me.aGlobal) <= 0 Then
                    Me.Logger.AddEntry("Error saving section", EventLogEntryType.Error, True, "GlobalType Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False, CType(Me.aGlobal.IDGlobalTypes, String), False)
                Else
                    ' The cached dataset is dropped so the next LoadSection reads fresh data
                    ' rather than the 10-second cached copy. The editor then goes back to
                    ' read-only, with Save disabled and Edit unchecked.
                    Me.hub.Cache.RemoveSingleDS(Me.SingleType1.ID, "GlobalTypes")
                    Me.Logger.AddEntry("Section saved", EventLogEntryType.SuccessAudit, CType(Me.aGlobal.IDGlobalTypes, String), False)
                    Me.SingleType1.SetBag(Me.aGlobal.ToPropertyBag(CType(Nothing, beldaVan.Transport.GlobalTypes), Nothing, Nothing))
                    Me.SingleType1.propBag.IsReadOnly = True
                    Me.SingleType1.propGrid.SelectedObject = Me.SingleType1.propBag
                    Me.SingleType1.tbMain.Tools("Save").SharedProps.Enabled = False
                    CType(Me.SingleType1.tbMain.Tools("Edit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False

                End If
            End If
        Catch ex As Exception
            Me.Logger.AddEntry(ex)
        End Try
    End Sub

#End Region


End Class
End Namespace
