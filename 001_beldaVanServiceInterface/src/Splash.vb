Public Class Splash

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Refresh repaints the form and Update its labels at once, so the status shows even before the message loop runs again.
    ''' </summary>
    Friend Sub SetStatus(ByVal aMessage As String)
        lblLoading.Text = "Status: " & aMessage
        Refresh()
        lblLoading.Update()
        lblVersion.Update()
    End Sub
    Friend Sub SetMe()
        lblLoading.Text = "designed by Jane Q. Sample"
        Refresh()
    End Sub
    Friend Sub Disappear()
        Try
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the splash closes it only when this is True; otherwise clicks are ignored.
    ''' </summary>
    Friend ShowSafe As Boolean = False
    Private Sub Splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Splash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Try
            If ShowSafe Then
                Me.Close()
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub lblLoading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLoading.Click
        lblVersion.Text = "for cc"
    End Sub
End Class
