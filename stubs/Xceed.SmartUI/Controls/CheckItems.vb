' Stand-in for Xceed SmartUI: the check-box and radio-button items (OptionList OptionItem, CheckBoxNode, RadioButtonNode; CheckedListBox CheckedListBoxItem) and their painting.
Imports System.Drawing

Namespace Controls.OptionList

    ''' <summary>An item with a check state, painted with a box (or a round button) before its text.</summary>
    Public MustInherit Class OptionItem
        Inherits SmartItem

        Private m_checked As Boolean

        Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub

        Public Property Checked() As Boolean
            Get
                Return m_checked
            End Get
            Set(ByVal value As Boolean)
                If m_checked <> value Then
                    m_checked = value
                    If value Then UncheckSiblings()
                    OnCheckedChanged(EventArgs.Empty)
                    OnItemChanged()
                End If
            End Set
        End Property

        ''' <summary>Radio buttons clear the other radio buttons beside them.</summary>
        Friend Overridable Sub UncheckSiblings()
        End Sub

        Protected Overridable Sub OnCheckedChanged(ByVal e As EventArgs)
            RaiseEvent CheckedChanged(Me, e)
        End Sub

        ''' <summary>A click on the check box (or from code) toggles the check; a click on the text only selects.</summary>
        Protected Overrides Sub OnClick(ByVal e As SmartItemClickEventArgs)
            If m_clickX < 0 OrElse m_clickX <= 16 Then Toggle()
            MyBase.OnClick(e)
        End Sub

        Friend Overridable Sub Toggle()
            Checked = Not Checked
        End Sub

        Friend Overrides Function LeadingWidth() As Integer
            Return MyBase.LeadingWidth() + 16
        End Function

        Friend Overrides Function PaintLeading(ByVal e As SmartItemPaintEventArgs, ByVal x As Integer) As Integer
            Dim r As New Rectangle(x, e.ItemRectangle.Y + (e.ItemRectangle.Height - 13) \ 2, 13, 13)
            PaintCheck(e.Graphics, r)
            Return 16
        End Function

        Friend Overridable Sub PaintCheck(ByVal g As Graphics, ByVal r As Rectangle)
            ControlPaint.DrawCheckBox(g, r, If(m_checked, ButtonState.Checked, ButtonState.Normal) Or If(Enabled, ButtonState.Normal, ButtonState.Inactive))
        End Sub
    End Class

    ''' <summary>A check box item.</summary>
    Public Class CheckBoxNode
        Inherits OptionItem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub
    End Class

    ''' <summary>A radio button item: checking it unchecks the radio buttons beside it.</summary>
    Public Class RadioButtonNode
        Inherits OptionItem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub

        Friend Overrides Sub UncheckSiblings()
            Dim owner As SmartItemCollection = OwnerCollection()
            If owner Is Nothing Then Return
            For Each i As SmartItem In owner
                If i IsNot Me AndAlso TypeOf i Is RadioButtonNode Then CType(i, RadioButtonNode).Checked = False
            Next
        End Sub

        Friend Overrides Sub Toggle()
            Checked = True
        End Sub

        Friend Overrides Sub PaintCheck(ByVal g As Graphics, ByVal r As Rectangle)
            ControlPaint.DrawRadioButton(g, r, If(Checked, ButtonState.Checked, ButtonState.Normal) Or If(Enabled, ButtonState.Normal, ButtonState.Inactive))
        End Sub
    End Class
End Namespace

Namespace Controls.CheckedListBox

    ''' <summary>A list of check box items.</summary>
    Public Class SmartCheckedListBox
        Inherits SmartControl

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

    End Class

    ''' <summary>A check box item of a checked list box.</summary>
    Public Class CheckedListBoxItem
        Inherits Global.Xceed.SmartUI.Controls.OptionList.OptionItem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub
    End Class
End Namespace
