' Defines a load state machine with the same events and Friend helpers as the hub machine, but its
' initial state performs no work of its own. On the first message, stateInitLoadService passes
' through an empty Try and moves straight to stateEndLoadService, so no event is raised to
' listeners. Any raising of SetResponse, Finished, Save, SetProgress or the other events has to
' come through the Friend helpers.
#Region " Imports "

Imports Ralnorix.StateCoder
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Service.Interface.Collection
Imports beldaVan.Service.Interface.Model
Imports beldaVan.Service.Interface.StatesMachines.Collection


#End Region

Namespace StatesMachines.Views

    ''' <summary>
    ''' Both state classes are listed by full namespace path; the strings must match the class names
    ''' declared below.
    ''' </summary>
    <ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateEndLoadService"), _
     ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateInitLoadService")> _
    Public Class LoadStateMachine
        Inherits StateMachine

        Public Event SetResponse(ByVal aTitle As String, ByVal type As EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As MessageBoxButtons, ByVal anIcon As MessageBoxIcon, ByVal Sticky As Boolean)
        Public Event Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
        Public Event Save(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As System.EventArgs)
        Public Event ConfigError(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            MyBase.New(StateMachineFlags.RemoveWhenTerminate)
            ' The states act on the first message from this alarm source without inspecting its
            ' content.
            Me.ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 5))

        End Sub


        Friend Sub SendEnd(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
            RaiseEvent Finished(Success, RefreshTree)
        End Sub
        ''' <summary>
        ''' e is ByRef, so a VerboseEvent handler may replace the EventArgs object, and the caller
        ''' of SendConfigVerbose receives the new one.
        ''' </summary>
        Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        Friend Sub SendSave(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
            RaiseEvent Save(retStatus, e)
        End Sub
        Friend Sub SendConfigError(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent ConfigError(sender, e)
        End Sub



        ''' <summary>
        ''' With only a title and type, the response shows no message box, uses the OK button and
        ''' Information icon with an empty caption, and is not sticky.
        ''' </summary>
        Friend Sub SetCaptionBar(ByVal aTitle As String, ByVal type As EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False)
            RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
        End Sub

        Friend Cancel As Boolean
        Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        ''' <summary>
        ''' Cancel travels ByRef, so a SetProgress handler that sets it to True hands that value
        ''' back to the caller of IsProgress.
        ''' </summary>
        Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub
        ''' <summary>
        ''' Reacts only to the panel keyed "Cancel", setting the Cancel field; every other key falls
        ''' through the Select Case.
        ''' </summary>
        Private Sub sbMain_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles StatusPanel.ButtonClick
            Select Case e.Panel.Key
                Case "Cancel"
                    Cancel = True
            End Select
        End Sub

        Friend WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Friend WithEvents smtMain As Xceed.SmartUI.Controls.ToolBar.SmartToolBar

    End Class



#Region "States"


    ''' ----------------------------------------------------------------------------- 
    ''' <summary> 
    ''' Initial state 
    ''' </summary> 
    <InitialState()> _
    Class stateInitLoadService
        Inherits State

        ''' <summary>
        ''' Typed view of the base Machine so this state can call LoadStateMachine's Friend members;
        ''' the cast throws InvalidCastException if the state runs under another machine type.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As LoadStateMachine
            Get
                Return CType(MyBase.Machine, LoadStateMachine)
            End Get
        End Property

        ''' -----------------------------------------------------------------------------  
        '''  
        ''' <summary>  
        ''' Message received 
        ''' </summary>  
        ''' <param name="message">Message from the Message Source.</param>  
        ''' <param name="source">Source of the message.</param>  
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

            Try

            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try

            ' The transition runs unconditionally, so the machine reaches its final state after
            ' the first message whatever the Try does.
            NextState("stateEndLoadService")

        End Sub


    End Class 'stateInitLoadService  

    ''' ----------------------------------------------------------------------------- 
    ''' <summary> 
    ''' Final state 
    ''' </summary> 
    <FinalState()> _
    Class stateEndLoadService
        Inherits State


    End Class 'stateEndLoadService
#End Region
End Namespace
