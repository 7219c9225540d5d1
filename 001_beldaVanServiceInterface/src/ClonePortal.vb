''' <summary>
''' Lets the user pick another portal as a clone destination. Call FillPortals before showing the
''' dialog: it lists the given portal's siblings from its parent collection whose configuration
''' matches, and disables OK. Choosing an entry stores its ID in PortalID and enables OK, and the
''' buttons set DialogResult so the caller can read PortalID after OK.
''' </summary>
Public Class ClonePortal

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Stays -1 until the user selects a portal, so a caller can tell no choice was made.
    ''' </summary>
    Friend _PortalID As Integer = -1
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Public Function FillPortals(ByRef aPortal As Factory.Portal.PortalMaster) As Boolean
        Try
            cmdOk.Enabled = False
            Dim aPM As Factory.Portal.PortalMaster
            cboPortals.Items.Clear()
            For Each aPM In CType(aPortal.Parent, Factory.SysCollection).Items
                ' Skips the source portal by comparing IDs, so it never becomes its own
                ' destination.
                If aPM.ID <> aPortal.ID Then
                    If aPortal.Configuration.IsMatch(aPM.Configuration, True) Then
                        cboPortals.Items.Add(aPM)
                    End If
                End If
            Next
            If cboPortals.Items.Count > 0 Then
                cboPortals.Text = "Select a destination portal"
                cboPortals.Enabled = True
            Else
                cboPortals.Text = "No portals with matching configurations"
                cboPortals.Enabled = False
            End If
            Return True
        Catch e As Exception
            ' After publishing, the function ends without Return, so it gives False to the caller.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
        End Try
    End Function

    Private Sub cboPortals_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPortals.SelectedIndexChanged
        _PortalID = CType(cboPortals.SelectedItem, Factory.Portal.PortalMaster).ID
        cmdOk.Enabled = True
    End Sub
End Class
