' Builds a per-user layout of portal modules from a three-table page-state DataSet. Each module
' goes into the docking zone whose ToolTip matches the row's pane name. A "Layout" query value
' switches between normal and customize mode, and buttons save or reset the arrangement. A loader
' reads the DataSet from a section cache keyed "element_user" or from the hub, then
' LoadPageState(DataSet) empties the zones, collects them with scanDock and calls AddModule per
' row, which loads each module control through GetModule. saveState_Click reads the zones back
' into the hub and clears the same cache key. SetObjects must run before objHub or objPageUtils is
' used, and the control hides itself on Load unless a loader set HasLoaded.
Imports beldaVan.Support
Imports beldaVan.Core.Support
Imports PriteLix.Security
Imports BrivaVan.Data
Imports System.Web.UI
Imports beldaVan.Settings
Imports System.Web.UI.WebControls
Imports PriteLix.Support
Imports System.IO
Imports Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager

Namespace BrivaVan.Control
Public Class DynamicControl
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Kept in ViewState under a key prefixed with UniqueID so the element survives postbacks;
    ''' saveState_Click and resetState_Click rely on it to address the stored state. When never set,
    ''' CInt(Nothing) yields 0, which the loaders treat as no element.
    ''' </summary>
    Property IDElements() As Integer
        Get
            Return CInt(Me.ViewState(Me.UniqueID & "_IDElements"))
        End Get
        Set(ByVal Value As Integer)
            Me.ViewState(Me.UniqueID & "_IDElements") = Value
        End Set
    End Property

    ''' <summary>
    ''' Set from ElName in the first row of the info table (table 2); stays empty when that table
    ''' has no rows.
    ''' </summary>
    Property PageName() As String
        Get
            Return CStr(Me.ViewState(Me.UniqueID & "_PageName"))
        End Get
        Set(ByVal Value As String)
            Me.ViewState(Me.UniqueID & "_PageName") = Value
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated UniqueIDs of the collected zones, rebuilt on each LoadPageState(DataSet)
    ''' call; with three zones it ends as "a,b,c" once the trailing comma is trimmed.
    ''' </summary>
    Private tZones As String = ""
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents resetState As System.Web.UI.WebControls.Button
    Protected WithEvents RadDockingManager1 As Telerik.WebControls.RadDockingManager
    Protected WithEvents headerPane As Telerik.WebControls.RadDockingZone
    Protected WithEvents leftPane As Telerik.WebControls.RadDockingZone
    Protected WithEvents contentPane As Telerik.WebControls.RadDockingZone
    Protected WithEvents rightPane As Telerik.WebControls.RadDockingZone
    Protected WithEvents footerPane As Telerik.WebControls.RadDockingZone
    Protected WithEvents miscZone As Telerik.WebControls.RadDockingZone
    Protected WithEvents layoutCountainer As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents saveState As System.Web.UI.WebControls.Button
    Protected WithEvents custom As System.Web.UI.WebControls.Button
    Protected WithEvents availModules As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents controlTD As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents labelSate As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    ''' <summary>
    ''' Not stored in ViewState, so it starts False on every request and only a loader call in that
    ''' request sets it.
    ''' </summary>
    Private HasLoaded As Boolean
    Private objUtils As DBConvertNulls
    Private objHub As BrivaVan.Data.Hub
    Private objPageUtils As beldaVan.Support.Utilities
    ''' <summary>
    ''' Read from HttpContext items when the control is constructed; every member below dereferences
    ''' it.
    ''' </summary>
    Private _portalSettings As PortalSettings = CType(System.Web.HttpContext.Current.Items("PortalSettings"), PortalSettings)

#Region " Events and Methods "

    ''' <summary>
    ''' Guards SetObjects so the shared objects are resolved once per control instance even though
    ''' several entry points call it.
    ''' </summary>
    Private _IsLoaded As Boolean = False
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' Resolving the shared objects here makes objPageUtils available before Page_Load calls
        ' ScanExistingImages.
        SetObjects()
    End Sub

    ''' <summary>
    ''' Asks the portal settings for instances stored under "System.Utilities" and "System.Hub". On
    ''' a miss it builds new ones from the connection string in Context.Items and keeps what
    ''' SetObject returns, so later users of the same settings can reuse them.
    ''' </summary>
    Private Sub SetObjects()
        If Not _IsLoaded Then
            _IsLoaded = True

            If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Context.Items("connectionString")), Context, Context.Request, Context.Application, Context.Server), 0)
            If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Context.Items("connectionString"))), 0)
        End If
    End Sub
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Image scanning runs only on the first request, not on postbacks.
        If Not Page.IsPostBack Then
            CType(objPageUtils, beldaVan.Core.Support.Utilities).ScanExistingImages(Me.Controls)
        End If
        ' A request in which no loader ran leaves the control invisible.
        If Not HasLoaded Then Me.Visible = False
    End Sub
    ''' <summary>
    ''' Cache-first lookup keyed by element and user, e.g. element 12 and user 7 give "12_7". On a
    ''' cache miss the DataSet comes from the hub and is stored under that key before loading.
    ''' Returns False when ElementsID is zero or negative, when the hub returns Nothing, or when
    ''' LoadPageState(DataSet) fails.
    ''' </summary>
    Public Function LoadModulesDataset(ByVal ElementsID As Integer) As Boolean
        Dim bStatus As Boolean = False

        SetObjects()
        IDElements = ElementsID

        ' For a non-positive id HasLoaded stays False, so Page_Load hides the control.
        If IDElements > 0 Then
            HasLoaded = True
            Dim dsPageState As DataSet
            ' On a hit, ReadOtherSection fills dsPageState through its ByRef argument.
            If _portalSettings.SectionTypes.Section("PageState", True).ReadOtherSection(ElementsID & "_" & _portalSettings.CurrentUser.UserID, dsPageState) Then
                bStatus = LoadPageState(dsPageState)
            Else
                dsPageState = CType(objHub, beldaVan.Data.Hub).Element.GetPageStateDS(ElementsID, _portalSettings.CurrentUser.UserID, False)
                If Not dsPageState Is Nothing Then
                    ' Storing before loading lets the next request hit the cache; the key must
                    ' match the one saveState_Click and resetState_Click clear.
                    _portalSettings.SectionTypes.Section("PageState", True).StoreOtherSections(ElementsID & "_" & _portalSettings.CurrentUser.UserID, dsPageState, True, -2)
                    bStatus = LoadPageState(dsPageState)
                Else
                    bStatus = False
                End If
            End If
        Else
            bStatus = False
        End If

        Return bStatus

    End Function
    ''' <summary>
    ''' Performs the same cache-then-hub steps as LoadModulesDataset, with the same key and return
    ''' rules.
    ''' </summary>
    Public Function LoadPageState(ByVal ElementsID As Integer) As Boolean
        Dim bStatus As Boolean = False

        SetObjects()
        IDElements = ElementsID

        If IDElements > 0 Then
            HasLoaded = True
            Dim dsPageState As DataSet
            If _portalSettings.SectionTypes.Section("PageState", True).ReadOtherSection(ElementsID & "_" & _portalSettings.CurrentUser.UserID, dsPageState) Then
                bStatus = LoadPageState(dsPageState)
            Else
                dsPageState = CType(objHub, beldaVan.Data.Hub).Element.GetPageStateDS(ElementsID, _portalSettings.CurrentUser.UserID, False)
                If Not dsPageState Is Nothing Then
                    _portalSettings.SectionTypes.Section("PageState", True).StoreOtherSections(ElementsID & "_" & _portalSettings.CurrentUser.UserID, dsPageState, True, -2)
                    bStatus = LoadPageState(dsPageState)
                Else
                    bStatus = False
                End If
            End If
        Else
            bStatus = False
        End If

        Return bStatus

    End Function
    ''' <summary>
    ''' Expects table 0 to hold the user's saved rows (pane and collapse in psPaneName and
    ''' psCollapsible), table 1 the default module rows and table 2 the element info. Returns True
    ''' only when no exception occurs; on failure the exception is published and the Boolean result
    ''' stays False.
    ''' </summary>
    Public Function LoadPageState(ByRef dsPageState As DataSet) As Boolean
        Dim MA As New Hashtable
        Try
            SetObjects()
            HasLoaded = True
            RadDockingManager1.ShowContentWhileDragging = False
            Dim dvModules As DataView = New DataView(dsPageState.Tables(0))
            Dim dvModulesDefault As DataView = New DataView(dsPageState.Tables(1))
            Dim dvInfo As DataView = New DataView(dsPageState.Tables(2))

            ' A missing or "0" Layout value means normal mode; any other value means customize
            ' mode. custom.CommandArgument then carries the mode to AddModule and to the checks
            ' below, so it must be set before any module is added.
            If Request("Layout") Is Nothing OrElse Request("Layout") = "0" Then
                custom.CommandArgument = ""
                custom.Text = "Customize"
            Else
                custom.CommandArgument = "1"
                custom.Text = "Cancel"
            End If
            ' Customize mode shows the available-modules cell, spans controlTD over two columns
            ' and shows the reset button.
            If custom.CommandArgument.Length > 0 Then
                If Not availModules Is Nothing Then availModules.Visible = True
                If Not controlTD Is Nothing Then controlTD.ColSpan = 2
                resetState.Visible = True
            Else
                If Not availModules Is Nothing Then availModules.Visible = False
                If Not controlTD Is Nothing Then controlTD.ColSpan = 1
                resetState.Visible = False
            End If
            If dvInfo.Count > 0 Then
                PageName = CStr(dvInfo(0)("ElName"))
            End If

            'RESET ZONES
            _DockZones = Nothing
            ' scanDock appends to _DockZones, so the reset above keeps zones from being listed
            ' twice.
            scanDock(layoutCountainer)
            For Each rZone As Telerik.WebControls.RadDockingZone In _DockZones

                ' Emptying every zone and miscZone ensures only the modules added below appear.
                rZone.DockableObjects.Clear()

            Next
            miscZone.Controls.Clear()
            tZones = ""
            ' With zones whose UniqueIDs are a, b and c, this produces "a,b,c," before the trim.
            For Each rZone As Telerik.WebControls.RadDockingZone In _DockZones
                tZones &= rZone.UniqueID & ","
            Next
            If tZones.Length > 0 Then
                tZones = tZones.Substring(0, tZones.Length - 1)
            End If
            ' Any saved row means the user's layout is used; only when table 0 is empty does the
            ' default layout from table 1 apply.
            If dvModules.Count > 0 Then
                If Not labelSate Is Nothing Then
                    labelSate.Text = "Customized Layout"
                End If
                For Each dr As DataRowView In dvModules
                    Dim r As Integer
                    ' Saved rows take their pane and collapse state from the ps columns but all
                    ' other settings from the same row; Release is passed as both Release and
                    ' Sort.
                    r = AddModule(dr, CInt(dr("psCollapsible")), CStr(dr("psPaneName")), CInt(dr("IDModules")), CStr(dr("ModuleTitle")), CInt(dr("Release")), CInt(dr("Release")), CStr(dr("FriendlyName")))
                    ' Only a 2 (placed) is recorded; modules that failed to build (1) or matched
                    ' no zone (0) are left out of MA and so appear again in miscZone in customize
                    ' mode.
                    If r = 2 Then
                        ' Add Module, in the custom view if customize is turned on
                        MA.Add(dr("IDModules"), dr("IDModules"))
                    End If
                Next
                If custom.CommandArgument.Length > 0 Then
                    'In the customize mode, Add any other modules that have not been asigned to a group yet. Apply this to the Miscellaneuos Zone
                    If dvModulesDefault.Count > 0 Then
                        For Each dr As DataRowView In dvModulesDefault
                            ' Default modules the saved layout did not place go into miscZone
                            ' collapsed, with expand, pin, move and close commands, so the user
                            ' can drag them into a zone.
                            If Not MA.Contains(dr("IDModules")) Then
                                Dim aDObj As New Telerik.WebControls.RadDockableObject
                                Dim add As Boolean = True
                                aDObj.ID = "Mod_" & dr("IDModules")
                                aDObj.Expanded = False
                                aDObj.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.ExpandCommand Or Telerik.WebControls.RadDockableObjectBehaviorFlags.PinCommand Or Telerik.WebControls.RadDockableObjectBehaviorFlags.Moveable Or Telerik.WebControls.RadDockableObjectBehaviorFlags.CloseCommand
                                aDObj.DockedObjectEnabledGrips = Telerik.WebControls.RadDockableObjectGripFlags.TopGrip
                                aDObj.FloatingObjectEnabledGrips = Telerik.WebControls.RadDockableObjectGripFlags.TopGrip
                                ' Movable 0 limits docking to the module's default pane or
                                ' miscZone; other values leave the allowed zones as the docking
                                ' control sets them.
                                If dr("Movable") = 0 Then
                                    aDObj.AllowedDockingZones = New String() {CStr(dr("PaneName")), "miscZone"}
                                End If

                                aDObj.DockingMode = Telerik.WebControls.RadDockingModeFlags.Docked
                                aDObj.Text = dr("ModuleTitle")
                                ' An empty ModuleHeight leaves the height unset; width is always
                                ' 100%.
                                If CStr(dr("ModuleHeight")).Length > 0 Then
                                    aDObj.Height = objPageUtils.SetUnit(dr("ModuleHeight"))
                                End If
                                aDObj.Width = CType(objPageUtils, beldaVan.Core.Support.Utilities).SetUnit("100%")
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.ActiveElement.ActiveSkin.BackgroundColor, aDObj.BackColor)
                                If CStr(dr("cssTitle")).Length > 0 Then
                                    aDObj.CssClass = CStr(dr("cssTitle"))
                                Else
                                    beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.ActiveElement.ActiveSkin.BackgroundColor, aDObj.BackColor)
                                End If
                                ' The template carries the module ID that saveState_Click reads
                                ' back. IsCompressed is set when Collapsible is 0, and save turns
                                ' it into code 0.
                                Dim cTemplate As New MyContentTemplate
                                cTemplate.Page = Me.Page
                                If dr("Collapsible") = 0 Then
                                    cTemplate.IsCompressed = True
                                End If
                                cTemplate.IDModules = dr("IDModules")
                                cTemplate.aControl = GetModule(dr)
                                aDObj.ContentTemplate = cTemplate
                                Me.miscZone.Controls.Add(aDObj)

                            End If

                        Next
                    End If
                End If

            Else
                ' With no saved rows, every default module is placed by its own PaneName and
                ' Collapsible columns.
                If Not labelSate Is Nothing Then
                    labelSate.Text = "Default Layout"
                End If
                If dvModulesDefault.Count > 0 Then
                    For Each dr As DataRowView In dvModulesDefault
                        Dim r As Integer
                        r = AddModule(dr, CInt(dr("Collapsible")), CStr(dr("PaneName")), CInt(dr("IDModules")), CStr(dr("ModuleTitle")), CInt(dr("Release")), CInt(dr("Release")), CStr(dr("FriendlyName")))
                        ' A return of 0 means no zone's ToolTip matched PaneName. Such a module is
                        ' shown in miscZone only in customize mode; in normal mode it, and any
                        ' module returning 1, is not shown at all.
                        If r = 0 Then
                            'Show the modules that have not been confingured for a zone
                            If custom.CommandArgument.Length > 0 Then
                                Dim aDObj As New Telerik.WebControls.RadDockableObject
                                Dim add As Boolean = True
                                aDObj.ID = "Mod_" & dr("IDModules")
                                aDObj.Expanded = False
                                aDObj.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.ExpandCommand Or Telerik.WebControls.RadDockableObjectBehaviorFlags.PinCommand Or Telerik.WebControls.RadDockableObjectBehaviorFlags.Moveable Or Telerik.WebControls.RadDockableObjectBehaviorFlags.CloseCommand
                                aDObj.DockedObjectEnabledGrips = Telerik.WebControls.RadDockableObjectGripFlags.TopGrip
                                aDObj.FloatingObjectEnabledGrips = Telerik.WebControls.RadDockableObjectGripFlags.TopGrip

                                If dr("Movable") = 0 Then
                                    aDObj.AllowedDockingZones = New String() {CStr(dr("PaneName")), "miscZone"}
                                End If

                                aDObj.DockingMode = Telerik.WebControls.RadDockingModeFlags.Docked
                                ' TitleVisible 0 gives a dockable object with a blank title.
                                If dr("TitleVisible") = 0 Then
                                    aDObj.Text = ""
                                Else
                                    aDObj.Text = dr("ModuleTitle")
                                End If
                                If CStr(dr("ModuleHeight")).Length > 0 Then
                                    aDObj.Height = objPageUtils.SetUnit(dr("ModuleHeight"))
                                End If
                                aDObj.Width = CType(objPageUtils, beldaVan.Core.Support.Utilities).SetUnit("100%")
                                If CStr(dr("cssTitle")).Length > 0 Then
                                    aDObj.CssClass = CStr(dr("cssTitle"))
                                Else
                                    beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.ActiveElement.ActiveSkin.BackgroundColor, aDObj.BackColor)
                                End If
                                Dim cTemplate As New MyContentTemplate
                                cTemplate.Page = Me.Page
                                If dr("Collapsible") = 0 Then
                                    cTemplate.IsCompressed = True
                                End If
                                cTemplate.IDModules = dr("IDModules")
                                cTemplate.aControl = GetModule(dr)
                                aDObj.ContentTemplate = cTemplate
                                Me.miscZone.Controls.Add(aDObj)
                            End If
                        End If

                    Next
                End If

            End If

            ' Reached only when every step above succeeded.
            LoadPageState = True
        Catch ex As Exception
            ' The exception is published with request context, and the function's result stays
            ' False.
            Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Function

    ''' <summary>
    ''' Returns 2 when the module was placed, 1 when building it threw (the exception is published),
    ''' and 0 when no zone matched. Zones are matched by ToolTip, compared case-insensitively, not
    ''' by ID. The scan stops at the first match, so a module lands in one zone only.
    ''' </summary>
    Private Function AddModule(ByRef rsModules As DataRowView, ByVal Collapsible As Integer, ByVal paneName As String, ByVal IDModules As Integer, ByVal Title As String, ByVal Release As Integer, ByVal Sort As Integer, ByVal ModuleDef As String) As Integer

        ' Zones are tried in the order scanDock found them, a depth-first walk of
        ' layoutCountainer.
        For Each rZone As Telerik.WebControls.RadDockingZone In _DockZones

            If rZone.ToolTip.ToLower = paneName.ToLower Then
                Try

                    Dim hasContent As Boolean = True

                    Dim aDObj As New Telerik.WebControls.RadDockableObject

                    ' IDModules 42 gives "Mod_42", the same form the miscZone path uses, so a
                    ' module keeps its ID wherever it is placed.
                    aDObj.ID = "Mod_" & IDModules

                    ' Collapsible 1 starts collapsed and 2 expanded. Any other value, including 0,
                    ' marks the object as having no expandable content, so no expand command is
                    ' offered in customize mode.
                    Select Case Collapsible
                        Case 1
                            aDObj.Expanded = False
                        Case 2
                            aDObj.Expanded = True
                        Case Else
                            hasContent = False
                    End Select
                    ' In customize mode every placed module is Moveable; only movable ones
                    ' (Movable not 0) get Pin, and only those with content get Expand. In normal
                    ' mode no Moveable flag is set, and Expand is always given, with Pin added for
                    ' movable modules.
                    If custom.CommandArgument.Length > 0 Then
                        If rsModules("Movable") = 0 Then
                            If hasContent Then
                                aDObj.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.ExpandCommand Or Telerik.WebControls.RadDockableObjectBehaviorFlags.Moveable
                            Else
                                aDObj.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.Moveable

                            End If
                        Else
                            If hasContent Then
                                aDObj.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.ExpandCommand Or Telerik.WebControls.RadDockableObjectBehaviorFlags.PinCommand Or Telerik.WebControls.RadDockableObjectBehaviorFlags.Moveable
                            Else
                                aDObj.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.PinCommand Or Telerik.WebControls.RadDockableObjectBehaviorFlags.Moveable

                            End If
                        End If
                    Else
                        If rsModules("Movable") = 0 Then
                            aDObj.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.ExpandCommand
                        Else
                            aDObj.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.ExpandCommand Or Telerik.WebControls.RadDockableObjectBehaviorFlags.PinCommand
                        End If
                    End If

                    ' Movable 0 gives DockingMode 0 and no grips; 1 docks with a top grip; any
                    ' other value allows both docked and floating.
                    Select Case rsModules("Movable")
                        Case 0
                            aDObj.DockingMode = 0
                            aDObj.DockedObjectEnabledGrips = 0
                            aDObj.FloatingObjectEnabledGrips = 0
                        Case Else
                            aDObj.DockedObjectEnabledGrips = Telerik.WebControls.RadDockableObjectGripFlags.TopGrip
                            aDObj.FloatingObjectEnabledGrips = Telerik.WebControls.RadDockableObjectGripFlags.TopGrip
                            Select Case rsModules("Movable")

                                Case 1
                                    aDObj.DockingMode = Telerik.WebControls.RadDockingModeFlags.Docked
                                Case Else
                                    aDObj.DockingMode = Telerik.WebControls.RadDockingModeFlags.Docked Or Telerik.WebControls.RadDockingModeFlags.Floating

                            End Select
                    End Select

                    If rsModules("TitleVisible") = 0 Then
                        aDObj.Text = ""
                    Else
                        aDObj.Text = Title
                    End If
                    If CStr(rsModules("ModuleHeight")).Length > 0 Then
                        aDObj.Height = objPageUtils.SetUnit(rsModules("ModuleHeight"))
                    End If
                    aDObj.Width = CType(objPageUtils, beldaVan.Core.Support.Utilities).SetUnit("100%")

                    ' A non-empty cssTitle styles the object by class; otherwise the back color
                    ' comes from the active skin.
                    If CStr(rsModules("cssTitle")).Length > 0 Then
                        aDObj.CssClass = CStr(rsModules("cssTitle"))
                    Else
                        beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.ActiveElement.ActiveSkin.BackgroundColor, aDObj.BackColor)
                    End If

                    Dim cTemplate As New MyContentTemplate
                    cTemplate.Page = Me.Page
                    ' Collapsible 0 sets IsCompressed, which saveState_Click stores back as code
                    ' 0.
                    If Collapsible = 0 Then
                        cTemplate.IsCompressed = True
                    End If
                    cTemplate.IDModules = rsModules("IDModules")
                    cTemplate.aControl = GetModule(rsModules)
                    aDObj.ContentTemplate = cTemplate
                    rZone.Controls.Add(aDObj)
                    ' 2 tells the caller the module was placed in a zone.
                    AddModule = 2
                Catch ex As Exception
                    Publish(ex, AdditionalInfo.SetInfo(Context))
                    ' 1 means the module matched a zone but building it threw.
                    AddModule = 1
                End Try
                ' The function leaves after the first zone whose ToolTip matches, whether building
                ' succeeded or failed.
                Exit Function
            End If
        Next
        ' 0 means no zone's ToolTip matched paneName.
        AddModule = 0
    End Function

    ''' <summary>
    ''' Walks the control tree recursively, collecting RadDockingZone controls other than miscZone,
    ''' which holds the modules not placed. It does not look inside a zone. Entries are appended to whatever _DockZones already holds, so callers set it
    ''' to Nothing first.
    ''' </summary>
    Private Sub scanDock(ByVal aControl As System.Web.UI.Control)
        'Get all the controls in the collection, if they are a RadDockingZone then add them
        Try
            ' Non-zone controls are recursed into; zone controls are collected, or skipped for
            ' miscZone, without being searched.
            For Each ctr As System.Web.UI.Control In aControl.Controls
                If TypeOf ctr Is Telerik.WebControls.RadDockingZone Then
                    If CType(ctr, Telerik.WebControls.RadDockingZone).ID <> "miscZone" Then
                        If _DockZones Is Nothing Then
                            ReDim _DockZones(0)
                        Else
                            ' Grows the array by one slot: with length n it becomes n+1, and the
                            ' new zone goes into index n.
                            ReDim Preserve _DockZones(_DockZones.Length)
                        End If
                        _DockZones(_DockZones.Length - 1) = ctr
                    End If

                Else
                    scanDock(ctr)

                End If


            Next
        Catch ex As Exception
            ' A failure is published, and the zones collected before it stay in _DockZones.
            Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try

    End Sub
    'Collection control in ASP.NET for holding docking panes
    Dim _DockZones As Telerik.WebControls.RadDockingZone()

    ''' <summary>
    ''' Toggles the mode with a redirect to the same path. From normal mode Layout is removed and
    ''' Layout=1 appended: a remaining query of "?a=1" gives "?a=1&amp;Layout=1", while an empty
    ''' query or a lone "?" gives "?Layout=1". From customize mode Layout is removed, which returns
    ''' to normal mode.
    ''' </summary>
    Private Sub custom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles custom.Click

        Try

            If Request("Layout") Is Nothing OrElse Request("Layout") = "0" Then
                Dim sQuery As String = CStr(_portalSettings.Utilities.removeVar(Request.Url.Query, "Layout", True, False, False))
                Response.Redirect(Request.Url.GetLeftPart(UriPartial.Authority) & Request.Url.AbsolutePath & CStr(IIf(sQuery.Length > 1, sQuery & "&", "?")) & "Layout=1", True)
            Else
                Response.Redirect(Request.Url.GetLeftPart(UriPartial.Authority) & Request.Url.AbsolutePath & _portalSettings.Utilities.removeVar(Request.Url.Query, "Layout", True, False, False), True)
            End If
        Catch ex As Exception
            ' Response.Redirect with True ends the response by raising ThreadAbortException, so
            ' that exception is expected and not published.
            If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                Publish(ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Tries WrapperSrc in order: under the user's face folder (when the face is enabled and
    ''' IsFacable is nonzero), under the active face folder, then under the root. The last fallback,
    ''' root plus "dModulePlain.ascx", is loaded without ValidateFile.
    ''' </summary>
    Private Function GetModule(ByVal rsModules As DataRowView) As System.Web.UI.Control
        Dim mPath As String
        Try
            Dim ModuleSettings As New ModuleSettings(rsModules)

            ' Every module built here is given config, delete and edit rights.
            ModuleSettings.AllowConfig = True
            ModuleSettings.AllowDelete = True
            ModuleSettings.AllowEdit = True
            Dim aControl As beldaVan.PortalModuleControl

            If _portalSettings.CurrentUser.Face.Enable And CInt(_portalSettings.IsFacable) Then
                If _portalSettings.ValidateFile(CStr(Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Face.FilePath & ModuleSettings.WrapperSrc)) Then
                    mPath = Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Face.FilePath & ModuleSettings.WrapperSrc
                    aControl = CType(Page.LoadControl(mPath), beldaVan.PortalModuleControl)
                    ' Skips the active-face and root fallbacks once the user's face copy is
                    ' loaded.
                    GoTo SkipAhead
                End If
            End If
            mPath = Context.Items("System.CurrentRoot") & _portalSettings.ActiveFace.FilePath & ModuleSettings.WrapperSrc

            If _portalSettings.ValidateFile(mPath) Then
                aControl = CType(Page.LoadControl(mPath), beldaVan.PortalModuleControl)
            Else
                mPath = Context.Items("System.CurrentRoot") & ModuleSettings.WrapperSrc
                If _portalSettings.ValidateFile(mPath) Then
                    aControl = CType(Page.LoadControl(mPath), beldaVan.PortalModuleControl)
                Else
                    mPath = Context.Items("System.CurrentRoot") & "dModulePlain.ascx"
                    aControl = CType(Page.LoadControl(mPath), beldaVan.PortalModuleControl)
                End If
            End If
SkipAhead:
            ' After PrepModule, the module becomes its own root. A ViewModules value above -1
            ' forces the module visible.
            aControl.PrepModule(_portalSettings, ModuleSettings)
            aControl.RootModule = aControl
            If _portalSettings.CurrentUser.ViewModules > -1 Then
                aControl.ModuleConfiguration.ModuleVisible = True
            End If
            GetModule = aControl
        Catch ex As Exception
            ' The exception and the attempted path are published. When the control has a parent
            ' and the user is in role "SYS", a message control showing the path, error and best
            ' guess takes the module's place; otherwise the result is Nothing.
            Publish(ex, AdditionalInfo.SetInfo(Context))
            Publish(New Exception("Module Path: " & mPath))
            If Not Me.Parent Is Nothing And beldaVan.Security.UserProfile.IsInRole("SYS") Then
                Dim aControl As New beldaVan.Control.MessageControl
                aControl.MessageType = beldaVan.TypMessages.Err
                aControl.TextMessage = "Control failed: " & mPath & "<br><strong>Error: " & ex.Message & "</strong>"
                Dim bGuess As String = beldaVan.Core.Support.Utilities.ReturnErrorMessage(ex)
                If bGuess.Length > 0 Then
                    aControl.TextMessage &= "<br>Best Guess: " & bGuess
                End If
                GetModule = aControl
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes the current arrangement back to the hub. All stored rows for this user and element
    ''' are deleted first, then one row is added per dockable object in each collected zone.
    ''' miscZone is not among the collected zones, so modules left there are not saved. The cache
    ''' key is cleared so the next load reads from the hub.
    ''' </summary>
    Private Sub saveState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveState.Click
        Dim bStatus As Boolean = True
        Try
            SetObjects()

            _DockZones = Nothing
            scanDock(layoutCountainer)
            CType(objHub, beldaVan.Data.Hub).Element.DeletePageStateByUser(_portalSettings.CurrentUser.UserID, IDElements)
            'Get the modules from the zones,
            For Each rZone As Telerik.WebControls.RadDockingZone In _DockZones
                ' Order numbers restart at 0 in each zone.
                Dim IntNum As Integer = 0

                For Each cT As Telerik.WebControls.RadDockableObject In rZone.DockableObjects

                    Dim MYCT As MyContentTemplate = CType(cT.ContentTemplate, MyContentTemplate)
                    Dim compressed As Integer = 0

                    ' The codes match what AddModule reads from psCollapsible: 0 for compressed, 1
                    ' for collapsed and 2 for expanded.
                    If MYCT.IsCompressed Then
                        compressed = 0

                    Else
                        If cT.Expanded Then
                            compressed = 2
                        Else
                            compressed = 1
                        End If
                    End If
                    ' Closed objects are not saved and use no order number, so they drop out of
                    ' the user's layout.
                    If cT.Closed Then
                    Else

                        ' The pane is stored as the lowercased zone ToolTip, which AddModule
                        ' matches case-insensitively. CInt(True) is -1, so Math.Abs stores docked
                        ' as 1 and undocked as 0.
                        CType(objHub, beldaVan.Data.Hub).Element.AddPageState(_portalSettings.CurrentUser.UserID, Now, _portalSettings.CurrentUser.UserID, IDElements, MYCT.IDModules, IntNum, rZone.ToolTip.ToLower, compressed, Math.Abs(CInt(cT.IsDocked)), 1)
                        IntNum += 1
                    End If
                Next
            Next
            ' Same "element_user" key the loaders read, so the saved rows are fetched fresh from
            ' the hub on the next load.
            _portalSettings.SectionTypes.Section("PageState", True).ClearCache(IDElements & "_" & _portalSettings.CurrentUser.UserID)
        Catch ex As Exception
            Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try

        Try

            ' Runs in its own Try, so the page returns to normal mode even when saving failed.
            Response.Redirect(Request.Url.GetLeftPart(UriPartial.Authority) & Request.Url.AbsolutePath & _portalSettings.Utilities.removeVar(Request.Url.Query, "Layout", True, False, False), True)

        Catch ex As Exception
            If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                Publish(ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The cache is cleared only when the hub reports the rows deleted. The redirect then goes back
    ''' into customize mode (Layout=1), where the default layout is rebuilt from table 1.
    ''' </summary>
    Private Sub resetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles resetState.Click
        Try
            If CType(objHub, beldaVan.Data.Hub).Element.DeletePageStateByUser(_portalSettings.CurrentUser.UserID, IDElements) Then
                _portalSettings.SectionTypes.Section("PageState", True).ClearCache(IDElements & "_" & _portalSettings.CurrentUser.UserID)
            End If
            Dim sQuery As String = CStr(_portalSettings.Utilities.removeVar(Request.Url.Query, "Layout", True, False, False))
            ' Builds the same Layout=1 redirect as custom_Click, so the user stays in customize
            ' mode after the reset.
            Response.Redirect(Request.Url.GetLeftPart(UriPartial.Authority) & Request.Url.AbsolutePath & CStr(IIf(sQuery.Length > 1, sQuery & "&", "?")) & "Layout=1", True)
        Catch ex As Exception
            If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                Publish(ex)
            End If
        End Try
    End Sub


#End Region
End Class
End Namespace
