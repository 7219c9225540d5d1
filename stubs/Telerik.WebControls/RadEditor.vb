' Stand-in for Telerik.WebControls.RadEditor (r.a.d. editor): an HTML editor shown as a text area with Submit and Cancel.
Imports System.Collections
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Telerik.WebControls

    ''' <summary>What the file dialogs of the editor may do.</summary>
    <Flags()>
    Public Enum EditorFileOptions
        None = 0
        Browse = 1
        Upload = 2
        Delete = 4
        All = Browse Or Upload Or Delete
    End Enum

    ''' <summary>Which file dialogs a folder list is for.</summary>
    <Flags()>
    Public Enum EditorFileTypes
        None = 0
        Image = 1
        Flash = 2
        Media = 4
        Document = 8
    End Enum

    ''' <summary>
    ''' Renders its HTML in a text area (when Editable and HasPermission; else the HTML itself)
    ''' with Submit and Cancel buttons that raise SubmitClicked and CancelClicked. The posted text
    ''' comes back in Html; scripts are cut from it unless AllowScripts. The link list and the
    ''' folders of the file dialogs are listed under the text area.
    ''' </summary>
    Public Class RadEditor
        Inherits WebControl
        Implements IPostBackDataHandler, IPostBackEventHandler

        Private _links As New RadEditorUtils.LinkCollection()
        Private _paths As New Hashtable()

        Public Event SubmitClicked As EventHandler
        Public Event CancelClicked As EventHandler

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Private Function GetBool(ByVal key As String, ByVal def As Boolean) As Boolean
            Return CBool(If(ViewState(key), def))
        End Function

        Public Property Html() As String
            Get
                Return CStr(If(ViewState("Html"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("Html") = value
            End Set
        End Property

        Public Property HasPermission() As Boolean
            Get
                Return GetBool("HasPermission", False)
            End Get
            Set(ByVal value As Boolean)
                ViewState("HasPermission") = value
            End Set
        End Property

        Public Property Editable() As Boolean
            Get
                Return GetBool("Editable", True)
            End Get
            Set(ByVal value As Boolean)
                ViewState("Editable") = value
            End Set
        End Property

        ''' <summary>Keep the text in a file beside the page; the stand-in keeps it in Html only.</summary>
        Public Property SaveInFile() As Boolean
            Get
                Return GetBool("SaveInFile", False)
            End Get
            Set(ByVal value As Boolean)
                ViewState("SaveInFile") = value
            End Set
        End Property

        Public Property AllowScripts() As Boolean
            Get
                Return GetBool("AllowScripts", False)
            End Get
            Set(ByVal value As Boolean)
                ViewState("AllowScripts") = value
            End Set
        End Property

        Public Property ToolsOnPage() As Boolean
            Get
                Return GetBool("ToolsOnPage", True)
            End Get
            Set(ByVal value As Boolean)
                ViewState("ToolsOnPage") = value
            End Set
        End Property

        ''' <summary>Line breaks of the text area become &lt;br&gt; rather than paragraphs.</summary>
        Public Property NewLineBr() As Boolean
            Get
                Return GetBool("NewLineBr", False)
            End Get
            Set(ByVal value As Boolean)
                ViewState("NewLineBr") = value
            End Set
        End Property

        Public Property UseSession() As Boolean
            Get
                Return GetBool("UseSession", False)
            End Get
            Set(ByVal value As Boolean)
                ViewState("UseSession") = value
            End Set
        End Property

        ''' <summary>The CSS overflow of the shown HTML.</summary>
        Public Property Overflow() As String
            Get
                Return CStr(If(ViewState("Overflow"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("Overflow") = value
            End Set
        End Property

        Public Property Scheme() As String
            Get
                Return CStr(If(ViewState("Scheme"), "Default"))
            End Get
            Set(ByVal value As String)
                ViewState("Scheme") = value
            End Set
        End Property

        Public ReadOnly Property Links() As RadEditorUtils.LinkCollection
            Get
                Return _links
            End Get
        End Property

        ''' <summary>Sets the folders the dialogs of the given file types show, and what they may do there.</summary>
        Public Sub SetPaths(ByVal paths As String(), ByVal fileTypes As EditorFileTypes, ByVal options As EditorFileOptions)
            For Each t As EditorFileTypes In [Enum].GetValues(GetType(EditorFileTypes))
                If t <> EditorFileTypes.None AndAlso (fileTypes And t) = t Then _paths(t) = New Pair(paths, options)
            Next
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Page IsNot Nothing AndAlso Editable AndAlso HasPermission Then Page.RegisterRequiresPostBack(Me)
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal values As System.Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String = values(UniqueID & "$html")
            If posted Is Nothing Then Return False
            If Not AllowScripts Then posted = System.Text.RegularExpressions.Regex.Replace(posted, "<script[^>]*>.*?</script>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
            If NewLineBr Then posted = posted.Replace(ControlChars.CrLf, "<br>").Replace(ControlChars.Lf, "<br>")
            Html = posted
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            If eventArgument = "submit" Then
                RaiseEvent SubmitClicked(Me, EventArgs.Empty)
            ElseIf eventArgument = "cancel" Then
                RaiseEvent CancelClicked(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub Button(ByVal writer As HtmlTextWriter, ByVal text As String, ByVal argument As String)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "button")
            writer.AddAttribute(HtmlTextWriterAttribute.Value, text)
            writer.AddAttribute(HtmlTextWriterAttribute.Onclick, Page.ClientScript.GetPostBackEventReference(Me, argument))
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            If Not (Editable AndAlso HasPermission) Then
                If Overflow.Length > 0 Then writer.AddStyleAttribute("overflow", Overflow.ToLower())
                writer.RenderBeginTag(HtmlTextWriterTag.Div)
                writer.Write(Html)
                writer.RenderEndTag()
                Return
            End If
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID & "$html")
            writer.AddAttribute(HtmlTextWriterAttribute.Rows, "15")
            writer.AddStyleAttribute("width", "100%")
            writer.RenderBeginTag(HtmlTextWriterTag.Textarea)
            writer.WriteEncodedText(Html)
            writer.RenderEndTag()
            If Page IsNot Nothing Then
                writer.RenderBeginTag(HtmlTextWriterTag.Div)
                Button(writer, "Submit", "submit")
                Button(writer, "Cancel", "cancel")
                writer.RenderEndTag()
            End If
            If ToolsOnPage AndAlso _links.Count > 0 Then _links.Render(writer)
            For Each entry As DictionaryEntry In _paths
                writer.RenderBeginTag(HtmlTextWriterTag.Div)
                writer.WriteEncodedText(entry.Key.ToString() & " (" & CType(CType(entry.Value, Pair).Second, EditorFileOptions).ToString() & "): " & String.Join(", ", CType(CType(entry.Value, Pair).First, String())))
                writer.RenderEndTag()
            Next
        End Sub
    End Class

End Namespace

Namespace Telerik.WebControls.RadEditorUtils

    ''' <summary>A named link the editor offers; it may hold further links under it.</summary>
    Public Class Link
        Public ReadOnly Name As String
        Public ReadOnly Url As String
        Private _children As New LinkCollection()

        Public Sub New(ByVal name As String, ByVal url As String)
            Me.Name = name
            Me.Url = url
        End Sub

        Public ReadOnly Property Links() As LinkCollection
            Get
                Return _children
            End Get
        End Property

        Public Function Add(ByVal name As String, ByVal url As String) As Link
            Return _children.Add(name, url)
        End Function
    End Class

    Public Class LinkCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal name As String, ByVal url As String) As Link
            Dim l As New Link(name, url)
            List.Add(l)
            Return l
        End Function

        ''' <summary>Writes the links as nested lists.</summary>
        Public Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
            writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Ul)
            For Each l As Link In List
                writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Li)
                If l.Url.Length > 0 Then
                    writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Href, l.Url)
                    writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.A)
                    writer.WriteEncodedText(l.Name)
                    writer.RenderEndTag()
                Else
                    writer.WriteEncodedText(l.Name)
                End If
                If l.Links.Count > 0 Then l.Links.Render(writer)
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub
    End Class

End Namespace
