' Stand-in for the web control base types of Infragistics.WebUI.Shared (control base, style repository, writer, sub-objects).
Imports System.Collections
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Infragistics.WebUI.Shared

    ''' <summary>Base of the suite's web controls.</summary>
    Public MustInherit Class WebControlBase
        Inherits WebControl

        Protected Sub New()
            MyBase.New(HtmlTextWriterTag.Span)
        End Sub

        ''' <summary>True while a designer hosts the control.</summary>
        Public ReadOnly Property IsDesignMode() As Boolean
            Get
                Return Site IsNot Nothing AndAlso Site.DesignMode
            End Get
        End Property

        Protected Sub UpdateDesigner(ByVal propertyName As String)
            Global.Infragistics.WebUI.Shared.Style.UpdateDesigner(Me, propertyName)
        End Sub

        ''' <summary>Returns the control's settings to their defaults.</summary>
        Public Overridable Sub Reset()
            ViewState.Clear()
        End Sub
    End Class

    ''' <summary>A part of a control that keeps its own view state.</summary>
    Public Class WebObjectBase
        Implements IStateManager

        Private _viewState As StateBag
        Private _tracking As Boolean

        Protected ReadOnly Property ViewState() As StateBag
            Get
                If _viewState Is Nothing Then
                    _viewState = New StateBag(False)
                    If _tracking Then CType(_viewState, IStateManager).TrackViewState()
                End If
                Return _viewState
            End Get
        End Property

        Public ReadOnly Property IsEmpty() As Boolean
            Get
                Return _viewState Is Nothing OrElse _viewState.Count = 0
            End Get
        End Property

        Public Overridable Sub Reset()
            If _viewState IsNot Nothing Then _viewState.Clear()
        End Sub

        Public ReadOnly Property IsTrackingViewState() As Boolean Implements IStateManager.IsTrackingViewState
            Get
                Return _tracking
            End Get
        End Property

        Public Sub LoadViewState(ByVal state As Object) Implements IStateManager.LoadViewState
            If state IsNot Nothing Then CType(ViewState, IStateManager).LoadViewState(state)
        End Sub

        Public Function SaveViewState() As Object Implements IStateManager.SaveViewState
            If _viewState Is Nothing Then Return Nothing
            Return CType(_viewState, IStateManager).SaveViewState()
        End Function

        Public Sub TrackViewState() Implements IStateManager.TrackViewState
            _tracking = True
            If _viewState IsNot Nothing Then CType(_viewState, IStateManager).TrackViewState()
        End Sub
    End Class

    ''' <summary>The names of the script functions a control calls on its client events.</summary>
    Public Class SmartClientEvents
        Inherits WebObjectBase
    End Class

    ''' <summary>Renders a control's parts; told before rendering so it can register what it needs.</summary>
    Public MustInherit Class SmartRenderer
        Public Overridable Sub PreRender()
        End Sub
    End Class

    ''' <summary>A date held by a control, which may be unset.</summary>
    <Serializable()>
    Public Structure SmartDate
        Public Value As DateTime
        Public IsNull As Boolean
        Public Sub New(ByVal value As DateTime)
            Me.Value = value
        End Sub
    End Structure

    ''' <summary>Style rules read from the control's markup, by class name.</summary>
    Public Class ParsedStyleCollection
        Inherits Hashtable
    End Class

    ''' <summary>A writer handed to a control's RenderContents; in a designer it also gathers the styles.</summary>
    Public Class SmartHtmlTextWriter
        Inherits HtmlTextWriter
        Public designStyles As StringBuilder
        Public Sub New(ByVal writer As HtmlTextWriter)
            MyBase.New(writer.InnerWriter)
        End Sub
    End Class

    ''' <summary>
    ''' The style sheet links of the suite's controls on one request: each link is written into the
    ''' page once, however many controls ask for it.
    ''' </summary>
    Public Class StyleRepository
        Private Const ItemKey As String = "Infragistics.WebUI.Shared.StyleRepository"
        Private _controls As New ArrayList()
        Private _inclusions As New ArrayList()
        Private _registered As New ArrayList()
        Private _renders As Integer

        Public Shared Function Create() As StyleRepository
            Dim context As HttpContext = HttpContext.Current
            If context Is Nothing Then Return New StyleRepository()
            Dim repo As StyleRepository = TryCast(context.Items(ItemKey), StyleRepository)
            If repo Is Nothing Then
                repo = New StyleRepository()
                context.Items(ItemKey) = repo
            End If
            Return repo
        End Function

        Public Sub RegisterControl(ByVal control As Control)
            If Not _controls.Contains(control) Then _controls.Add(control)
        End Sub

        Public Sub AddInclusion(ByVal html As String)
            If Not _inclusions.Contains(html) Then _inclusions.Add(html)
        End Sub

        ''' <summary>Lets a control go; one that is about to render first writes the pending links into its page.</summary>
        Public Sub UnregisterControl(ByVal control As Control, ByVal rendering As Boolean)
            If rendering AndAlso control.Page IsNot Nothing Then
                For Each html As String In _inclusions
                    If Not _registered.Contains(html) Then
                        control.Page.ClientScript.RegisterClientScriptBlock(GetType(StyleRepository), html, html)
                        _registered.Add(html)
                    End If
                Next
            End If
            _controls.Remove(control)
        End Sub

        Public Sub NotifyOfRender(ByVal control As Control)
            _renders += 1
        End Sub
    End Class

End Namespace
