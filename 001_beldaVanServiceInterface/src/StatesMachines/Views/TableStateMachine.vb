' Holds a state machine for table work that passes progress, status, save, error and finish
' notices on to outside subscribers through public events. The Friend Send*, SetCaptionBar and
' IsProgress methods each just raise one matching event, so code that holds the machine can signal
' its host without touching the UI. A shared CancelMe flag is set when the status bar's "Cancel"
' panel is clicked. It seeds the Cancel argument of every progress notice, so one click reaches
' IsProgress callers and both ItemSelect calculations.
Imports beldaVan.Factory
Imports beldaVan.Factory.Configuration
Imports Ralnorix.StateCoder
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Windows.Forms
Imports System.Drawing
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports beldaVan.PortalPacks

Namespace StatesMachines.Views

#Region " Table State Machine "
    <ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateInitTableService")> _
    <ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateEndTableService")> _
    Public Class TableStateMachine
        Inherits StateMachine
        Public Delegate Sub ConfigErrorEventHandler(ByVal sender As Object, ByVal e As EventArgs)
        Public Delegate Sub FinishedEventHandler(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
        Public Event Finished As FinishedEventHandler
        Public Delegate Sub VerboseEventEventHandler(ByVal sender As Object, ByRef e As EventArgs)
        Public Event VerboseEvent As VerboseEventEventHandler
        ''' <summary>
        ''' Cancel is ByRef, so a value a handler leaves in it is seen by the code that raised the
        ''' event after RaiseEvent returns.
        ''' </summary>
        Public Delegate Sub SetProgressEventHandler(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Public Event SetProgress As SetProgressEventHandler
        Public Delegate Sub SetResponseEventHandler(ByVal aTitle As String, ByVal type As EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As MessageBoxButtons, ByVal anIcon As MessageBoxIcon, ByVal Sticky As Boolean)
        Public Event SetResponse As SetResponseEventHandler
        ''' <summary>
        ''' retStatus and e are ByRef, so a Save handler reports its result by assigning them.
        ''' </summary>
        Public Delegate Sub SaveEventHandler(ByRef retStatus As Boolean, ByRef e As DefineEventArgs)
        Public Event Save As SaveEventHandler

        Public Event ConfigError As ConfigErrorEventHandler

        ''' <summary>
        ''' There are two separate ItemSelect instances so that their ProgressEvent handlers can
        ''' tell table conflicts from SP conflicts by message.
        ''' </summary>
        Friend WithEvents objTableSelect As New ItemSelect
        Friend WithEvents objSPSelect As New ItemSelect
        Friend TableOperation As TableTask
        ''' <summary>
        ''' In this class CancelMe is only ever set to True and never reset, so after one cancel
        ''' every later progress notice starts with Cancel = True.
        ''' </summary>
        Friend CancelMe As Boolean
        Friend winWarnings As Warnings
        Friend ReloadTables As Boolean
        Friend fixOrdinalPosition As Boolean
        Friend ConfigID As Integer = 0
        Friend ownerWindow As IWin32Window
        Friend curTBList As TableList

        Sub New()
            MyBase.New(StateMachineFlags.DisplayExceptionDialog)

            Me.ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 5))

        End Sub


        Friend Sub SendEnd(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
            RaiseEvent Finished(Success, RefreshTree)
        End Sub

        Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        Friend Sub SendSave(ByRef retStatus As Boolean, ByRef e As DefineEventArgs)
            RaiseEvent Save(retStatus, e)
        End Sub
        Friend Sub SendConfigError(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent ConfigError(sender, e)
        End Sub

        Friend Sub SetCaptionBar(ByVal aTitle As String, _
                                 ByVal type As EventLogEntryType, _
                                 Optional ByVal ShowMessageBox As Boolean = False, _
                                 Optional ByVal aCaption As String = "", _
                                 Optional ByVal aButtons As MessageBoxButtons = Nothing, _
                                 Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.Information, _
                                 Optional ByVal Sticky As Boolean = False)
            RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
        End Sub
        Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            ' The caller's incoming Cancel is dropped and replaced by CancelMe before handlers see
            ' it; a handler may still change it either way.
            Cancel = CancelMe
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub


        Private Sub sbMain_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles StatusPanel.ButtonClick
            ' Only the panel keyed "Cancel" has an effect; clicks on any other panel button are
            ' ignored.
            Select Case e.Panel.Key
                Case "Cancel"
                    CancelMe = True
            End Select
        End Sub

        ''' <summary>
        ''' Assigning a status bar here hooks its ButtonClick to sbMain_ButtonClick through
        ''' WithEvents; while it is Nothing, cancel clicks cannot arrive.
        ''' </summary>
        Friend WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar


        Friend WithEvents smtMain As Xceed.SmartUI.Controls.ToolBar.SmartToolBar


        ''' <summary>
        ''' Cancel is seeded from CancelMe before it goes to SetProgress handlers, so the status bar
        ''' Cancel also stops this calculation; a handler may set it too.
        ''' </summary>
        Private Sub objSPSelect_ProgressEvent(ByVal Record As Integer, ByVal Total As Integer, ByRef Cancel As Boolean) Handles objSPSelect.ProgressEvent
            Cancel = CancelMe
            RaiseEvent SetProgress(Record, "Calculating SP conflicts amoung configurations", Total, Cancel)
        End Sub

        ''' <summary>
        ''' Works the same way as the SP handler above, but for the table ItemSelect; only the
        ''' progress message differs.
        ''' </summary>
        Private Sub objTableSelect_ProgressEvent(ByVal Record As Integer, ByVal Total As Integer, ByRef Cancel As Boolean) Handles objTableSelect.ProgressEvent
            Cancel = CancelMe
            RaiseEvent SetProgress(Record, "Calculating Table conflicts amoung configurations", Total, Cancel)
        End Sub

        Friend WithEvents qPack As beldaVan.NordeFen.BaseClass


        Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    End Class

#End Region


End Namespace
