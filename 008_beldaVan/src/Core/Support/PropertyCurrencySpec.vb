' Describes a property whose value is shown and edited as currency. It reuses every PropertySpec
' constructor shape, fixes the type converter to CurrencyConverter and clears the editor name. It
' re-exposes the stored value as a Decimal.
Imports System
Imports beldaVan.Core.Support.Designers


Namespace Core.Support

Public Class PropertyCurrencySpec
	Inherits PropertySpec
    ''' <summary>
    ''' Each overload passes its arguments to the matching base constructor and then sets the
    ''' converter and editor names. Because these assignments run after the base call, they replace
    ''' whatever the base constructor put there.
    ''' </summary>
    Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
        MyBase.New(key, name, type)
        ConverterTypeName = GetType(CurrencyConverter).AssemblyQualifiedName
        EditorTypeName = ""
    End Sub

    Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
        MyBase.New(key, name, type)
        ConverterTypeName = GetType(CurrencyConverter).AssemblyQualifiedName
        EditorTypeName = ""
    End Sub

    Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
        MyBase.New(key, name, type, category)
        ConverterTypeName = GetType(CurrencyConverter).AssemblyQualifiedName
        EditorTypeName = ""
    End Sub

    Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
        MyBase.New(key, name, type, category)
        ConverterTypeName = GetType(CurrencyConverter).AssemblyQualifiedName
        EditorTypeName = ""
    End Sub

    Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
        MyBase.New(key, name, type, category, description)
        ConverterTypeName = GetType(CurrencyConverter).AssemblyQualifiedName
        EditorTypeName = ""
    End Sub

    Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
        MyBase.New(key, name, type, category, description)
        ConverterTypeName = GetType(CurrencyConverter).AssemblyQualifiedName
        EditorTypeName = ""
    End Sub

    Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As String)
        MyBase.New(key, name, type, category, description, value)
        ConverterTypeName = GetType(CurrencyConverter).AssemblyQualifiedName
        EditorTypeName = ""
    End Sub
    Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As String)
        MyBase.New(key, name, type, category, description, value)
        ConverterTypeName = GetType(CurrencyConverter).AssemblyQualifiedName
        EditorTypeName = ""
    End Sub

    ''' <summary>
    ''' This Overloads declaration hides the base Value only when the object is reached through a
    ''' PropertyCurrencySpec reference. Code holding a PropertySpec reference still gets the base
    ''' Value.
    ''' </summary>
    Public Overloads Property Value() As Decimal
        Get
            ' A missing or non-numeric stored value reads as 0 rather than throwing. For example,
            ' "12.50" gives 12.5D, while "abc" or Nothing gives 0.
            If MyBase.Value Is Nothing OrElse Not IsNumeric(MyBase.Value) Then Return 0
            Return CType(MyBase.Value, Decimal)
        End Get
        Set(ByVal Value As Decimal)
            ' The Decimal is handed to the base Value as is, so its stored form depends on the
            ' base property's type.
            MyBase.Value = Value
        End Set
    End Property
End Class
End Namespace
