' Stand-in for Infragistics.Win.UltraWinTabbedMdi (tabs for the MDI children of a form), written from its callers.
Imports Infragistics.Win.UltraWinTabs

Namespace Global.Infragistics.Win.UltraWinTabbedMdi

    Public Enum MdiClientBorderStyle
        [Default]
        FixedSingle
    End Enum

    Public Class TabGroupSettings
        Public Property TabStyle As TabStyle
    End Class

    ''' <summary>Shows a tab per MDI child of MdiParent above the MDI area; clicking a tab activates that child.</summary>
    Public Class UltraTabbedMdiManager
        Inherits Component
        Implements ISupportInitialize

        Private _parent As Form
        Private ReadOnly _strip As New ToolStrip()
        Private ReadOnly _watched As New System.Collections.Generic.HashSet(Of Form)

        Public Sub New()
            _strip.GripStyle = ToolStripGripStyle.Hidden
            _strip.Dock = DockStyle.Top
            _strip.Visible = False
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property BorderStyle As MdiClientBorderStyle
        Public Property TabGroupSettings As New TabGroupSettings()

        Public Property MdiParent As Form
            Get
                Return _parent
            End Get
            Set(ByVal value As Form)
                If _parent IsNot Nothing Then
                    RemoveHandler _parent.MdiChildActivate, AddressOf Refresh
                    _parent.Controls.Remove(_strip)
                End If
                _parent = value
                If value Is Nothing Then Return
                value.IsMdiContainer = True
                value.Controls.Add(_strip)
                AddHandler value.MdiChildActivate, AddressOf Refresh
            End Set
        End Property

        Private Sub Refresh(ByVal sender As Object, ByVal e As EventArgs)
            _strip.Items.Clear()
            If _parent Is Nothing Then Return
            For Each child As Form In _parent.MdiChildren
                If child.IsDisposed OrElse Not child.Visible Then Continue For
                Dim f As Form = child
                Dim b As New ToolStripButton(f.Text)
                b.Checked = f Is _parent.ActiveMdiChild
                AddHandler b.Click, Sub(s, ev) f.Activate()
                If _watched.Add(f) Then AddHandler f.FormClosed, Sub(s, ev)
                                                                      _watched.Remove(f)
                                                                      Refresh(Nothing, EventArgs.Empty)
                                                                  End Sub
                _strip.Items.Add(b)
            Next
            _strip.Visible = _strip.Items.Count > 0
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
