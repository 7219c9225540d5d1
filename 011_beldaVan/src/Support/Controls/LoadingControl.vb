' A loading overlay that plays an animation and counts elapsed seconds on its button once a second
' while shown. StartMe and StopMe reset the counter and toggle visibility; clicking the button
' hides it and raises Quit.
Imports System.ComponentModel



Namespace Support.Controls

    Public Class LoadingControl

        ''' <summary>
        ''' Setting the timer's SynchronizingObject to this control makes Elapsed run on the UI
        ''' thread, so the handler can change btnLoad.Text.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            _Timer.SynchronizingObject = Me

        End Sub

        Private WithEvents _Timer As New Timers.Timer(New TimeSpan(0, 0, 1).TotalMilliseconds())
        Private _Secs As Double = 0
        Public Event Quit()
        Public Sub StartMe()
            loadControl.Play()
            _Timer.Start()
            _Secs = 0
            btnLoad.Text = "Loading (0 seconds)"
            Me.Visible = True
        End Sub
        Public Sub StopMe()
            Me.Visible = False
            loadControl.Stop()
            _Timer.Stop()
            _Secs = 0
            btnLoad.Text = "Loading (0 seconds)"
        End Sub
        Private Sub _Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Timer.Elapsed
            _Secs += 1
            btnLoad.Text = "Retrieving Data (" & _Secs & " seconds)" & vbCr & "Press to Cancel"
        End Sub
        ''' <summary>
        ''' Only hides the control and raises Quit; the timer and animation are not stopped here.
        ''' </summary>
        Private Sub btnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoad.Click
            Me.Visible = False
            RaiseEvent Quit()
        End Sub
    End Class

End Namespace
