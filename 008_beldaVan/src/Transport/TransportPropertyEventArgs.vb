' Carries a property name, optional new and old values and a writable Cancel flag for
' PropertyChanged handlers. The four-argument constructor takes Cancel ByRef but only copies it. A
' handler's veto therefore travels back only through the Cancel property, which
' Base.PropertyChange reads after raising the event.
#Region " Imports "

Imports System.ComponentModel

#End Region


Namespace Transport

    Public Class TransportPropertyEventArgs
        Inherits PropertyChangedEventArgs

        Sub New(ByVal propertyName As String)
            MyBase.New(propertyName)
        End Sub

        Sub New(ByVal propertyName As String, ByVal newValue As Object)
            MyBase.New(propertyName)
            _newValue = newValue
        End Sub

        ''' <summary>
        ''' Chains to the two-argument constructor, so only oldValue is set here.
        ''' </summary>
        Sub New(ByVal propertyName As String, ByVal newValue As Object, ByVal oldValue As Object)
            Me.New(propertyName, newValue)
            _oldValue = oldValue
        End Sub

        Sub New(ByVal propertyName As String, ByVal newValue As Object, ByVal oldValue As Object, ByRef Cancel As Boolean)
            Me.New(propertyName, newValue)
            _oldValue = oldValue
            _Cancel = Cancel
        End Sub

        Public ReadOnly Property newValue() As Object
            Get
                Return _newValue
            End Get
        End Property
        Private _newValue As Object
        Public ReadOnly Property oldValue() As Object
            Get
                Return _oldValue
            End Get
        End Property
        Private _oldValue As Object
        Public Property Cancel() As Boolean
            Get
                Return _Cancel
            End Get
            Set(ByVal Value As Boolean)
                _Cancel = Value
            End Set
        End Property
        Private _Cancel As Boolean

    End Class

End Namespace
