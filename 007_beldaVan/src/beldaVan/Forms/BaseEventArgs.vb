' Carries the data passed with a form event: a key and task name plus optional payloads (a numeric
' ID, a filter string, a view number and an arbitrary settings object), along with a Cancel flag
' that a handler can set. The richer constructors chain through the simpler ones, so Key and
' TaskName are always assigned first and each added payload is set afterwards. The shared factory
' functions build an instance from a key and task name and then fill in exactly one payload. Any
' payload that is not supplied keeps its field default.
Namespace beldaVan.Forms
    Public Class BaseEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' View keeps -1 unless the Key/TaskName/ID/View constructor or the View property sets it;
        ''' no other constructor or factory touches it.
        ''' </summary>
        Private _View As Integer = -1
        ''' <summary>
        ''' Cancel starts False and changes only through its property, so a handler must set it
        ''' explicitly.
        ''' </summary>
        Private _Cancel As Boolean = False
        Private _Key As String = ""
        Private _TaskName As String = ""
        Private _Settings As Object
        ''' <summary>
        ''' Only Settings is filled in here, so ID stays 0, Filter stays empty and View stays -1.
        ''' </summary>
        Public Shared Function SettingsObject(ByVal Key As String, ByVal TaskName As String, ByVal Settings As Object) As BaseEventArgs
            Dim be As New BaseEventArgs(Key, TaskName)
            be.Settings = Settings
            Return be
        End Function
        Public Shared Function IDObject(ByVal Key As String, ByVal TaskName As String, ByVal ID As Integer) As BaseEventArgs
            Dim be As New BaseEventArgs(Key, TaskName)
            be.ID = ID
            Return be
        End Function
        Public Shared Function FilterObject(ByVal Key As String, ByVal TaskName As String, ByVal Filter As String) As BaseEventArgs
            Dim be As New BaseEventArgs(Key, TaskName)
            be.Filter = Filter
            Return be
        End Function
        ''' <summary>
        ''' Leaves every field at its default, with empty Key and TaskName.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(ByVal Key As String, ByVal TaskName As String)
            _Key = Key
            _TaskName = TaskName
        End Sub
        Public Sub New(ByVal Key As String, ByVal TaskName As String, ByVal Filter As String)
            ' Delegating first ensures Key and TaskName are stored before the filter.
            Me.New(Key, TaskName)
            _Filter = Filter
        End Sub
        Public Sub New(ByVal Key As String, ByVal TaskName As String, ByVal ID As Integer)
            Me.New(Key, TaskName)
            _ID = ID
        End Sub
        Public Sub New(ByVal Key As String, ByVal TaskName As String, ByVal ID As Integer, ByVal View As Integer)
            Me.New(Key, TaskName, ID)
            _View = View
        End Sub
        ''' <summary>
        ''' Chains through the filter constructor, so the fields are set in the order Key, TaskName,
        ''' Filter, then ID.
        ''' </summary>
        Public Sub New(ByVal Key As String, ByVal TaskName As String, ByVal Filter As String, ByVal ID As Integer)
            Me.New(Key, TaskName, Filter)
            _ID = ID
        End Sub
        ''' <summary>
        ''' No constructor in this chain assigns View, so an instance built with all five values
        ''' still has View = -1.
        ''' </summary>
        Public Sub New(ByVal Key As String, ByVal TaskName As String, ByVal Filter As String, ByVal ID As Integer, ByVal Settings As Object)
            Me.New(Key, TaskName, Filter, ID)
            _Settings = Settings
        End Sub
        Public Property Key() As String
            Get
                Return _Key
            End Get
            Set(ByVal Value As String)
                _Key = Value
            End Set
        End Property
        Public Property TaskName() As String
            Get
                Return _TaskName
            End Get
            Set(ByVal Value As String)
                _TaskName = Value
            End Set
        End Property
        Public Property Settings() As Object
            Get
                Return _Settings
            End Get
            Set(ByVal Value As Object)
                _Settings = Value
            End Set
        End Property
        ''' <summary>
        ''' An instance made without an ID reports 0, for example one built by FilterObject or
        ''' SettingsObject.
        ''' </summary>
        Private _ID As Integer = 0
        Public Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property
        Public Property View() As Integer
            Get
                Return _View
            End Get
            Set(ByVal Value As Integer)
                _View = Value
            End Set
        End Property
        Private _Filter As String = ""
        Public Property Filter() As String
            Get
                Return _Filter
            End Get
            Set(ByVal Value As String)
                _Filter = Value
            End Set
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

End Namespace
