' Stand-in for Infragistics.WebUI.Shared.Style: a web style with padding, margin, cursor, background image and custom CSS rules.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Infragistics.WebUI.Shared

    Public Enum Cursors
        NotSet
        [Default]
        Hand
        Pointer
        Crosshair
        Help
        Move
        Text
        Wait
    End Enum

    ''' <summary>The four sides of a padding or margin.</summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class RectSides
        Public Left As Unit = Unit.Empty
        Public Top As Unit = Unit.Empty
        Public Right As Unit = Unit.Empty
        Public Bottom As Unit = Unit.Empty
        ''' <summary>The CSS property the sides are written as ("padding" or "margin").</summary>
        Public ReadOnly CssName As String
        Public Sub New(ByVal cssName As String)
            Me.CssName = cssName
        End Sub
        Public ReadOnly Property IsEmpty() As Boolean
            Get
                Return Left.IsEmpty AndAlso Top.IsEmpty AndAlso Right.IsEmpty AndAlso Bottom.IsEmpty
            End Get
        End Property
    End Class

    Public Class Style
        Inherits System.Web.UI.WebControls.Style

        ''' <summary>The CSS class the owning control gives this style when none is set.</summary>
        Public internalClassDefault As String = String.Empty
        Private _owner As Object
        Private _ownerProperty As String
        Private _padding As New RectSides("padding")
        Private _margin As New RectSides("margin")

        Public Sub New()
        End Sub

        Public Sub New(ByVal trackViewState As Boolean)
            If trackViewState Then CType(Me, IStateManager).TrackViewState()
        End Sub

        Public Sub SetDesignerOwner(ByVal owner As Object, ByVal propertyName As String)
            _owner = owner
            _ownerProperty = propertyName
        End Sub

        Public ReadOnly Property Padding() As RectSides
            Get
                Return _padding
            End Get
        End Property

        Public ReadOnly Property Margin() As RectSides
            Get
                Return _margin
            End Get
        End Property

        Public Property Cursor() As Cursors
            Get
                Return CType(If(ViewState("Cursor"), Cursors.NotSet), Cursors)
            End Get
            Set(ByVal value As Cursors)
                ViewState("Cursor") = value
            End Set
        End Property

        Public Property BackgroundImage() As String
            Get
                Return CStr(If(ViewState("BackgroundImage"), String.Empty))
            End Get
            Set(ByVal value As String)
                ViewState("BackgroundImage") = value
            End Set
        End Property

        Public Property CustomRules() As String
            Get
                Return CStr(If(ViewState("CustomRules"), String.Empty))
            End Get
            Set(ByVal value As String)
                ViewState("CustomRules") = value
            End Set
        End Property

        ''' <summary>Clears the style; with all, also the values only this style adds.</summary>
        Public Overloads Sub Reset(ByVal all As Boolean)
            MyBase.Reset()
            If all Then
                ViewState.Remove("Cursor")
                ViewState.Remove("BackgroundImage")
                ViewState.Remove("CustomRules")
                _padding = New RectSides("padding")
                _margin = New RectSides("margin")
            End If
        End Sub

        Public Overloads Shared Function HasData(ByVal style As System.Web.UI.WebControls.Style) As Boolean
            Return HasData(style, False)
        End Function

        ''' <summary>True when the style holds any value; with all, the values only this style adds count too.</summary>
        Public Overloads Shared Function HasData(ByVal style As System.Web.UI.WebControls.Style, ByVal all As Boolean) As Boolean
            If style Is Nothing Then Return False
            If Not style.IsEmpty Then Return True
            Dim s As Style = TryCast(style, Style)
            If s Is Nothing OrElse Not all Then Return False
            Return s.Cursor <> Cursors.NotSet OrElse s.BackgroundImage.Length > 0 OrElse s.CustomRules.Length > 0 OrElse Not s.Padding.IsEmpty OrElse Not s.Margin.IsEmpty
        End Function

        ''' <summary>Tells a designer hosting the control that a property changed; at run time there is none.</summary>
        Public Shared Sub UpdateDesigner(ByVal control As Object, ByVal propertyName As String)
            Dim c As Control = TryCast(control, Control)
            If c Is Nothing OrElse c.Site Is Nothing OrElse Not c.Site.DesignMode Then Return
            Dim changes As System.ComponentModel.Design.IComponentChangeService = TryCast(c.Site.GetService(GetType(System.ComponentModel.Design.IComponentChangeService)), System.ComponentModel.Design.IComponentChangeService)
            If changes Is Nothing Then Return
            changes.OnComponentChanged(c, TypeDescriptor.GetProperties(c)(propertyName), Nothing, Nothing)
        End Sub

        Protected Overrides Sub FillStyleAttributes(ByVal attributes As CssStyleCollection, ByVal urlResolver As IUrlResolutionService)
            MyBase.FillStyleAttributes(attributes, urlResolver)
            If BackgroundImage.Length > 0 Then attributes.Add("background-image", "url(" & BackgroundImage & ")")
            If Cursor <> Cursors.NotSet Then attributes.Add("cursor", Cursor.ToString().ToLowerInvariant())
        End Sub
    End Class

End Namespace
