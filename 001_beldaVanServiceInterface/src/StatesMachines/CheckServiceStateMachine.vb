' Polls a Windows service's status and mirrors it on a toolbar tool and three menu items. Each
' message from the alarm source runs the initial state, which reads the service through
' ServiceController, sets the image, enables one of the two menu items and writes the status text.
' It then re-enters itself so the next message polls again. If reading the service throws, the
' controls show an interactive-only message and the machine moves to its final state, which ends
' polling.
Imports Ralnorix.StateCoder
Imports System
Imports Xceed.SmartUI.Controls
Imports Xceed.SmartUI

Namespace StatesMachines
<ContainsState("beldaVan.Service.Interface.StatesMachines.stateEndCheckService"), ContainsState("beldaVan.Service.Interface.StatesMachines.stateInitCheckService")> _
Public Class CheckServiceStateMachine
    Inherits StateMachine
    'Declare your shared message passing structures here

    Public ServiceName As String
    ''' <summary>
    ''' The owner must assign these control fields before the first message arrives, because every
    ''' path of the initial state writes to them.
    ''' </summary>
    Public ServiceState As Xceed.SmartUI.Controls.ToolBar.MixedTool
    Public ServiceEnabled, ServiceDisabled, ServiceStatus As Xceed.SmartUI.Controls.MenuBar.MenuItem

    Public Sub New()
        MyBase.new(StateMachineFlags.TransitionOnMessage)

        ' Messages from this source call MessageReceived, because the base constructor is given
        ' the TransitionOnMessage flag.
        ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 20))
    End Sub

End Class

#Region " States "

<InitialState()> Friend Class stateInitCheckService
    Inherits State

    Protected ReadOnly Property Machine() As CheckServiceStateMachine
        Get
            Return CType(MyBase.Machine, CheckServiceStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

        Dim objService As ServiceProcess.ServiceController = Nothing
        Try
            If objService Is Nothing Then
                ' A missing or empty name falls back to a fixed default and is stored back, so
                ' later polls reuse it.
                If (Machine.ServiceName Is Nothing) OrElse Machine.ServiceName.Length = 0 Then
                    Machine.ServiceName = "beldaVan Service"
                End If
                Try
                    objService = New ServiceProcess.ServiceController(Machine.ServiceName)
                Catch ex As Exception
                    Machine.ServiceState.ImageIndex = 0
                    Machine.ServiceEnabled.Enabled = False
                    Machine.ServiceDisabled.Enabled = False
                    Machine.ServiceStatus.Text = "Server does not exist.  Interactive only"
                    Machine.ServiceState.ToolTipText = Machine.ServiceStatus.Text
                    NextState("stateEndCheckService")
                End Try
            End If
            ' Running gives image 0 with ServiceEnabled on; any other status, such as Stopped or
            ' Paused, gives image 1 with ServiceDisabled on.
            Select Case objService.Status
                Case ServiceProcess.ServiceControllerStatus.Running
                    Machine.ServiceState.ImageIndex = 0
                    Machine.ServiceEnabled.Enabled = True
                    Machine.ServiceDisabled.Enabled = False
                Case Else
                    Machine.ServiceState.ImageIndex = 1
                    Machine.ServiceEnabled.Enabled = False
                    Machine.ServiceDisabled.Enabled = True
            End Select
            Machine.ServiceStatus.Text = objService.Status.ToString
            Machine.ServiceState.ToolTipText = Machine.ServiceStatus.Text
            ' Re-entering the same state keeps the poll loop alive, so the next alarm message runs
            ' this method again.
            NextState("stateInitCheckService")
        Catch ex As Exception
            ' Any failure here, including a service that isn't installed, sends the machine to the
            ' final state, so polling stops for good.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            Machine.ServiceState.ImageIndex = 0
            Machine.ServiceEnabled.Enabled = False
            Machine.ServiceDisabled.Enabled = False
            Machine.ServiceStatus.Text = "Server does not exist.  Interactive only"
            Machine.ServiceState.ToolTipText = Machine.ServiceStatus.Text
            NextState("stateEndCheckService")
        Finally
            If Not objService Is Nothing Then objService.Dispose()
        End Try
    End Sub

End Class

<FinalState()> Friend Class stateEndCheckService
    Inherits State
End Class

#End Region

End Namespace
