' Defines two support types: an event-argument class that carries a PropertySpec with its old and
' new values and a cancel flag, and PropertyBagSpec, a PropertyListSpec that uses
' PropertyBagConverter as its converter. Each PropertyBagSpec constructor passes its arguments
' unchanged to the matching base constructor and only then assigns ConverterTypeName. Because that
' assignment runs last, any converter name the base constructor set is replaced.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.ComponentModel.Design
Imports System
Imports System.Collections
Imports System.Drawing.Imaging
Imports System.Drawing.Design.UITypeEditor

Namespace Core.Support

    ''' <summary>
    ''' Describes one property change. Only newValue and Cancel are writable, so a handler can
    ''' substitute a different value or raise the flag, while the property and the old value stay
    ''' fixed.
    ''' </summary>
    Public Class PropertySpecEventArgs
        Inherits System.EventArgs
        Private _Property As PropertySpec
        Private _oldVal As Object
        Private _newVal As Object
        ''' <summary>
        ''' No constructor sets this, so it starts as False.
        ''' </summary>
        Private _Cancel As Boolean
        ''' <summary>
        ''' The new value comes before the old value here, the reverse of the field order; a caller
        ''' that swaps them gets oldValue and newValue reversed.
        ''' </summary>
        Public Sub New(ByVal bProperty As PropertySpec, ByVal newVal As Object, ByVal oldVal As Object)
            _Property = bProperty
            _newVal = newVal
            _oldVal = oldVal
        End Sub
        Public ReadOnly Property aProperty() As PropertySpec
            Get
                Return _Property
            End Get
        End Property
        Public Property newValue() As Object
            Get
                Return _newVal
            End Get
            Set(ByVal Value As Object)
                _newVal = Value
            End Set
        End Property
        Public ReadOnly Property oldValue() As Object
            Get
                Return _oldVal
            End Get
        End Property
        Public Property Cancel() As Boolean
            Get
                Return _Cancel
            End Get
            Set(ByVal Value As Boolean)
                _Cancel = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Every overload forwards to the PropertyListSpec constructor with the same parameters, then
    ''' sets the converter name, so each instance ends up naming PropertyBagConverter.
    ''' </summary>
    Public Class PropertyBagSpec
        Inherits PropertyListSpec
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)
            ' Placed after MyBase.New so it overwrites whatever the base assigned. The
            ' assembly-qualified name lets the converter type be resolved from this string even
            ' from outside this assembly.
            MyBase.ConverterTypeName = GetType(beldaVan.Core.Support.Designers.PropertyBagConverter).AssemblyQualifiedName
        End Sub
        ''' <summary>
        ''' Same as the previous overload except the property type is given as a System.Type instead
        ''' of a type-name string.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As System.Type)
            MyBase.New(key, name, type)
            MyBase.ConverterTypeName = GetType(beldaVan.Core.Support.Designers.PropertyBagConverter).AssemblyQualifiedName

        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)
            MyBase.ConverterTypeName = GetType(beldaVan.Core.Support.Designers.PropertyBagConverter).AssemblyQualifiedName
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As System.Type, ByVal category As String)
            MyBase.New(key, name, type, category)
            MyBase.ConverterTypeName = GetType(beldaVan.Core.Support.Designers.PropertyBagConverter).AssemblyQualifiedName
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            MyBase.ConverterTypeName = GetType(beldaVan.Core.Support.Designers.PropertyBagConverter).AssemblyQualifiedName
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As System.Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            MyBase.ConverterTypeName = GetType(beldaVan.Core.Support.Designers.PropertyBagConverter).AssemblyQualifiedName
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            MyBase.ConverterTypeName = GetType(beldaVan.Core.Support.Designers.PropertyBagConverter).AssemblyQualifiedName
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As System.Type, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            MyBase.ConverterTypeName = GetType(beldaVan.Core.Support.Designers.PropertyBagConverter).AssemblyQualifiedName
        End Sub
        ''' <summary>
        ''' The only overload that takes listItems, and it takes the type only as a String; the
        ''' Hashtable is passed to the base as received.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal listItems As System.Collections.Hashtable)
            MyBase.New(key, name, type, category, description, value, listItems)
            MyBase.ConverterTypeName = GetType(beldaVan.Core.Support.Designers.PropertyBagConverter).AssemblyQualifiedName
        End Sub


    End Class

End Namespace
