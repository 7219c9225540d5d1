' Stand-in for NetRix: HtmlEditor, an HTML editing control on a WinForms RichTextBox (edits the HTML source in design mode, shows it as text in browse mode).
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Comzept.Genesis.NetRix.Events
Imports Comzept.Genesis.NetRix.WebEditing.Elements
Imports Comzept.Genesis.NetRix.WebEditing.Formatting

Public Enum HtmlCommand
    BOLD
    ITALIC
    UNDERLINE
End Enum

Public Enum HtmlCommandInfo
    NOT_SUPPORTED
    DISABLED
    ENABLED
    LATCHED_ON
    NStateOn
End Enum

''' <summary>How GetFormattedHtml lays the source out.</summary>
Public Class HtmlFormatterOptions
    Public Sub New(ByVal indentChar As Char, ByVal indentSize As Integer, ByVal maxLineLength As Integer, ByVal makeXhtml As Boolean)
        Me.IndentChar = indentChar
        Me.IndentSize = indentSize
        Me.MaxLineLength = maxLineLength
        Me.MakeXhtml = makeXhtml
    End Sub

    Friend ReadOnly Property IndentChar() As Char
    Friend ReadOnly Property IndentSize() As Integer
    Friend ReadOnly Property MaxLineLength() As Integer
    Friend ReadOnly Property MakeXhtml() As Boolean
End Class

''' <summary>Hyperlink commands on the selection.</summary>
Public Class Selection
    Private ReadOnly m_editor As HtmlEditor

    Friend Sub New(ByVal editor As HtmlEditor)
        m_editor = editor
    End Sub

    Public Sub WrapSelectionInHyperlink(ByVal url As String)
        If m_editor.SelLength = 0 Then
            m_editor.ReplaceSelection("<a href=""" & url & """>" & url & "</a>")
        Else
            m_editor.Wrap("<a href=""" & url & """>", "</a>")
        End If
    End Sub

    Public Sub RemoveHyperlink()
        Dim el As SourceElement = HtmlSource.Enclosing(m_editor.Html, m_editor.SelStart, "A")
        If el IsNot Nothing Then m_editor.Unwrap(el)
    End Sub
End Class

''' <summary>Document-level commands: lists, tables, the element at the caret.</summary>
Public Class HtmlDocument
    Private ReadOnly m_editor As HtmlEditor

    Friend Sub New(ByVal editor As HtmlEditor)
        m_editor = editor
    End Sub

    ''' <summary>The element at the caret, or Nothing.</summary>
    Public ReadOnly Property ActiveElement() As IElement
        Get
            Return m_editor.ElementAtCaret()
        End Get
    End Property

    Public Sub CreateOrderedList()
        CreateList("ol")
    End Sub

    Public Sub CreateUnorderedList()
        CreateList("ul")
    End Sub

    ''' <summary>Turns the selected lines into list items; inside a list of the other kind it changes the kind, inside one of this kind it removes it.</summary>
    Private Sub CreateList(ByVal tag As String)
        Dim el As SourceElement = HtmlSource.Enclosing(m_editor.Html, m_editor.SelStart, "OL", "UL")
        If el IsNot Nothing Then
            If el.Name = tag.ToUpperInvariant() Then
                Dim inner As String = m_editor.Html.Substring(el.ContentStart, el.ContentEnd - el.ContentStart)
                inner = Regex.Replace(inner, "<li[^>]*>", "", RegexOptions.IgnoreCase)
                inner = Regex.Replace(inner, "</li>", "<br>", RegexOptions.IgnoreCase)
                m_editor.ReplaceRange(el.TagStart, el.TagEnd - el.TagStart, inner)
            Else
                m_editor.Rename(el, tag)
            End If
            Return
        End If
        m_editor.SelectLineIfEmpty()
        Dim lines As String() = m_editor.SelectedSource.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
        Dim sb As New StringBuilder("<" & tag & ">")
        For Each line As String In lines
            If line.Trim() = "" AndAlso lines.Length > 1 Then Continue For
            sb.Append("<li>").Append(line.Trim()).Append("</li>")
        Next
        sb.Append("</" & tag & ">")
        m_editor.ReplaceSelection(sb.ToString())
    End Sub

    ''' <summary>Inserts an empty table at the caret.</summary>
    Public Sub InsertTable(ByVal rows As Integer, ByVal columns As Integer, ByVal attributes As String, ByVal border As Integer)
        Dim sb As New StringBuilder("<table border=""" & border & """")
        If Not String.IsNullOrEmpty(attributes) Then sb.Append(" ").Append(attributes)
        sb.AppendLine(">")
        For r As Integer = 1 To Math.Max(1, rows)
            sb.Append("<tr>")
            For c As Integer = 1 To Math.Max(1, columns)
                sb.Append("<td>&nbsp;</td>")
            Next
            sb.AppendLine("</tr>")
        Next
        sb.Append("</table>")
        m_editor.ReplaceSelection(sb.ToString())
    End Sub
End Class

''' <summary>
''' An HTML editor. In design mode (the default) the box holds the HTML source: typing edits it and the formatting
''' commands wrap, rename or remove tags around the selection. With DesignModeEnabled False the document is shown
''' as text (links underlined; a click on one navigates).
''' </summary>
Public Class HtmlEditor
    Inherits RichTextBox

    Private Structure Snapshot
        Public Text As String
        Public Start As Integer
        Public Length As Integer
    End Structure

    Private m_html As String = ""
    Private m_url As String = ""
    Private m_design As Boolean = True
    Private m_suppress As Boolean
    Private ReadOnly m_undo As New List(Of Snapshot)
    Private ReadOnly m_redo As New List(Of Snapshot)
    Private m_last As Snapshot
    Private m_lastTyping As DateTime = DateTime.MinValue
    Private ReadOnly m_links As New List(Of KeyValuePair(Of Integer, String))
    Private ReadOnly m_textFormatting As TextFormatter
    Private ReadOnly m_tableFormatter As TableFormatter
    Private ReadOnly m_selection As Selection
    Private ReadOnly m_document As HtmlDocument

    Public Event BeforeNavigate As BeforeNavigateEventHandler
    Public Event BeforeLoad As LoadEventHandler
    Public Event ReadyStateComplete As EventHandler
    Public Event HtmlKeyOperation As HtmlKeyEventHandler
    Public Event HtmlMouseOperation As HtmlMouseEventHandler

    Public Sub New()
        m_textFormatting = New TextFormatter(Me)
        m_tableFormatter = New TableFormatter(Me)
        m_selection = New Selection(Me)
        m_document = New HtmlDocument(Me)
        AcceptsTab = True
        DetectUrls = False
        WordWrap = True
        Font = New Font(FontFamily.GenericMonospace, 9.0!)
    End Sub

    Public ReadOnly Property TextFormatting() As TextFormatter
        Get
            Return m_textFormatting
        End Get
    End Property

    Public ReadOnly Property TableFormatter() As TableFormatter
        Get
            Return m_tableFormatter
        End Get
    End Property

    Public ReadOnly Property Selection() As Selection
        Get
            Return m_selection
        End Get
    End Property

    Public ReadOnly Property Document() As HtmlDocument
        Get
            Return m_document
        End Get
    End Property

    ''' <summary>The address of the loaded document; "" for HTML loaded directly.</summary>
    Public ReadOnly Property Url() As String
        Get
            Return m_url
        End Get
    End Property

    Public Property BordersVisible() As Boolean = True
    Public Property FlatScrollBars() As Boolean
    Public Property IsFileBasedDocument() As Boolean
    Public Property AutoUrlModeEnabled() As Boolean

    ''' <summary>True: the source is edited. False: the document is shown read-only as text.</summary>
    Public Property DesignModeEnabled() As Boolean
        Get
            Return m_design
        End Get
        Set(ByVal value As Boolean)
            If m_design = value Then Return
            Dim html As String = Me.Html
            m_design = value
            ShowDocument(html)
        End Set
    End Property

    ''' <summary>The whole HTML source.</summary>
    Friend ReadOnly Property Html() As String
        Get
            Return If(m_design, MyBase.Text, m_html)
        End Get
    End Property

    Public Function GetRawHtml() As String
        Return Html
    End Function

    ''' <summary>The content of BODY (the whole source when it has no BODY).</summary>
    Public Property InnerHtml() As String
        Get
            Dim h As String = Html
            Dim body As SourceElement = BodyElement(h)
            If body Is Nothing Then Return h
            Return h.Substring(body.ContentStart, body.ContentEnd - body.ContentStart)
        End Get
        Set(ByVal value As String)
            Dim h As String = Html
            Dim body As SourceElement = BodyElement(h)
            If body Is Nothing Then
                SetHtml(If(value, ""), True)
            Else
                SetHtml(h.Substring(0, body.ContentStart) & value & h.Substring(body.ContentEnd), True)
            End If
        End Set
    End Property

    Private Shared Function BodyElement(ByVal h As String) As SourceElement
        Dim m As Match = Regex.Match(h, "<body[^>]*>", RegexOptions.IgnoreCase)
        If Not m.Success Then Return Nothing
        Dim el As New SourceElement("BODY", "", m.Index, m.Index + m.Length)
        HtmlSource.FindEnd(h, el)
        Return el
    End Function

    ''' <summary>Loads HTML as a new document: BeforeLoad, then ReadyStateComplete.</summary>
    Public Sub LoadHtml(ByVal html As String)
        RaiseEvent BeforeLoad(Me, New LoadEventArgs(""))
        m_url = ""
        SetHtml(If(html, ""), False)
        RaiseEvent ReadyStateComplete(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Loads a file or web address: BeforeLoad, then ReadyStateComplete.</summary>
    Public Sub LoadUrl(ByVal url As String)
        If String.IsNullOrEmpty(url) Then Return
        RaiseEvent BeforeLoad(Me, New LoadEventArgs(url))
        Dim content As String
        Dim uri As Uri = Nothing
        If System.Uri.TryCreate(url, UriKind.Absolute, uri) AndAlso (uri.Scheme = System.Uri.UriSchemeHttp OrElse uri.Scheme = System.Uri.UriSchemeHttps) Then
            Using wc As New Net.WebClient()
                content = wc.DownloadString(uri)
            End Using
        Else
            Dim path As String = If(uri IsNot Nothing AndAlso uri.IsFile, uri.LocalPath, url)
            content = File.ReadAllText(path)
        End If
        m_url = url
        SetHtml(content, False)
        RaiseEvent ReadyStateComplete(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Starts an empty document.</summary>
    Public Sub NewDocument()
        RaiseEvent BeforeLoad(Me, New LoadEventArgs(""))
        m_url = ""
        SetHtml("", False)
        RaiseEvent ReadyStateComplete(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Replaces the selection with HTML and puts the caret after it.</summary>
    Public Sub InsertElementAtCaret(ByVal html As String)
        ReplaceSelection(html)
    End Sub

    ''' <summary>Words in the document's text.</summary>
    Public ReadOnly Property WordCount() As Integer
        Get
            Return Regex.Matches(HtmlSource.PlainText(InnerHtml), "\w+").Count
        End Get
    End Property

    ''' <summary>Whether an inline format is on at the caret.</summary>
    Public Function CommandStatus(ByVal command As HtmlCommand) As HtmlCommandInfo
        If Not m_design Then Return HtmlCommandInfo.DISABLED
        Dim names As String()
        Select Case command
            Case HtmlCommand.BOLD
                names = {"B", "STRONG"}
            Case HtmlCommand.ITALIC
                names = {"I", "EM"}
            Case HtmlCommand.UNDERLINE
                names = {"U"}
            Case Else
                Return HtmlCommandInfo.NOT_SUPPORTED
        End Select
        If HtmlSource.Enclosing(Html, SelStart, names) IsNot Nothing Then Return HtmlCommandInfo.LATCHED_ON
        Return HtmlCommandInfo.ENABLED
    End Function

    ''' <summary>The document laid out one block per line, indented by nesting: the body's content between the lines of its HTML, HEAD and BODY tags.</summary>
    Public Function GetFormattedHtml(ByVal options As HtmlFormatterOptions) As String
        Return "<html>" & vbCrLf & "<head>" & vbCrLf & "</head>" & vbCrLf & "<body>" & vbCrLf & HtmlLayout.Format(InnerHtml, options).TrimEnd(ControlChars.Cr, ControlChars.Lf) & vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf
    End Function

    ' ---- undo ----

    Public Shadows ReadOnly Property CanUndo() As Boolean
        Get
            Return m_undo.Count > 0
        End Get
    End Property

    Public Shadows ReadOnly Property CanRedo() As Boolean
        Get
            Return m_redo.Count > 0
        End Get
    End Property

    Public Shadows Sub Undo()
        If m_undo.Count = 0 Then Return
        m_redo.Add(Current())
        Dim s As Snapshot = m_undo(m_undo.Count - 1)
        m_undo.RemoveAt(m_undo.Count - 1)
        Restore(s)
    End Sub

    Public Shadows Sub Redo()
        If m_redo.Count = 0 Then Return
        m_undo.Add(Current())
        Dim s As Snapshot = m_redo(m_redo.Count - 1)
        m_redo.RemoveAt(m_redo.Count - 1)
        Restore(s)
    End Sub

    Private Function Current() As Snapshot
        Dim s As New Snapshot()
        s.Text = Html
        s.Start = SelStart
        s.Length = SelLength
        Return s
    End Function

    Private Sub Restore(ByVal s As Snapshot)
        ShowDocument(s.Text)
        SetSel(s.Start, s.Length)
        m_last = Current()
    End Sub

    Private Sub PushUndo(ByVal s As Snapshot)
        If m_undo.Count > 0 AndAlso m_undo(m_undo.Count - 1).Text = s.Text Then Return
        m_undo.Add(s)
        If m_undo.Count > 200 Then m_undo.RemoveAt(0)
        m_redo.Clear()
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        If Not m_suppress AndAlso m_design Then
            ' Typing: one undo step per pause of a second or more.
            If (DateTime.Now - m_lastTyping).TotalSeconds >= 1 Then PushUndo(m_last)
            m_lastTyping = DateTime.Now
            m_last = Current()
        End If
        MyBase.OnTextChanged(e)
    End Sub

    ' ---- source editing, used by the formatters ----

    Friend ReadOnly Property SelStart() As Integer
        Get
            Return If(m_design, SelectionStart, 0)
        End Get
    End Property

    Friend ReadOnly Property SelLength() As Integer
        Get
            Return If(m_design, SelectionLength, 0)
        End Get
    End Property

    Friend ReadOnly Property SelectedSource() As String
        Get
            Return Html.Substring(SelStart, SelLength)
        End Get
    End Property

    Private Sub SetSel(ByVal start As Integer, ByVal length As Integer)
        If Not m_design Then Return
        Dim n As Integer = MyBase.Text.Length
        start = Math.Max(0, Math.Min(start, n))
        Me.Select(start, Math.Max(0, Math.Min(length, n - start)))
    End Sub

    ''' <summary>Replaces a range of the source (one undo step) and selects the given range afterwards.</summary>
    Friend Sub ReplaceRange(ByVal start As Integer, ByVal length As Integer, ByVal text As String, Optional ByVal selStart As Integer = -1, Optional ByVal selLength As Integer = 0)
        Dim h As String = Html
        PushUndo(Current())
        Dim updated As String = h.Substring(0, start) & text & h.Substring(start + length)
        ShowDocument(updated)
        If selStart < 0 Then selStart = start + text.Length
        SetSel(selStart, selLength)
        m_last = Current()
        m_lastTyping = DateTime.MinValue
    End Sub

    Friend Sub ReplaceSelection(ByVal text As String)
        ReplaceRange(SelStart, SelLength, text)
    End Sub

    ''' <summary>Wraps the selection in the tags, keeping it selected; an empty selection gets no element.</summary>
    Friend Sub Wrap(ByVal openTag As String, ByVal closeTag As String)
        Dim s As Integer = SelStart
        Dim l As Integer = SelLength
        If l = 0 Then Return
        Dim sel As String = Html.Substring(s, l)
        ReplaceRange(s, l, openTag & sel & closeTag, s + openTag.Length, l)
    End Sub

    ''' <summary>Removes an element's tags, keeping its content (and the selection on it).</summary>
    Friend Sub Unwrap(ByVal el As SourceElement)
        Dim h As String = Html
        Dim content As String = h.Substring(el.ContentStart, el.ContentEnd - el.ContentStart)
        Dim s As Integer = SelStart
        Dim l As Integer = SelLength
        Dim shift As Integer = el.ContentStart - el.TagStart
        ReplaceRange(el.TagStart, el.TagEnd - el.TagStart, content, Math.Max(el.TagStart, s - shift), l)
    End Sub

    ''' <summary>Gives an element another tag name, keeping its attributes and content.</summary>
    Friend Sub Rename(ByVal el As SourceElement, ByVal tag As String)
        Dim h As String = Html
        Dim content As String = h.Substring(el.ContentStart, el.ContentEnd - el.ContentStart)
        Dim openTag As String = "<" & tag & el.Attributes & ">"
        Dim s As Integer = SelStart - el.ContentStart + el.TagStart + openTag.Length
        ReplaceRange(el.TagStart, el.TagEnd - el.TagStart, openTag & content & "</" & tag & ">", s, SelLength)
    End Sub

    ''' <summary>Sets (or with "" removes) an attribute of an element's start tag.</summary>
    Friend Sub SetAttribute(ByVal el As SourceElement, ByVal name As String, ByVal value As String)
        Dim attrs As String = Regex.Replace(el.Attributes, "\s*\b" & Regex.Escape(name) & "\s*=\s*(""[^""]*""|'[^']*'|[^\s>]+)", "", RegexOptions.IgnoreCase)
        If value <> "" Then attrs &= " " & name & "=""" & value & """"
        Dim openTag As String = "<" & el.Name.ToLowerInvariant() & attrs & ">"
        Dim delta As Integer = openTag.Length - (el.ContentStart - el.TagStart)
        ReplaceRange(el.TagStart, el.ContentStart - el.TagStart, openTag, SelStart + delta, SelLength)
    End Sub

    ''' <summary>With nothing selected, selects the source line that holds the caret.</summary>
    Friend Sub SelectLineIfEmpty()
        If SelLength > 0 OrElse Not m_design Then Return
        Dim h As String = Html
        Dim s As Integer = SelStart
        Dim a As Integer = If(s = 0, -1, h.LastIndexOf(ControlChars.Lf, s - 1))
        Dim b As Integer = h.IndexOf(ControlChars.Lf, s)
        If b < 0 Then b = h.Length
        SetSel(a + 1, b - a - 1)
    End Sub

    Friend Function ElementAtCaret() As IElement
        If Not m_design Then Return Nothing
        Return HtmlSource.ElementAt(Html, SelStart)
    End Function

    ' ---- showing the document ----

    Private Sub SetHtml(ByVal html As String, ByVal undoable As Boolean)
        If undoable Then
            PushUndo(Current())
        Else
            m_undo.Clear()
            m_redo.Clear()
        End If
        ShowDocument(html)
        m_last = Current()
    End Sub

    Private Sub ShowDocument(ByVal html As String)
        m_suppress = True
        Try
            m_html = html
            m_links.Clear()
            If m_design Then
                MyBase.ReadOnly = False
                MyBase.Text = html
            Else
                MyBase.ReadOnly = True
                RenderText(html)
            End If
        Finally
            m_suppress = False
        End Try
    End Sub

    ''' <summary>Shows the document as text: blocks on their own lines, list items bulleted, links underlined.</summary>
    Private Sub RenderText(ByVal html As String)
        Dim sb As New StringBuilder()
        Dim links As New List(Of Tuple(Of Integer, Integer, String))
        Dim linkStart As Integer = -1
        Dim linkHref As String = ""
        Dim source As String = Regex.Replace(html, "<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Dim pos As Integer = 0
        For Each m As Match In HtmlSource.TagPattern.Matches(source)
            sb.Append(Regex.Replace(Net.WebUtility.HtmlDecode(source.Substring(pos, m.Index - pos)), "\s+", " "))
            pos = m.Index + m.Length
            Dim name As String = m.Groups(2).Value.ToUpperInvariant()
            Dim closing As Boolean = m.Groups(1).Value <> ""
            Select Case name
                Case "BR"
                    sb.AppendLine()
                Case "P", "DIV", "H1", "H2", "H3", "H4", "H5", "H6", "TR", "TABLE", "UL", "OL", "BLOCKQUOTE", "PRE", "ADDRESS", "DT", "DD", "HR", "TITLE"
                    If sb.Length > 0 AndAlso Not sb.ToString().EndsWith(vbLf) Then sb.AppendLine()
                Case "LI"
                    If Not closing Then
                        If sb.Length > 0 AndAlso Not sb.ToString().EndsWith(vbLf) Then sb.AppendLine()
                        sb.Append(ChrW(&H2022) & " ")
                    End If
                Case "TD", "TH"
                    If Not closing Then sb.Append(vbTab)
                Case "A"
                    If Not closing Then
                        Dim el As New SourceElement("A", m.Groups(3).Value, 0, 0)
                        linkHref = el.GetAttribute("href")
                        linkStart = If(linkHref <> "", sb.Length, -1)
                    ElseIf linkStart >= 0 Then
                        links.Add(Tuple.Create(linkStart, sb.Length - linkStart, linkHref))
                        linkStart = -1
                    End If
            End Select
        Next
        sb.Append(Regex.Replace(Net.WebUtility.HtmlDecode(source.Substring(pos)), "\s+", " "))
        MyBase.Text = sb.ToString().Replace(vbCrLf, vbLf)
        ' Not disposed here: the text keeps drawing with the font its links are given.
        Dim linkFont As New Font(Font, FontStyle.Underline)
        For Each l As Tuple(Of Integer, Integer, String) In links
            If l.Item2 <= 0 Then Continue For
            Me.Select(l.Item1, l.Item2)
            SelectionColor = Color.Blue
            SelectionFont = linkFont
            m_links.Add(New KeyValuePair(Of Integer, String)(l.Item1 * 100000 + l.Item2, l.Item3))
        Next
        Me.Select(0, 0)
    End Sub

    ''' <summary>The link under a text position in browse mode, resolved against the document's URL.</summary>
    Private Function LinkAt(ByVal index As Integer) As String
        For Each l As KeyValuePair(Of Integer, String) In m_links
            Dim start As Integer = l.Key \ 100000
            Dim length As Integer = l.Key Mod 100000
            If index >= start AndAlso index < start + length Then
                If m_url = "" Then Return l.Value
                Try
                    Dim baseUri As Uri = If(System.Uri.IsWellFormedUriString(m_url, UriKind.Absolute), New Uri(m_url), New Uri(Path.GetFullPath(m_url)))
                    Return New Uri(baseUri, l.Value).ToString()
                Catch ex As Exception
                    Return l.Value
                End Try
            End If
        Next
        Return Nothing
    End Function

    ' Mono's text box gives the whole text its own font and colour when its handle is made: the links are drawn again.
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        If Not m_design Then ShowDocument(m_html)
    End Sub

    ' ---- key and mouse operations ----

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        RaiseEvent HtmlKeyOperation(Me, New HtmlKeyEventArgs(KeyEventType.SYSKEYDOWN, e.KeyData, ChrW(0), ElementAtCaret()))
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        RaiseEvent HtmlKeyOperation(Me, New HtmlKeyEventArgs(KeyEventType.SYSKEYPRESS, Keys.None, e.KeyChar, ElementAtCaret()))
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        RaiseEvent HtmlMouseOperation(Me, New HtmlMouseEventArgs(MouseEventType.MOUSE_UP, ElementAtCaret()))
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        RaiseEvent HtmlMouseOperation(Me, New HtmlMouseEventArgs(MouseEventType.CLICK, ElementAtCaret()))
        If Not m_design AndAlso e.Button = MouseButtons.Left Then
            Dim target As String = LinkAt(GetCharIndexFromPosition(e.Location))
            If target Is Nothing Then Return
            ' A link followed in the page (not a load the host asks for) raises BeforeNavigate, which may cancel it.
            Dim nav As New BeforeNavigateEventArgs(target)
            RaiseEvent BeforeNavigate(Me, nav)
            If Not nav.Cancel Then LoadUrl(target)
        End If
    End Sub
End Class

''' <summary>Lays HTML source out one block per line.</summary>
Friend NotInheritable Class HtmlLayout
    Private Sub New()
    End Sub

    Private Shared ReadOnly Blocks As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "HTML", "HEAD", "BODY", "TITLE", "META", "LINK", "STYLE", "SCRIPT", "DIV", "P", "H1", "H2", "H3", "H4", "H5", "H6",
        "TABLE", "THEAD", "TBODY", "TR", "TD", "TH", "UL", "OL", "LI", "DL", "DT", "DD", "BLOCKQUOTE", "PRE", "ADDRESS", "HR", "BR", "FORM", "CENTER"}

    Friend Shared Function Format(ByVal html As String, ByVal o As HtmlFormatterOptions) As String
        Dim sb As New StringBuilder()
        Dim line As New StringBuilder()
        Dim depth As Integer = 0
        Dim pos As Integer = 0
        Dim pre As Integer = 0
        Dim flush = Sub()
                        Dim t As String = line.ToString().Trim()
                        If t <> "" Then WriteLine(sb, t, depth, o)
                        line.Length = 0
                    End Sub
        For Each m As Match In HtmlSource.TagPattern.Matches(html)
            Dim text As String = html.Substring(pos, m.Index - pos)
            line.Append(If(pre > 0, text, Regex.Replace(text, "\s+", " ")))
            pos = m.Index + m.Length
            Dim name As String = m.Groups(2).Value
            Dim closing As Boolean = m.Groups(1).Value <> ""
            Dim tag As String = m.Value
            If o.MakeXhtml Then
                tag = "<" & m.Groups(1).Value & name.ToLowerInvariant() & m.Groups(3).Value.TrimEnd("/"c, " "c)
                tag &= If(Not closing AndAlso HtmlSource.IsVoid(name), " />", ">")
            End If
            If String.Equals(name, "PRE", StringComparison.OrdinalIgnoreCase) Then pre += If(closing, -1, 1)
            If Blocks.Contains(name) AndAlso pre = 0 Then
                flush()
                If closing Then depth = Math.Max(0, depth - 1)
                WriteLine(sb, tag, depth, o)
                If Not closing AndAlso Not HtmlSource.IsVoid(name) AndAlso Not m.Groups(3).Value.EndsWith("/") Then depth += 1
            Else
                line.Append(tag)
            End If
        Next
        line.Append(Regex.Replace(html.Substring(pos), "\s+", " "))
        flush()
        Return sb.ToString()
    End Function

    Private Shared Sub WriteLine(ByVal sb As StringBuilder, ByVal text As String, ByVal depth As Integer, ByVal o As HtmlFormatterOptions)
        Dim indent As New String(o.IndentChar, depth * o.IndentSize)
        Dim max As Integer = If(o.MaxLineLength > 0, o.MaxLineLength, Integer.MaxValue)
        While indent.Length + text.Length > max
            Dim cut As Integer = text.LastIndexOf(" "c, Math.Max(0, max - indent.Length))
            If cut <= 0 Then Exit While
            sb.Append(indent).AppendLine(text.Substring(0, cut))
            text = text.Substring(cut + 1)
        End While
        sb.Append(indent).AppendLine(text)
    End Sub
End Class
