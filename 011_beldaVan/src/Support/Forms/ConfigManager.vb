' The form lists the configuration entries of a portal in an explorer-bar panel and shows the
' sections, settings and pages of the checked entry in three grids. A double-clicked row opens a
' read-only property editor (SingleConfig1), and edits are saved back through the hub. The host
' should call SetControl first, then LoadInterface, then LoadData or ActivateData. LoadData
' rebuilds the panel and starts a ConfigStateMachine wired to the grids; its Finished event checks
' the first panel item, and that item's check-state handler calls SetView to filter the machine's
' datasets into the grids. The editor's LoadSection and SaveSection events come back to this form
' with a Key of section, setting or page, and that key picks the transport object and the save
' call.
Imports System.Windows.Forms
Imports beldaVan.Support.Helper
Imports beldaVan.StatesMachines.Config
Imports beldaVan.Support.Controls
Imports beldaVan.Cache

Namespace Support.Forms
Public Class ConfigManager
    Inherits System.Windows.Forms.Form
    Implements beldaVan.Interfaces.Form
    ''' <summary>
    ''' Shared by all three grids. MouseEnterElement sets it while the pointer is over a column
    ''' header or scrollbar, and MouseLeaveElement clears it. Each DoubleClick handler returns at
    ''' once while it is True, so double-clicking a header or scrollbar does not open the editor.
    ''' </summary>
    Private _gridDoubleClickFlag As Boolean
    ''' <summary>
    ''' The first item added by the last SetMenu run, or Nothing when no configuration rows matched.
    ''' Finished and the "All Portals" click check it, and checking it is what loads the grids
    ''' through SetView.
    ''' </summary>
    Private curItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
    ''' <summary>
    ''' The three Release lists each feed one grid's Release column. LoadInterface replaces these
    ''' initial instances. InitializeLayout copies the reference it finds at that moment, so a grid
    ''' laid out before LoadInterface keeps the earlier list.
    ''' </summary>
    Private vlsRelease As New Infragistics.Win.ValueList
    Private vlcRelease As New Infragistics.Win.ValueList
    Private vlpRelease As New Infragistics.Win.ValueList
    ''' <summary>
    ''' Feeds the section grid's GlobalType column, which maps aNumber values to Title text.
    ''' </summary>
    Private vlGlobalType As New Infragistics.Win.ValueList

    ''' <summary>
    ''' LoadSection creates these, and SaveSection fills and saves the same instance, so a save for
    ''' a key works only after a load for that key.
    ''' </summary>
    Private aSection As beldaVan.Transport.ConfigSections
    Private aSetting As beldaVan.Transport.ConfigSettings
    Private aPage As beldaVan.Transport.ConfigPages

    Private MasterForm As System.Windows.Forms.Form
    Public Event RequestTask As beldaVan.Interfaces.Base.RequestTaskEventHandler Implements beldaVan.Interfaces.Form.RequestTask
    ''' <summary>
    ''' Stays False until the first LoadSettings call. It lets the first LoadData apply settings
    ''' even when it gets no arguments.
    ''' </summary>
    Private _LoadedSettings As Boolean = False
    ''' <summary>
    ''' LoadData replaces this on every call. WithEvents moves the Finished and DisableControls
    ''' handlers to the new instance.
    ''' </summary>
    Private WithEvents _ConfigSM As ConfigStateMachine
    ''' <summary>
    ''' The last non-Nothing arguments stored through SetExtendedSettings. ActivateData compares
    ''' incoming arguments against this value.
    ''' </summary>
    Private _ExtendedSettings As New beldaVan.Forms.BaseEventArgs
    ''' <summary>
    ''' Hub, Settings and Logger are set only by SetControl. Nearly every method uses Logger in its
    ''' Catch block, and menus and saves go through Hub, so SetControl must run before anything
    ''' else.
    ''' </summary>
    Private Hub As beldaVan.Connector.Hub
    Private Settings As beldaVan.Connector.AppSettings
    Private Logger As AppLogger
    ''' <summary>
    ''' Builds only the designer controls. Hub, Settings and Logger stay Nothing until SetControl is
    ''' called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub ReceiveTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.ReceiveTask

    End Sub

    ''' <summary>
    ''' Plain storage. SetExtendedSettings writes it and ActivateData reads it to decide whether to
    ''' reload.
    ''' </summary>
    Public Overloads Property ExtendedSettings() As beldaVan.Forms.BaseEventArgs Implements beldaVan.Interfaces.Form.ExtendedSettings
        Get
            Return _ExtendedSettings
        End Get
        Set(ByVal Value As beldaVan.Forms.BaseEventArgs)
            _ExtendedSettings = Value
        End Set
    End Property

    ''' <summary>
    ''' ImportStart and Busy both disable the tab control and the toolbar, and Ready re-enables
    ''' both. Any other AppState value leaves them unchanged.
    ''' </summary>
    Public Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState) Implements beldaVan.Interfaces.Form.EnableControls
        Select Case bEnable
            Case beldaVan.Forms.AppState.ImportStart
                tabMain.Enabled = False
                tbMain.Enabled = False
            Case beldaVan.Forms.AppState.Busy
                tabMain.Enabled = False
                tbMain.Enabled = False
            Case beldaVan.Forms.AppState.Ready
                tabMain.Enabled = True
                tbMain.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the panel, shows the loading overlay and starts a fresh state machine on each call.
    ''' The grids are filled later, when the machine's Finished event checks curItem.
    ''' </summary>
    Public Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.LoadData
        Try
            ' Settings are applied when arguments are given or on the first load. For example, a
            ' first call with Nothing gets past the test because _LoadedSettings is False,
            ' SetExtendedSettings ignores the Nothing, and LoadSettings sets the flag. A second
            ' call with Nothing skips this block.
            If Not e Is Nothing Or Not _LoadedSettings Then
                SetExtendedSettings(e)
                LoadSettings()
            End If
            ' SetMenu runs before Start, so curItem already points at the rebuilt first item when
            ' Finished checks it.
            SetMenu()
            ' The overlay shown here is stopped in the Finished handler.
            LoadingControl1.StartMe()
            ' The machine gets the panel, the three grids, the hub, the logger and this form as
            ' owner before the operation is chosen and Start is called. SetView later reads the
            ' machine's dsSections, dsSettings and dsPages.
            _ConfigSM = New beldaVan.StatesMachines.Config.ConfigStateMachine()
            _ConfigSM.Hub = Hub
            _ConfigSM.ownerWindow = Me
            _ConfigSM.expPanel = expNordeFen
            _ConfigSM.pageGrid = pageGrid
            _ConfigSM.settingGrid = settingGrid
            _ConfigSM.sectionGrid = sectionGrid
            _ConfigSM.Logger = Logger
            _ConfigSM.CurrentOperation = beldaVan.StatesMachines.Config.CurrentTask.LoadConfig
            _ConfigSM.Start()
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only marks settings as loaded. LoadData reads the flag.
    ''' </summary>
    Public Sub LoadSettings() Implements beldaVan.Interfaces.Form.LoadSettings
        _LoadedSettings = True
    End Sub

    ''' <summary>
    ''' Stores the hub, settings and logger and forwards the same three to the editor control.
    ''' bLogger is a UserControl that is assigned to an AppLogger field, so a control of another
    ''' type fails the implicit conversion.
    ''' </summary>
    Public Sub SetControl(ByRef bHub As beldaVan.Connector.Hub, ByRef bSettings As beldaVan.Connector.AppSettings, Optional ByRef bLogger As System.Windows.Forms.UserControl = Nothing) Implements beldaVan.Interfaces.Form.SetControl
        Hub = bHub
        Settings = bSettings
        Logger = bLogger
        SingleConfig1.SetControl(bHub, bSettings, bLogger)
    End Sub

    ''' <summary>
    ''' A Nothing argument leaves the earlier ExtendedSettings in place, so the next ActivateData
    ''' still compares against the old arguments.
    ''' </summary>
    Public Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.SetExtendedSettings
        Try
            If e Is Nothing Then Exit Sub
            ExtendedSettings = e
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Reloads when no arguments are given or when BaseEventArgs.Equals reports a difference from
    ''' the stored ones. LoadData stores non-Nothing arguments, so activating twice with the same
    ''' instance reloads only the first time.
    ''' </summary>
    Public Sub ActivateData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.ActivateData
        If e Is Nothing OrElse Not e.Equals(ExtendedSettings) Then
            LoadData(e)
        End If
    End Sub

    ''' <summary>
    ''' The overlay is docked to fill and brought to the front so it covers the grids during
    ''' loading. The three Release lists come from identical dropdown calls, giving each grid its
    ''' own ValueList instance.
    ''' </summary>
    Public Sub LoadInterface() Implements beldaVan.Interfaces.Form.LoadInterface
        Try
            LoadingControl1.Dock = DockStyle.Fill
            LoadingControl1.BringToFront()

            vlcRelease = ComboSupport.ToValueList(beldaVan.Core.Support.DropDowns.ReleaseDropdown(Nothing, 0, True, "Internal Only", ""))
            vlsRelease = ComboSupport.ToValueList(beldaVan.Core.Support.DropDowns.ReleaseDropdown(Nothing, 0, True, "Internal Only", ""))
            vlpRelease = ComboSupport.ToValueList(beldaVan.Core.Support.DropDowns.ReleaseDropdown(Nothing, 0, True, "Internal Only", ""))
            ' The value lists use aNumber as the stored value and Title as the shown text.
            vlGlobalType = ComboSupport.ToValueList(Hub.Cache.GetGlobalTypeDS(-1, -2, False, True, Nothing), "aNumber", "Title", 0)
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the host form passed in by the caller.
    ''' </summary>
    Public Sub MainForm(ByRef aForm As System.Windows.Forms.Form) Implements beldaVan.Interfaces.Form.MainForm
        MasterForm = aForm
    End Sub

#Region " Grid2 "

    ''' <summary>
    ''' Runs when the grid lays out its bands, for example after SetView's DataBind. Columns are
    ''' looked up by key, so if "Release" is missing, the exception is logged and GlobalType is not
    ''' assigned either.
    ''' </summary>
    Private Sub sectionGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles sectionGrid.InitializeLayout
        Try
            With sectionGrid.DisplayLayout.Bands(0)
                .Columns("Release").ValueList = vlcRelease
                .Columns("GlobalType").ValueList = vlGlobalType
            End With
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub sectionGrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles sectionGrid.InitializeRow

    End Sub

    Private Sub sectionGrid_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles sectionGrid.AfterRowActivate
        Dim aRow As Infragistics.Win.UltraWinGrid.UltraGridRow = sectionGrid.ActiveRow
        Try
            If aRow Is Nothing Then
                aRow = sectionGrid.GetRow(Infragistics.Win.UltraWinGrid.ChildRow.First)
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the editor on a section. The Key "Section" and the IDConfigSections value go to the
    ''' editor, and LoadSection and SaveSection match that key case-insensitively.
    ''' </summary>
    Private Sub sectionGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles sectionGrid.DoubleClick
        'Check if the double click in the grid is for a row or a column
        If _gridDoubleClickFlag Then Exit Sub

        Dim aRow As Infragistics.Win.UltraWinGrid.UltraGridRow = sectionGrid.ActiveRow
        If aRow Is Nothing Then Exit Sub

        Try
            If aRow Is Nothing Then
                aRow = sectionGrid.GetRow(Infragistics.Win.UltraWinGrid.ChildRow.First)
            End If
            ' A bound view that has no IDConfigSections column leaves the editor as it is.
            If aRow.Cells.Exists("IDConfigSections") Then
                If Not aRow.Cells Is Nothing Then
                    Me.Cursor = Cursors.WaitCursor
                    ' The ConfigEditor tool is made visible before it is selected as the Tasks
                    ' pane's tool. The pane is then shown, and the Section tab is selected so the
                    ' tab matches the opened record.
                    tbMain.Tools("ConfigEditor").SharedProps.Visible = True
                    ' CInt needs a numeric ID. A DBNull value throws here, and the Catch block
                    ' logs it.
                    SingleConfig1.LoadData(New beldaVan.Forms.BaseEventArgs("Section", "View", CInt(aRow.Cells("IDConfigSections").Value)))
                    CType(tbMain.Toolbars("Tasks"), Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar).SelectedTaskPaneTool = tbMain.Tools("ConfigEditor")
                    CType(tbMain.Toolbars("Tasks"), Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar).Visible = True
                    tabMain.Tabs("Section").Selected = True
                    Me.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the shared flag when the pointer leaves a header or scrollbar, so row double-clicks
    ''' open the editor again.
    ''' </summary>
    Private Sub sectionGrid_MouseLeaveElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles sectionGrid.MouseLeaveElement 'Necessary to trap double clicks on row and not column header

        If (TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement) _
            Or (TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement) Then
            _gridDoubleClickFlag = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the shared flag so that a double-click on a header or scrollbar is ignored by
    ''' DoubleClick.
    ''' </summary>
    Private Sub sectionGrid_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles sectionGrid.MouseEnterElement 'Necessary to trap double clicks on row and not column header
        If (TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement) _
           Or (TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement) Then
            _gridDoubleClickFlag = True
        End If
    End Sub

#End Region

#Region " Grid1 "

    ''' <summary>
    ''' The settings grid has only a Release value list and no GlobalType column mapping.
    ''' </summary>
    Private Sub settingGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles settingGrid.InitializeLayout
        Try
            With settingGrid.DisplayLayout.Bands(0)
                .Columns("Release").ValueList = vlsRelease
            End With
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub settingGrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles settingGrid.InitializeRow

    End Sub

    Private Sub settingGrid_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles settingGrid.AfterRowActivate
        Dim aRow As Infragistics.Win.UltraWinGrid.UltraGridRow = settingGrid.ActiveRow
        Try
            If aRow Is Nothing Then
                aRow = settingGrid.GetRow(Infragistics.Win.UltraWinGrid.ChildRow.First)
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the editor on a setting, using the Key "Setting" and the IDConfigSettings value, and
    ''' selects the Setting tab. It follows the same steps and guard as the section grid.
    ''' </summary>
    Private Sub settingGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles settingGrid.DoubleClick
        'Check if the double click in the grid is for a row or a column
        If _gridDoubleClickFlag Then Exit Sub

        Dim aRow As Infragistics.Win.UltraWinGrid.UltraGridRow = settingGrid.ActiveRow
        If aRow Is Nothing Then Exit Sub

        Try
            If aRow Is Nothing Then
                aRow = settingGrid.GetRow(Infragistics.Win.UltraWinGrid.ChildRow.First)
            End If
            If aRow.Cells.Exists("IDConfigSettings") Then
                If Not aRow.Cells Is Nothing Then
                    Me.Cursor = Cursors.WaitCursor
                    tbMain.Tools("ConfigEditor").SharedProps.Visible = True
                    SingleConfig1.LoadData(New beldaVan.Forms.BaseEventArgs("Setting", "View", CInt(aRow.Cells("IDConfigSettings").Value)))

                    CType(tbMain.Toolbars("Tasks"), Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar).SelectedTaskPaneTool = tbMain.Tools("ConfigEditor")
                    CType(tbMain.Toolbars("Tasks"), Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar).Visible = True
                    tabMain.Tabs("Setting").Selected = True
                    Me.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shares the flag with the other two grids. Only one element can be under the pointer at a
    ''' time, so one Boolean is enough.
    ''' </summary>
    Private Sub settingGrid_MouseLeaveElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles settingGrid.MouseLeaveElement 'Necessary to trap double clicks on row and not column header

        If (TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement) _
            Or (TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement) Then
            _gridDoubleClickFlag = False
        End If
    End Sub

    Private Sub settingGrid_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles settingGrid.MouseEnterElement 'Necessary to trap double clicks on row and not column header
        If (TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement) _
           Or (TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement) Then
            _gridDoubleClickFlag = True
        End If
    End Sub


#End Region

#Region " Grid3 "


    ''' <summary>
    ''' The page grid's Release column gets its own list, built in LoadInterface.
    ''' </summary>
    Private Sub pageGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles pageGrid.InitializeLayout
        Try
            With pageGrid.DisplayLayout.Bands(0)
                .Columns("Release").ValueList = vlpRelease
            End With
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub pageGrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles pageGrid.InitializeRow

    End Sub

    Private Sub pageGrid_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles pageGrid.AfterRowActivate
        Dim aRow As Infragistics.Win.UltraWinGrid.UltraGridRow = pageGrid.ActiveRow
        Try
            If aRow Is Nothing Then
                aRow = pageGrid.GetRow(Infragistics.Win.UltraWinGrid.ChildRow.First)
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the editor on a page, using the Key "Page" and the IDConfigPages value, and selects
    ''' the Page tab.
    ''' </summary>
    Private Sub pageGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pageGrid.DoubleClick
        'Check if the double click in the grid is for a row or a column
        If _gridDoubleClickFlag Then Exit Sub

        Dim aRow As Infragistics.Win.UltraWinGrid.UltraGridRow = pageGrid.ActiveRow
        If aRow Is Nothing Then Exit Sub

        Try
            If aRow Is Nothing Then
                aRow = pageGrid.GetRow(Infragistics.Win.UltraWinGrid.ChildRow.First)
            End If
            If aRow.Cells.Exists("IDConfigPages") Then
                If Not aRow.Cells Is Nothing Then
                    Me.Cursor = Cursors.WaitCursor
                    tbMain.Tools("ConfigEditor").SharedProps.Visible = True
                    SingleConfig1.LoadData(New beldaVan.Forms.BaseEventArgs("Page", "View", CInt(aRow.Cells("IDConfigPages").Value)))
                    CType(tbMain.Toolbars("Tasks"), Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar).SelectedTaskPaneTool = tbMain.Tools("ConfigEditor")
                    CType(tbMain.Toolbars("Tasks"), Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar).Visible = True
                    tabMain.Tabs("Page").Selected = True
                    Me.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Pages grid counterpart of the header and scrollbar tracking that drives the shared
    ''' double-click flag.
    ''' </summary>
    Private Sub pageGrid_MouseLeaveElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles pageGrid.MouseLeaveElement 'Necessary to trap double clicks on row and not column header

        If (TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement) _
            Or (TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement) Then
            _gridDoubleClickFlag = False
        End If
    End Sub

    Private Sub pageGrid_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles pageGrid.MouseEnterElement 'Necessary to trap double clicks on row and not column header
        If (TypeOf e.Element Is Infragistics.Win.UltraWinGrid.HeaderUIElement) _
           Or (TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement) Then
            _gridDoubleClickFlag = True
        End If
    End Sub

#End Region


#Region " State Machine Calls "
    'Invoked to disable controls
    Private Sub _ConfigSM_DisableControls() Handles _ConfigSM.DisableControls

    End Sub

    ''' <summary>
    ''' Checking curItem raises the panel's ItemCheckStateChanged, and its handler calls SetView to
    ''' bind the grids from the machine's datasets. This runs whether Success is True or False. When
    ''' SetMenu found no rows, curItem is Nothing and the grids are not rebound.
    ''' </summary>
    Private Sub _ConfigSM_Finished(ByVal Success As Boolean, ByVal theOperation As beldaVan.StatesMachines.Config.CurrentTask) Handles _ConfigSM.Finished
        If Not curItem Is Nothing Then
            curItem.Checked = True
        End If
        ' Stops the overlay started in LoadData and re-enables the panel.
        LoadingControl1.StopMe()
        expNordeFen.Enabled = True
    End Sub

#End Region

    ''' <summary>
    ''' Tool keys are matched exactly, and keys not listed here do nothing. "Editors" makes the
    ''' Tasks pane's visibility follow the button's checked state. The tab keys select the matching
    ''' tab. "All Portals" rebuilds the panel for the button's current state and checks the new
    ''' first item, which rebinds the grids.
    ''' </summary>
    Private Sub tbMain_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbMain.ToolClick
        Try
            Select Case e.Tool.Key
                Case "Editors"
                    CType(tbMain.Toolbars("Tasks"), Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar).Visible = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                Case "Section"
                    tabMain.Tabs("Section").Selected = True
                Case "Setting"
                    tabMain.Tabs("Setting").Selected = True
                Case "Page"
                    tabMain.Tabs("Page").Selected = True
                Case "All Portals"
                    SetMenu()
                    If Not curItem Is Nothing Then
                        curItem.Checked = True
                    End If
            End Select
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the Editors button in step when the Tasks toolbar changes by other means, such as the
    ''' user closing the pane. Together with the Editors case in ToolClick, this keeps the button
    ''' and the pane in agreement both ways.
    ''' </summary>
    Private Sub tbMain_ToolbarModified(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolbarModifiedEventArgs) Handles tbMain.ToolbarModified
        Select Case e.Toolbar.Key
            Case "Tasks"
                CType(Me.tbMain.Tools("Editors"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = e.Toolbar.Visible
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the panel's first group from the cached config dataset, one item per matching row.
    ''' Each item's Tag is a ConfigID, which ItemCheckStateChanged reads.
    ''' </summary>
    Private Sub SetMenu()
        Try
            Dim dsCat As DataSet
            Dim dvCat As DataView
            ' When "All Portals" is checked, only rows whose PortalID is -1 are listed. Otherwise
            ' only rows for the current portal are listed.
            If CType(Me.tbMain.Tools("All Portals"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked Then
                dsCat = Hub.Cache.GetDS("GetConfigDS", "Config", Nothing, True, -1, True)
                dvCat = New DataView(dsCat.Tables(0))
                dvCat.RowFilter = "PortalID=-1"
            Else
                dsCat = Hub.Cache.GetDS("GetConfigDS", "Config", Nothing, True, Settings.IDPortal, True)
                dvCat = New DataView(dsCat.Tables(0))
                ' For example, an IDPortal of 3 gives the filter "PortalID=3".
                dvCat.RowFilter = "PortalID=" + CStr(Settings.IDPortal)
            End If
            ' The clear and the adds happen between BeginUpdate and EndUpdate, so the panel
            ' redraws once.
            Me.expNordeFen.BeginUpdate()
            Me.expNordeFen.Groups(0).Items.Clear()
            ' Reset before the loop so that curItem never points at an item from an earlier build.
            curItem = Nothing
            If dvCat.Count > 0 Then

                For Each Row As DataRowView In dvCat
                    Dim item As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem

                    item.Text = Row("Name")
                    Dim tag As New ConfigID()
                    ' IDConfig later filters the settings and pages grids, and MasterConfigID
                    ' filters the sections grid.
                    tag.IDConfig = Row("IDConfig")
                    tag.MasterID = Row("MasterConfigID")
                    item.Tag = tag

                    ' Names are compared in lower case, so "Catalog" gets image index 5. Names not
                    ' listed here get index 0.
                    Select Case CStr(Row("Name")).ToLower
                        Case "common"
                            item.Settings.AppearancesLarge.Appearance.Image = 1
                        Case "user"
                            item.Settings.AppearancesLarge.Appearance.Image = 2
                        Case "directory"
                            item.Settings.AppearancesLarge.Appearance.Image = 3
                        Case "support"
                            item.Settings.AppearancesLarge.Appearance.Image = 4
                        Case "catalog"
                            item.Settings.AppearancesLarge.Appearance.Image = 5
                        Case "store"
                            item.Settings.AppearancesLarge.Appearance.Image = 6

                        Case Else
                            item.Settings.AppearancesLarge.Appearance.Image = 0
                    End Select
                    ' Only the first row's item is kept, so the first entry in view order is
                    ' checked after loading.
                    If curItem Is Nothing Then
                        curItem = item
                    End If
                    Me.expNordeFen.Groups(0).Items.Add(item)

                Next
            Else
                ' The placeholder has -1 IDs and is not stored in curItem, so nothing checks it
                ' automatically. If the user checks it, SetView filters on ConfigID=-1.
                Dim item As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                item.Text = "None found"

                Dim tag As New ConfigID
                tag.IDConfig = -1
                tag.MasterID = -1
                item.Tag = tag


                item.Settings.AppearancesLarge.Appearance.Image = 0
                Me.expNordeFen.Groups(0).Items.Add(item)
            End If
            Me.expNordeFen.EndUpdate()

        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters and binds all three grids for one configuration. Sections use MasterID, while
    ''' settings and pages use IDConfig. For example, a Tag with IDConfig 12 and MasterID 4 gives
    ''' "ConfigID=4" for sections and "ConfigID=12" for settings and pages.
    ''' </summary>
    Private Sub SetView(ByVal IDConfig As Integer, ByVal MasterID As Integer)

        Try
            Me.sectionGrid.BeginUpdate()

            ' The filter is set on the table's DefaultView, which is shared by the whole table. It
            ' stays in effect on the machine's data until the next SetView.
            _ConfigSM.dsSections.Tables(0).DefaultView.RowFilter = "ConfigID=" + CStr(MasterID)
            Me.sectionGrid.DataSource = _ConfigSM.dsSections.Tables(0).DefaultView
            Me.sectionGrid.DataBind()
            Me.sectionGrid.EndUpdate()

            Me.settingGrid.BeginUpdate()

            _ConfigSM.dsSettings.Tables(0).DefaultView.RowFilter = "ConfigID=" + CStr(IDConfig)
            Me.settingGrid.DataSource = _ConfigSM.dsSettings.Tables(0).DefaultView
            Me.settingGrid.DataBind()
            Me.settingGrid.EndUpdate()

            Me.pageGrid.BeginUpdate()

            _ConfigSM.dsPages.Tables(0).DefaultView.RowFilter = "ConfigID=" + CStr(IDConfig)
            Me.pageGrid.DataSource = _ConfigSM.dsPages.Tables(0).DefaultView
            Me.pageGrid.DataBind()
            Me.pageGrid.EndUpdate()
        Catch ex As Exception
            Logger.AddEntry(ex)
            ' EndUpdate is called on all three grids because the failure may come after any of the
            ' BeginUpdate calls. Without it, a grid could be left suspended.
            Me.sectionGrid.EndUpdate()
            Me.settingGrid.EndUpdate()
            Me.pageGrid.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Only a check loads the grids, and an uncheck does nothing. Every item SetMenu adds carries a
    ''' ConfigID Tag, so the cast holds for those items.
    ''' </summary>
    Private Sub expNordeFen_ItemCheckStateChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles expNordeFen.ItemCheckStateChanged
        If e.Item.Checked Then
            SetView(CType(e.Item.Tag, ConfigID).IDConfig, CType(e.Item.Tag, ConfigID).MasterID)
        End If
    End Sub
#Region " Section Usercontrol events "

    ''' <summary>
    ''' Fills the editor for the record the editor holds in SingleConfig1.ID. The Key chooses the
    ''' table, is matched case-insensitively, and an unknown key does nothing. A new transport
    ''' object is created each time, and SaveSection reuses it.
    ''' </summary>
    Private Sub SingleConfig1_LoadSection(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Handles SingleConfig1.LoadSection
        Try
            Select Case e.Key.ToLower
                Case "section"
                    aSection = New beldaVan.Transport.ConfigSections(Hub.Cache)
                    ' The single-row dataset is cached with an absolute expiry of 10 seconds
                    ' (TimeSpan 0 h, 0 min, 10 s), so reopening the same record within that window
                    ' reads the cached copy.
                    SingleConfig1.DS = Hub.Cache.GetSingleDS(SingleConfig1.ID, "ConfigSections", New expParamters(ExpirationType.Absolute, New TimeSpan(0, 0, 10)), False)
                    ' With no data, the editor is put in ImportStart mode, which disables its
                    ' controls. Otherwise the record is shown as a read-only property bag.
                    If SingleConfig1.DS Is Nothing Then
                        SingleConfig1.EnableControls(beldaVan.Forms.AppState.ImportStart)
                    Else
                        SingleConfig1.EnableControls(beldaVan.Forms.AppState.Ready)
                        SingleConfig1.SetBag(aSection.ToPropertyBag(SingleConfig1.DS, 0, 0, Nothing, Nothing))
                        SingleConfig1.propBag.IsReadOnly = True
                        SingleConfig1.propGrid.SelectedObject = SingleConfig1.propBag
                    End If

                Case "setting"
                    ' Same steps as the section case, using the ConfigSettings table and the
                    ' settings transport object.
                    aSetting = New beldaVan.Transport.ConfigSettings(Hub.Cache)
                    SingleConfig1.DS = Hub.Cache.GetSingleDS(SingleConfig1.ID, "ConfigSettings", New expParamters(ExpirationType.Absolute, New TimeSpan(0, 0, 10)), False)

                    If SingleConfig1.DS Is Nothing Then
                        SingleConfig1.EnableControls(beldaVan.Forms.AppState.ImportStart)

                    Else
                        SingleConfig1.EnableControls(beldaVan.Forms.AppState.Ready)
                        SingleConfig1.SetBag(aSetting.ToPropertyBag(SingleConfig1.DS, 0, 0, Nothing, Nothing))
                        SingleConfig1.propBag.IsReadOnly = True
                        SingleConfig1.propGrid.SelectedObject = SingleConfig1.propBag
                    End If

                Case "page"
                    ' Same steps as the section case, using the ConfigPages table and the pages
                    ' transport object.
                    aPage = New beldaVan.Transport.ConfigPages(Hub.Cache)
                    SingleConfig1.DS = Hub.Cache.GetSingleDS(SingleConfig1.ID, "ConfigPages", New expParamters(ExpirationType.Absolute, New TimeSpan(0, 0, 10)), False)
                    If SingleConfig1.DS Is Nothing Then
                        SingleConfig1.EnableControls(beldaVan.Forms.AppState.ImportStart)
                    Else
                        SingleConfig1.EnableControls(beldaVan.Forms.AppState.Ready)
                        SingleConfig1.SetBag(aPage.ToPropertyBag(SingleConfig1.DS, 0, 0, Nothing, Nothing))
                        SingleConfig1.propBag.IsReadOnly = True
                        SingleConfig1.propGrid.SelectedObject = SingleConfig1.propBag
                    End If
            End Select
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub SingleConfig1_ExportSection(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Handles SingleConfig1.ExportSection

    End Sub

    ''' <summary>
    ''' Writes the editor's property bag back through the transport object that LoadSection created
    ''' for the same key. If FromPropertyBag returns False, nothing is saved and no message is
    ''' logged. A save result of zero or less is logged as an error with a message box. A positive
    ''' result evicts the cached row, redraws the record read-only, disables Save and unchecks Edit.
    ''' </summary>
    Private Sub SingleConfig1_SaveSection(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Handles SingleConfig1.SaveSection
        Try
            Select Case e.Key.ToLower
                Case "section"
                    If aSection.FromPropertyBag(SingleConfig1.propBag, Nothing, False) Then
                        If Hub.Config.SaveConfigSections(aSection) <= 0 Then
                            Logger.AddEntry("Error saving section", EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False, aSection.IDConfigSections.ToString, False)
                        Else
                            ' Removing the cached row stops the next LoadSection from serving the
                            ' old values for up to 10 seconds.
                            Hub.Cache.RemoveSingleDS(aSection.ID, "configsections")
                            Logger.AddEntry("Section saved", EventLogEntryType.SuccessAudit, aSection.IDConfigSections.ToString, False)
                            ' The bag is rebuilt from the transport object itself rather than from
                            ' a dataset, so it shows the values just saved.
                            SingleConfig1.SetBag(aSection.ToPropertyBag(CType(Nothing, beldaVan.Transport.ConfigSections), Nothing, Nothing))
                            SingleConfig1.propBag.IsReadOnly = True
                            SingleConfig1.propGrid.SelectedObject = SingleConfig1.propBag
                            SingleConfig1.tbMain.Tools("Save").SharedProps.Enabled = False
                            CType(SingleConfig1.tbMain.Tools("Edit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
                        End If
                    End If
                Case "setting"
                    ' Settings counterpart of the section save. The cache key "configsettings" is
                    ' evicted after a positive result.
                    If aSetting.FromPropertyBag(SingleConfig1.propBag, Nothing, False) Then
                        If Hub.Config.SaveConfigSettings(aSetting) <= 0 Then
                            Logger.AddEntry("Error saving settings", EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False, aSetting.IDConfigSettings.ToString, False)
                        Else
                            Hub.Cache.RemoveSingleDS(aSetting.ID, "configsettings")
                            Logger.AddEntry("Setting saved", EventLogEntryType.SuccessAudit, aSetting.IDConfigSettings.ToString, False)
                            SingleConfig1.SetBag(aSetting.ToPropertyBag(CType(Nothing, beldaVan.Transport.ConfigSettings), Nothing, Nothing))
                            SingleConfig1.propBag.IsReadOnly = True
                            SingleConfig1.propGrid.SelectedObject = SingleConfig1.propBag
                            SingleConfig1.tbMain.Tools("Save").SharedProps.Enabled = False
                            CType(SingleConfig1.tbMain.Tools("Edit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
                        End If
                    End If
                Case "page"
                    ' Pages counterpart of the section save. The cache key "configpages" is
                    ' evicted after a positive result.
                    If aPage.FromPropertyBag(SingleConfig1.propBag, Nothing, False) Then
                        If Hub.Config.SaveConfigPages(aPage) <= 0 Then
                            Logger.AddEntry("Error saving pages", EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False, aPage.IDConfigPages.ToString, False)
                        Else
                            Hub.Cache.RemoveSingleDS(aPage.ID, "configpages")
                            Logger.AddEntry("Pages saved", EventLogEntryType.SuccessAudit, aPage.IDConfigPages.ToString, False)
                            SingleConfig1.SetBag(aPage.ToPropertyBag(CType(Nothing, beldaVan.Transport.ConfigPages), Nothing, Nothing))
                            SingleConfig1.propBag.IsReadOnly = True
                            SingleConfig1.propGrid.SelectedObject = SingleConfig1.propBag
                            SingleConfig1.tbMain.Tools("Save").SharedProps.Enabled = False
                            CType(SingleConfig1.tbMain.Tools("Edit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
                        End If
                    End If
            End Select
        Catch ex As Exception
            Logger.AddEntry(ex)
            ' Cancelling keeps the editor in edit mode, so the unsaved values are not shown as saved.
            e.Cancel = True
        End Try
    End Sub

#End Region

End Class
End Namespace
