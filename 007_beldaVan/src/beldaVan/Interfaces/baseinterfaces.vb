' Contracts for pluggable UI pieces: Base holds the members every piece shares, and Form, Wizard,
' Notification and Control each extend it. Implementers receive a Hub and AppSettings through
' SetControl. They exchange BaseEventArgs through RequestTask and ReceiveTask, and set their
' control state through EnableControls with an AppState.
Option Strict On
Option Explicit On

Imports beldaVan.Forms
Imports beldaVan.Core.Support
Imports System.Windows.Forms
Imports System.Drawing

Namespace beldaVan.Interfaces

    ''' <summary>
    ''' Implement this interface to provide a Control
    ''' </summary>
    Public Interface Base

#Region " Objects "

        ''' <summary>
        ''' e is passed ByRef, so a handler can replace the arguments object and the code that
        ''' raised the event sees the replacement after RaiseEvent returns.
        ''' </summary>
        Event RequestTask(ByVal sender As Object, ByRef e As BaseEventArgs)

#End Region

#Region " Properties "

        Property ExtendedSettings() As BaseEventArgs

#End Region

#Region " Functions "

        ''' <summary>
        ''' bLogger is optional, so implementations must accept Nothing for it.
        ''' </summary>
        Sub SetControl(ByRef bHub As beldaVan.Connector.Hub, ByRef bSettings As beldaVan.Connector.AppSettings, Optional ByRef bLogger As UserControl = Nothing)

        Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs)

        ''' <summary>
        ''' Optional with a default of Nothing, so LoadData, ActivateData and the Notification
        ''' functions must cope with being called with no arguments.
        ''' </summary>
        Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing)

        Sub LoadSettings()

        ''' <summary>
        ''' Takes the AppState enum rather than a Boolean, so callers can pass states such as Busy
        ''' or LoadingData as well as Enable and Disable.
        ''' </summary>
        Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState)

        Sub ReceiveTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs)

#End Region

    End Interface

    ''' <summary>
    ''' Implement this interface to provide a WinForm Control or Dialog
    ''' </summary>
    Public Interface Form
        Inherits Base

#Region " Functions "

        Sub MainForm(ByRef aForm As System.Windows.Forms.Form)

        Sub LoadInterface()

        Sub ActivateData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing)

#End Region

    End Interface

    ''' <summary>
    ''' Implement this interface to provide a Wizard Step
    ''' </summary>
    Public Interface Wizard
        Inherits Base

#Region " Objects "

        Event NewRecord(ByVal sender As Object, ByRef e As BaseEventArgs)

#End Region

    End Interface

    ''' <summary>
    ''' Implement this interface to provide a Notification Object
    ''' </summary>
    Public Interface Notification
        Inherits Base

#Region " Properties "

        ReadOnly Property Title() As String

        ReadOnly Property AuthorizedRoles() As String

        ReadOnly Property Description() As String

        ReadOnly Property Icon() As Image

        ReadOnly Property SettingSections() As String()

        ''' <summary>
        ''' Being the Default property, it can be read and set with indexer syntax; for example,
        ''' notifier("General") returns that section's PropertyBag.
        ''' </summary>
        Default Property Settings(ByVal section As String) As PropertyBag

        ReadOnly Property NotifyWindow() As beldaVan.Forms.InstantMessenger

#End Region

#Region " Functions "

        Function Check(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) As beldaVan.Forms.BaseEventArgs

        Function Display(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) As System.Windows.Forms.Control

        Function List(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) As System.Windows.Forms.Control

#End Region

    End Interface

    ''' <summary>
    ''' Implement this interface to provide a refreshable Control
    ''' </summary>
    Public Interface Control
        Inherits Base

#Region " Functions "

        Sub RefreshData(ByVal bForce As Boolean)

#End Region

    End Interface

End Namespace
