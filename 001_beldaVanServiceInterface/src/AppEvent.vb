' Shows a timestamped message log in a details list view, newest first, with each row colored by
' its event type. PrepareForm builds the Time and Message columns on first use, empties the list
' and adds a welcome line, and Clear just calls it. AddEvent skips a title equal to the previous
' one and empties the list once it holds 500 rows. Exceptions are published to the exception
' manager instead of being thrown.
Option Strict On
Option Explicit On 
Imports System.Windows.Forms
Imports System.Xml
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Public Class AppEvent
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Last title shown, so AddEvent can drop an immediate repeat.
    ''' </summary>
    Private prevMessage As String = ""
    ''' <summary>
    ''' Stays True until PrepareForm first runs, so the columns are built only once.
    ''' </summary>
    Friend IsNew As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Dim _xmlSettings As XmlElement

    Public Sub New(ByRef xmlSettings As XmlElement)
        MyBase.New()
        InitializeComponent()
        _xmlSettings = xmlSettings
    End Sub

    ''' <summary>
    ''' Returns False for an empty title or a caught exception, and True otherwise, including for a
    ''' skipped repeat. Adding "A", "A", "B" shows two rows, with B on top.
    ''' </summary>
    Public Function AddEvent(ByVal Title As String, ByVal state As EventLogEntryType) As Boolean
        If Title.Length = 0 Then Return False
        Try
            Dim SubState As ListViewItem.ListViewSubItem
            Dim eventItem As ListViewItem
            If prevMessage <> Title Then
                ' When the 501st distinct message arrives, all 500 earlier rows are removed, not
                ' just the oldest.
                If lsvEvents.Items.Count >= 500 Then lsvEvents.Items.Clear()
                eventItem = New ListViewItem(Now.ToLongTimeString)
                SubState = New ListViewItem.ListViewSubItem(eventItem, Title)
                eventItem.SubItems.Add(SubState)
                eventItem.SubItems.Add(SubState)
                ' The full title is kept so that activating the row can copy it into txtMessage.
                eventItem.Tag = Title
                Select Case state
                    Case EventLogEntryType.Error
                        eventItem.ForeColor = Color.Red
                    Case EventLogEntryType.FailureAudit
                        eventItem.ForeColor = Color.Teal
                    Case EventLogEntryType.Information
                        eventItem.ForeColor = Color.Black
                    Case EventLogEntryType.SuccessAudit
                        eventItem.ForeColor = Color.Green
                    Case EventLogEntryType.Warning
                        eventItem.ForeColor = Color.Blue
                    Case Else
                        eventItem.ForeColor = Color.Black
                End Select
                SubState.ForeColor = eventItem.ForeColor
                lsvEvents.Items.Insert(0, eventItem)
                prevMessage = Title
            End If
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    Friend Sub Clear()
        PrepareForm()
    End Sub

    Public Sub PrepareForm()
        Try
            If IsNew = True Then
                With lsvEvents
                    .Columns.Clear()
                    .View = System.Windows.Forms.View.Details
                    .Columns.Add("Time", 60, System.Windows.Forms.HorizontalAlignment.Left)
                    ' Message takes the rest of the list's current width after the 60-pixel Time
                    ' column.
                    .Columns.Add("Message", .Width - 60, System.Windows.Forms.HorizontalAlignment.Left)
                End With
            End If
            With lsvEvents
                .Items.Clear()
            End With
            prevMessage = ""
            ' prevMessage is reset, so this text is shown again even if it was the last one
            ' added.
            AddEvent("Welcome to beldaVan Portal Administrator", EventLogEntryType.Information)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        ' Set even if setup threw, so the columns are never rebuilt.
        IsNew = False
    End Sub


    Private Sub lsvEvents_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvEvents.ItemActivate
        If lsvEvents.SelectedItems.Count > 0 Then txtMessage.Text = CType(lsvEvents.SelectedItems(0).Tag, String)
    End Sub
End Class
