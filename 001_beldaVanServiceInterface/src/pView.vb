' Declares the fields and the lifetime of a Windows Forms window: a Xceed SmartUI toolbar with
' many menu tools, a Janus grid, an Infragistics status bar, file and folder dialogs, and several
' state-machine and pack objects whose events the form can handle. The constructor sets the Xceed
' licence key and then builds the designer controls, while the menu tool objects are created by
' their field initializers, which run after MyBase.New and before the rest of the constructor
' body. Dispose first drops the form's references to the state machines, the config object and the
' two pack objects, then disposes the designer component container, and finally the base form. The
' remaining fields hold per-window flags and grid format styles as form-level state.
Imports beldaVan.Core
Imports beldaVan.NordeFen.BaseClass

Partial Public Class pView
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' Assigned before InitializeComponent, so the SmartUI toolbar that InitializeComponent
        ' creates already has a licence key when it is constructed.
        Xceed.SmartUI.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Assigning Nothing to a WithEvents field detaches the handlers this form attached to the
        ' old object, so the state machines and pack objects stop calling back into a form being
        ' disposed. Any exception here is swallowed, so the component and base disposal below
        ' still run.
        Try
            _CloneSM = Nothing
            _SaveSM = Nothing
            _FileSM = Nothing
            _SPSM = Nothing
            _HubSM = Nothing
            _ConfigSM = Nothing
            _TableSM = Nothing
            objConfig = Nothing
            basePack = Nothing
            upPack = Nothing
        Catch ex As Exception
        End Try
        ' Designer components are released only on an explicit Dispose call (disposing = True); on
        ' the finalizer path only the base class is called.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on every path after the fields are cleared, so the form's own handle and child
        ' controls are released last.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are designer-owned controls; declaring them WithEvents lets methods of this class
    ''' handle their events through Handles clauses.
    ''' </summary>
    Friend WithEvents smtMain As Xceed.SmartUI.Controls.ToolBar.SmartToolBar
    Friend WithEvents sbMain As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents objAppEvents As AppEvent
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' Each tool is created by its field initializer as the form is constructed, so it already
    ''' exists when InitializeComponent runs, and WithEvents wires any Handles clause written for
    ''' it. mnuHubState is a MixedTool, the three items after it are MenuBar items, and mnuEdit at
    ''' the end is the one CheckTool in the list.
    ''' </summary>
    Friend WithEvents mnuHubState As New Xceed.SmartUI.Controls.ToolBar.MixedTool()
    Friend WithEvents mnuHubEnable As New Xceed.SmartUI.Controls.MenuBar.MenuItem()
    Friend WithEvents mnuHubAuto As New Xceed.SmartUI.Controls.MenuBar.MenuItem()
    Friend WithEvents mnuHubOff As New Xceed.SmartUI.Controls.MenuBar.MenuItem()
    Friend WithEvents mnuHubCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuHubDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuHubSetConfig As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSave As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuConfigValidate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuConfigAdd As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuConfigRemove As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuConfigCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuConfigDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuConfigPack As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuConfigUnpack As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuConfigCheckPack As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuConfigSync As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTableAdd As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTableRemove As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTableSync As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTableSPScan As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTableSyncFields As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTableValidate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTableAutoID As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTaskCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTaskDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTaskAdd As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTaskProperty As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTaskRemove As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuTaskScan As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuDependAdd As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuDependScan As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuDependUpdate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuDependDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSPAdd As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSPView As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSPDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSPClean As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSPScan As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSPSync As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuFieldSync As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPortalAdd As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPortalDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPortalSetConfig As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPortalSyncFiles As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPortalLaunch As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPortalCheckPack As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPortalPack As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPortalClone As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPortalUnpack As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPageCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuPageDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSectionCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSectionDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSettingCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSettingDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuFileAddDir As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuFileCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuFileDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuFileScan As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuFileUpdate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuFileClean As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuFileSync As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuFileProject As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuModuleAdd As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuModuleDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuRoleCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuRoleDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSysRoleCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuSysRoleDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuMenuCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuMenuDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuUserAdd As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuUserRemove As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuUserSetPass As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuUserCreate As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuUserDelete As New Xceed.SmartUI.Controls.ToolBar.Tool()
    Friend WithEvents mnuEdit As New Xceed.SmartUI.Controls.ToolBar.CheckTool()
#End Region


    'contains processing for current state machine
    Dim InStateMachine As Boolean = False
    ''' <summary>
    ''' Released in Dispose together with the state machines and pack objects.
    ''' </summary>
    Dim objConfig As beldaVan.Data.ConfigDB
    Dim SupportPage As Boolean = False
    ''' <summary>
    ''' Starts as WindowTypes.Other until the form's code assigns a different window type.
    ''' </summary>
    Dim WindowType As WindowTypes = WindowTypes.Other
    Dim tWarnings As New Warnings()
    ''' <summary>
    ''' These are two separate format-style instances created with the form, so changing one does
    ''' not change the other.
    ''' </summary>
    Dim selectStyle As New Janus.Windows.GridEX.GridEXFormatStyle()
    Dim errorStyle As New Janus.Windows.GridEX.GridEXFormatStyle()
    ''' <summary>
    ''' Both flags start False for each new instance of the form.
    ''' </summary>
    Dim AttemptedSave As Boolean = False
    Dim LoadOnce As Boolean = False
    ''' <summary>
    ''' There is one WithEvents field per state machine. Dispose sets each of them to Nothing, which
    ''' also removes any event handlers this form attached to it.
    ''' </summary>
    Private WithEvents _CloneSM As beldaVan.Service.[Interface].StatesMachines.CloneStateMachine
    Private WithEvents _SaveSM As beldaVan.Service.[Interface].StatesMachines.Views.SaveStateMachine
    Private WithEvents _FileSM As beldaVan.Service.[Interface].StatesMachines.Views.FileStateMachine
    Private WithEvents _SPSM As beldaVan.Service.[Interface].StatesMachines.Views.SPStateMachine
    Private WithEvents _HubSM As beldaVan.Service.[Interface].StatesMachines.Views.HubStateMachine
    Private WithEvents _ConfigSM As beldaVan.Service.[Interface].StatesMachines.Views.ConfigStateMachine
    Private WithEvents _TableSM As beldaVan.Service.[Interface].StatesMachines.Views.TableStateMachine

    ''' <summary>
    ''' The two pack objects are released in Dispose as well. basePack's type is also brought in by
    ''' the Imports at the top of the file.
    ''' </summary>
    Private WithEvents basePack As beldaVan.NordeFen.BaseClass
    Private WithEvents upPack As beldaVan.PortalPacks.UnPack.UnPackStateMachine
End Class
