' Stand-in for the HTML tokenizer and word output buffer of the Telerik r.a.d. spell assembly.
Imports System.Text
Imports System.Reflection

Namespace Telerik.RadSpellUtils

    Public Enum TokenType
        Text
        OpenTag
        CloseTag
        TagStart
        TagEnd
    End Enum

    Public Class HtmlToken
        Public Type As TokenType
        Public Text As StringBuilder
        Public Start As Integer
        Public Sub New(ByVal type As TokenType, ByVal text As String, ByVal start As Integer)
            Me.Type = type
            Me.Text = New StringBuilder(text)
            Me.Start = start
        End Sub
    End Class

    ''' <summary>Cuts HTML into tags (open or close) and the text between them.</summary>
    Public Class HtmlTokenizer
        Private _text As String = String.Empty
        Private _pos As Integer

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, String.Empty)
                _pos = 0
            End Set
        End Property

        Public Function HasNextToken() As Boolean
            Return _pos < _text.Length
        End Function

        Public Function NextToken() As HtmlToken
            Dim start As Integer = _pos
            If _text(_pos) = "<"c Then
                Dim close As Integer = _text.IndexOf(">"c, _pos)
                If close = -1 Then close = _text.Length - 1
                _pos = close + 1
                Dim tag As String = _text.Substring(start, _pos - start)
                Return New HtmlToken(If(tag.StartsWith("</"), TokenType.CloseTag, TokenType.OpenTag), tag, start)
            End If
            Dim nextTag As Integer = _text.IndexOf("<"c, _pos)
            If nextTag = -1 Then nextTag = _text.Length
            _pos = nextTag
            Return New HtmlToken(TokenType.Text, _text.Substring(start, _pos - start), start)
        End Function
    End Class

    ''' <summary>
    ''' Takes the tokens a word parser lets through and hands it each word of their text: letters,
    ''' digits and apostrophes inside a word build it; anything else, or a tag, ends it.
    ''' </summary>
    Public Class HtmlOutputBuffer
        Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Private _parser As Object
        Private _wordBuffer As StringBuilder
        Private _addWordAt As MethodInfo
        Private _end As Integer

        Public Sub New(ByVal parser As Object)
            _parser = parser
            _wordBuffer = CType(parser.GetType().GetField("wordBuffer", Flags).GetValue(parser), StringBuilder)
            _addWordAt = parser.GetType().GetMethod("AddWordAt", Flags)
        End Sub

        Public Sub AppendToken(ByVal token As HtmlToken)
            If token.Type <> TokenType.Text Then
                EndWord(token.Start)
                _end = token.Start + token.Text.Length
                Return
            End If
            Dim s As String = token.Text.ToString()
            For i As Integer = 0 To s.Length - 1
                Dim c As Char = s(i)
                If Char.IsLetterOrDigit(c) OrElse (c = "'"c AndAlso _wordBuffer.Length > 0) Then
                    _wordBuffer.Append(c)
                Else
                    EndWord(token.Start + i)
                End If
            Next
            _end = token.Start + s.Length
        End Sub

        Public Sub Flush()
            EndWord(_end)
        End Sub

        Private Sub EndWord(ByVal index As Integer)
            If _wordBuffer.Length = 0 Then Return
            ' A trailing apostrophe belongs to the quote, not the word.
            While _wordBuffer.Length > 0 AndAlso _wordBuffer(_wordBuffer.Length - 1) = "'"c
                _wordBuffer.Length -= 1
                index -= 1
            End While
            If _wordBuffer.Length > 0 Then _addWordAt.Invoke(_parser, New Object() {index}) Else _wordBuffer.Length = 0
        End Sub
    End Class

End Namespace
