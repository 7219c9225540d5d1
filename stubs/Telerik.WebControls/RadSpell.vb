' Stand-in for Telerik.WebControls.RadSpell (r.a.d. spell): checks the text of a control against a dictionary.
Imports System.IO
Imports System.Collections
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.RadSpellUtils

Namespace Telerik.WebControls

    Public Enum SpellCheckProvider
        PhoneticProvider
        EditDistanceProvider
    End Enum

    ''' <summary>A word the dictionary does not know, where it stands and what it may have meant.</summary>
    Public Class SpellCheckError
        Public ReadOnly Word As String
        Public ReadOnly Offset As Integer
        Public ReadOnly Suggestions As String()
        Public Sub New(ByVal word As String, ByVal offset As Integer, ByVal suggestions As String())
            Me.Word = word
            Me.Offset = offset
            Me.Suggestions = suggestions
        End Sub
    End Class

    ''' <summary>
    ''' Renders a "Check spelling" button; pressing it checks the Text of ControlToCheck and lists
    ''' each unknown word with its suggestions. Dictionaries are "&lt;DictionaryLanguage&gt;.tdf"
    ''' files in DictionaryPath, read by the dictionaries of Telerik.RadSpellUtils.
    ''' </summary>
    Public Class RadSpell
        Inherits WebControl
        Implements IPostBackEventHandler

        Private Const UtilsAssembly As String = "Telerik.RadSpellUtils"
        Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

        Private _dictionary As SpellDictionary
        Private _errors As SpellCheckError()

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public Property ControlToCheck() As String
            Get
                Return CStr(If(ViewState("ControlToCheck"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("ControlToCheck") = value
            End Set
        End Property

        Public Property DictionaryPath() As String
            Get
                Return CStr(If(ViewState("DictionaryPath"), "~/RadControls/Spell/TDF/"))
            End Get
            Set(ByVal value As String)
                ViewState("DictionaryPath") = value
                _dictionary = Nothing
            End Set
        End Property

        Public Property DictionaryLanguage() As String
            Get
                Return CStr(If(ViewState("DictionaryLanguage"), "en-US"))
            End Get
            Set(ByVal value As String)
                ViewState("DictionaryLanguage") = value
                _dictionary = Nothing
            End Set
        End Property

        Public Property SpellCheckProvider() As SpellCheckProvider
            Get
                Return CType(If(ViewState("SpellCheckProvider"), SpellCheckProvider.EditDistanceProvider), SpellCheckProvider)
            End Get
            Set(ByVal value As SpellCheckProvider)
                ViewState("SpellCheckProvider") = value
                _dictionary = Nothing
            End Set
        End Property

        ''' <summary>How many letters a suggestion of the edit distance provider may differ by.</summary>
        Public Property EditDistance() As Integer
            Get
                Return CInt(If(ViewState("EditDistance"), 1))
            End Get
            Set(ByVal value As Integer)
                ViewState("EditDistance") = value
                _dictionary = Nothing
            End Set
        End Property

        ''' <summary>The unknown words found by the last check.</summary>
        Public ReadOnly Property Errors() As SpellCheckError()
            Get
                Return _errors
            End Get
        End Property

        ''' <summary>Checks the words of an HTML text; returns the unknown ones with suggestions.</summary>
        Public Function CheckText(ByVal text As String) As SpellCheckError()
            Dim dict As SpellDictionary = GetDictionary()
            Dim parserType As Type = Type.GetType("Telerik.RadSpellUtils.HtmlParsing.HtmlWordParser, " & UtilsAssembly, True)
            Dim parser As Object = Activator.CreateInstance(parserType, Flags, Nothing, New Object() {text}, Nothing)
            Dim words As ArrayList = CType(parserType.GetMethod("Parse", Flags).Invoke(parser, Nothing), ArrayList)
            Dim found As New ArrayList()
            For Each w As TextWord In words
                If Not dict.IsKnownWord(w.Word) Then found.Add(New SpellCheckError(w.Word, w.Start, dict.GetSuggestions(w.Word)))
            Next
            _errors = CType(found.ToArray(GetType(SpellCheckError)), SpellCheckError())
            Return _errors
        End Function

        Private Function GetDictionary() As SpellDictionary
            If _dictionary IsNot Nothing Then Return _dictionary
            Dim dict As SpellDictionary
            If SpellCheckProvider = SpellCheckProvider.PhoneticProvider Then
                dict = CType(Activator.CreateInstance(Type.GetType("Telerik.RadSpellUtils.Dictionary.PhoneticDictionary, " & UtilsAssembly, True), Flags, Nothing, New Object() {}, Nothing), SpellDictionary)
            Else
                dict = CType(Activator.CreateInstance(Type.GetType("Telerik.RadSpellUtils.Dictionary.EditDistanceDictionary, " & UtilsAssembly, True), Flags, Nothing, New Object() {EditDistance}, Nothing), SpellDictionary)
            End If
            Dim folder As String = DictionaryPath
            If folder.StartsWith("~") AndAlso HttpContext.Current IsNot Nothing Then folder = HttpContext.Current.Server.MapPath(folder)
            Using reader As New StreamReader(Path.Combine(folder, DictionaryLanguage & ".tdf"))
                dict.Load(reader, Nothing)
            End Using
            _dictionary = dict
            Return dict
        End Function

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim target As Control = If(NamingContainer IsNot Nothing, NamingContainer.FindControl(ControlToCheck), Nothing)
            If target Is Nothing Then Return
            Dim textProperty As PropertyInfo = target.GetType().GetProperty("Text")
            If textProperty Is Nothing Then Return
            CheckText(CStr(textProperty.GetValue(target, Nothing)))
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "button")
            writer.AddAttribute(HtmlTextWriterAttribute.Value, "Check spelling")
            If Page IsNot Nothing Then writer.AddAttribute(HtmlTextWriterAttribute.Onclick, Page.ClientScript.GetPostBackEventReference(Me, "check"))
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
            If _errors Is Nothing Then Return
            writer.RenderBeginTag(HtmlTextWriterTag.Ul)
            For Each e As SpellCheckError In _errors
                writer.RenderBeginTag(HtmlTextWriterTag.Li)
                writer.RenderBeginTag(HtmlTextWriterTag.B)
                writer.WriteEncodedText(e.Word)
                writer.RenderEndTag()
                writer.WriteEncodedText(": " & String.Join(", ", e.Suggestions))
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub
    End Class

End Namespace
