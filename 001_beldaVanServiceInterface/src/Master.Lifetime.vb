' Builds and tears down the Master main form: the constructor creates the panel objects, licenses
' the Xceed SmartUI controls, builds the designer layout and fetches the application updater.
' Dispose reverses this: it closes an open service first, then hides the form, aborts the
' service-check state machine and saves the control layout to disk. Errors in either path are
' published through ExceptionManager instead of being thrown.
Imports BrileRix

Imports System.Threading

Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinTabControl

Imports beldaVan.Pipeline
Imports beldaVan.Service.[Interface].StatesMachines
Imports beldaVan.Service.[Interface].StatesMachines.CheckServiceStateMachine

Imports System.Timers

Imports System.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design

Imports Xceed.SmartUI.Util
Imports Xceed.SmartUI.Controls.MenuBar
Imports Xceed.SmartUI.Licensing.Modules
Imports Xceed.SmartUI.Controls.ObjectModel
Imports Xceed.SmartUI.Controls.ToolBar

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports Microsoft.ApplicationBlocks.Updater

Imports System.Xml.Serialization


Partial Public Class Master
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' These panel objects are created by field initializers, which in VB run right after
    ''' MyBase.New and so before InitializeComponent.
    ''' </summary>
    Friend WithEvents objServiceView As New beldaVan.Service.[Interface].ServiceView()
    Friend WithEvents objProps As New beldaVan.Service.[Interface].Props()
    Friend WithEvents objHub As New beldaVan.Service.[Interface].Hub()
    Friend WithEvents objTasks As New beldaVan.Service.[Interface].Tasks()
    Friend WithEvents objEvents As New beldaVan.Service.[Interface].Events()
    Friend WithEvents objSites As New beldaVan.Service.[Interface].SiteView()
    Friend WithEvents objHelp As New beldaVan.Service.[Interface].Help()
    Friend WithEvents objBrowser As New beldaVan.Service.[Interface].Browser()
    Friend WithEvents objAppTasks As New beldaVan.Service.[Interface].AppTasks()
    Friend WithEvents objAboutUs As New beldaVan.Service.[Interface].Splash()
    Friend WithEvents objAppEvents As New beldaVan.Service.[Interface].AppEvent()

    ''' <summary>
    ''' The timer fires every 500 milliseconds; WithEvents lets handlers bind to its Elapsed event
    ''' with Handles.
    ''' </summary>
    Private WithEvents aTimer As New System.Timers.Timer(500)
    Private serviceCallFailed As Boolean = False

    Private CancelExecution As Boolean = False

    Public Sub New()
        MyBase.New()

        Try
            ' The license key is assigned before InitializeComponent creates the Xceed SmartUI
            ' controls.
            Xceed.SmartUI.Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

            ' Get our updater object

            Try
                ' Its own Try means an updater failure is published while the constructor still
                ' completes.
                updater = ApplicationUpdaterManager.GetUpdater()
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try

        Catch ex As Exception
            ' A failure in licensing or InitializeComponent is published rather than thrown, so
            ' construction still returns a form.
            ExceptionManager.Publish(ex)
        End Try

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        Try

            ' blnCancel starts False; if CloseService leaves it True, disposal stops at the next
            ' check.
            Dim blnCancel As Boolean
            'If the machine is currently 'closing' or if the machine closes down the service widgets should be hidden

            If Me._AppOpen = True Then
                Me.CloseService(Me._HasSaved, blnCancel)
            End If

            If blnCancel Then Exit Sub

            Me._hashObjects = Nothing


            ' The form is hidden before the state machine is aborted and the layout file is
            ' written.
            Me.Visible = False

            'Shutdown the SM
            If _ServiceCheckSM IsNot Nothing Then
                _ServiceCheckSM.AbortStateMachine()
            End If

            ' The layout goes to layout.lax in the application base directory; a write failure is
            ' published and base disposal still runs.
            dsMain.CtlLayout.SaveToFile(System.AppDomain.CurrentDomain.BaseDirectory & "layout.lax")

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

        ' Components are disposed only when disposing is True, meaning a call through Dispose()
        ' rather than from a finalizer.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer


    Private _AppOpen As Boolean = False

    Private _IsNew As Boolean = False

    ''' <summary>
    ''' _HasSaved is passed to CloseService during disposal when _AppOpen is True.
    ''' </summary>
    Private _HasSaved As Boolean = False
#End Region
    Friend AutoOpen As String = ""
    Private _OpenFile As String = ""

    Friend LoadingApp As Boolean = False
    Private AppOperation As Boolean = False


    Private _AppShowBoxes As Boolean = False

    Private fProgress As Boolean = False

    Private _ItemHash As New Hashtable()

End Class
