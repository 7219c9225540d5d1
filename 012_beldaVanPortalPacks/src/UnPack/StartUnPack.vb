' Hosts the unpack workflow. UnPackStateMachine lists its seven state classes by full name,
' creates its UnpackLibrary and message source, and relays the library's messages, progress and
' password requests to the host as its own events. StartUnPack, the initial state, clears
' SkipStates and jumps to StartState. With the default StartState the run goes UnzipContents,
' Analysize, CopyFiles, LoadTables, LoadConfig, EndUnPack. A failing step writes its name into
' StartState, so the next run resumes there instead of unzipping again.
Imports Ralnorix.StateCoder

Namespace UnPack
    <ContainsState("beldaVan.PortalPacks.UnPack.CopyFiles"), _
     ContainsState("beldaVan.PortalPacks.UnPack.LoadTables"), _
     ContainsState("beldaVan.PortalPacks.UnPack.StartUnPack"), _
     ContainsState("beldaVan.PortalPacks.UnPack.UnzipContents"), _
     ContainsState("beldaVan.PortalPacks.UnPack.LoadConfig"), _
     ContainsState("beldaVan.PortalPacks.UnPack.EndUnPack"), _
     ContainsState("beldaVan.PortalPacks.UnPack.Analysize")> _
    Public Class UnPackStateMachine
        Inherits StateMachine

        Public Event StartUnPack()
        Public Event UpdatePackInfo(ByVal packInfo As ConfigItems)
        Public Event PackEvent(ByVal IsAnError As Boolean, ByVal e As PortalPackEventArgs)
        Public Event AskPassword(ByRef tPassword As String, ByVal Attempts As Integer)
        Public Event EndUnPack(ByVal Success As Boolean)
        Public Event SetStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)
        Public Event ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)

        Public Sub New()
            MyBase.New()

            ActiveMessageSource = New AlwaysTrueMessageSource()
            Configuration = New UnpackLibrary()
        End Sub

        ''' <summary>
        ''' A non-empty title is also sent as an informational PackEvent. OverrideTitle must not be
        ''' Nothing, because its Length is read.
        ''' </summary>
        Public Sub SendStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)
            RaiseEvent SetStatusStep(index, OverrideTitle)
            If OverrideTitle.Length > 0 Then RaiseEvent PackEvent(False, New PortalPackEventArgs(OverrideTitle))
        End Sub

        Public Sub SendStartUnPack()
            RaiseEvent StartUnPack()
        End Sub

        Public Sub SendPackInfo(ByVal packInfo As ConfigItems)
            RaiseEvent UpdatePackInfo(packInfo)
        End Sub

        Public Sub SendEndUnPack(Optional ByVal Success As Boolean = False)
            RaiseEvent EndUnPack(Success)
        End Sub

        ''' <summary>
        ''' Cancel stays ByRef through RaiseEvent, so a handler's cancel request reaches the
        ''' caller's variable. Through Configuration_ProgressEvent, that includes the library.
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

        Public WithEvents Configuration As UnpackLibrary
        ''' <summary>
        ''' The constructor does not create this; the caller must assign it before the run, because
        ''' Analysize and LoadTables pass it to the library.
        ''' </summary>
        Public ConfigurationList As beldaVan.Factory.Configuration.ConfigurationList

        Friend SkipStates As Boolean
        ''' <summary>
        ''' Resume point that StartUnPack reads on each run. Set it back to UnzipContents to force a
        ''' full run after a failure.
        ''' </summary>
        Private _StartState As String = "UnzipContents"
        ''' <summary>
        ''' When True, CopyFiles lower-cases WebDirectory and trims its trailing backslashes before
        ''' copying.
        ''' </summary>
        Private _UpdateWebdirectory As Boolean = True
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

        ''' <summary>
        ''' tPassword is ByRef, so a password that the host's handler writes is returned to the
        ''' library. Attempts is passed through unchanged.
        ''' </summary>
        Private Sub Configuration_AskPassword(ByRef tPassword As String, ByVal Attempts As Integer) Handles Configuration.AskPassword
            RaiseEvent AskPassword(tPassword, Attempts)
        End Sub


    End Class

#Region " States "

    ' A state class derives from State. The InitialStateAttribute 
    ' is required for one state in each SM
    <InitialState()> _
    Friend Class StartUnPack
        Inherits State

        Protected Shadows ReadOnly Property Machine() As UnPackStateMachine
            Get
                Return DirectCast(MyBase.Machine, UnPackStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
            ' Clearing the flag first means a failure left from an earlier run does not skip this
            ' run's steps.
            Machine.SkipStates = False
            Machine.SendStartUnPack()
            NextState(Machine.StartState)
        End Sub

    End Class


#End Region

End Namespace
