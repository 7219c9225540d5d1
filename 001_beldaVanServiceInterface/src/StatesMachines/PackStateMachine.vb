' A state machine subclass that declares two pack states through ContainsState attributes and acts
' as a relay. Its Friend methods only raise public events, so progress, captions, verbose output,
' configuration errors and completion reach whatever subscribes. It holds WithEvents references to
' list views, a rich text box, a check box, a combo box and an unpack state machine. The
' constructor sets a timed message source and links the DirectAccess state back to this machine.
Option Strict Off
Option Explicit On
Imports Ralnorix.StateCoder
Imports Ralnorix.StateCoder.StateMessages
Imports beldaVan.PortalPacks
Imports ActiveUp.Common.FileSystem
Namespace StatesMachines

    <ContainsState("beldaVan.Service.Interface.StatesMachines.stateEndPack"), _
    ContainsState("beldaVan.Service.Interface.StatesMachines.stateInitPack")> _
    Public Class PackStateMachine : Inherits Ralnorix.StateCoder.StateMachine

        Friend WithEvents lsvConfigs As System.Windows.Forms.ListView
        Friend WithEvents uPack As beldaVan.PortalPacks.UnPack.UnPackStateMachine
        Public Event SetResponse(ByVal aTitle As String, ByVal type As EventLogEntryType, ByVal Sticky As Boolean)

        Friend WithEvents txtNotes As System.Windows.Forms.RichTextBox
        ''' <summary>
        ''' e is ByRef, so a handler may replace the EventArgs and SendConfigVerbose's caller
        ''' receives the replacement.
        ''' </summary>
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As System.EventArgs)
        Public Event ConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        ''' <summary>
        ''' Created by the field initializer, which runs before the constructor body, so SetMachine
        ''' can use it there.
        ''' </summary>
        Friend DirectAccess As New stateInitPack
        Friend WithEvents lsvTables As System.Windows.Forms.ListView
        Friend WithEvents lsvPortal As System.Windows.Forms.ListView
        Friend WithEvents chkIncludeFiles As System.Windows.Forms.CheckBox
        Friend WithEvents chkForcePage As System.Windows.Forms.ComboBox
        Public Event Finished()
        Friend Sub SendEnd()
            RaiseEvent Finished()
        End Sub
        Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As System.EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        Friend Sub SendConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
            RaiseEvent ConfigError(sender, e)
        End Sub
        Friend Sub SetCaptionBar(ByVal aTitle As String, Optional ByVal type As System.Diagnostics.EventLogEntryType = System.Diagnostics.EventLogEntryType.Information, Optional ByVal Sticky As Boolean = False)
            RaiseEvent SetResponse(aTitle, type, Sticky)
        End Sub
        ''' <summary>
        ''' Cancel passes ByRef through the event, so a handler that sets it True makes the value
        ''' visible to the caller after this returns.
        ''' </summary>
        Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub
        Friend sourcePM As beldaVan.Factory.Portal.PortalMaster

        Public Sub New()
            ' The message source is built with intervals of one second and twenty seconds.
            ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 20))
            DirectAccess.SetMachine(Me)
        End Sub

    End Class
End Namespace
