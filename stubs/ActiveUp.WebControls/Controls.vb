' Stand-in for ActiveUp web controls: the file upload applet and the HTML editor.
Imports System.Collections.Specialized
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ActiveUp.WebControls

    ''' <summary>
    ''' Renders the upload applet tag: the applet archive at AppletLocation, posting files to
    ''' ScriptURL with the given Headers, then going to RedirectURL.
    ''' </summary>
    Public Class UploadApplet
        Inherits WebControl

        Private _headers As New StringCollection()
        ''' <summary>The product's licence key; kept as given.</summary>
        Public License As String = ""
        Public AppletLocation As String = ""
        Public ScriptURL As String = ""
        Public RedirectURL As String = ""

        ''' <summary>Extra "name=value" request lines sent with each file.</summary>
        Public ReadOnly Property Headers() As StringCollection
            Get
                Return _headers
            End Get
        End Property

        Private Shared Sub Param(ByVal writer As HtmlTextWriter, ByVal name As String, ByVal value As String)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, name)
            writer.AddAttribute(HtmlTextWriterAttribute.Value, value)
            writer.RenderBeginTag("param")
            writer.RenderEndTag()
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
            writer.AddAttribute("archive", AppletLocation)
            If Not Width.IsEmpty Then writer.AddAttribute(HtmlTextWriterAttribute.Width, Width.ToString())
            If Not Height.IsEmpty Then writer.AddAttribute(HtmlTextWriterAttribute.Height, Height.ToString())
            writer.RenderBeginTag("applet")
            Param(writer, "url", ScriptURL)
            Param(writer, "redirect", RedirectURL)
            For i As Integer = 0 To _headers.Count - 1
                Param(writer, "header" & i, _headers(i))
            Next
            writer.RenderEndTag()
        End Sub
    End Class

    ''' <summary>An HTML editor shown as a text area holding its text.</summary>
    Public Class Editor
        Inherits WebControl
        Implements IPostBackDataHandler

        Public Property Text() As String
            Get
                Return CStr(If(ViewState("Text"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Page IsNot Nothing Then Page.RegisterRequiresPostBack(Me)
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal values As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String = values(UniqueID)
            If posted Is Nothing OrElse posted = Text Then Return False
            Text = posted
            Return True
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
            writer.RenderBeginTag(HtmlTextWriterTag.Textarea)
            writer.WriteEncodedText(Text)
            writer.RenderEndTag()
        End Sub
    End Class

End Namespace
