' Stand-in for the renderer bases of Infragistics.WebUI.Shared: an indenting HTML writer and a view-state holder for render settings.
Imports System.Drawing
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Infragistics.WebUI.Shared

    ''' <summary>Writes a control's HTML through short helpers that keep the indent level.</summary>
    Public MustInherit Class RendererBase
        Protected o As HtmlTextWriter
        Protected newLine As String = ControlChars.CrLf
        Protected inchar As String = ControlChars.Tab
        Private _level As Integer

        ''' <summary>Renders to the writer: keeps it for the helpers and visits the control's parts.</summary>
        Public Overridable Sub Render(ByVal output As HtmlTextWriter)
            o = output
            VisitObjects(output)
        End Sub

        Public MustOverride Sub VisitObjects(ByVal output As HtmlTextWriter)

        Protected Sub indent()
            _level += 1
        End Sub

        Protected Sub outdent()
            If _level > 0 Then _level -= 1
        End Sub

        Protected Function IndentText() As String
            Dim sb As New StringBuilder()
            For i As Integer = 1 To _level
                sb.Append(inchar)
            Next
            Return sb.ToString()
        End Function

        Protected Sub w(ByVal text As String)
            o.Write(text)
        End Sub

        Protected Sub wf(ByVal format As String, ByVal ParamArray args As Object())
            o.Write(String.Format(format, args))
        End Sub

        Protected Sub wl()
            o.Write(newLine)
        End Sub

        Protected Sub wl(ByVal text As String)
            o.Write(text)
            o.Write(newLine)
        End Sub

        ''' <summary>Writes the indent only.</summary>
        Protected Sub wi()
            o.Write(IndentText())
        End Sub

        Protected Sub iw(ByVal text As String)
            o.Write(IndentText())
            o.Write(text)
        End Sub

        Protected Sub iwl(ByVal text As String)
            o.Write(IndentText())
            o.Write(text)
            o.Write(newLine)
        End Sub

        ''' <summary>The CSS text of a font, each rule followed by the separator.</summary>
        Protected Function WriteFont(ByVal font As FontInfo, ByVal separator As String) As String
            Dim sb As New StringBuilder()
            If font Is Nothing Then Return String.Empty
            If font.Names.Length > 0 Then sb.Append("font-family:").Append(String.Join(",", font.Names)).Append(";").Append(separator)
            If Not font.Size.IsEmpty Then sb.Append("font-size:").Append(font.Size.ToString()).Append(";").Append(separator)
            If font.Bold Then sb.Append("font-weight:bold;").Append(separator)
            If font.Italic Then sb.Append("font-style:italic;").Append(separator)
            Dim deco As String = String.Empty
            If font.Underline Then deco &= " underline"
            If font.Overline Then deco &= " overline"
            If font.Strikeout Then deco &= " line-through"
            If deco.Length > 0 Then sb.Append("text-decoration:").Append(deco.Trim()).Append(";").Append(separator)
            Return sb.ToString()
        End Function

        ''' <summary>Appends the CSS text of a font.</summary>
        Protected Sub WriteFont(ByVal sb As StringBuilder, ByVal font As FontInfo)
            sb.Append(WriteFont(font, String.Empty))
        End Sub

        ''' <summary>The CSS text of a style's colours, border, size and font, each rule followed by the separator.</summary>
        Protected Function writeStyles(ByVal style As System.Web.UI.WebControls.Style, ByVal separator As String) As String
            If style Is Nothing Then Return String.Empty
            Dim sb As New StringBuilder(WriteFont(style.Font, separator))
            If Not style.BackColor.IsEmpty Then sb.Append("background-color:").Append(ColorTranslator.ToHtml(style.BackColor)).Append(";").Append(separator)
            If Not style.ForeColor.IsEmpty Then sb.Append("color:").Append(ColorTranslator.ToHtml(style.ForeColor)).Append(";").Append(separator)
            If Not style.BorderColor.IsEmpty Then sb.Append("border-color:").Append(ColorTranslator.ToHtml(style.BorderColor)).Append(";").Append(separator)
            If style.BorderStyle <> BorderStyle.NotSet Then sb.Append("border-style:").Append(borderStyleToString(style.BorderStyle)).Append(";").Append(separator)
            If Not style.BorderWidth.IsEmpty Then sb.Append("border-width:").Append(style.BorderWidth.ToString()).Append(";").Append(separator)
            If Not style.Width.IsEmpty Then sb.Append("width:").Append(style.Width.ToString()).Append(";").Append(separator)
            If Not style.Height.IsEmpty Then sb.Append("height:").Append(style.Height.ToString()).Append(";").Append(separator)
            Return sb.ToString()
        End Function

        Protected Function borderStyleToString(ByVal style As BorderStyle) As String
            If style = BorderStyle.NotSet Then Return String.Empty
            Return style.ToString().ToLowerInvariant()
        End Function
    End Class

    ''' <summary>Render settings kept in their own view state.</summary>
    Public MustInherit Class RenderPropsBase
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

        Public ReadOnly Property IsTrackingViewState() As Boolean Implements IStateManager.IsTrackingViewState
            Get
                Return _tracking
            End Get
        End Property

        ''' <summary>The client-side name of the control these settings render.</summary>
        Public Property Name() As String
            Get
                Return CStr(If(ViewState("Name"), String.Empty))
            End Get
            Set(ByVal value As String)
                ViewState("Name") = value
            End Set
        End Property

        Public Property UniqueID() As String
            Get
                Return CStr(If(ViewState("UniqueID"), String.Empty))
            End Get
            Set(ByVal value As String)
                ViewState("UniqueID") = value
            End Set
        End Property

        Public Property JavaScriptFileName() As String
            Get
                Return CStr(If(ViewState("JavaScriptFileName"), String.Empty))
            End Get
            Set(ByVal value As String)
                ViewState("JavaScriptFileName") = value
            End Set
        End Property

        Public Property JavaScriptFileNameCommon() As String
            Get
                Return CStr(If(ViewState("JavaScriptFileNameCommon"), String.Empty))
            End Get
            Set(ByVal value As String)
                ViewState("JavaScriptFileNameCommon") = value
            End Set
        End Property

        ''' <summary>Write the HTML and script without line breaks and indents.</summary>
        Public Property CompactRendering() As Boolean
            Get
                Return CBool(If(ViewState("CompactRendering"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("CompactRendering") = value
            End Set
        End Property

        Public Overridable Sub LoadViewState(ByVal savedState As Object) Implements IStateManager.LoadViewState
            If savedState IsNot Nothing Then CType(ViewState, IStateManager).LoadViewState(savedState)
        End Sub

        Public Overridable Function SaveViewState() As Object Implements IStateManager.SaveViewState
            If _viewState Is Nothing Then Return Nothing
            Return CType(_viewState, IStateManager).SaveViewState()
        End Function

        Public Overridable Sub TrackViewState() Implements IStateManager.TrackViewState
            _tracking = True
            If _viewState IsNot Nothing Then CType(_viewState, IStateManager).TrackViewState()
        End Sub
    End Class

End Namespace
