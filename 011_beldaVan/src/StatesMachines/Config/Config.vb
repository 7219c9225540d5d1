' Holds the form's grids, explorer bar, cache hub, logger and loaded datasets for a two-state
' configuration loader. When any message arrives, stateInitConfigService runs
' WorkerThread.LoadConfig if CurrentOperation is LoadConfig and the explorer bar is enabled, then
' moves to stateEndConfigService, which raises Finished with True. LoadConfig reads three datasets
' from Hub.Cache and binds each to its grid. Hub, Logger, the three grids and expPanel must be set
' before the machine starts, because the states and worker use them without checks. The Friend
' Send and Set methods let states and worker raise the machine's events for the form.
Imports System.Windows.Forms
Imports System.Data
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinExplorerBar
Imports beldaVan.Support.Controls

Namespace StatesMachines.Config


    ''' <summary>
    ''' Registers the initial and final state classes by full type name; the initial state switches
    ''' to the final one by its short class name.
    ''' </summary>
    <Ralnorix.StateCoder.ContainsState("beldaVan.StatesMachines.Config.stateInitConfigService"), _
    Ralnorix.StateCoder.ContainsState("beldaVan.StatesMachines.Config.stateEndConfigService")> _
    Public Class ConfigStateMachine
        Inherits Ralnorix.StateCoder.StateMachine

        Public Event DisableControls()
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As System.EventArgs)
        Public Event Finished(ByVal Success As Boolean, ByVal theOperation As CurrentTask)
        Public Event ConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Event SetResponse( _
            ByVal aTitle As String, _
            ByVal type As System.Diagnostics.EventLogEntryType, _
            ByVal ShowMessageBox As Boolean, _
            ByVal aCaption As String, _
            ByVal aButtons As MessageBoxButtons, _
            ByVal anIcon As MessageBoxIcon, _
            ByVal Sticky As Boolean)
        Public Event SetProgress( _
            ByVal Record As Integer, _
            ByVal aMessage As String, _
            ByVal Total As Integer, _
            ByRef Cancel As Boolean)

        Public WithEvents pageGrid As UltraGrid
        Public WithEvents settingGrid As UltraGrid
        Public WithEvents expPanel As UltraExplorerBar
        Public WithEvents sectionGrid As UltraGrid


        Public WithEvents ListView As ListView
        Public WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        ''' <summary>
        ''' Read by the initial state to pick the work (only LoadConfig is handled here) and passed
        ''' back to handlers with Finished.
        ''' </summary>
        Public CurrentOperation As CurrentTask = CurrentTask.LoadConfig
        Public Hub As beldaVan.Connector.Hub
        ''' <summary>
        ''' Forwarded unchanged as an argument to every Hub.Cache.GetDS call in LoadConfig.
        ''' </summary>
        Public Refresh As Boolean
        Public IDConfig As Integer = 0
        ''' <summary>
        ''' Field initializers run after the base constructor, so Me is already a usable machine
        ''' when the worker stores it.
        ''' </summary>
        Public aWorkerThread As New WorkerThread(Me)
        Public ownerWindow As IWin32Window
        Public Logger As Support.Controls.AppLogger


        ''' <summary>
        ''' Replaced by LoadConfig and bound to the matching grid; they stay Nothing until a fetch
        ''' succeeds.
        ''' </summary>
        Public dsSections As DataSet
        Public dsSettings As DataSet
        Public dsPages As DataSet

        Public Sub New()
            MyBase.New(CType(3, Ralnorix.StateCoder.StateMachineFlags))

            ' Built from a one-second and a one-minute TimeSpan; whatever message it delivers, the
            ' initial state ignores its content.
            ActiveMessageSource = New Ralnorix.StateCoder.AlarmMessageSource( _
                       New TimeSpan(0, 0, 1), _
                       New TimeSpan(0, 1, 0))

        End Sub

        Public Sub StartAgain()
            ' Installs a fresh alarm source, this time with MessageSourceFlags.Simple, before
            ' Start, so a rerun does not reuse the constructor's source.
            ActiveMessageSource = New Ralnorix.StateCoder.AlarmMessageSource( _
                        New TimeSpan(0, 0, 1), _
                        New TimeSpan(0, 1, 0), _
                         Ralnorix.StateCoder.MessageSourceFlags.Simple)

            Me.Start()

        End Sub

        Friend Sub SendDisable()
            RaiseEvent DisableControls()
        End Sub

        ''' <summary>
        ''' Carries CurrentOperation so a handler can tell which task ended.
        ''' </summary>
        Friend Sub SendEnd(ByVal Success As Boolean)
            RaiseEvent Finished(Success, CurrentOperation)
        End Sub


        ''' <summary>
        ''' ByRef lets a VerboseEvent handler replace e, and the new object reaches the caller's
        ''' variable.
        ''' </summary>
        Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As System.EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        Friend Sub SendConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
            RaiseEvent ConfigError(sender, e)
        End Sub

        ''' <summary>
        ''' The defaults give an entry with no message box, an OK button, an information icon and
        ''' Sticky False.
        ''' </summary>
        Friend Sub SetCaptionBar(ByVal aTitle As String, _
                                ByVal type As System.Diagnostics.EventLogEntryType, _
                                Optional ByVal ShowMessageBox As Boolean = False, _
                                Optional ByVal aCaption As String = "", _
                                Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, _
                                Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.Information, _
                                Optional ByVal Sticky As Boolean = False)


            RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)

        End Sub
        ''' <summary>
        ''' Cancel is ByRef in both this method and the event, so a handler that sets it is seen by
        ''' the caller after IsProgress returns.
        ''' </summary>
        Friend Sub IsProgress(ByVal Record As Integer, _
                             ByVal aMessage As String, _
                             ByVal Total As Integer, _
                             ByRef Cancel As Boolean)

            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)

        End Sub


    End Class

    ''' <summary>
    ''' Its methods run on whatever thread calls them; stateInitConfigService calls LoadConfig
    ''' directly inside MessageReceived.
    ''' </summary>
    Public Class WorkerThread
        Dim Machine As ConfigStateMachine

        Public Sub New(ByVal Parent As ConfigStateMachine)
            Machine = Parent
        End Sub

        ''' <summary>
        ''' Fetches sections, then settings, then pages, binding each inside BeginUpdate/EndUpdate;
        ''' if one fetch throws, the later ones are skipped and the error is logged.
        ''' </summary>
        Public Sub LoadConfig()
            Try

                Try

                    ' While the bar is disabled, the Enabled check in stateInitConfigService skips
                    ' starting a load.
                    Machine.expPanel.Enabled = False

                    Machine.sectionGrid.BeginUpdate()

                    Machine.dsSections = Machine.Hub.Cache.GetDS("GetConfigSectionsDS", "ConfigSections", Nothing, Machine.Refresh, -1)
                    Machine.sectionGrid.DataSource = Machine.dsSections
                    Machine.sectionGrid.DataBind()

                    Machine.sectionGrid.EndUpdate()

                    Machine.settingGrid.BeginUpdate()

                    Machine.dsSettings = Machine.Hub.Cache.GetDS("GetConfigSettingsDS", "ConfigSettings", Nothing, Machine.Refresh, -1)
                    Machine.settingGrid.DataSource = Machine.dsSettings
                    Machine.settingGrid.DataBind()

                    Machine.settingGrid.EndUpdate()

                    Machine.pageGrid.BeginUpdate()

                    Machine.dsPages = Machine.Hub.Cache.GetDS("GetConfigPagesDS", "ConfigPages", Nothing, Machine.Refresh, -1)
                    Machine.pageGrid.DataSource = Machine.dsPages
                    Machine.pageGrid.DataBind()

                    Machine.pageGrid.EndUpdate()


                Catch ex As Exception
                    ' Logged, not rethrown, so the machine still reaches its final state and
                    ' reports success.
                    Machine.Logger.AddEntry(ex)
                End Try

            Finally
                ' Re-enables the bar and ends grid updates even when a GetDS call throws before
                ' its own EndUpdate runs.
                Machine.expPanel.Enabled = True

                Machine.sectionGrid.EndUpdate()
                Machine.settingGrid.EndUpdate()
                Machine.pageGrid.EndUpdate()
            End Try
        End Sub
    End Class
End Namespace


Namespace StatesMachines.Config

    <Ralnorix.StateCoder.InitialState()> _
        Friend Class stateInitConfigService
        Inherits Ralnorix.StateCoder.State

        ''' <summary>
        ''' Casts the base Machine to reach ConfigStateMachine fields; this throws
        ''' InvalidCastException if the state runs in another machine type.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As ConfigStateMachine
            Get
                Return CType(MyBase.Machine, ConfigStateMachine)
            End Get
        End Property


        ''' <summary>
        ''' Any received message runs the current task once; the message and its source are not
        ''' read.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            Try
                Select Case Machine.CurrentOperation
                    Case CurrentTask.LoadConfig
                        If Machine.expPanel.Enabled Then
                            Machine.aWorkerThread.LoadConfig()
                        End If

                End Select
            Catch ex As Exception

                ' Also catches errors from unset machine fields used in the Select.
                Machine.Logger.AddEntry(ex)

            End Try

            ' Reached after success or a logged failure alike, so one message always ends the run.
            Me.NextState("stateEndConfigService")


        End Sub

    End Class

    <Ralnorix.StateCoder.FinalState()> _
        Friend Class stateEndConfigService
        Inherits Ralnorix.StateCoder.State

        Protected Shadows ReadOnly Property Machine() As ConfigStateMachine
            Get
                Return CType(MyBase.Machine, ConfigStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' Sends True no matter what the initial state logged.
        ''' </summary>
        Public Overrides Sub EnterState()
            Machine.SendEnd(True)
        End Sub

    End Class


End Namespace
