' Stand-in for NetRix: the element model (IElement and the elements found in the HTML source around a position).
Imports System.Text.RegularExpressions

Namespace WebEditing.Elements

    ''' <summary>An element of the edited document.</summary>
    Public Interface IElement
        ReadOnly Property TagName() As String
        ''' <summary>The element's tag; ToString gives it as "&lt;TAG&gt;".</summary>
        ReadOnly Property TagElement() As Object
        Function GetParent() As IElement
    End Interface

    ''' <summary>The tag of an element, written "&lt;TAG&gt;".</summary>
    Public Class TagInfo
        Public Sub New(ByVal tagName As String)
            Me.TagName = tagName
        End Sub

        Public ReadOnly Property TagName() As String

        Public Overrides Function ToString() As String
            Return "<" & TagName & ">"
        End Function
    End Class

    ''' <summary>An element found in the HTML source: where its start tag, content and end tag lie.</summary>
    Friend Class SourceElement
        Implements IElement

        Friend ReadOnly Name As String
        Friend ReadOnly Attributes As String
        Friend ReadOnly TagStart As Integer
        Friend ReadOnly ContentStart As Integer
        Friend ContentEnd As Integer = -1
        Friend TagEnd As Integer = -1
        Friend Parent As SourceElement

        Friend Sub New(ByVal name As String, ByVal attributes As String, ByVal tagStart As Integer, ByVal contentStart As Integer)
            Me.Name = name.ToUpperInvariant()
            Me.Attributes = attributes
            Me.TagStart = tagStart
            Me.ContentStart = contentStart
        End Sub

        Public ReadOnly Property TagName() As String Implements IElement.TagName
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property TagElement() As Object Implements IElement.TagElement
            Get
                Return New TagInfo(Name)
            End Get
        End Property

        Public Function GetParent() As IElement Implements IElement.GetParent
            Return Parent
        End Function

        Friend Function GetAttribute(ByVal attributeName As String) As String
            Dim m As Match = Regex.Match(Attributes, "\b" & Regex.Escape(attributeName) & "\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
            If Not m.Success Then Return ""
            If m.Groups(2).Success Then Return m.Groups(2).Value
            If m.Groups(3).Success Then Return m.Groups(3).Value
            Return m.Groups(4).Value
        End Function
    End Class

    ''' <summary>Reads the element structure of HTML source.</summary>
    Friend NotInheritable Class HtmlSource
        Private Sub New()
        End Sub

        Friend Shared ReadOnly TagPattern As New Regex("<(/?)([a-zA-Z][a-zA-Z0-9]*)([^>]*)>", RegexOptions.Compiled)
        Private Shared ReadOnly VoidTags As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"BR", "IMG", "HR", "INPUT", "META", "LINK", "AREA", "BASE", "COL", "PARAM", "!DOCTYPE"}

        Friend Shared Function IsVoid(ByVal name As String) As Boolean
            Return VoidTags.Contains(name)
        End Function

        ''' <summary>The innermost element whose content holds the position (its ancestors reached through Parent), or Nothing.</summary>
        Friend Shared Function ElementAt(ByVal html As String, ByVal position As Integer) As SourceElement
            Dim stack As New List(Of SourceElement)
            For Each m As Match In TagPattern.Matches(html)
                If m.Index >= position Then Exit For
                Dim name As String = m.Groups(2).Value.ToUpperInvariant()
                If m.Groups(1).Value = "" Then
                    If IsVoid(name) OrElse m.Groups(3).Value.EndsWith("/") Then Continue For
                    ' A position inside the start tag itself belongs to the parent.
                    If m.Index + m.Length > position Then Exit For
                    Dim el As New SourceElement(name, m.Groups(3).Value, m.Index, m.Index + m.Length)
                    If stack.Count > 0 Then el.Parent = stack(stack.Count - 1)
                    stack.Add(el)
                Else
                    Dim i As Integer = stack.FindLastIndex(Function(x) x.Name = name)
                    If i >= 0 Then stack.RemoveRange(i, stack.Count - i)
                End If
            Next
            If stack.Count = 0 Then Return Nothing
            For Each el As SourceElement In stack
                FindEnd(html, el)
            Next
            Return stack(stack.Count - 1)
        End Function

        ''' <summary>Finds the end tag that closes an element, counting nested elements of the same name.</summary>
        Friend Shared Sub FindEnd(ByVal html As String, ByVal el As SourceElement)
            Dim depth As Integer = 0
            Dim m As Match = TagPattern.Match(html, el.ContentStart)
            While m.Success
                If String.Equals(m.Groups(2).Value, el.Name, StringComparison.OrdinalIgnoreCase) Then
                    If m.Groups(1).Value = "" Then
                        depth += 1
                    ElseIf depth = 0 Then
                        el.ContentEnd = m.Index
                        el.TagEnd = m.Index + m.Length
                        Return
                    Else
                        depth -= 1
                    End If
                End If
                m = m.NextMatch()
            End While
            el.ContentEnd = html.Length
            el.TagEnd = html.Length
        End Sub

        ''' <summary>The nearest element at the position (itself or an ancestor) with one of the names.</summary>
        Friend Shared Function Enclosing(ByVal html As String, ByVal position As Integer, ByVal ParamArray names As String()) As SourceElement
            Dim el As SourceElement = ElementAt(html, position)
            While el IsNot Nothing
                For Each n As String In names
                    If String.Equals(el.Name, n, StringComparison.OrdinalIgnoreCase) Then Return el
                Next
                el = el.Parent
            End While
            Return Nothing
        End Function

        ''' <summary>The text of HTML with tags removed and entities decoded.</summary>
        Friend Shared Function PlainText(ByVal html As String) As String
            Dim s As String = Regex.Replace(html, "<(script|style)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            s = TagPattern.Replace(s, " ")
            Return Net.WebUtility.HtmlDecode(s)
        End Function
    End Class
End Namespace
