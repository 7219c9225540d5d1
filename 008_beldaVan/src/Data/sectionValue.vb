' Holds one key and value, with an optional type and section name, and normalises both key and
' value to lower case when they are read as text. The key is stored as given and lowered on every
' read, so two keys that differ only in case read back the same.
Namespace Data
Public Class sectionValue
    Private _Type As Integer = 0
    Private _Section As String = ""
    Private _Key As String = ""
    Private _Value As Object

    ''' <summary>
    ''' The type is kept as an Integer and converted to sectionType on each read; it is 0 unless a
    ''' constructor or the setter sets it.
    ''' </summary>
    Public Property Type() As sectionType
        Get
            Return CType(_Type, sectionType)
        End Get
        Set(ByVal Value As sectionType)
            _Type = Value
        End Set
    End Property
    Public Property Section() As String
        Get
            Return _Section
        End Get
        Set(ByVal Value As String)
            _Section = Value
        End Set
    End Property
    Public Property Key() As String
        Get
            ' Lowers the key on every read: a key stored as "MyKey" reads back as "mykey".
            Return _Key.ToLower
        End Get
        Set(ByVal Value As String)
            _Key = Value
        End Set
    End Property
    Public Property Value() As Object
        Get
            Return _Value
        End Get
        Set(ByVal Value As Object)
            _Value = Value
        End Set
    End Property

    Public Sub New(ByVal Key As String, ByVal Value As Object)
        _Key = Key
        _Value = Value
    End Sub
    ''' <summary>
    ''' The constructors chain, each adding one field to the one before, so key and value are always
    ''' set first.
    ''' </summary>
    Public Sub New(ByVal Key As String, ByVal Value As Object, ByVal Type As sectionType)
        Me.New(Key, Value)
        _Type = Type
    End Sub
    Public Sub New(ByVal Key As String, ByVal Value As Object, ByVal Type As sectionType, ByVal Section As String)
        Me.New(Key, Value, Type)
        _Section = Section
    End Sub
    Public Overloads Overrides Function toString() As String
        ' Returns the value's text in lower case, for example "True" becomes "true"; this throws
        ' when the value is Nothing.
        Return _Value.ToString.ToLower
    End Function
End Class
End Namespace
