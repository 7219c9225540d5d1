' Stand-in for the dictionary base, word comparer and custom word source of the Telerik r.a.d. spell assembly.
Imports System.IO
Imports System.Collections
Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("Telerik.RadSpellUtils")>

Namespace Telerik.RadSpellUtils

    ''' <summary>A source of words the user has added to a dictionary.</summary>
    Public Interface ICustomDictionarySource
        Function GetWords() As String()
    End Interface

    ''' <summary>A provider that checks words; the loader in Telerik.RadSpellUtils creates one.</summary>
    Public Interface ISpellCheckProvider
        Function CheckWord(ByVal word As String) As Boolean
        Function GetSuggestions(ByVal word As String) As String()
    End Interface

    ''' <summary>Orders words by their characters (case matters), the order a dictionary file is written in.</summary>
    Public Class WordComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Return String.CompareOrdinal(CStr(x), CStr(y))
        End Function
    End Class

    ''' <summary>
    ''' A word list read from a dictionary file: one word a line, optionally followed by its
    ''' suggestion key and phonetic key, separated by tabs.
    ''' </summary>
    Public MustInherit Class SpellDictionary

        Friend MustOverride Sub Load(ByVal stream As TextReader, ByVal customDictionary As ICustomDictionarySource)
        Friend MustOverride Function GetSuggestions(ByVal word As String) As String()
        Friend MustOverride Function IsKnownWord(ByVal word As String) As Boolean

        Protected MustOverride Sub AddDictionaryWord(ByVal wordComponents As String())
        Protected MustOverride Sub AddCustomWord(ByVal word As String)

        Protected Sub LoadDictionaryWords(ByVal stream As TextReader)
            Dim line As String = stream.ReadLine()
            While line IsNot Nothing
                line = line.TrimEnd(ControlChars.Cr)
                If line.Trim().Length > 0 Then
                    Dim parts As String() = line.Split(ControlChars.Tab)
                    Dim components(2) As String
                    For i As Integer = 0 To 2
                        If i < parts.Length Then components(i) = parts(i).Trim() Else components(i) = String.Empty
                    Next
                    AddDictionaryWord(components)
                End If
                line = stream.ReadLine()
            End While
        End Sub

        Protected Sub LoadCustomDictionary(ByVal customDictionary As ICustomDictionarySource)
            If customDictionary Is Nothing Then Return
            For Each word As String In customDictionary.GetWords()
                If word IsNot Nothing AndAlso word.Trim().Length > 0 Then AddCustomWord(word.Trim())
            Next
        End Sub
    End Class

    ''' <summary>Makes phonetic keys of words and tells text buffers how large to start.</summary>
    Public Class TextBufferOwner
        Private Const InitialCapacity As Integer = 32

        Friend Function GetInitialCapacity() As Integer
            Return InitialCapacity
        End Function

        ''' <summary>
        ''' The key of a word by its sound: letters upper-cased, sound-alike consonants merged,
        ''' vowels dropped after the first letter, repeats collapsed. The constructive key also
        ''' merges the first letter into its sound group.
        ''' </summary>
        Friend Function Phonetisize(ByVal word As String, ByVal constructive As Boolean) As String
            Dim sb As New System.Text.StringBuilder()
            Dim last As Char = ControlChars.NullChar
            Dim w As String = word.ToUpperInvariant()
            For i As Integer = 0 To w.Length - 1
                Dim c As Char = w(i)
                If Not Char.IsLetter(c) Then Continue For
                Dim code As Char = SoundGroup(c)
                If sb.Length = 0 AndAlso Not constructive Then
                    sb.Append(c)
                    last = code
                    Continue For
                End If
                If code = "0"c Then
                    If sb.Length = 0 Then sb.Append(code)
                    last = code
                    Continue For
                End If
                If code <> last Then sb.Append(code)
                last = code
            Next
            Return sb.ToString()
        End Function

        Private Shared Function SoundGroup(ByVal c As Char) As Char
            Select Case c
                Case "B"c, "F"c, "P"c, "V"c : Return "1"c
                Case "C"c, "G"c, "J"c, "K"c, "Q"c, "S"c, "X"c, "Z"c : Return "2"c
                Case "D"c, "T"c : Return "3"c
                Case "L"c : Return "4"c
                Case "M"c, "N"c : Return "5"c
                Case "R"c : Return "6"c
                Case Else : Return "0"c
            End Select
        End Function
    End Class

    ''' <summary>A word of a checked text and where it starts in that text.</summary>
    Public Class TextWord
        Public Word As String
        Public Start As Integer
        Public Sub New(ByVal word As String, ByVal start As Integer)
            Me.Word = word
            Me.Start = start
        End Sub
    End Class

End Namespace

Namespace Telerik.RadSpellUtils.Configuration
    ''' <summary>Which kinds of text fragments the spell check passes over, kept in a control's view state.</summary>
    Public Class FragmentIgnoreSettings
        Private _state As System.Web.UI.StateBag
        Public Sub New(ByVal state As System.Web.UI.StateBag)
            _state = state
        End Sub
    End Class
End Namespace
