' Stand-in for CuteEditor: an HTML editor shown as a text area, with a Save command that posts back.
Imports System.Collections
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace CuteEditor

    ''' <summary>Ready-made tool sets of the editor.</summary>
    Public Enum EditorTypes
        Full
        Simple
    End Enum

    ''' <summary>
    ''' Renders its HTML in a text area and, unless "save" is in DisableItemList, a Save button that
    ''' raises PostBackCommand with the command name "save". The posted text comes back in Text.
    ''' </summary>
    Public Class Editor
        Inherits WebControl
        Implements IPostBackDataHandler, IPostBackEventHandler

        Private _settings As New Hashtable()

        Public Event PostBackCommand As CommandEventHandler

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

        ''' <summary>The text without its HTML tags.</summary>
        Public ReadOnly Property PlainText() As String
            Get
                Return HttpUtility.HtmlDecode(Regex.Replace(Text, "<[^>]*>", ""))
            End Get
        End Property

        ''' <summary>Comma-separated names of the commands not offered.</summary>
        Public Property DisableItemList() As String
            Get
                Return CStr(If(ViewState("DisableItemList"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("DisableItemList") = value
            End Set
        End Property

        Public Property AutoConfigure() As EditorTypes
            Get
                Return CType(If(ViewState("AutoConfigure"), EditorTypes.Full), EditorTypes)
            End Get
            Set(ByVal value As EditorTypes)
                ViewState("AutoConfigure") = value
            End Set
        End Property

        Public Property MaxTextLength() As Integer
            Get
                Return CInt(If(ViewState("MaxTextLength"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("MaxTextLength") = value
            End Set
        End Property

        Public Property MaxHTMLLength() As Integer
            Get
                Return CInt(If(ViewState("MaxHTMLLength"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("MaxHTMLLength") = value
            End Set
        End Property

        ''' <summary>Named settings, such as the gallery folders.</summary>
        Public Property Setting(ByVal name As String) As Object
            Get
                Return _settings(name)
            End Get
            Set(ByVal value As Object)
                _settings(name) = value
            End Set
        End Property

        Public Sub LoadFile(ByVal filename As String)
            Text = File.ReadAllText(filename)
        End Sub

        Public Sub SaveFile(ByVal filename As String)
            File.WriteAllText(filename, Text)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Page IsNot Nothing Then Page.RegisterRequiresPostBack(Me)
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal values As System.Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String = values(UniqueID & "$text")
            If posted Is Nothing OrElse Not Enabled Then Return False
            If MaxHTMLLength > 0 AndAlso posted.Length > MaxHTMLLength Then posted = posted.Substring(0, MaxHTMLLength)
            Text = posted
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            RaiseEvent PostBackCommand(Me, New CommandEventArgs(eventArgument, Nothing))
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID & "$text")
            writer.AddAttribute(HtmlTextWriterAttribute.Rows, "12")
            writer.AddStyleAttribute("width", "100%")
            If Not Enabled Then writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled")
            writer.RenderBeginTag(HtmlTextWriterTag.Textarea)
            writer.WriteEncodedText(Text)
            writer.RenderEndTag()
            If Enabled AndAlso DisableItemList.ToLower().IndexOf("save") = -1 AndAlso Page IsNot Nothing Then
                writer.AddAttribute(HtmlTextWriterAttribute.Type, "button")
                writer.AddAttribute(HtmlTextWriterAttribute.Value, "Save")
                writer.AddAttribute(HtmlTextWriterAttribute.Onclick, Page.ClientScript.GetPostBackEventReference(Me, "save"))
                writer.RenderBeginTag(HtmlTextWriterTag.Input)
                writer.RenderEndTag()
            End If
        End Sub
    End Class

End Namespace
