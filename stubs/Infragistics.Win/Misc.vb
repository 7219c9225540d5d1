' Stand-in for Infragistics.Win.Misc (buttons, labels, group boxes, animation control), written from its callers.
Imports Infragistics.Win

Namespace Global.Infragistics.Win.Misc

    Public Enum GroupBoxBorderStyle
        [Default]
        Etched
        Filled
        Rectangle
        Rectangular
        Rectangular3D
    End Enum

    Public Enum GroupBoxExpansionIndicator
        [Default]
        Top
        CheckBox
        ExtendedCheck
        ScrollButton
    End Enum

    Public Class UltraButton
        Inherits Button
        Private _appearance As New Appearance()

        Public Property ButtonStyle As UIElementButtonStyle

        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(ByVal value As Appearance)
                _appearance = value
                If value IsNot Nothing Then
                    value.ApplyTo(Me)
                    Dim img As Image = value.GetImage(ImageList)
                    If img IsNot Nothing Then Me.Image = img
                End If
            End Set
        End Property
    End Class

    Public Class UltraLabel
        Inherits Label
        Private _appearance As New Appearance()

        Public Property WrapText As Boolean = True
        Public Property ImageSize As Size

        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(ByVal value As Appearance)
                _appearance = value
                If value IsNot Nothing Then value.ApplyTo(Me)
            End Set
        End Property
    End Class

    Public Class UltraGroupBox
        Inherits GroupBox
        Implements ISupportInitialize
        Private _appearance As New Appearance()

        Public Shadows Property BorderStyle As GroupBoxBorderStyle
        Public Property ViewStyle As Integer
        Public Property SupportThemes As Boolean = True

        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(ByVal value As Appearance)
                _appearance = value
                If value IsNot Nothing Then value.ApplyTo(Me)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The client panel of an expandable group box; holds its child controls.</summary>
    Public Class UltraExpandableGroupBoxPanel
        Inherits Panel
    End Class

    ''' <summary>A group box that folds to its header: clicking the header toggles Expanded.</summary>
    Public Class UltraExpandableGroupBox
        Inherits GroupBox
        Implements ISupportInitialize
        Private _expanded As Boolean = True
        Private _expandedSize As Size
        Private Const HeaderHeight As Integer = 20

        Private _appearance As New Appearance()

        Public Shadows Property BorderStyle As GroupBoxBorderStyle
        Public Property ExpansionIndicator As GroupBoxExpansionIndicator
        Public Property ViewStyle As Integer
        Public Property SupportThemes As Boolean = True
        Public Property ShowFocus As Boolean
        Public Property HeaderAppearance As Appearance

        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(ByVal value As Appearance)
                _appearance = value
                If value IsNot Nothing Then value.ApplyTo(Me)
            End Set
        End Property

        Public Property ExpandedSize As Size
            Get
                If _expandedSize.IsEmpty Then Return Me.Size
                Return _expandedSize
            End Get
            Set(ByVal value As Size)
                _expandedSize = value
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(ByVal value As Boolean)
                If value = _expanded Then Return
                If Not value Then
                    _expandedSize = Me.Size
                    Me.Height = HeaderHeight
                Else
                    If Not _expandedSize.IsEmpty Then Me.Size = _expandedSize
                End If
                _expanded = value
                For Each c As Control In Controls
                    c.Visible = value
                Next
            End Set
        End Property

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Y < HeaderHeight Then Expanded = Not Expanded
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Global.Infragistics.Win.Misc.CommonControls

    Public Enum AnimationType
        [Default]
    End Enum

    ''' <summary>A busy indicator: a moving bar between Play and Stop.</summary>
    Public Class AnimationControl
        Inherits ProgressBar

        Public Sub New()
            Style = ProgressBarStyle.Marquee
            MarqueeAnimationSpeed = 0
        End Sub

        Public Property AnimationSource As AnimationType
        Public Property AutoCenter As Boolean
        Public Property BorderStyle As UIElementBorderStyle

        Public Sub Play()
            MarqueeAnimationSpeed = 50
        End Sub

        Public Sub [Stop]()
            MarqueeAnimationSpeed = 0
        End Sub
    End Class

End Namespace
