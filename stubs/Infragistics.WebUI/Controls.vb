' Stand-in for the Infragistics web controls the site uses: text edit, panel, group box, schedule view base.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Infragistics.WebUI.Shared
    ''' <summary>A suite control whose client script and image folders the page may set.</summary>
    Public MustInherit Class ClientFilesWebControl
        Inherits WebControl

        Protected Sub New(ByVal tag As HtmlTextWriterTag)
            MyBase.New(tag)
        End Sub

        Public Property ImageDirectory() As String
            Get
                Return CStr(If(ViewState("ImageDirectory"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("ImageDirectory") = value
            End Set
        End Property

        Public Property JavaScriptFileName() As String
            Get
                Return CStr(If(ViewState("JavaScriptFileName"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("JavaScriptFileName") = value
            End Set
        End Property

        Public Property JavaScriptFileNameCommon() As String
            Get
                Return CStr(If(ViewState("JavaScriptFileNameCommon"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("JavaScriptFileNameCommon") = value
            End Set
        End Property
    End Class
End Namespace

Namespace Infragistics.WebUI.WebDataInput
    ''' <summary>A text box (a password box with PasswordMode) whose posted text comes back in Text.</summary>
    <ValidationProperty("Text")>
    Public Class WebTextEdit
        Inherits Infragistics.WebUI.Shared.ClientFilesWebControl
        Implements IPostBackDataHandler

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Input)
        End Sub

        Public Property Text() As String
            Get
                Return CStr(If(ViewState("Text"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        Public Property PasswordMode() As Boolean
            Get
                Return CBool(If(ViewState("PasswordMode"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("PasswordMode") = value
            End Set
        End Property

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, If(PasswordMode, "password", "text"))
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            If Not PasswordMode Then writer.AddAttribute(HtmlTextWriterAttribute.Value, Text)
            MyBase.AddAttributesToRender(writer)
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal values As System.Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String = values(UniqueID)
            If posted Is Nothing OrElse posted = Text Then Return False
            Text = posted
            Return True
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class
End Namespace

Namespace Infragistics.WebUI.Misc
    Public Enum ExpandEffect
        None
        Fade
        Slide
    End Enum

    ''' <summary>
    ''' A panel with a header (Text) that opens or closes its content: the header posts back and
    ''' turns Expanded over; a closed panel renders its header only.
    ''' </summary>
    <ParseChildren(False), PersistChildren(True)>
    Public Class WebPanel
        Inherits Infragistics.WebUI.Shared.ClientFilesWebControl
        Implements IPostBackEventHandler

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public Property Text() As String
            Get
                Return CStr(If(ViewState("Text"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        Public Property Expanded() As Boolean
            Get
                Return CBool(If(ViewState("Expanded"), True))
            End Get
            Set(ByVal value As Boolean)
                ViewState("Expanded") = value
            End Set
        End Property

        Public Property ExpandEffect() As ExpandEffect
            Get
                Return CType(If(ViewState("ExpandEffect"), ExpandEffect.None), ExpandEffect)
            End Get
            Set(ByVal value As ExpandEffect)
                ViewState("ExpandEffect") = value
            End Set
        End Property

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Expanded = Not Expanded
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            If Page IsNot Nothing Then
                writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, "toggle"))
                writer.RenderBeginTag(HtmlTextWriterTag.A)
                writer.Write(Text)
                writer.RenderEndTag()
            Else
                writer.Write(Text)
            End If
            writer.RenderEndTag()
            If Expanded Then
                writer.RenderBeginTag(HtmlTextWriterTag.Div)
                RenderChildren(writer)
                writer.RenderEndTag()
            End If
        End Sub
    End Class

    ''' <summary>A group box: a frame with Text as its caption around its content.</summary>
    <ParseChildren(False), PersistChildren(True)>
    Public Class WebGroupBox
        Inherits Infragistics.WebUI.Shared.ClientFilesWebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Fieldset)
        End Sub

        Public Property Text() As String
            Get
                Return CStr(If(ViewState("Text"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.RenderBeginTag(HtmlTextWriterTag.Legend)
            writer.Write(Text)
            writer.RenderEndTag()
            RenderChildren(writer)
        End Sub
    End Class
End Namespace

Namespace Infragistics.WebUI.WebSchedule
    ''' <summary>Base of the schedule views: the script and image folders they share.</summary>
    Public MustInherit Class WebScheduleViewBase
        Inherits Infragistics.WebUI.Shared.ClientFilesWebControl
        Protected Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub
    End Class
End Namespace
