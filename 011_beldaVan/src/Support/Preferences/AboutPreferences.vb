' Builds a fixed window by running designer initialization in its constructor and satisfies the
' beldaVan.Interfaces.Form contract with members that keep no state. A caller driving it through
' that interface can invoke any member in any order with no effect. Reading ExtendedSettings
' yields Nothing, and RequestTask is never raised from this class.
Imports beldaVan.Forms
Imports beldaVan.Connector

Namespace Support.Preferences
''' <summary>
''' Fixed about window whose text and images come only from InitializeComponent; the
''' beldaVan.Interfaces.Form members below exist because the interface requires them.
''' </summary>
Public Class AboutPreferences
    Inherits System.Windows.Forms.Form
    Implements beldaVan.Interfaces.Form


    Public Sub New()
        ' The base Form constructor must run before InitializeComponent, because the designer code
        ' adds controls to the window that the base call sets up.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


    ''' <summary>
    ''' Nothing in this class raises the event, so handlers attached here are never called.
    ''' </summary>
    Public Event RequestTask As beldaVan.Interfaces.Base.RequestTaskEventHandler Implements beldaVan.Interfaces.Form.RequestTask


    ''' <summary>
    ''' Although e is passed ByRef, it comes back unchanged because the body is empty.
    ''' </summary>
    Public Sub ReceiveTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.ReceiveTask

    End Sub

    Public Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState) Implements beldaVan.Interfaces.Form.EnableControls

    End Sub

    Public Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.LoadData

    End Sub

    ''' <summary>
    ''' The getter has no Return, so it yields Nothing, and the setter throws the assigned value
    ''' away.
    ''' </summary>
    Public Property ExtendedSettings() As beldaVan.Forms.BaseEventArgs Implements beldaVan.Interfaces.Form.ExtendedSettings
        Get

        End Get
        Set(ByVal Value As beldaVan.Forms.BaseEventArgs)

        End Set
    End Property

    Public Sub LoadSettings() Implements beldaVan.Interfaces.Form.LoadSettings

    End Sub

    ''' <summary>
    ''' No reference to the hub, settings or logger is kept, so later members cannot use them.
    ''' </summary>
    Public Sub SetControl(ByRef bHub As beldaVan.Connector.Hub, ByRef bSettings As beldaVan.Connector.AppSettings, Optional ByRef bLogger As System.Windows.Forms.UserControl = Nothing) Implements beldaVan.Interfaces.Form.SetControl

    End Sub

    Public Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.SetExtendedSettings

    End Sub

    Public Sub ActivateData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.ActivateData

    End Sub

    Public Sub LoadInterface() Implements beldaVan.Interfaces.Form.LoadInterface

    End Sub

    Public Sub MainForm(ByRef aForm As System.Windows.Forms.Form) Implements beldaVan.Interfaces.Form.MainForm

    End Sub

End Class
End Namespace
