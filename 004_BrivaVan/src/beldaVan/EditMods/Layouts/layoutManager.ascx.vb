' Builds and saves a drag-and-drop layout editor for the modules stored against one element.
' LoadModules collects the docking zones inside layoutCountainer through scanDock. It then places
' each stored module as a pane in the zone whose ToolTip matches its pane name, or in miscZone
' when none matches. Each pane's body is a MyContentTemplate that loads a pagePane control.
' SaveModules walks the same zones, writes back each open pane's position, zone and release, and
' deletes closed panes and stored modules no longer on the page. Both methods rebuild the shared
' _DockZones at the start and rely on the helpers set up by SetObjects.
Imports beldaVan.Data
Imports beldaVan.Settings
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports BrivaVan
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.EditMods.Layouts
Public Class layoutManager
    Inherits PortalModuleControl
#Region "Properties"
#End Region

#Region "Web Form Designer Generated Code"

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents RadDockingManager1 As Telerik.WebControls.RadDockingManager
    Protected WithEvents layoutCountainer As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents miscZone As Telerik.WebControls.RadDockingZone

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region
    Private tZones As String = ""
    Private objUtils As PriteLix.Support.DBConvertNulls
    Private objControlUtils As Support.DropDowns
    Private objHub As BrivaVan.Data.Hub
    Private objPageUtils As Support.Utilities
    ''' <summary>
    ''' Read when the control is constructed, so the control must be created during a request whose
    ''' Items already hold a PortalSettings object.
    ''' </summary>
    Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        SetObjects()
    End Sub

    Private _IsLoaded As Boolean = False

    ''' <summary>
    ''' Fetches the DropDowns, Utilities and Hub helpers from the portal settings cache under fixed
    ''' keys, building and storing each one only when ReadObject reports it missing. _IsLoaded turns
    ''' later calls from Page_Init, LoadModules and SaveModules into no-ops, and the public methods
    ''' still get objHub if they run before Init.
    ''' </summary>
    Private Sub SetObjects()
        If Not _IsLoaded Then
            _IsLoaded = True
            If Not _portalSettings.ReadObject("System.Dropdowns", GetType(Support.DropDowns), objControlUtils, 0) Then
                objControlUtils = CType(_portalSettings.SetObject("System.Dropdowns", New Support.DropDowns(CType(Context.Items("connectionString"), String), Context, Context.Request), 0), Support.DropDowns)
            End If
            If Not _portalSettings.ReadObject("System.Utilities", GetType(Support.Utilities), objPageUtils, 0) Then
                objPageUtils = CType(_portalSettings.SetObject("System.Utilities", New Support.Utilities(CType(Context.Items("connectionString"), String), Context, Context.Request, Context.Application, Context.Server), 0), Support.Utilities)
            End If
            If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                objHub = CType(_portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String)), 0), BrivaVan.Data.Hub)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search that appends each RadDockingZone under aControl to _DockZones, without
    ''' searching inside a zone. The array grows by one slot per zone: the first zone gives length 1
    ''' at index 0, and the second gives length 2 at index 1. Both callers reset _DockZones to
    ''' Nothing first. An exception is published and swallowed, which leaves the zones found so far.
    ''' </summary>
    Private Sub scanDock(ByVal aControl As System.Web.UI.Control)
        Try
            For Each aChild As System.Web.UI.Control In aControl.Controls
                If TypeOf aChild Is Telerik.WebControls.RadDockingZone Then
                    If _DockZones Is Nothing Then
                        ReDim _DockZones(0)
                    Else
                        ReDim Preserve _DockZones(_DockZones.Length)
                    End If
                    _DockZones(_DockZones.Length - 1) = CType(aChild, Telerik.WebControls.RadDockingZone)
                Else
                    scanDock(aChild)
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Zones from the last scanDock, in control-tree order; Nothing until a zone is found.
    ''' </summary>
    Private _DockZones() As Telerik.WebControls.RadDockingZone

    ''' <summary>
    ''' Rebuilds the editor from the database: every scanned zone and miscZone is emptied, then each
    ''' stored module row for IDElements becomes one pane.
    ''' </summary>
    Public Function LoadModules(ByVal IDElements As Integer) As Boolean
        Dim MyReader As SqlClient.SqlDataReader
        Dim objDockZone As Telerik.WebControls.RadDockingZone
        Dim newPane As Telerik.WebControls.RadDockableObject

        SetObjects()
        _DockZones = Nothing
        scanDock(layoutCountainer)
        For Each objDockZone In _DockZones
            objDockZone.DockableObjects.Clear()
        Next
        miscZone.Controls.Clear()
        MyReader = objHub.Modules.GetModulesByElementIDSR(IDElements, -1)
        Try
        If MyReader.HasRows Then
            ' Comma-separated UniqueIDs of the zones, e.g. "a,b" for two zones, with the trailing
            ' comma cut off.
            tZones = ""
            For Each objDockZone In _DockZones
                tZones &= objDockZone.UniqueID & ","
            Next
            If tZones.Length > 0 Then tZones = tZones.Substring(0, tZones.Length - 1)
            While MyReader.Read
                ' AddModule returns 2 when a zone took the pane and 1 when building the pane
                ' failed, in which case the module is skipped. It returns 0 when no zone's ToolTip
                ' matches PaneName, and only that case falls through to miscZone.
                Select Case AddModule(CStr(MyReader("PaneName")), CInt(MyReader("IDModules")), CStr(MyReader("ModuleTitle")), CInt(MyReader("Release")), CInt(MyReader("ModuleOrder")), CStr(MyReader("FriendlyName")))
                    Case 1
                    Case 0
                        ' Builds the same pane AddModule would, but parks it in miscZone so a
                        ' module whose pane name matches no zone is still shown.
                        newPane = New Telerik.WebControls.RadDockableObject
                        newPane.ID = "Mod_" & CStr(MyReader("IDModules"))
                        newPane.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.Close Or Telerik.WebControls.RadDockableObjectBehaviorFlags.AllowReordering
                        newPane.Expanded = False
                        newPane.Text = CStr(MyReader("ModuleTitle"))
                        newPane.Height = New UI.WebControls.Unit(100)
                        newPane.Width = New UI.WebControls.Unit("100%")
                        newPane.DockingMode = Telerik.WebControls.RadDockingModeFlags.Drag

                        Select Case MyReader("Release")
                            Case 0 : newPane.TitleBarStyle.ForeColor = Color.Black
                            Case 1 : newPane.TitleBarStyle.ForeColor = Color.Pink
                            Case Else : newPane.TitleBarStyle.ForeColor = Color.White
                        End Select
                        Dim objContainer As New MyContentTemplate
                        objContainer.Page = Me.Page
                        objContainer.IDModules = CInt(MyReader("IDModules"))
                        objContainer.paneName = CStr(MyReader("PaneName"))
                        objContainer.ModuleDef = CStr(MyReader("FriendlyName"))
                        objContainer.Release = CInt(MyReader("Release"))
                        objContainer.Sort = CInt(MyReader("ModuleOrder"))
                        newPane.ContentTemplate = objContainer
                        miscZone.Controls.Add(newPane)
                End Select
            End While
        End If
        Finally
        ' Finally releases the reader even when building a pane throws.
        MyReader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Puts one module into the first zone whose ToolTip equals paneName ignoring case, so pane
    ''' "Left" matches tooltip "left". The "Mod_" plus ID pane name ties the pane to the module, and
    ''' the content template carries the values SaveModules reads back. Title colour marks the
    ''' release: 0 black, 1 pink, anything else white.
    ''' </summary>
    Private Function AddModule(ByVal paneName As String, _
                                ByVal IDModules As Integer, _
                                ByVal Title As String, _
                                ByVal Release As Integer, _
                                ByVal Sort As Integer, _
                                ByVal ModuleDef As String) As Integer
        Dim aChild As Telerik.WebControls.RadDockingZone
        For Each aChild In _DockZones
            If aChild.ToolTip.ToLower = paneName.ToLower Then
                Try
                    Dim newPane As New Telerik.WebControls.RadDockableObject
                    newPane.ID = "Mod_" & IDModules
                    newPane.Behavior = Telerik.WebControls.RadDockableObjectBehaviorFlags.Close Or Telerik.WebControls.RadDockableObjectBehaviorFlags.AllowReordering
                    newPane.Expanded = False
                    newPane.Text = Title
                    newPane.Height = New UI.WebControls.Unit(100)
                    newPane.Width = New UI.WebControls.Unit("100%")
                    newPane.DockingMode = Telerik.WebControls.RadDockingModeFlags.Drag

                    Select Case Release
                        Case 0 : newPane.TitleBarStyle.ForeColor = Color.Black
                        Case 1 : newPane.TitleBarStyle.ForeColor = Color.Pink
                        Case Else : newPane.TitleBarStyle.ForeColor = Color.White
                    End Select
                    Dim objContainer As New MyContentTemplate
                    objContainer.Page = Me.Page
                    objContainer.IDModules = IDModules
                    objContainer.paneName = paneName
                    objContainer.ModuleDef = ModuleDef
                    objContainer.Release = Release
                    objContainer.Sort = Sort
                    newPane.ContentTemplate = objContainer
                    aChild.Controls.Add(newPane)
                    Return 2
                Catch ex As Exception
                    ' A failure while building the pane returns 1 at once, without publishing the
                    ' exception.
                    Return 1
                End Try
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Maps each stored module ID to its lowercased pane name. SaveModules removes entries as panes
    ''' are found on the page, so what remains is stored but absent from the page.
    ''' </summary>
    Private _pageHash As New Hashtable

    ''' <summary>
    ''' Any exception is published and not rethrown. The result is then False.
    ''' </summary>
    Public Function SaveModules(ByVal IDElements As Integer) As Boolean
        ' Open panes in a scanned zone take that zone's ToolTip as pane name and their position
        ' among its open panes as order. Closed panes are deleted and the deletion is recorded.
        ' For example, a zone holding 7 (open), 5 (closed) and 3 (open) gives 7 order 0, deletes
        ' 5, and gives 3 order 1. A failed delete sets the result False but does not stop the
        ' save.
        Dim anRS As SqlClient.SqlDataReader
        Dim returnStatus As Boolean = True
        Try
            SetObjects()
            anRS = objHub.Modules.GetModulesByElementIDSR(IDElements, -1)

            If anRS IsNot Nothing AndAlso anRS.HasRows Then
                While anRS.Read()
                    ' Add throws on a repeated module ID, which lands in the Catch and makes the
                    ' result False.
                    _pageHash.Add(CInt(anRS("IDModules")), CStr(anRS("PaneName")).ToLower)
                End While
            End If
            If anRS IsNot Nothing Then anRS.Close()
            _DockZones = Nothing
            scanDock(layoutCountainer)
            For Each objDockZone As Telerik.WebControls.RadDockingZone In _DockZones
                ' Counts only open panes, so the orders stored for a zone run 0, 1, 2 with no gaps
                ' left by closed panes.
                Dim zoneIndex As Integer = 0
                For Each objModule As Telerik.WebControls.RadDockableObject In objDockZone.DockableObjects
                    ' The cast expects the MyContentTemplate that LoadModules and AddModule
                    ' attach. Its readRelease also needs InstantiateIn to have run, because it
                    ' reads the loaded pagePane.
                    Dim mContent As MyContentTemplate = CType(objModule.ContentTemplate, MyContentTemplate)
                    If _pageHash.Contains(mContent.IDModules) Then
                        _pageHash.Remove(mContent.IDModules)
                    End If

                    If objModule.Closed Then
                        If Not objHub.Modules.DeleteModules(mContent.IDModules) Then returnStatus = False Else _portalSettings.RecordOperation(Core.Support.OperationFunction.DeleteExisting, IDElements, mContent.ModuleDef, mContent.IDModules)
                    Else
                        objHub.Modules.UpdateModuleOrder(mContent.IDModules, zoneIndex, objDockZone.ToolTip.ToLower)
                        ' Saves the release now selected in the pane's pagePane dropdown, not the
                        ' release that was loaded.
                        objHub.Modules.FlipModulesRelease(mContent.IDModules, mContent.readRelease)
                        zoneIndex += 1
                    End If
                Next
            Next
            ' Only modules not already handled in a zone are processed. They keep their stored
            ' Sort and pane name.
            For Each objModule As Telerik.WebControls.RadDockableObject In miscZone.DockableObjects
                Dim mContent As MyContentTemplate = CType(objModule.ContentTemplate, MyContentTemplate)
                If _pageHash.Contains(mContent.IDModules) Then
                    _pageHash.Remove(mContent.IDModules)
                    If objModule.Closed Then
                        If Not objHub.Modules.DeleteModules(mContent.IDModules) Then returnStatus = False Else _portalSettings.RecordOperation(Core.Support.OperationFunction.DeleteExisting, IDElements, mContent.ModuleDef, mContent.IDModules)
                    Else
                        objHub.Modules.UpdateModuleOrder(mContent.IDModules, mContent.Sort, mContent.paneName.ToLower)
                        objHub.Modules.FlipModulesRelease(mContent.IDModules, mContent.readRelease)
                    End If
                End If
            Next
            ' Modules stored for the element that are in no scanned zone and not in miscZone get
            ' deleted. Unlike closed panes, these deletions are not passed to RecordOperation.
            For Each leftoverMods As Integer In _pageHash.Keys
                If Not objHub.Modules.DeleteModules(leftoverMods) Then returnStatus = False
            Next

        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            If anRS IsNot Nothing AndAlso Not anRS.IsClosed Then anRS.Close()
            returnStatus = False
        End Try
        Return returnStatus
    End Function

End Class

''' <summary>
''' ITemplate giving each pane its body. InstantiateIn loads a pagePane, hands it the module values
''' from the public fields, and keeps it in aPage so readRelease can report the release chosen in
''' its dropdown. Page must be set first, because it loads the control.
''' </summary>
Friend Class MyContentTemplate
    Implements ITemplate

    Dim aPage As pagePane
    Public Page As Page
    Public IDModules As Integer
    Public paneName As String
    Public ModuleDef As String
    Public Release As Integer
    Public Sort As Integer

    ''' <summary>
    ''' Throws if called before InstantiateIn, since aPage is only assigned there.
    ''' </summary>
    Public Function readRelease() As Integer
        Return aPage.Release
    End Function

    Public Sub InstantiateIn(ByVal container As System.Web.UI.Control) Implements System.Web.UI.ITemplate.InstantiateIn
        ' SetModule is called without paneVisible, so the pane's rowPane stays hidden.
        aPage = CType(Page.LoadControl("~/editmodules/layouts/pagePane.ascx"), pagePane)
        aPage.SetModule(IDModules, paneName, ModuleDef, Release, Sort)
        container.Controls.Add(aPage)
    End Sub
End Class
End Namespace
