' Base wizard form that re-raises its OK and Cancel button clicks as public events and sets its
' caption and header labels.
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc

Namespace Support.Wizards
Public Class BaseWizard

#Region "Events and Event Handlers"

    Public Event OK(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Cancel(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Passes the button itself as sender, not the form.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        RaiseEvent OK(sender, e)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        RaiseEvent Cancel(sender, e)
    End Sub

    ''' <summary>
    ''' theTitle fills both the window caption and the header label.
    ''' </summary>
    Public Sub SetTitle(ByVal theTitle As String, ByVal theSub As String)
        Me.Text = theTitle
        Me.lblTitle.Text = theTitle
        Me.lblSubTitle.Text = theSub
    End Sub

    ''' <summary>
    ''' With no body this returns False unless a subclass overrides it.
    ''' </summary>
    Public Overridable Function ValidateWizard() As Boolean

    End Function
End Class
End Namespace
