Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace beldaVan.Support

    ''' <summary>A titled field holding the ID of a portal user (IDUsers; 0 when none is chosen).</summary>
    Public Class UserDetails
        Inherits CompositeControl

        Public ReadOnly ControlTitle As New Label
        Private ReadOnly userID As New TextBox

        Public Property IDUsers() As Integer
            Get
                EnsureChildControls()
                Dim value As Integer
                If Integer.TryParse(userID.Text, value) Then Return value
                Return 0
            End Get
            Set(ByVal Value As Integer)
                EnsureChildControls()
                userID.Text = CStr(Value)
            End Set
        End Property

        Protected Overrides Sub CreateChildControls()
            userID.ID = "IDUsers"
            Controls.Add(ControlTitle)
            Controls.Add(userID)
        End Sub
    End Class


    ''' <summary>A field holding the ID of a group (IDGroup; 0 when none is chosen).</summary>
    Public Class GroupControl
        Inherits CompositeControl

        Private ReadOnly groupID As New TextBox

        Public Property IDGroup() As Integer
            Get
                EnsureChildControls()
                Dim value As Integer
                If Integer.TryParse(groupID.Text, value) Then Return value
                Return 0
            End Get
            Set(ByVal Value As Integer)
                EnsureChildControls()
                groupID.Text = CStr(Value)
            End Set
        End Property

        Protected Overrides Sub CreateChildControls()
            groupID.ID = "IDGroup"
            Controls.Add(groupID)
        End Sub
    End Class

End Namespace
