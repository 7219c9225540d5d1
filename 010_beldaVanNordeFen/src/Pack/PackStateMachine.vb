' Drives a packaging run as a chain of states. Each state performs one step through the
' PackLibrary held in Configuration and then hands off to the next, in the order StartPack,
' DeleteDirectory, ExportTables, ExportStoreProcedures, CreateConfiguration, then ScanFiles.
' PackStateMachine re-raises the library's error, info and progress events as its own PackEvent
' and ProgressEvent, and each step reports its index and text through SendStatusStep. A failing
' step sets SkipStates, after which each later step here only reports that it is skipping but
' still passes control on.
Namespace Pack
<Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Pack.ScanFiles"), _
 Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Pack.CreateConfiguration"), _
 Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Pack.EndPack"), _
 Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Pack.ZipContents"), _
 Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Pack.ExportTables"), _
 Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Pack.StartPack"), _
 Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Pack.ExportStoreProcedures"), _
 Ralnorix.StateCoder.ContainsState("beldaVan.NordeFen.Pack.DeleteDirectory")> _
Public Class PackStateMachine
    Inherits Ralnorix.StateCoder.StateMachine

    ''' <summary>
    ''' Configuration is created here so its WithEvents handlers below are attached before any state
    ''' runs.
    ''' </summary>
    Public Sub New()
        MyBase.New(Ralnorix.StateCoder.StateMachineFlags.None)

        MyBase.ActiveMessageSource = New AlwaysTrueMessageSource
        Me.Configuration = New PackLibrary
    End Sub


    Public Delegate Sub SetStatusStepEventHandler(ByVal index As Integer, ByVal OverrideTitle As String)
    Public Event SetStatusStep As SetStatusStepEventHandler
    ''' <summary>
    ''' Raises SetStatusStep for the step index and, when the text is not empty, repeats it as a
    ''' non-error PackEvent. For example, SendStatusStep(2, "Extracting tables") updates step 2 and
    ''' also logs that text.
    ''' </summary>
    Public Sub SendStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)
        RaiseEvent SetStatusStep(index, OverrideTitle)
        If OverrideTitle.Length <> 0 Then
            RaiseEvent PackEvent(False, New QuickPackEventArgs(OverrideTitle))
        End If
    End Sub

    Public Delegate Sub StartPackEventHandler()
    Public Event StartPack As StartPackEventHandler
    Public Sub SendStartPack()
        RaiseEvent StartPack()
    End Sub

    Public Delegate Sub EndPackEventHandler()
    Public Event EndPack As EndPackEventHandler
    Public Sub SendEndPack()
        RaiseEvent EndPack()
    End Sub

    ''' <summary>
    ''' Library errors and info messages both come out as PackEvent, told apart by the first
    ''' argument: True for msgError, False for msgInfo.
    ''' </summary>
    Private Sub Configuration_msgError(ByVal sender As Object, ByVal e As QuickPackEventArgs) Handles Configuration.msgError
        RaiseEvent PackEvent(True, e)
    End Sub
    Private Sub Configuration_msgInfo(ByVal sender As Object, ByVal e As QuickPackEventArgs) Handles Configuration.msgInfo
        RaiseEvent PackEvent(False, e)
    End Sub
    ''' <summary>
    ''' Cancel is forwarded by reference, so a ProgressEvent subscriber that sets it to True passes
    ''' the request back to the library.
    ''' </summary>
    Private Sub Configuration_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles Configuration.ProgressEvent
        RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
    End Sub

    Public Delegate Sub ProgressEventEventHandler(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    Public Event ProgressEvent As ProgressEventEventHandler

    Public Delegate Sub PackEventEventHandler(ByVal IsAnError As Boolean, ByVal e As QuickPackEventArgs)
    Public Event PackEvent As PackEventEventHandler


    Public WithEvents Configuration As PackLibrary

    ''' <summary>
    ''' Set by a failing step. No state in this file clears it, so the first failure makes every
    ''' later step here skip its work.
    ''' </summary>
    Friend SkipStates As Boolean
End Class


    <Ralnorix.StateCoder.InitialState()> _
    Friend Class StartPack
        Inherits Ralnorix.StateCoder.State
        Protected ReadOnly Property Machine() As PackStateMachine
            Get
                Return MyBase.Machine
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            ' Announces the start before any work, then moves to the directory step.
            Me.Machine.SendStartPack()
            Me.NextState("DeleteDirectory")
        End Sub
    End Class

    Friend Class DeleteDirectory
        Inherits Ralnorix.StateCoder.State
        Protected ReadOnly Property Machine() As PackStateMachine
            Get
                Return MyBase.Machine
            End Get
        End Property
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            'Performs a single one-chore task, then goes to next state.
            If Not Me.Machine.SkipStates Then
                Me.Machine.SendStatusStep(1, "Clearing directory")
                ' Because of AndAlso, DeleteDirectory runs only when ClearInitialDirectory is
                ' True. When it is False the step still reports "Completed clearing directory"
                ' without touching InstallDirectory.
                If Me.Machine.Configuration.ClearInitialDirectory = True AndAlso Not Me.Machine.Configuration.DeleteDirectory(Me.Machine.Configuration.InstallDirectory) Then
                    Me.Machine.SendStatusStep(1, "Failed to clear directory")
                    Me.Machine.SkipStates = True
                Else
                    Me.Machine.SendStatusStep(1, "Completed clearing directory")
                End If
            Else
                Me.Machine.SendStatusStep(1, "Skipping clearing directory")
            End If
            ' Moves on whether the step ran, failed or was skipped.
            Me.NextState("ExportTables")
        End Sub
    End Class

    Friend Class CreateConfiguration
        Inherits Ralnorix.StateCoder.State
        Protected ReadOnly Property Machine() As PackStateMachine
            Get
                Return MyBase.Machine
            End Get
        End Property
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            'Performs a single one-chore task, then goes to next state.
            If Not Me.Machine.SkipStates Then
                Me.Machine.SendStatusStep(4, "Extracting configuration")
                ' Runs fourth, after both exports, although its class appears earlier in the file.
                ' A False return makes the later states skip.
                If Not Me.Machine.Configuration.CreateConfiguration(Me.Machine.Configuration.ConfigID) Then
                    Me.Machine.SendStatusStep(4, "Configuration failed to extract")
                    Me.Machine.SkipStates = True
                Else
                    Me.Machine.SendStatusStep(4, "Completed configuration extraction")
                End If
            Else
                Me.Machine.SendStatusStep(4, "Skipping configuration extraction")
            End If
            Me.NextState("ScanFiles")
        End Sub
    End Class

    Friend Class ExportTables
        Inherits Ralnorix.StateCoder.State
        Protected ReadOnly Property Machine() As PackStateMachine
            Get
                Return MyBase.Machine
            End Get
        End Property
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            'Performs a single one-chore task, then goes to next state.
            If Not Me.Machine.SkipStates Then
                Me.Machine.SendStatusStep(2, "Extracting tables")
                ' Step index 2; a False return sets SkipStates, so the stored procedure and
                ' configuration steps that follow only report skipping.
                If Not Me.Machine.Configuration.ExportTables(Me.Machine.Configuration.ConfigID, False) Then
                    Me.Machine.SendStatusStep(2, "Export tables failed to extract")
                    Me.Machine.SkipStates = True
                Else
                    Me.Machine.SendStatusStep(2, "Completed table extraction.")
                End If
            Else
                Me.Machine.SendStatusStep(2, "Skipping table extraction.")
            End If
            Me.NextState("ExportStoreProcedures")
        End Sub
    End Class

    Friend Class ExportStoreProcedures
        Inherits Ralnorix.StateCoder.State
        Protected ReadOnly Property Machine() As PackStateMachine
            Get
                Return MyBase.Machine
            End Get
        End Property
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            'Performs a single one-chore task, then goes to next state.
            If Not Me.Machine.SkipStates Then
                Me.Machine.SendStatusStep(3, "Extract stored procedures")
                ' Step index 3; it hands on to CreateConfiguration rather than going straight to
                ' file scanning.
                If Not Me.Machine.Configuration.ExportStoreProcedures(Me.Machine.Configuration.ConfigID, False) Then
                    Me.Machine.SendStatusStep(3, "Export stored procedures failed to extract")
                    Me.Machine.SkipStates = True
                Else
                    Me.Machine.SendStatusStep(3, "Completed stored procedures extraction")
                End If
            Else
                Me.Machine.SendStatusStep(3, "Skipping stored procedures extraction")
            End If
            Me.NextState("CreateConfiguration")
        End Sub
    End Class
End Namespace
