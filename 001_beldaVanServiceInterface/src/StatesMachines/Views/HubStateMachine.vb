' Drives hub creation through two states: the initial state does all the work when it receives its
' first message, then moves to the final state. The owner must set aHubDetails, aQP, aHL and
' smtMain first, since the states read them directly. LoadHub copies the unpacked pack's bin files
' into a service folder under the hub directory, deletes the unpack install directory and asks aHL
' to create the hub. Progress and results leave the machine only through events raised by the
' Friend helpers.
Imports Ralnorix.StateCoder
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Service.Interface.Collection
Imports beldaVan.NordeFen
Imports beldaVan.Factory
Imports beldaVan.Service.Interface.Model
Imports beldaVan.Service.Interface.StatesMachines.Collection


Namespace StatesMachines.Views

    <ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateEndHubService"), _
     ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateInitHubService")> _
    Public Class HubStateMachine
        Inherits StateMachine

        Public Event SetResponse(ByVal aTitle As String, ByVal type As EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As MessageBoxButtons, ByVal anIcon As MessageBoxIcon, ByVal Sticky As Boolean)
        Public Event Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
        ''' <summary>
        ''' Both arguments are ByRef, so a Save handler's changes to retStatus or e flow back to
        ''' whoever called SendSave.
        ''' </summary>
        Public Event Save(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As System.EventArgs)
        Public Event ConfigError(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            MyBase.New(StateMachineFlags.RemoveWhenTerminate)
            Me.ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 5))

        End Sub
        ''' <summary>
        ''' aHL and aQP start as Nothing; LoadHub dereferences both, so an unset one ends in its
        ''' outer catch and returns False.
        ''' </summary>
        Friend aHL As HubList
        Friend aQP As QuickPack
        Friend lastObject As Object


        Friend Sub SendEnd(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
            RaiseEvent Finished(Success, RefreshTree)
        End Sub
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
        ''' With only a title and type, the response is not sticky and shows no message box; the
        ''' states pass Sticky True only for in-progress captions.
        ''' </summary>
        Friend Sub SetCaptionBar(ByVal aTitle As String, ByVal type As EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False)
            RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
        End Sub

        Friend Cancel As Boolean
        Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub
        ''' <summary>
        ''' Only the panel keyed "Cancel" acts, setting the Cancel field; other keys are ignored.
        ''' </summary>
        Private Sub sbMain_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles StatusPanel.ButtonClick
            Select Case e.Panel.Key
                Case "Cancel"
                    Cancel = True
            End Select
        End Sub
        Friend WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Friend WithEvents smtMain As Xceed.SmartUI.Controls.ToolBar.SmartToolBar


        Friend CorePack As String

        ''' <summary>
        ''' HubDirectory is joined to names without adding a separator, so it must end in one:
        ''' "C:\Hubs\" plus "service" gives "C:\Hubs\service".
        ''' </summary>
        Friend aHubDetails As New HubConnectInfo
        Friend objNewHub As New NewHub

        Friend ownerWindow As Windows.Forms.IWin32Window

    End Class


#Region "States"

    ''' ----------------------------------------------------------------------------- 
    ''' <summary> 
    ''' INIT STATE HUB SERVICE 
    ''' </summary> 
    <InitialState()> _
    Class stateInitHubService
        Inherits State

        ''' <summary>
        ''' Shadows the base Machine with a typed cast so the state reaches HubStateMachine's Friend
        ''' members; under another machine type the cast throws InvalidCastException.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As HubStateMachine
            Get
                Return CType(MyBase.Machine, HubStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

            ' Each block has its own Try, so a toolbar error cannot skip the load, and a failed
            ' load still reaches the re-enable loop and the transition.
            Try
                ' temporarily disable any tools from the toolbar
                For Each i As Xceed.SmartUI.SmartItem In Machine.smtMain.Items
                    i.Enabled = False
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try

            Try
                Machine.SetCaptionBar("Preparing hub structure...", EventLogEntryType.Information, , , , , True)


                'copy library files to Quick Pack Service bin directory
                If LoadHub() Then
                    ' Success is used for both flags, so only a created hub asks listeners to
                    ' refresh the tree; Finished is raised before the final caption is set.
                    Machine.SendEnd(True, True)
                    Machine.SetCaptionBar("Hub successful", EventLogEntryType.SuccessAudit)
                Else
                    Machine.SendEnd(False, False)
                    Machine.SetCaptionBar("Hub failed", EventLogEntryType.FailureAudit)
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex)

            End Try

            Try
                ' now re-enable the toolbar
                For Each i As Xceed.SmartUI.SmartItem In Machine.smtMain.Items
                    i.Enabled = True
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try

            ' Reached on every path, so the machine always ends after its first message.
            NextState("stateEndHubService")
        End Sub
        ''' <summary>
        ''' Returns True only when aHL.Create succeeds; copy and cleanup failures are reported as
        ''' warnings without changing the result, while any other exception returns False.
        ''' </summary>
        Private Function LoadHub() As Boolean
            Dim aPath As System.IO.DirectoryInfo = Nothing
            Try
                If Not System.IO.Directory.Exists(Machine.aHubDetails.HubDirectory & "service") Then
                    System.IO.Directory.CreateDirectory(Machine.aHubDetails.HubDirectory & "service")
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' move QuickPack to appropriate folder
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Dim strList As String() = System.IO.Directory.GetFiles(Machine.aHubDetails.HubDirectory & Machine.aQP.UnPack.Configuration.PackInfo.qpGUID & "\bin")
                ' Directory.GetFiles throws if the pack's bin folder is missing, which skips the
                ' copies and cleanup and returns False from the outer catch.
                For Each strFileName As String In strList
                    Try
                        ' File.Copy does not overwrite here, so each file already in the service
                        ' folder throws, is reported as a warning, and the loop continues.
                        System.IO.File.Copy(strFileName, Machine.aHubDetails.HubDirectory & "service\" & System.IO.Path.GetFileName(strFileName))
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        Machine.setCaptionbar("File copy error: " & strFileName & " - " & ex.Message, EventLogEntryType.Warning)
                    End Try
                Next

                Try
                    Machine.setCaptionbar("Cleaning up installation...", EventLogEntryType.Information, , "File Manager", , , True)
                    ' aPath stays Nothing if the DirectoryInfo constructor throws, so the catch
                    ' guards it before naming the folder; Delete(True) removes the directory with
                    ' all its contents.
                    aPath = New System.IO.DirectoryInfo(Machine.aQP.UnPack.Configuration.InstallDirectory)
                    aPath.Delete(True)

                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    Dim aPathName As String = ""
                    If Not aPath Is Nothing Then aPathName = aPath.FullName
                    Machine.setCaptionbar("Failed to delete directory: " & aPathName & " - " & ex.Message, EventLogEntryType.Warning)
                End Try


                If Machine.aHL.Create(Machine.aHubDetails.Database, Machine.aHubDetails.HubTitle, Machine.aHubDetails.ConnectionString, Machine.aHubDetails.HubDirectory) Then
                    Return True
                Else
                    Machine.SetCaptionBar("The hub failed to create successfully.", EventLogEntryType.Error)
                    Return False
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error)
                Return False
            End Try

        End Function

    End Class


    ''' ----------------------------------------------------------------------------- 
    ''' <summary> 
    ''' FINAL STATE HUB SERVICE 
    ''' </summary> 
    <FinalState()> _
    Class stateEndHubService
        Inherits State


    End Class

#End Region


End Namespace
