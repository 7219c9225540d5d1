' Provides the base user control for support views. SetControl hands it a Hub, settings and a
' logger. SetBag then attaches a property bag and fills it with shared editor forms, which it
' takes from the Hub cache or adds to it. LoadData, RefreshData and the Load handler all end in
' EnableControls, which derived controls override, and outgoing requests leave through SendTask.
' SetControl, or the Hub property, must run before SetBag, because SetBag reads Hub.Cache and
' reports failures through Logger.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports beldaVan.Connector
Imports beldaVan.Interfaces
Imports beldaVan.Core.Support
Imports beldaVan.Core.Support.Data
Imports beldaVan.Core.Support.Base
Imports beldaVan.Core.Support.Designers
Imports beldaVan.Support.Designers.Forms
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Support.Controls
Public Class BaseControl
  Inherits System.Windows.Forms.UserControl
  Implements beldaVan.Interfaces.Control

#Region " Class Events "
  'Declare Events
  Public Event RequestTask As beldaVan.Interfaces.Base.RequestTaskEventHandler Implements beldaVan.Interfaces.Control.RequestTask
#End Region

#Region " EventArgs "
  ''' <summary>
  ''' Set by LoadSettings; the Load handler reads it to decide whether to call EnableControls(0).
  ''' </summary>
  Protected _LoadedSettings As Boolean
  ''' <summary>
  ''' Starts as a fresh BaseEventArgs and is only replaced with Nothing through the ExtendedSettings
  ''' property, because SetExtendedSettings ignores Nothing.
  ''' </summary>
  Protected _ExtendedSettings As New beldaVan.Forms.BaseEventArgs
#End Region

#Region " Object Models "

#Region " Hub Connection "
  Private _Hub As Hub
#End Region

#Region " App Settings "
  Private _Settings As AppSettings
#End Region

#Region " Logger "
  Private _Logger As AppLogger
#End Region

#End Region

#Region " Class Property Declarations "
#Region " PropertyBag "
  Dim WithEvents _propBag As New PropertyBag
#End Region
#End Region

#Region " Control Initialization --> Properties "

#Region " Public: "
#Region " PropertyBag "
  <Browsable(False)> _
  Public Property propBag() As beldaVan.Core.Support.PropertyBag
    Get
      ' Replaces a Nothing bag on demand, so the getter never returns Nothing, even after the
      ' setter was given Nothing.
      If _propBag Is Nothing Then
              _propBag = New PropertyBag
      End If
      Return _propBag
    End Get
    Set(ByVal Value As beldaVan.Core.Support.PropertyBag)
      'Set local property
      _propBag = Value
    End Set
  End Property
#End Region
#End Region

#Region " Protected: "
#Region " Extended Settings "
    Protected Property ExtendedSettings() As beldaVan.Forms.BaseEventArgs Implements beldaVan.Interfaces.Control.ExtendedSettings
        Get
            Return _ExtendedSettings
        End Get
        Set(ByVal Value As beldaVan.Forms.BaseEventArgs)
            _ExtendedSettings = Value
        End Set
    End Property
#End Region

#Region " Hub Connection "
    <Browsable(False)> Protected Property Hub() As Hub
        Get
            Return _Hub
        End Get
        Set(ByVal Value As Hub)
            _Hub = Value
        End Set
    End Property
#End Region

#Region " App Settings "
    <Browsable(False)> Protected Property Settings() As AppSettings
        Get
            Return _Settings
        End Get
        Set(ByVal Value As AppSettings)
            _Settings = Value
        End Set
    End Property
#End Region

#Region " Logger "
    <Browsable(False)> Protected Property Logger() As AppLogger
        Get
            Return _Logger
        End Get
        Set(ByVal Value As AppLogger)
            _Logger = Value
        End Set
    End Property
#End Region
#End Region

#End Region

#Region " Class Method Declarations "
#Region " Public Members"

  <Browsable(False)> _
    Public Sub SetBag(ByVal aBag As beldaVan.Core.Support.PropertyBag)
        ' Any exception is caught below and passed to Logger.AddEntry, including the one raised
        ' when Hub has not been assigned.
        Try
            'If Bag is nothing then do nothing
            If aBag Is Nothing Then
                Exit Sub
            Else
                _propBag = aBag
            End If
            ' Each editor form is stored in Hub.Cache under a fixed key, so controls that share
            ' one Hub reuse the same instance instead of building their own.
            Dim HTMLForm As EditHTML, UserForm As EditUser, TextForm As Core.Support.Designers.Forms.EditText, RoleForm As EditRole
            '----Check if already created
            If Hub.Cache.Contains("Support:HTML") = True Then
                HTMLForm = Hub.Cache.Item("Support:HTML")
            End If
            ' Also covers a key that is present but holds Nothing; in both cases a new form is
            ' built and added.
            If HTMLForm Is Nothing Then
                HTMLForm = New EditHTML()
                Hub.Cache.Add("Support:HTML", HTMLForm)
            End If

            '----Check if already created
            If Hub.Cache.Contains("Support:Text") = True Then
                TextForm = Hub.Cache.Item("Support:Text")
            End If
            If TextForm Is Nothing Then
                TextForm = New Core.Support.Designers.Forms.EditText()
                Hub.Cache.Add("Support:Text", TextForm)
            End If

            '----Check if already created
            If Hub.Cache.Contains("Support:User") = True Then
                UserForm = Hub.Cache.Item("Support:User")
            End If
            ' Unlike the HTML and text editors, the user and role forms receive Hub and Logger
            ' before PrepForm runs and before they are cached.
            If UserForm Is Nothing Then

                UserForm = New EditUser
                UserForm.Hub = Hub
                UserForm.Logger = Logger
                UserForm.PrepForm()
                Hub.Cache.Add("Support:User", UserForm)

            End If

            '----Check if already created
            If Hub.Cache.Contains("Support:Role") = True Then
                RoleForm = Hub.Cache.Item("Support:Role")
            End If
            If RoleForm Is Nothing Then
                RoleForm = New EditRole
                RoleForm.Hub = Hub
                RoleForm.Logger = Logger
                RoleForm.PrepForm()
                Hub.Cache.Add("Support:Role", RoleForm)
            End If

            'Load in Form & Data
            _propBag.SetAllTextForm(TextForm)
            _propBag.SetAllHTMLForm(HTMLForm)
            _propBag.SetAllUserForm(UserForm)
            _propBag.SetAllRoleForm(RoleForm)
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try

    End Sub
#End Region

#Region " General Initialization "
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub
#End Region

#Region " Custom Defined Class Code "
    ''' <summary>
    ''' Raises RequestTask with the caller's sender and arguments, which is how derived controls
    ''' pass requests to subscribers.
    ''' </summary>
    Public Sub SendTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs)
        RaiseEvent RequestTask(sender, e)
    End Sub

  ''' <summary>
  ''' Empty in the base class; derived controls override it to set their own controls for the given
  ''' AppState.
  ''' </summary>
  Public Overridable Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState) Implements beldaVan.Interfaces.Control.EnableControls
  End Sub

    ''' <summary>
    ''' Ignores e and only enables all controls. An override that loads data must enable its
    ''' controls itself or call MyBase.LoadData.
    ''' </summary>
    Public Overridable Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Control.LoadData
        EnableControls(beldaVan.Forms.AppState.EnableAllControls)
    End Sub
  ''' <summary>
  ''' An override must set _LoadedSettings or call MyBase.LoadSettings; otherwise the Load handler
  ''' still calls EnableControls(0).
  ''' </summary>
  Public Overridable Sub LoadSettings() Implements beldaVan.Interfaces.Control.LoadSettings
    _LoadedSettings = True
  End Sub

  ''' <summary>
  ''' Only stores the references. bHub must be non-Nothing before SetBag is called.
  ''' </summary>
  Public Overridable Sub SetControl(ByRef bHub As Hub, ByRef bSettings As AppSettings, Optional ByRef bLogger As UserControl = Nothing) Implements beldaVan.Interfaces.Control.SetControl
    Try
      _Hub = bHub
      _Settings = bSettings
      _Logger = bLogger
    Catch ex As Exception
      ExceptionManager.Publish(ex)
    End Try
  End Sub

  ''' <summary>
  ''' A Nothing argument is ignored, so the previous settings object is kept.
  ''' </summary>
  Public Overridable Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Control.SetExtendedSettings
    If e Is Nothing Then
    Else
      _ExtendedSettings = e
    End If
  End Sub
  ''' <summary>
  ''' bForce is not read. The refresh goes through LoadData, so a derived LoadData override also
  ''' defines how the control refreshes.
  ''' </summary>
  Public Overridable Sub RefreshData(ByVal bForce As Boolean) Implements beldaVan.Interfaces.Control.RefreshData
    LoadData(Nothing)
  End Sub

  ''' <summary>
  ''' If LoadSettings ran before the Load event, nothing happens here; otherwise EnableControls
  ''' receives the AppState value 0.
  ''' </summary>
  Private Sub BaseControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If _LoadedSettings = True Then
      'Do Nothing
    Else
      EnableControls(0)
    End If
  End Sub

#End Region

#Region " Receive Methods "
  ''' <summary>
  ''' Empty and not Overridable, so derived classes can only shadow it, not override it.
  ''' </summary>
  Public Sub ReceiveTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Control.ReceiveTask
  End Sub
#End Region
#End Region

End Class
End Namespace
