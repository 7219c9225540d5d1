' Shows the service's activity as a log in a details-view list, with the newest entry on top.
' PrepareForm must run before entries are logged. It builds the five columns once, empties the
' list and writes a welcome line. Clear simply repeats that reset. AddEvent turns one event into a
' row of time, config, pipeline, task and message, colored by entry type. Exceptions in either
' method are passed to ExceptionManager.Publish rather than thrown to the caller.
Imports Microsoft.ApplicationBlocks

Public Class Events
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Guards the one-time column setup in PrepareForm, so later resets only clear the rows.
    ''' </summary>
    Private IsNew As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByRef xmlSettings As System.Xml.XmlElement)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _xmlSettings = xmlSettings
    End Sub

    Dim _xmlSettings As System.Xml.XmlElement

    Public Function AddEvent(ByVal tConfig As String, ByVal tPipe As Integer, ByVal tTask As Integer, ByVal Title As String, ByVal state As EventLogEntryType) As Boolean
        If Title.Length = 0 Then Return False
        Try

            ' Caps the log at 500 rows by wiping the whole list once the limit is reached, not by
            ' dropping only the oldest row.
            If lsvEvents.Items.Count >= 500 Then
                lsvEvents.Items.Clear()
            End If


            Dim Item As New ListViewItem(Now.ToLongTimeString)
            Dim Content As ListViewItem.ListViewSubItem

            If tConfig = "" Then
                tConfig = "N/A"
            End If

            Content = New ListViewItem.ListViewSubItem(Item, tConfig)
            Item.SubItems.Add(Content)

            ' Values of -1 and above appear as numbers, so -1 shows as "-1". Anything below -1,
            ' such as the -2 that PrepareForm passes, shows "N/A".
            If tPipe < -1 Then
                Content = New ListViewItem.ListViewSubItem(Item, "N/A")
            Else
                Content = New ListViewItem.ListViewSubItem(Item, tPipe)

            End If

            Item.SubItems.Add(Content)

            If tTask < -1 Then
                Content = New ListViewItem.ListViewSubItem(Item, "N/A")
            Else
                Content = New ListViewItem.ListViewSubItem(Item, tTask)

            End If

            Item.SubItems.Add(Content)

            ' Strips a trailing " - " separator, so "Pipeline started - " is shown as "Pipeline
            ' started".
            If Title.EndsWith(" - ") Then
                Title = Title.Remove(Title.Length - 3, 3)
            End If

            Content = New ListViewItem.ListViewSubItem(Item, Title)
            Item.SubItems.Add(Content)


            Select Case state
                Case EventLogEntryType.FailureAudit
                    Item.ForeColor = Color.Teal
                Case EventLogEntryType.SuccessAudit
                    Item.ForeColor = Color.Green
                Case EventLogEntryType.Error
                    Item.ForeColor = Color.Red
                Case EventLogEntryType.Warning
                    Item.ForeColor = Color.Blue
                Case Else
                    Item.ForeColor = Color.Black
            End Select

            ' At this point Content is the message subitem, which gets the same color as the row.
            Content.ForeColor = Item.ForeColor


            ' Inserting at index 0 keeps the most recent event at the top.
            lsvEvents.Items.Insert(0, Item)

            Return True
        Catch ex As Exception
            ' On failure the function falls through and returns the default False.
            ExceptionManagement.ExceptionManager.Publish(ex)
        End Try
    End Function

    Friend Sub Clear()
        PrepareForm()
    End Sub
    Public Sub PrepareForm()
        Try
            ' Columns are added only on the first call. The Message column is sized to the list
            ' width minus 50.
            If IsNew Then
                lsvEvents.View = View.Details

                lsvEvents.Columns.Add("Time", 60, HorizontalAlignment.Left)
                lsvEvents.Columns.Add("Config", 80, HorizontalAlignment.Center)
                lsvEvents.Columns.Add("Pipeline", 80, HorizontalAlignment.Center)
                lsvEvents.Columns.Add("Task", 80, HorizontalAlignment.Center)
                lsvEvents.Columns.Add("Message", lsvEvents.Width - 50, HorizontalAlignment.Left)

            End If

            lsvEvents.Items.Clear()

            ' Passing -2 for pipeline and task makes the welcome line show "N/A" in those columns.
            AddEvent("", -2, -2, "Welcome to beldaVan Service", EventLogEntryType.Information)
        Catch ex As Exception
            ExceptionManagement.ExceptionManager.Publish(ex)
        End Try
        ' Set outside the Try, so a failed first setup still stops the columns from being added
        ' again.
        IsNew = False
    End Sub
End Class
