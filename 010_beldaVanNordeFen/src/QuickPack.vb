' Defines a Windows Forms window and holds the state it needs. The constructor sets the Xceed Zip
' license key, then builds the designer layout. The fields declare the layout's controls: list
' views, tab pages, toolbar dock areas, a status bar, a checked step list and buttons. Other
' private fields track the current view, error flags and the pack operation being handled.
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class QuickPack
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        ' Assigned before InitializeComponent so the key is already set when the Xceed SmartUI
        ' controls in the layout are constructed.
        Xceed.Zip.Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only when disposing is True are managed components released; on the finalizer path
        ' (False) other managed objects may already be gone, so only the base call runs.
        If disposing Then
            ' The container stays Nothing if the designer added no components to it, so the check
            ' avoids a null reference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both modes so the form's own handle and child controls are
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Private and not WithEvents, so no Handles clause can bind to this label tool's events.
    ''' </summary>
    Private aVersion As Xceed.SmartUI.Controls.ToolBar.LabelTool

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these controls' events, and assigning a
    ''' new instance moves those handlers to it automatically.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents otpInfo As Xceed.SmartUI.Controls.OfficeTaskPane.SmartOfficeTaskPane
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents cmdRetry As System.Windows.Forms.Button
    Friend WithEvents lsvSections As System.Windows.Forms.ListView
    Friend WithEvents lsvSettings As System.Windows.Forms.ListView
    Friend WithEvents lsvPages As System.Windows.Forms.ListView
    Friend WithEvents lsvModules As System.Windows.Forms.ListView
    Friend WithEvents lsvSPs As System.Windows.Forms.ListView
    Friend WithEvents lsvTables As System.Windows.Forms.ListView
    Friend WithEvents lsvFiles As System.Windows.Forms.ListView
    Friend WithEvents lsvDepend As System.Windows.Forms.ListView
    Friend WithEvents lsvTasks As System.Windows.Forms.ListView
    Friend WithEvents lsvLinks As System.Windows.Forms.ListView
    ''' <summary>
    ''' These dock areas hold docked toolbars along the form's edges for an UltraToolbarsManager,
    ''' and tblMain is the only manager declared.
    ''' </summary>
    Friend WithEvents _QuickPack_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _QuickPack_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents _QuickPack_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _QuickPack_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pageSection As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pageSettings As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' Holds controls that are shown on every tab of the tab control rather than on one page.
    ''' </summary>
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents pageStatus As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pagePages As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pageSP As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pageTable As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pageFile As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pageDepend As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pageTasks As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Ignore As System.Windows.Forms.MenuItem
    Friend WithEvents pageLinks As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents sbMain As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents lblGUID As System.Windows.Forms.Label
    Friend WithEvents lstSteps As Xceed.SmartUI.Controls.CheckedListBox.SmartCheckedListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents pageModules As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tblMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents pageLog As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lsvLog As System.Windows.Forms.ListView

    Private logConfig As ConfigItem
    ''' <summary>
    ''' Starts at Status, so the view state begins on the status view until something changes it.
    ''' </summary>
    Private curWindow As WindowTypes = WindowTypes.Status
    ''' <summary>
    ''' Declared without an initializer, so it starts False just like HadError.
    ''' </summary>
    Private IsError As Boolean
    Private HadError As Boolean = False
    Private CanMenu As Boolean

#End Region
    Private ErrorFound As Boolean = False

    ''' <summary>
    ''' Public fields that callers assign directly, and both stay Nothing until assigned, so any
    ''' reader must allow for Nothing.
    ''' </summary>
    Public Hublist As beldaVan.Factory.HubList
    Public ConfigurationList As beldaVan.Factory.Configuration.ConfigurationList

    ''' <summary>
    ''' Defaults to Unknown until an operation is set, while _PackInfo starts as Nothing.
    ''' </summary>
    Private _PackOperation As PackOperations = PackOperations.Unknown
    Private _PackInfo As ConfigItem

End Class
