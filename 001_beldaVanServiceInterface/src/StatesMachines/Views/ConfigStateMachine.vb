' Hosts the configuration service's init and end states and relays their progress, status, save,
' error and completion signals to a host view through public events. The states call the Friend
' Send, SetCaptionBar and IsProgress methods to raise these events. Handlers on curConfig and
' curConfigOps turn those objects' notifications into SetProgress and SetResponse events. The
' Cancel field is set when the status bar's Cancel panel button is clicked, and RequireRestart
' travels out with Finished whenever SendEnd runs.
Imports Ralnorix.StateCoder
Namespace StatesMachines.Views

''' <summary>
''' The two attributes name, by full type name, the state classes this machine contains.
''' </summary>
<ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateInitConfigService"),
ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateEndConfigService")> _
Public Class ConfigStateMachine
  Inherits Ralnorix.StateCoder.StateMachine

  ''' <summary>
  ''' Cancel is ByRef so a handler can set it to True and the raising code sees the change after
  ''' RaiseEvent returns.
  ''' </summary>
  Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
  Public Event SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean)
  Public Event Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean, ByVal RestartRequired As Boolean)
  Public Event ConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
  ''' <summary>
  ''' retStatus is ByRef so a handler can report whether the save succeeded back to the caller of
  ''' SendSave.
  ''' </summary>
  Public Event Save(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
  Public Event VerboseEvent(ByVal sender As Object, ByRef e As System.EventArgs)

  Friend WithEvents qPack As beldaVan.NordeFen.BaseClass

  Friend WithEvents smtMain As Xceed.SmartUI.Controls.ToolBar.SmartToolBar
  Friend WithEvents curConfig As beldaVan.Factory.Configuration.Configuration
  Friend WithEvents objFileBase As beldaVan.Service.BaseClasses.FileBase
  Friend WithEvents curConfigOps As beldaVan.Data.ConfigOperations
  Friend WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
  Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
  Friend ConfigOperation As ConfigTask
  ''' <summary>
  ''' Set to True by the status bar's Cancel panel button; this class only ever sets it to True.
  ''' </summary>
  Friend Cancel As Boolean
  ''' <summary>
  ''' Not changed in this class; SendEnd forwards its current value as the RestartRequired argument
  ''' of Finished.
  ''' </summary>
  Friend RequireRestart As Boolean
  Friend aQP As beldaVan.NordeFen.QuickPack
  Friend MasterConfigID As Integer
  Friend curCFList As beldaVan.Factory.Configuration.ConfigurationList
  Friend ownerWindow As System.Windows.Forms.IWin32Window

  Public Sub New()
    ' The base class receives ViewsHaveAccess, and the alarm message source is built with spans of
    ' one and five seconds.
    MyBase.New(StateMachineFlags.ViewsHaveAccess)
    ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 5))
  End Sub

  ''' <summary>
  ''' RefreshTree and Success come from the caller, while the restart flag always comes from the
  ''' RequireRestart field.
  ''' </summary>
  Friend Sub SendEnd(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
    RaiseEvent Finished(Success, RefreshTree, RequireRestart)
  End Sub

  Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As System.EventArgs)
    RaiseEvent VerboseEvent(sender, e)
  End Sub

  Friend Sub SendSave(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
    RaiseEvent Save(retStatus, e)
  End Sub

  Friend Sub SendConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
    RaiseEvent ConfigError(sender, e)
  End Sub

  Friend Sub SetCaptionBar(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As System.Windows.Forms.MessageBoxButtons = Windows.Forms.MessageBoxButtons.OK, Optional ByVal anIcon As System.Windows.Forms.MessageBoxIcon = Windows.Forms.MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False)
    RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
  End Sub

  ''' <summary>
  ''' Cancel is passed through ByRef, so a handler's cancellation request reaches the caller of
  ''' IsProgress.
  ''' </summary>
  Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
  End Sub

  Private Sub sbMain_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) _
    Handles StatusPanel.ButtonClick
    ' Only the panel keyed "Cancel" reacts; clicks on any other panel are ignored.
    Select Case e.Panel.Key
      Case "Cancel"
        Cancel = True
    End Select
  End Sub

  Private Sub curConfig_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles curConfig.ProgressEvent
    ' The arguments are reordered from curConfig's (message, record, total) order, and Cancel is a
    ' literal False, so a handler's change to it does not return to curConfig.
    RaiseEvent SetProgress(Record, aMessage, Total, False)
  End Sub

  Private Sub curConfigOps_DuplicateFile(ByVal bfilename As String, ByRef Ignore As Boolean) Handles curConfigOps.DuplicateFile
    ' Duplicates are reported as a non-sticky warning with no message box, and Ignore is left as
    ' the caller passed it.
    RaiseEvent SetResponse("Duplicate file: " & bfilename, Diagnostics.EventLogEntryType.Warning, False, "", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
  End Sub

  Private Sub curConfigOps_LockedFile(ByVal bfilename As String) Handles curConfigOps.LockedFile
    RaiseEvent SetResponse("Locked file: " & bfilename, Diagnostics.EventLogEntryType.Warning, False, "", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
  End Sub

  Private Sub curConfigOps_MissingFile(ByVal bfilename As String) Handles curConfigOps.MissingFile
    RaiseEvent SetResponse("Missing file: " & bfilename, Diagnostics.EventLogEntryType.Warning, False, "", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
  End Sub

  Private Sub curConfigOps_MsgError(ByVal message As String) Handles curConfigOps.MsgError
    ' Errors use the Error entry type but keep the Information icon and show no message box.
    RaiseEvent SetResponse(message, Diagnostics.EventLogEntryType.Error, False, "", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
  End Sub

  ''' <summary>
  ''' Unlike the curConfig handler, this one passes Cancel ByRef, so a handler's cancellation
  ''' reaches curConfigOps.
  ''' </summary>
  Private Sub curConfigOps_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles curConfigOps.ProgressEvent
    RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
  End Sub

End Class

End Namespace
