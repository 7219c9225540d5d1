' Stand-in for NetRix: the formatting commands (TextFormatter for inline and block formats, TableFormatter for table rows, columns and merged cells) applied to the HTML source at the selection.
Imports System.Drawing
Imports System.Text
Imports System.Text.RegularExpressions
Imports Comzept.Genesis.NetRix.WebEditing.Elements

Namespace WebEditing.Formatting

    Public Enum HtmlFormat
        NORMAL
        PARAGRAPH
        HEADING1
        HEADING2
        HEADING3
        HEADING4
        HEADING5
        HEADING6
        DEFINITION
        DEFINITIONTERM
        ADDRESS
        PRE
        OL
        UL
    End Enum

    Public Enum Alignment
        NONE
        LEFT
        CENTER
        RIGHT
        JUSTIFIED
    End Enum

    ''' <summary>HTML font sizes 1 (XS) to 7 (XXXL); Empty for none.</summary>
    Public Enum FontUnit
        Empty = 0
        XS = 1
        S = 2
        M = 3
        L = 4
        XL = 5
        XXL = 6
        XXXL = 7
    End Enum

    ''' <summary>Inline and block formatting of the selection (or, with no selection, of the caret's line).</summary>
    Public Class TextFormatter
        Private ReadOnly m_editor As HtmlEditor

        Friend Sub New(ByVal editor As HtmlEditor)
            m_editor = editor
        End Sub

        Public Sub ToggleBold()
            Toggle("b", "B", "STRONG")
        End Sub

        Public Sub ToggleItalics()
            Toggle("i", "I", "EM")
        End Sub

        Public Sub ToggleUnderline()
            Toggle("u", "U")
        End Sub

        Public Sub ToggleStrikethrough()
            Toggle("strike", "STRIKE", "S", "DEL")
        End Sub

        Public Sub ToggleSubscript()
            Toggle("sub", "SUB")
        End Sub

        Public Sub ToggleSuperscript()
            Toggle("sup", "SUP")
        End Sub

        ''' <summary>Removes the enclosing element of one of the names around the selection, or wraps the selection in the tag.</summary>
        Private Sub Toggle(ByVal tag As String, ByVal ParamArray names As String())
            Dim html As String = m_editor.Html
            Dim s As Integer = m_editor.SelStart
            Dim l As Integer = m_editor.SelLength
            Dim el As SourceElement = HtmlSource.Enclosing(html, s, names)
            If el IsNot Nothing AndAlso s + l <= el.ContentEnd Then
                m_editor.Unwrap(el)
            Else
                m_editor.Wrap("<" & tag & ">", "</" & tag & ">")
            End If
        End Sub

        Public Property ForeColor() As Color
            Get
                Dim v As String = Inherited("FONT", "color")
                If v = "" Then Return Color.Empty
                Try
                    Return ColorTranslator.FromHtml(v)
                Catch ex As Exception
                    Return Color.Empty
                End Try
            End Get
            Set(ByVal value As Color)
                m_editor.Wrap("<font color=""" & ColorTranslator.ToHtml(value) & """>", "</font>")
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Dim el As SourceElement = HtmlSource.ElementAt(m_editor.Html, m_editor.SelStart)
                While el IsNot Nothing
                    Dim m As Match = Regex.Match(el.GetAttribute("style"), "background-color\s*:\s*([^;]+)", RegexOptions.IgnoreCase)
                    If m.Success Then
                        Try
                            Return ColorTranslator.FromHtml(m.Groups(1).Value.Trim())
                        Catch ex As Exception
                            Return Color.Empty
                        End Try
                    End If
                    el = el.Parent
                End While
                Return Color.Empty
            End Get
            Set(ByVal value As Color)
                m_editor.Wrap("<span style=""background-color:" & ColorTranslator.ToHtml(value) & """>", "</span>")
            End Set
        End Property

        Public Property FontName() As String
            Get
                Return Inherited("FONT", "face")
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then Return
                m_editor.Wrap("<font face=""" & value & """>", "</font>")
            End Set
        End Property

        Public Property FontSize() As FontUnit
            Get
                Dim v As Integer
                If Integer.TryParse(Inherited("FONT", "size"), v) AndAlso v >= 1 AndAlso v <= 7 Then Return CType(v, FontUnit)
                Return FontUnit.Empty
            End Get
            Set(ByVal value As FontUnit)
                If value = FontUnit.Empty Then
                    Dim el As SourceElement = HtmlSource.Enclosing(m_editor.Html, m_editor.SelStart, "FONT")
                    If el IsNot Nothing AndAlso el.GetAttribute("size") <> "" Then m_editor.Unwrap(el)
                    Return
                End If
                m_editor.Wrap("<font size=""" & CInt(value) & """>", "</font>")
            End Set
        End Property

        ''' <summary>The HTML size nearest a point size.</summary>
        Public Function ConvertSizeToUnit(ByVal points As Single) As FontUnit
            If points <= 0 Then Return FontUnit.Empty
            If points <= 8 Then Return FontUnit.XS
            If points <= 10 Then Return FontUnit.S
            If points <= 12 Then Return FontUnit.M
            If points <= 14 Then Return FontUnit.L
            If points <= 18 Then Return FontUnit.XL
            If points <= 24 Then Return FontUnit.XXL
            Return FontUnit.XXXL
        End Function

        ''' <summary>The attribute of the nearest element of that name at the caret that has it.</summary>
        Private Function Inherited(ByVal tagName As String, ByVal attribute As String) As String
            Dim el As SourceElement = HtmlSource.ElementAt(m_editor.Html, m_editor.SelStart)
            While el IsNot Nothing
                If el.Name = tagName Then
                    Dim v As String = el.GetAttribute(attribute)
                    If v <> "" Then Return v
                End If
                el = el.Parent
            End While
            Return ""
        End Function

        Private Shared ReadOnly BlockTags As String() = {"P", "H1", "H2", "H3", "H4", "H5", "H6", "DD", "DT", "ADDRESS", "PRE"}

        ''' <summary>Gives the caret's block the format: renames the enclosing block, or wraps the selection (or line) in one.</summary>
        Public Sub SetHtmlFormat(ByVal format As HtmlFormat)
            Select Case format
                Case HtmlFormat.OL
                    m_editor.Document.CreateOrderedList()
                    Return
                Case HtmlFormat.UL
                    m_editor.Document.CreateUnorderedList()
                    Return
            End Select
            Dim tag As String = BlockTag(format)
            Dim el As SourceElement = HtmlSource.Enclosing(m_editor.Html, m_editor.SelStart, BlockTags)
            If el IsNot Nothing Then
                If tag = "" Then
                    m_editor.Unwrap(el)
                Else
                    m_editor.Rename(el, tag)
                End If
            ElseIf tag <> "" Then
                m_editor.SelectLineIfEmpty()
                m_editor.Wrap("<" & tag & ">", "</" & tag & ">")
            End If
        End Sub

        Private Shared Function BlockTag(ByVal format As HtmlFormat) As String
            Select Case format
                Case HtmlFormat.PARAGRAPH
                    Return "p"
                Case HtmlFormat.HEADING1 To HtmlFormat.HEADING6
                    Return "h" & (CInt(format) - CInt(HtmlFormat.HEADING1) + 1)
                Case HtmlFormat.DEFINITION
                    Return "dd"
                Case HtmlFormat.DEFINITIONTERM
                    Return "dt"
                Case HtmlFormat.ADDRESS
                    Return "address"
                Case HtmlFormat.PRE
                    Return "pre"
            End Select
            Return ""
        End Function

        ''' <summary>Sets the align attribute of the caret's block (or wraps the selection or line in an aligned DIV); NONE removes it.</summary>
        Public Sub SetAlignment(ByVal alignment As Alignment)
            Dim value As String = ""
            Select Case alignment
                Case Alignment.LEFT
                    value = "left"
                Case Alignment.CENTER
                    value = "center"
                Case Alignment.RIGHT
                    value = "right"
                Case Alignment.JUSTIFIED
                    value = "justify"
            End Select
            Dim el As SourceElement = HtmlSource.Enclosing(m_editor.Html, m_editor.SelStart, "P", "H1", "H2", "H3", "H4", "H5", "H6", "DIV", "ADDRESS", "PRE", "TD", "TH")
            If el IsNot Nothing Then
                m_editor.SetAttribute(el, "align", value)
            ElseIf value <> "" Then
                m_editor.SelectLineIfEmpty()
                m_editor.Wrap("<div align=""" & value & """>", "</div>")
            End If
        End Sub

        Public Sub Indent()
            m_editor.SelectLineIfEmpty()
            m_editor.Wrap("<blockquote>", "</blockquote>")
        End Sub

        Public Sub UnIndent()
            Dim el As SourceElement = HtmlSource.Enclosing(m_editor.Html, m_editor.SelStart, "BLOCKQUOTE")
            If el IsNot Nothing Then m_editor.Unwrap(el)
        End Sub
    End Class

    ''' <summary>Row, column and merge commands on the table cell at the caret.</summary>
    Public Class TableFormatter
        Private ReadOnly m_editor As HtmlEditor

        Friend Sub New(ByVal editor As HtmlEditor)
            m_editor = editor
        End Sub

        Private Class Cell
            Public Tag As String = "td"
            Public Attributes As String = ""
            Public ColSpan As Integer = 1
            Public RowSpan As Integer = 1
            Public Content As String = "&nbsp;"
            Public Start As Integer
            Public [End] As Integer
        End Class

        Private Class TableModel
            Public Table As SourceElement
            Public Rows As New List(Of List(Of Cell))
            Public Row As Integer = -1
            Public Col As Integer = -1
        End Class

        ''' <summary>Reads the table around the caret into rows of cells, and where the caret's cell is.</summary>
        Private Function Read() As TableModel
            Dim html As String = m_editor.Html
            Dim pos As Integer = m_editor.SelStart
            Dim table As SourceElement = HtmlSource.Enclosing(html, pos, "TABLE")
            If table Is Nothing Then Return Nothing
            Dim t As New TableModel()
            t.Table = table
            Dim m As Match = HtmlSource.TagPattern.Match(html, table.ContentStart)
            While m.Success AndAlso m.Index < table.ContentEnd
                Dim name As String = m.Groups(2).Value.ToUpperInvariant()
                If m.Groups(1).Value = "" AndAlso name = "TR" Then
                    t.Rows.Add(New List(Of Cell))
                ElseIf m.Groups(1).Value = "" AndAlso (name = "TD" OrElse name = "TH") Then
                    If t.Rows.Count = 0 Then t.Rows.Add(New List(Of Cell))
                    Dim el As New SourceElement(name, m.Groups(3).Value, m.Index, m.Index + m.Length)
                    HtmlSource.FindEnd(html, el)
                    Dim c As New Cell()
                    c.Tag = name.ToLowerInvariant()
                    c.ColSpan = Math.Max(1, CInt(Val(el.GetAttribute("colspan") & "")))
                    c.RowSpan = Math.Max(1, CInt(Val(el.GetAttribute("rowspan") & "")))
                    If el.GetAttribute("colspan") = "" Then c.ColSpan = 1
                    If el.GetAttribute("rowspan") = "" Then c.RowSpan = 1
                    c.Attributes = Regex.Replace(m.Groups(3).Value, "\s*\b(colspan|rowspan)\s*=\s*(""[^""]*""|'[^']*'|[^\s>]+)", "", RegexOptions.IgnoreCase).TrimEnd()
                    c.Content = html.Substring(el.ContentStart, el.ContentEnd - el.ContentStart)
                    c.Start = el.TagStart
                    c.End = el.TagEnd
                    Dim row As List(Of Cell) = t.Rows(t.Rows.Count - 1)
                    If pos >= c.Start AndAlso pos <= c.End Then
                        t.Row = t.Rows.Count - 1
                        t.Col = row.Count
                    End If
                    row.Add(c)
                    m = HtmlSource.TagPattern.Match(html, Math.Min(el.TagEnd, html.Length))
                    Continue While
                ElseIf m.Groups(1).Value = "" AndAlso name = "TABLE" Then
                    Dim nested As New SourceElement(name, "", m.Index, m.Index + m.Length)
                    HtmlSource.FindEnd(html, nested)
                    m = HtmlSource.TagPattern.Match(html, Math.Min(nested.TagEnd, html.Length))
                    Continue While
                End If
                m = m.NextMatch()
            End While
            Return t
        End Function

        ''' <summary>Writes the rows back into the table and puts the caret in the focus cell (or at the table's start).</summary>
        Private Sub Write(ByVal t As TableModel, Optional ByVal focus As Cell = Nothing)
            Dim sb As New StringBuilder()
            Dim caret As Integer = 0
            sb.AppendLine()
            For Each row As List(Of Cell) In t.Rows
                If row.Count = 0 Then Continue For
                sb.Append("<tr>")
                For Each c As Cell In row
                    sb.Append("<").Append(c.Tag)
                    If c.Attributes.Trim() <> "" Then sb.Append(" ").Append(c.Attributes.Trim())
                    If c.ColSpan > 1 Then sb.Append(" colspan=""").Append(c.ColSpan).Append("""")
                    If c.RowSpan > 1 Then sb.Append(" rowspan=""").Append(c.RowSpan).Append("""")
                    sb.Append(">")
                    If c Is focus Then caret = sb.Length
                    sb.Append(c.Content).Append("</").Append(c.Tag).Append(">")
                Next
                sb.AppendLine("</tr>")
            Next
            m_editor.ReplaceRange(t.Table.ContentStart, t.Table.ContentEnd - t.Table.ContentStart, sb.ToString(), t.Table.ContentStart + caret, 0)
        End Sub

        Public Sub InsertTableRow()
            Dim t As TableModel = Read()
            If t Is Nothing OrElse t.Row < 0 Then Return
            Dim n As Integer = 0
            For Each c As Cell In t.Rows(t.Row)
                n += c.ColSpan
            Next
            Dim row As New List(Of Cell)
            For i As Integer = 1 To Math.Max(1, n)
                row.Add(New Cell())
            Next
            t.Rows.Insert(t.Row + 1, row)
            Write(t, row(0))
        End Sub

        Public Sub InsertTableColumn()
            Dim t As TableModel = Read()
            If t Is Nothing OrElse t.Col < 0 Then Return
            For Each row As List(Of Cell) In t.Rows
                Dim c As New Cell()
                If row.Count > 0 Then c.Tag = row(Math.Min(t.Col, row.Count - 1)).Tag
                row.Insert(Math.Min(t.Col + 1, row.Count), c)
            Next
            Write(t, t.Rows(t.Row)(Math.Min(t.Col + 1, t.Rows(t.Row).Count - 1)))
        End Sub

        Public Sub DeleteTableRow()
            Dim t As TableModel = Read()
            If t Is Nothing OrElse t.Row < 0 Then Return
            t.Rows.RemoveAt(t.Row)
            If t.Rows.Count = 0 Then
                m_editor.ReplaceRange(t.Table.TagStart, t.Table.TagEnd - t.Table.TagStart, "")
            Else
                Write(t)
            End If
        End Sub

        Public Sub DeleteTableColumn()
            Dim t As TableModel = Read()
            If t Is Nothing OrElse t.Col < 0 Then Return
            Dim any As Boolean = False
            For Each row As List(Of Cell) In t.Rows
                If t.Col < row.Count Then row.RemoveAt(t.Col)
                If row.Count > 0 Then any = True
            Next
            If Not any Then
                m_editor.ReplaceRange(t.Table.TagStart, t.Table.TagEnd - t.Table.TagStart, "")
            Else
                Write(t)
            End If
        End Sub

        ''' <summary>Merges the cells of the caret's row that the selection covers into the first of them.</summary>
        Public Sub MergeCells()
            Dim t As TableModel = Read()
            If t Is Nothing OrElse t.Row < 0 Then Return
            Dim s As Integer = m_editor.SelStart
            Dim e As Integer = s + m_editor.SelLength
            Dim row As List(Of Cell) = t.Rows(t.Row)
            Dim first As Cell = Nothing
            For Each c As Cell In row.ToArray()
                If c.End < s OrElse c.Start > e Then Continue For
                If first Is Nothing Then
                    first = c
                Else
                    Absorb(first, c, True)
                    row.Remove(c)
                End If
            Next
            Write(t, first)
        End Sub

        Public Sub MergeRight()
            Dim t As TableModel = Read()
            If t Is Nothing OrElse t.Col < 0 OrElse t.Col + 1 >= t.Rows(t.Row).Count Then Return
            Dim row As List(Of Cell) = t.Rows(t.Row)
            Absorb(row(t.Col), row(t.Col + 1), True)
            row.RemoveAt(t.Col + 1)
            Write(t, row(t.Col))
        End Sub

        Public Sub MergeLeft()
            Dim t As TableModel = Read()
            If t Is Nothing OrElse t.Col < 1 Then Return
            Dim row As List(Of Cell) = t.Rows(t.Row)
            Absorb(row(t.Col - 1), row(t.Col), True)
            row.RemoveAt(t.Col)
            Write(t, row(t.Col - 1))
        End Sub

        Public Sub MergeDown()
            Dim t As TableModel = Read()
            If t Is Nothing OrElse t.Row < 0 Then Return
            Dim cell As Cell = t.Rows(t.Row)(t.Col)
            Dim below As Integer = t.Row + cell.RowSpan
            If below >= t.Rows.Count OrElse t.Col >= t.Rows(below).Count Then Return
            Absorb(cell, t.Rows(below)(t.Col), False)
            t.Rows(below).RemoveAt(t.Col)
            Write(t, cell)
        End Sub

        Public Sub MergeUp()
            Dim t As TableModel = Read()
            If t Is Nothing OrElse t.Row < 1 OrElse t.Col >= t.Rows(t.Row - 1).Count Then Return
            Dim upper As Cell = t.Rows(t.Row - 1)(t.Col)
            Absorb(upper, t.Rows(t.Row)(t.Col), False)
            t.Rows(t.Row).RemoveAt(t.Col)
            Write(t, upper)
        End Sub

        Private Shared Sub Absorb(ByVal target As Cell, ByVal other As Cell, ByVal sideways As Boolean)
            If sideways Then
                target.ColSpan += other.ColSpan
            Else
                target.RowSpan += other.RowSpan
            End If
            If other.Content.Trim() <> "" AndAlso other.Content.Trim() <> "&nbsp;" Then
                target.Content = If(target.Content.Trim() = "&nbsp;", "", target.Content & " ") & other.Content
            End If
        End Sub
    End Class
End Namespace
