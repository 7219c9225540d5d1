' Runs the packing workflow as a state machine and turns its progress into events for the host.
' Each state reaches this class through its Machine property and calls the Send methods to raise
' events. The states share the SkipStates flag, so after a failed step the later steps only report
' skipping. Events from the PackLibrary in Configuration are relayed as PackEvent and
' ProgressEvent, so the host listens to one object. The constructor does not create Configuration,
' so it must be assigned before the machine runs, because the states dereference it.
Imports Ralnorix.StateCoder

Namespace Pack
    Public Class PackStateMachine
        Inherits StateMachine

        Public Event StartPack()
        Public Event UpdatePackInfo(ByVal packInfo As ConfigItems)
        Public Event PackEvent(ByVal IsAnError As Boolean, ByVal e As PortalPackEventArgs)
        Public Event EndPack(ByVal Success As Boolean)
        Public Event SetStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)
        Public Event ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)

        Public Sub New()
            MyBase.New(StateMachineFlags.None)
            ActiveMessageSource = New AlwaysTrueMessageSource()
        End Sub

        ''' <summary>
        ''' Always raises SetStatusStep. A non-empty title is also echoed as an informational
        ''' PackEvent, so an empty title, as EndPack sends, updates only the step. OverrideTitle
        ''' must not be Nothing, because its Length is read.
        ''' </summary>
        Public Sub SendStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)
            RaiseEvent SetStatusStep(index, OverrideTitle)
            If OverrideTitle.Length > 0 Then RaiseEvent PackEvent(False, New PortalPackEventArgs(OverrideTitle))
        End Sub

        Public Sub SendStartPack()
            RaiseEvent StartPack()
        End Sub

        Public Sub SendPackInfo(ByVal packInfo As ConfigItems)
            RaiseEvent UpdatePackInfo(packInfo)
        End Sub

        Public Sub SendEndPack(Optional ByVal Success As Boolean = False)
            RaiseEvent EndPack(Success)
        End Sub

        ''' <summary>
        ''' Cancel is ByRef all the way through RaiseEvent, so a handler that sets it to True
        ''' changes the caller's variable.
        ''' </summary>
        Public Sub SendProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
        End Sub

        Private Sub Configuration_msgError(ByVal sender As Object, ByVal e As PortalPackEventArgs) Handles Configuration.msgError
            RaiseEvent PackEvent(True, e)
        End Sub

        Private Sub Configuration_msgInfo(ByVal sender As Object, ByVal e As PortalPackEventArgs) Handles Configuration.msgInfo
            RaiseEvent PackEvent(False, e)
        End Sub

        Private Sub Configuration_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles Configuration.ProgressEvent
            RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
        End Sub

        Public WithEvents Configuration As PackLibrary

        Public ExcludePaths As ArrayList

        ''' <summary>
        ''' Cleared when StartPack is entered. ZipContents or DeleteDirectory sets it to True when
        ''' their work fails, and EndPack reads it to choose the reported result.
        ''' </summary>
        Friend SkipStates As Boolean

        Public Overloads Property ActiveMessageSource() As IMessageSource
            Get
                Return MyBase.ActiveMessageSource
            End Get
            Set(ByVal Value As IMessageSource)
                MyBase.ActiveMessageSource = Value
            End Set
        End Property
    End Class

#Region " States "

    <InitialState()> _
    Friend Class StartPack
        Inherits State

        Protected Shadows ReadOnly Property Machine() As PackStateMachine
            Get
                Return DirectCast(MyBase.Machine, PackStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
            Machine.SkipStates = False
            Machine.SendStartPack()
            NextState("AnalyseContent")
        End Sub

    End Class

#End Region

End Namespace
