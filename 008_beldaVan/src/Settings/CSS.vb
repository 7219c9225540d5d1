Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.PriteLix.cssBELDANIA

    ''' <summary>
    ''' A style sheet read into its classes, each with its attributes, found by name ignoring case.
    ''' </summary>
    <Serializable()> Public Class CSS

        Private _Classes As New CSSClasses

        Public ReadOnly Property Classes() As CSSClasses
            Get
                Return _Classes
            End Get
        End Property

        ''' <summary>
        ''' Reads "selector { name: value; ... }" blocks; the leading "." of a class selector is
        ''' dropped, and a selector list gives each selector the same attributes.
        ''' </summary>
        Public Sub Open(ByVal fileName As String)
            _Classes = New CSSClasses
            Dim text As String = Regex.Replace(File.ReadAllText(fileName), "/\*.*?\*/", "", RegexOptions.Singleline)
            For Each block As Match In Regex.Matches(text, "([^{}]+)\{([^}]*)\}")
                For Each selector As String In block.Groups(1).Value.Split(","c)
                    Dim name As String = selector.Trim.TrimStart("."c)
                    If name.Length = 0 Then Continue For
                    If Not _Classes.ContainsClass(name) Then _Classes.Add(name, New CSSClass(name))
                    For Each decl As String In block.Groups(2).Value.Split(";"c)
                        Dim pos As Integer = decl.IndexOf(":"c)
                        If pos > 0 Then _Classes(name).SetAttribute(decl.Substring(0, pos).Trim, decl.Substring(pos + 1).Trim)
                    Next
                Next
            Next
        End Sub

    End Class

    <Serializable()> Public Class CSSClasses
        Inherits System.Collections.Specialized.NameObjectCollectionBase

        Default Public ReadOnly Property Item(ByVal name As String) As CSSClass
            Get
                Return CType(BaseGet(name), CSSClass)
            End Get
        End Property
        Public Sub Add(ByVal name As String, ByVal aClass As CSSClass)
            BaseSet(name, aClass)
        End Sub
        Public Function ContainsClass(ByVal name As String) As Boolean
            Return Not BaseGet(name) Is Nothing
        End Function
    End Class

    <Serializable()> Public Class CSSClass
        Private _Name As String
        Private _Attributes As New Hashtable(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal name As String)
            _Name = name
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return _Name
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal attribute As String) As CSSAttribute
            Get
                Return CType(_Attributes(attribute), CSSAttribute)
            End Get
        End Property
        Public Function ContainsAttribute(ByVal attribute As String) As Boolean
            Return _Attributes.ContainsKey(attribute)
        End Function
        Public Sub SetAttribute(ByVal attribute As String, ByVal value As String)
            _Attributes(attribute) = New CSSAttribute(attribute, value)
        End Sub
    End Class

    <Serializable()> Public Class CSSAttribute
        Private _Name As String
        Private _Value As String
        Public Sub New(ByVal name As String, ByVal value As String)
            _Name = name
            _Value = value
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return _Name
            End Get
        End Property
        Public ReadOnly Property Value() As String
            Get
                Return _Value
            End Get
        End Property
    End Class

End Namespace
