' Drives a staged application-update dialog around an ApplicationUpdaterManager. The OK button's
' caption decides whether a click checks the server or starts the download, and SetState switches
' that caption and the Cancel caption between stages. Download and activation events from the
' manager write progress into the status label and progress bar. Each downloaded manifest is
' collected until every one found by the check has arrived, and then all are activated together.
' Whether the OK button is enabled also serves as the busy flag that Cancel and form closing read.
' The Updater property must be assigned before Begin is clicked, because the check calls it
' directly.
Imports System.ComponentModel
Imports Infragistics.Win.Misc

Imports Microsoft.ApplicationBlocks.Updater

Namespace Support.Forms
Public Class Updater

    Public Event Preview(ByVal isVisible As Boolean)
    Public Event EndUpdate(ByVal sender As Object, ByVal e As EventArgs)
    Public Event StartUpdate(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Begin(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to whatever manager the Updater property
    ''' assigns, and reassigning it moves those handlers to the new instance.
    ''' </summary>
    Private WithEvents _updater As ApplicationUpdaterManager = Nothing
    ''' <summary>
    ''' Manifests reported as downloaded so far; DownloadCompleted fills it and ActivateCall empties
    ''' it after activation.
    ''' </summary>
    Private manifestsToActivate As New ArrayList
    ''' <summary>
    ''' Number of manifests the last check returned, which is the count that triggers activation.
    ''' </summary>
    Private applicableManifests As Integer = 0
    Private manifests As Manifest()


    Public Property Updater() As ApplicationUpdaterManager
        Get
            Return _updater
        End Get
        Set(ByVal Value As ApplicationUpdaterManager)
            _updater = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub


    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' The caption written by SetState is the only stage marker, so these captions must match
        ' it exactly; any other caption does nothing.
        Select Case cmdOk.Text
            Case "Begin"
                ' Disabled while the check runs; SetState re-enables it whichever outcome follows.
                cmdOk.Enabled = False
                RaiseEvent Begin(Me, New System.EventArgs)
                SetStatus("Checking server for updates...")
                ' Repaints before the blocking CheckForUpdates call so the status text is visible
                ' during it.
                Refresh()
                manifests = _updater.CheckForUpdates()
                applicableManifests = manifests.Length

                If manifests.Length > 0 Then
                    SetStatus("An update is available.")
                    SetState(UpdateState.UpdateAvailable)
                Else
                    SetState(UpdateState.NoUpdate)
                    SetStatus("There are no updates available.")
                End If

            Case "Upgrade"
                cmdOk.Enabled = False
                RaiseEvent StartUpdate(Me, New System.EventArgs)

                ' Only a Begin click sets manifests, so Nothing here means Upgrade was reached
                ' without a prior check.
                If Not manifests Is Nothing Then
                    Dim manifest As Manifest
                    For Each manifest In manifests
                        manifest.Apply = True
                    Next
                    ' The OK button stays disabled from here until an error or completion handler
                    ' calls SetState(NoUpdate).
                    _updater.BeginDownload(manifests)
                Else
                    SetState(UpdateState.NoUpdate)
                    SetStatus("Unknown error has occured.")
                End If
            Case Else

        End Select
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        RaiseEvent EndUpdate(Me, New System.EventArgs)
        ' A disabled OK button marks a download under way: the form then stays as it is, so the
        ' download and its activation still finish.
        If cmdOk.Enabled Then
            SetState(UpdateState.NoUpdate)
            Me.Close()
        End If
    End Sub

    Public Sub SetTitle(ByVal theTitle As String, ByVal theSub As String)
        Me.Text = theTitle
        lblTitle.Text = theTitle
        lblSubTitle.Text = theSub
    End Sub

    ''' <summary>
    ''' While OK is disabled, closing is cancelled and the form is only hidden, so the event
    ''' handlers keep running; Preview(False) tells listeners it is no longer shown.
    ''' </summary>
    Private Sub Updater_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not cmdOk.Enabled Then
            e.Cancel = True
            Me.Visible = False
            RaiseEvent Preview(False)
        End If
    End Sub

    ''' <summary>
    ''' NoUpdate hides OK but re-enables it, which is what lets Cancel and Closing shut the form
    ''' afterwards; any other state value leaves the buttons unchanged.
    ''' </summary>
    Public Sub SetState(ByVal aState As UpdateState)
        Select Case aState
            Case UpdateState.RequestBegin
                cmdOk.Enabled = True
                cmdOk.Visible = True
                cmdOk.Text = "Begin"
                cmdCancel.Text = "Cancel"
                Exit Sub

            Case UpdateState.NoUpdate
                cmdOk.Visible = False
                cmdOk.Enabled = True
                cmdCancel.Text = "Close"
                Exit Sub

            Case UpdateState.UpdateAvailable
                cmdOk.Enabled = True
                cmdOk.Text = "Upgrade"


                Exit Sub
        End Select
    End Sub

    Public Sub SetStatus(ByVal aMessage As String)
        lblStatus.Text = aMessage
        lblStatus.Refresh()
    End Sub

    Public Sub SetDate(ByVal aDate As String)
        lblDate.Text = aDate
    End Sub

    Public Sub SetPercentage(ByVal Value As Int32, ByVal Total As Int32)
        pbar.Value = Value
        pbar.Maximum = Total
    End Sub

    Private Sub updater_DownloadStarted(ByVal sender As Object, ByVal e As DownloadStartedEventArgs) Handles _updater.DownloadStarted
        Try
            SetStatus("Download started for update.")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updater_DownloadProgress(ByVal sender As Object, ByVal e As DownloadProgressEventArgs) Handles _updater.DownloadProgress
        Try
            SetStatus("Download in progress")
            SetPercentage(CInt(e.BytesTransferred), CInt(e.BytesTotal))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updater_DownloadCompleted(ByVal sender As Object, ByVal e As ManifestEventArgs) Handles _updater.DownloadCompleted
        Try
            SetStatus("Download completed for update.")
            Me.manifestsToActivate.Add(e.Manifest)
            ' Activation waits for every manifest from the check: with two manifests, the first
            ' completion makes the count 1 and nothing happens, and the second makes it 2 and
            ' activation starts.
            If manifestsToActivate.Count = applicableManifests Then
                ' Invoke runs ActivateCall on the form's own thread, whichever thread raised this
                ' event, and waits for it to finish.
                Me.Invoke(New ActivateCallHandler(AddressOf ActivateCall))
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updater_DownloadError(ByVal sender As Object, ByVal e As ManifestErrorEventArgs) Handles _updater.DownloadError
        Try
            SetStatus("Download error for update.")
            SetState(UpdateState.NoUpdate)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Parameterless signature matching ActivateCall, so it can be passed to Control.Invoke.
    ''' </summary>
    Public Delegate Sub ActivateCallHandler()

    Private Sub ActivateCall()
        Try
            ' Takes the manager from GetUpdater rather than from the _updater field.
            Dim updaterManager As ApplicationUpdaterManager = ApplicationUpdaterManager.GetUpdater
            updaterManager.Activate(CType(Me.manifestsToActivate.ToArray(GetType(Manifest)), Manifest()))
            ' The list is cleared only after Activate returns; if Activate throws, the collected
            ' manifests remain.
            manifestsToActivate.Clear()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updater_ActivationInitializing(ByVal sender As Object, ByVal e As ManifestEventArgs) Handles _updater.ActivationInitializing
        Try
            SetStatus("Initializing upgrade process.")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updater_ActivationStarted(ByVal sender As Object, ByVal e As ManifestEventArgs) Handles _updater.ActivationStarted
        Try
            SetStatus("Starting upgrade process.")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub updater_ActivationInitializationAborted(ByVal sender As Object, ByVal e As ManifestEventArgs) Handles _updater.ActivationInitializationAborted
        Try
            ' Resets the buttons so the dialog can be closed, and the message asks for a restart
            ' instead.
            SetStatus("Restart application to apply the updates")
            SetState(UpdateState.NoUpdate)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub updater_ActivationError(ByVal sender As Object, ByVal e As ManifestErrorEventArgs) Handles _updater.ActivationError
        Try
            SetStatus("Upgrade error occured.")
            SetState(UpdateState.NoUpdate)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updater_ActivationCompleted(ByVal sender As Object, ByVal e As ActivationCompleteEventArgs) Handles _updater.ActivationCompleted
        Try
            SetStatus("Upgrade completed successfully.")
            SetState(UpdateState.NoUpdate)
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
