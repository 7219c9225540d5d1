' Provides a wizard type that fulfils the application's Wizard interface. It exposes the request
' and new-record events, the data and settings entry points, and handlers for the OK and Cancel
' buttons. The bodies here perform no work, so each call returns at once without changing any
' state.
Option Strict On
Option Explicit On 

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Interfaces
Imports beldaVan.Support
Imports beldaVan.Connector
Imports beldaVan.Core
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinSchedule

Namespace Support.Wizards

Public Class NewUser : Implements Interfaces.Wizard

    ''' <summary>
    ''' InitializeComponent creates the designer controls. Assigning cmdOk and cmdCancel there is
    ''' what binds the Handles clauses below.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Event RequestTask As beldaVan.Interfaces.Base.RequestTaskEventHandler Implements beldaVan.Interfaces.Wizard.RequestTask
    Public Event NewRecord As beldaVan.Interfaces.Wizard.NewRecordEventHandler Implements beldaVan.Interfaces.Wizard.NewRecord
    Public Sub ReceiveTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Wizard.ReceiveTask
    End Sub

#Region " Base Interface Implementatios "
    ''' <summary>
    ''' With an empty getter, VB returns the type's default value, so reads yield Nothing and
    ''' assigned values are discarded.
    ''' </summary>
    Public Property ExtendedSettings() As beldaVan.Forms.BaseEventArgs Implements beldaVan.Interfaces.Wizard.ExtendedSettings
        Get

        End Get
        Set(ByVal Value As beldaVan.Forms.BaseEventArgs)

        End Set
    End Property

    Public Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState) Implements beldaVan.Interfaces.Wizard.EnableControls

    End Sub

    Public Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Wizard.LoadData

    End Sub

    Public Sub LoadSettings() Implements beldaVan.Interfaces.Wizard.LoadSettings

    End Sub

    ''' <summary>
    ''' The logger parameter is optional and arrives as Nothing when callers omit it.
    ''' </summary>
    Public Sub SetControl(ByRef bHub As beldaVan.Connector.Hub, ByRef bSettings As beldaVan.Connector.AppSettings, Optional ByRef bLogger As System.Windows.Forms.UserControl = Nothing) Implements beldaVan.Interfaces.Wizard.SetControl

    End Sub

    Public Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Wizard.SetExtendedSettings

    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

    End Sub

#End Region
End Class

End Namespace
