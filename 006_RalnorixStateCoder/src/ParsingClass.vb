' Splits a decoded character buffer into message strings and adds them to the queue. The
' constructor that was used decides how the text is cut: at line breaks, by a caller-supplied
' scanner, or as regular expression matches. After each Parse, the consumed prefix is removed from
' the caller's buffer. A partial message therefore waits for more input, and a fully consumed
' buffer becomes Nothing.
Option Explicit On 

Imports System.Text.RegularExpressions
''' <summary>
''' A custom message parser class.
''' </summary>
''' <remarks>Takes a character string from the ParsingStreamReader class 
''' and splits it into logical messages.</remarks>
Public NotInheritable Class ParsingClass
    Implements IMessageParser

    Private ParseNext As ParseNextFunction
    Private ptype As ParsingType
    Private myregex As Regex

    Private Sub Parse(ByVal queue As System.Collections.Queue, ByRef Chars() As Char) Implements IMessageParser.Parse
        Dim CharCount As Integer
        Dim CharString As String

        Select Case ptype
            Case ParsingType.LineBreak, ParsingType.Custom
                Dim StartLoc As Integer = 0
                Dim ParseLoc As Integer

                Do
                    CharCount = ParseNext(Chars, StartLoc, ParseLoc)
                    ' An unchanged position means no complete message remains, which ends the
                    ' loop. An empty line still advances and enqueues an empty string.
                    If ParseLoc = StartLoc Then Exit Do
                    CharString = New String(Chars, StartLoc, CharCount)
                    queue.Enqueue(CharString)
                    StartLoc = ParseLoc
                Loop
                ' For "ab\r\ncd", "ab" is enqueued and ParseLoc is 4, so "cd" stays for the next
                ' call.
                Strip(ParseLoc, Chars)
            Case ParsingType.RegularExpression
                ParseRegex(queue, Chars)
        End Select
    End Sub

    Private Sub Strip(ByVal terminatingloc As Integer, ByRef buffer() As Char)
        If terminatingloc = buffer.Length Then
            buffer = Nothing
        Else
            If terminatingloc >= 0 Then
                ' An upper bound of length - loc - 1 gives length - loc elements. With loc 0 the
                ' whole buffer is copied.
                Dim NewBuf(buffer.Length - terminatingloc - 1) As Char
                Array.Copy(buffer, terminatingloc, NewBuf, 0, NewBuf.Length)
                buffer = NewBuf
            End If
        End If
    End Sub

    Public Sub New(ByVal ParseType As ParsingType)
        ptype = ParseType
        Select Case ParseType
            Case ParsingType.LineBreak
                ' AddressOf binds the line-break Function overload of Strip, not the Sub.
                ParseNext = AddressOf Strip
            Case Else
                Throw New StateException("IllegalParameterValue")
        End Select
    End Sub

    Public Sub New(ByVal CustomParser As ParseNextFunction)
        ptype = ParsingType.Custom
        ParseNext = CustomParser
    End Sub

    Public Sub New(ByVal Pattern As String, Optional ByVal options As RegexOptions = 0)
        ptype = ParsingType.RegularExpression
        myregex = New Regex(Pattern, options)
    End Sub


    Private Function Strip(ByVal chars() As Char, ByVal StartLoc As Integer, ByRef NextStart As Integer) As Integer
        NextStart = StartLoc
        Dim ch As Char

        For k As Integer = StartLoc To UBound(chars)
            ch = chars(k)
            If ch = ControlChars.Lf Then
                NextStart = k + 1
                Return k - StartLoc
            End If

            If ch = ControlChars.Cr Then
                ' A trailing CR leaves NextStart unchanged, so it stays buffered in case its LF
                ' arrives in the next read.
                If k = UBound(chars) Then Return 0
                Dim rv As Integer = k - StartLoc
                If chars(k + 1) = ControlChars.Lf Then
                    NextStart = k + 2
                    Return rv
                Else
                    NextStart = k + 1
                    Return rv
                End If
            End If
        Next
    End Function

    Private Sub ParseRegex(ByVal que As System.Collections.Queue, ByRef Chars() As Char)
        Dim x As Integer
        Dim lastmatch As Match
        Dim Matches As MatchCollection = myregex.Matches(New String(Chars))

        For Each lastmatch In Matches
            que.Enqueue(lastmatch.Value)
        Next

        ' After the loop, lastmatch holds the final match. With no matches, x stays 0 and the
        ' whole buffer is kept. For "ab12cd34ef" and the pattern \d+, "12" and "34" are enqueued,
        ' x = 6 + 2 = 8, and "ef" remains; text between matches is dropped.
        If (Not lastmatch Is Nothing) AndAlso lastmatch.Success Then
            x = lastmatch.Index + lastmatch.Length
        End If
        Strip(x, Chars)
    End Sub
End Class
