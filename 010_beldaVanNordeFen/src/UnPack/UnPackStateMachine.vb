' Drives an unpack as a chain of states that share this machine's flags and its UnpackLibrary.
' Each state calls the Send methods to raise events for the user interface, and library messages
' and progress are forwarded as the same events. StartState chooses where a run begins, and
' SkipStates lets a failure pass through the remaining states to EndUnPack without doing their
' work.
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace UnPack
<Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.UnPack.Analysize"), _
Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.UnPack.CopyFiles"), _
Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.UnPack.EndUnPack"), _
Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.UnPack.LoadConfig"), _
Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.UnPack.LoadSP"), _
Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.UnPack.LoadTables"), _
Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.UnPack.StartUnPack"), _
Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.UnPack.UnzipContents")> _
Public Class UnPackStateMachine
    Inherits Ralnorix.StateCoder.StateMachine

    Public Event SetStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)
    Public Event UpdatePackInfo(ByVal packInfo As ConfigItem)
    Public Event PackEvent(ByVal IsAnError As Boolean, ByVal e As QuickPackEventArgs)
    Public Event EndUnPack()
    Public Event ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    Public Event StartUnPack()

    Friend ConfigurationList As beldaVan.Factory.Configuration.ConfigurationList
    ''' <summary>
    ''' Once set by a failing state, the remaining states only report that they are skipping;
    ''' StartUnPack clears it.
    ''' </summary>
    Friend SkipStates As Boolean

    ''' <summary>
    ''' Default entry point. A failing state overwrites it so the next run resumes there.
    ''' </summary>
    Private _StartState As String = "UnzipContents"
    ''' <summary>
    ''' Read by CopyFiles to decide whether the pack GUID is appended to the web directory.
    ''' </summary>
    Private _UpdateWebdirectory As Boolean = True

    Public Sub New()
        MyBase.New()

        ActiveMessageSource = New AlwaysTrueMessageSource
        ' Created in the constructor, so its WithEvents handlers are wired before any state runs.
        Configuration = New UnPack.UnpackLibrary
    End Sub

    Public Sub SendStatusStep(ByVal index As Integer, Optional ByVal OverrideTitle As String = "")
        RaiseEvent SetStatusStep(index, OverrideTitle)
        ' A non-empty title is also raised as an informational PackEvent; calls without a title
        ' only update the step.
        If OverrideTitle.Length <> 0 Then
            RaiseEvent PackEvent(False, New QuickPackEventArgs(OverrideTitle))
        End If
    End Sub

    Public Sub SendStartUnPack()
        RaiseEvent StartUnPack()
    End Sub

    Public Sub SendPackInfo(ByVal packInfo As ConfigItem)
        RaiseEvent UpdatePackInfo(packInfo)
    End Sub

    Public Sub SendEndUnPack()
        RaiseEvent EndUnPack()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a handler's change returns to the caller.
    ''' </summary>
    Public Sub SendProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
    End Sub

    ''' <summary>
    ''' Library errors become PackEvent with IsAnError True.
    ''' </summary>
    Private Sub Configuration_msgError(ByVal sender As Object, ByVal e As QuickPackEventArgs) Handles Configuration.msgError
        RaiseEvent PackEvent(True, e)
    End Sub

    Private Sub Configuration_msgInfo(ByVal sender As Object, ByVal e As QuickPackEventArgs) Handles Configuration.msgInfo
        RaiseEvent PackEvent(False, e)
    End Sub

    ''' <summary>
    ''' Passes the handler's Cancel value back to the library through the ByRef parameter.
    ''' </summary>
    Private Sub Configuration_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles Configuration.ProgressEvent
        RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
    End Sub

    Public WithEvents Configuration As UnPack.UnpackLibrary

    Public Property StartState() As String
        Get
            Return _StartState
        End Get
        Set(ByVal Value As String)
            _StartState = Value
        End Set
    End Property

    Public Property UpdateWebdirectory() As Boolean
        Get
            Return _UpdateWebdirectory
        End Get
        Set(ByVal Value As Boolean)
            _UpdateWebdirectory = Value
        End Set
    End Property

End Class
End Namespace
