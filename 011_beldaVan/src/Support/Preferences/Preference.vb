' Keeps a string-keyed table of Preference entries with typed lookup and overwrite-on-add. Each
' Preference holds a title, a form name, an assembly file name, an icon, a selected flag and an
' untyped extra object, all settable after construction. A missing key reads as Nothing rather
' than raising an error.
Namespace Support.Preferences

    Public Class Preferences
        Inherits Hashtable

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Shadows only hides the base indexer when the object is used through a Preferences
        ''' reference. A Hashtable reference still uses the untyped base Item. CType throws if a
        ''' non-Preference value was stored through the base Add. A Nothing key makes ContainsKey
        ''' throw ArgumentNullException.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal key As String) As Preference
            Get
                If MyBase.ContainsKey(key) Then
                    Return CType(MyBase.Item(key), Preference)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' A duplicate key replaces the entry instead of throwing. For example, Add("a", p1) then
        ''' Add("a", p2) leaves one entry, p2. The stored value is returned.
        ''' </summary>
        Public Overloads Function Add(ByVal key As String, ByVal value As Preference) As Preference
            If MyBase.ContainsKey(key) Then
                MyBase.Item(key) = value
            Else
                MyBase.Add(key, value)
            End If
            Return value
        End Function


    End Class

    Public Class Preference

        ''' <summary>
        ''' The string fields start as "" so their getters return Nothing only if Nothing is
        ''' assigned, while _Icon and _Extended start as Nothing.
        ''' </summary>
        Private _Title As String = ""
        Private _FormName As String = ""
        Private _assemblyFile As String = ""
        Private _Icon As Image
        Private _Selected As Boolean = False
        ''' <summary>
        ''' The value is untyped, so readers must cast it to whatever type the writer stored.
        ''' </summary>
        Private _Extended As Object

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal title As String, ByVal form As String, ByVal assemblyFile As String)
            MyBase.New()
            _Title = title
            _FormName = form
            _assemblyFile = assemblyFile
        End Sub

        Public Sub New(ByVal title As String, ByVal form As String, ByVal assemblyFile As String, ByVal icon As Image, ByVal selected As Boolean)
            ' This delegates to the three-argument constructor so the string fields are set in one
            ' place before icon and selection are applied.
            Me.New(title, form, assemblyFile)
            _Icon = icon
            _Selected = selected
        End Sub

        Public Property Extended() As Object
            Get
                Return _Extended
            End Get
            Set(ByVal Value As Object)
                _Extended = Value
            End Set
        End Property

        Public Property Selected() As Boolean
            Get
                Return _Selected
            End Get
            Set(ByVal Value As Boolean)
                _Selected = Value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                _Title = Value
            End Set
        End Property

        Public Property FormName() As String
            Get
                Return _FormName
            End Get
            Set(ByVal Value As String)
                _FormName = Value
            End Set
        End Property

        Public Property assemblyFile() As String
            Get
                Return _assemblyFile
            End Get
            Set(ByVal Value As String)
                _assemblyFile = Value
            End Set
        End Property

        Public Property Icon() As Image
            Get
                Return _Icon
            End Get
            Set(ByVal Value As Image)
                _Icon = Value
            End Set
        End Property

    End Class
End Namespace
