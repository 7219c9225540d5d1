' Runs a save as a state machine whose two states, named in its attributes as the init and end
' save services, share the configuration, hub, portal and task objects held in the Friend fields.
' The states report back through the Friend helper methods, and each helper raises a matching
' public event so the hosting form can show captions, progress, errors and completion. The Cancel
' field is the shared stop signal, set when the status bar's Cancel panel is clicked.
#Region " app"

#Region " admin:Save "
#Region " Imports "

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports beldaVan.Factory
Imports beldaVan.Factory.Interface

Imports beldaVan.Portal.Security.Cryptography
Imports beldaVan.Portal.Support.Common

Imports Ralnorix.StateCoder

Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.Tab


Imports System.Windows.Forms
Imports System.Drawing


#End Region

#End Region

#End Region

#Region " app "

#Region " beldaVan.Service.Interface.StatesMachines.Views.stateSaves "
Namespace StatesMachines.Views
#Region " Imports "
#End Region

#Region " x: SaveStateMachine "

    ''' <summary>
    ''' The two states are named by full type name as strings, so these must be kept in step by hand
    ''' if those state classes are renamed or moved.
    ''' </summary>
    <Ralnorix.StateCoder.ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateEndSaveService"), _
     Ralnorix.StateCoder.ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateInitSaveService")> _
    Public Class SaveStateMachine
        Inherits StateMachine

#Region " Private variables "

        ''' <summary>
        ''' In this class it is set only by the status bar Cancel panel and is never cleared.
        ''' </summary>
        Friend Cancel As Boolean

#End Region

#Region " Friend variables "

        ''' <summary>
        ''' These current-object fields start as Nothing and hold whatever the states assign during
        ''' a save.
        ''' </summary>
        Friend curHBList As beldaVan.Factory.HubList

        Friend curCFList As beldaVan.Factory.Configuration.ConfigurationList
        Friend curCF As beldaVan.Factory.Configuration.Configuration

        Friend curHM As beldaVan.Factory.Hub.HubMaster
        Friend curPM As beldaVan.Factory.Portal.PortalMaster

        Friend curTM As beldaVan.Factory.Task.TaskMaster


        Friend curTBList As beldaVan.Factory.Configuration.TableList
        Friend curSPList As beldaVan.Factory.Configuration.SPList
        Friend curFLList As beldaVan.Factory.Configuration.FileList
        Friend curTKList As beldaVan.Factory.Configuration.TaskList
        Friend curTD As beldaVan.Factory.Task.TaskDefinition

        Friend curSTList As beldaVan.Factory.Configuration.SettingList
        Friend curSCList As beldaVan.Factory.Configuration.SectionList
        Friend curPGList As beldaVan.Factory.Configuration.PageList

        Friend curMFList As beldaVan.Factory.Configuration.ModuleDefList
        Friend curDPList As beldaVan.Factory.Configuration.DependList


        Friend curMNList As beldaVan.Factory.Configuration.MenuList

        Friend curCRList As beldaVan.Factory.Configuration.ConfigRolesList
        Friend curROList As beldaVan.Factory.Configuration.RoleList
        Friend curRO As beldaVan.Factory.Configuration.Role


#End Region

#Region " Public "
        ''' <summary>
        ''' retStatus is ByRef so a handler can pass the save result back to the code that called
        ''' SendSave.
        ''' </summary>
        Public Event Save(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As EventArgs)
        Public Event SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal Sticky As Boolean)
        Public Event ConfigError(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' Cancel is ByRef so a handler can ask the running loop to stop.
        ''' </summary>
        Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Public Event Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
#End Region

#Region " Friends "

        Friend IsChild As Boolean

        Friend aDS As DataSet

        Friend lastObject As Object
        Friend AttemptedSave As Boolean = False

        Friend Sub SendEnd(ByVal Success As Boolean, ByVal RefreshTree As Boolean)

            RaiseEvent Finished(Success, RefreshTree)

        End Sub

        Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        ''' <summary>
        ''' The caller's own variables are passed through, so any value a handler writes to
        ''' retStatus or e is seen by the caller once this returns.
        ''' </summary>
        Friend Sub SendSave(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
            RaiseEvent Save(retStatus, e)
        End Sub


        Friend Sub SendConfigError(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent ConfigError(sender, e)
        End Sub


        ''' <summary>
        ''' With the defaults, a plain call gives an informational caption that is not sticky.
        ''' </summary>
        Friend Sub SetCaptionBar(ByVal aTitle As String, Optional ByVal type As System.Diagnostics.EventLogEntryType = EventLogEntryType.Information, Optional ByVal Sticky As Boolean = False)
            RaiseEvent SetResponse(aTitle, type, Sticky)
        End Sub

        ''' <summary>
        ''' After this returns, the caller's Cancel holds whatever the handlers left in it, and it
        ''' stays unchanged when no handler is attached.
        ''' </summary>
        Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub


#End Region

#Region " Constructors "
        Public Sub New()
            MyBase.New(StateMachineFlags.FlagsBecomeMessages)
            ' The two spans, one second and five seconds, set the timing of the alarm message
            ' source that drives the machine.
            ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 5))
        End Sub
#End Region

#Region " Windows Forms Designer variables "

#Region " Menus "
        Friend WithEvents mnuSave As New Xceed.SmartUI.Controls.ToolBar.Tool
#End Region

#Region " Statusbar "
        Friend WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        ''' <summary>
        ''' Only the panel keyed "Cancel" does anything, and clicks on other panels fall through the
        ''' Select. Setting the flag does not stop work by itself, so the save code has to check it.
        ''' </summary>
        Private Sub sbMain_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles StatusPanel.ButtonClick
            Select Case (e.Panel.Key)
                Case "Cancel"
                    Cancel = True
            End Select
        End Sub
#End Region

#Region " Legacy Toolbar "
        Friend WithEvents smtMain As Xceed.SmartUI.Controls.ToolBar.SmartToolBar
#End Region

#Region " Grid "
        Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
#End Region

#End Region

    End Class

#End Region
End Namespace
#End Region

#End Region
