' Defines the data types that carry pack information, plus the message source both state machines
' install in their constructors. ConfigItem holds one configuration's identity, version, XML node
' lists and item counts. ConfigItems is a keyed collection of them that the state machines hand to
' the host through UpdatePackInfo. SysCollection underlies ConfigItems and keeps two stores in
' step: a Visual Basic Collection holding the objects under their keys, and a Hashtable of the
' same keys. The Hashtable is tested for a key before the Collection is touched.
Imports System.Xml
Imports beldaVan.Pipeline
Imports Ralnorix.StateCoder
Imports Microsoft.ApplicationBlocks.ExceptionManagement
''' <summary>
''' Plain holder with no validation; every property reads or writes its backing field directly.
''' </summary>
Public Class ConfigItem
    Private _Title As String = ""
    Private _Name As String = ""
    Private _ppGUID As String = ""
    ''' <summary>
    ''' Starting values differ by field: Major, IDConfig and MasterID start at -1, while Minor and
    ''' Rev start at 0. An item built from a name alone therefore reports version -1.0.0.
    ''' </summary>
    Private _Major As Integer = -1
    Private _IDConfig As Integer = -1
    Private _MasterID As Integer = -1
    Private _Minor As Integer = 0
    Private _Rev As Integer = 0
    Private _Notes As String = ""

    ''' <summary>
    ''' The node lists stay Nothing until their properties are assigned, so check them before
    ''' iterating.
    ''' </summary>
    Protected ndePages As XmlNodeList = Nothing
    Protected ndeElements As XmlNodeList = Nothing
    Protected ndeSettings As XmlNodeList = Nothing
    Protected ndeTasks As XmlNodeList = Nothing
    Protected ndeTaskLinks As XmlNodeList = Nothing
    Protected ndeRoles As XmlNodeList = Nothing
    Protected ndeTables As XmlNodeList = Nothing

    'Pack
    Private _ProcessConfig As Integer = -2
    ''' <summary>
    ''' Every count starts at -1 until SetCounts or its own property assigns it, so -1 stays
    ''' distinct from a real count of zero.
    ''' </summary>
    Private _SettingsCount As Integer = -1
    Private _PagesCount As Integer = -1
    Private _ElementCount As Integer = -1
    Private _SectionsCount As Integer = -1
    Private _TableCount As Integer = -1
    Private _DependCount As Integer = -1
    Private _FileCount As Integer = -1
    Private _TasksCount As Integer = -1
    Private _LinksCount As Integer = -1
    Private _RoleCount As Integer = -1

    Public Property ProcessConfig() As Integer
        Get
            Return _ProcessConfig
        End Get
        Set(ByVal Value As Integer)
            _ProcessConfig = Value
        End Set
    End Property

    Public Sub New(ByVal tConfig As Integer)
        _IDConfig = tConfig
    End Sub

    Public Sub New(ByVal tName As String)
        _Name = tName
    End Sub

    ''' <summary>
    ''' Name comes before Title in the argument list. IDConfig and MasterID keep -1 with this
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal tName As String, ByVal tTitle As String, _
                   ByVal tGUID As String, ByVal tMajor As Integer, _
                   ByVal tMinor As Integer, ByVal tRev As Integer)
        _Title = tTitle
        _Name = tName
        _ppGUID = tGUID
        _Major = tMajor
        _Minor = tMinor
        _Rev = tRev
    End Sub

    Public Property Elements() As XmlNodeList
        Get
            Return ndeElements
        End Get
        Set(ByVal Value As XmlNodeList)
            ndeElements = Value
        End Set
    End Property

    Public Property Pages() As XmlNodeList
        Get
            Return ndePages
        End Get
        Set(ByVal Value As XmlNodeList)
            ndePages = Value
        End Set
    End Property

    Public Property Tasks() As XmlNodeList
        Get
            Return ndeTasks
        End Get
        Set(ByVal Value As XmlNodeList)
            ndeTasks = Value
        End Set
    End Property

    Public Property Roles() As XmlNodeList
        Get
            Return ndeRoles
        End Get
        Set(ByVal Value As XmlNodeList)
            ndeRoles = Value
        End Set
    End Property

    Public Property TaskLinks() As XmlNodeList
        Get
            Return ndeTaskLinks
        End Get
        Set(ByVal Value As XmlNodeList)
            ndeTaskLinks = Value
        End Set
    End Property


    Public Property Settings() As XmlNodeList
        Get
            Return ndeSettings
        End Get
        Set(ByVal Value As XmlNodeList)
            ndeSettings = Value
        End Set
    End Property

    Public Property Tables() As XmlNodeList
        Get
            Return ndeTables
        End Get
        Set(ByVal Value As XmlNodeList)
            ndeTables = Value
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

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Property qpGUID() As String
        Get
            Return _ppGUID
        End Get
        Set(ByVal Value As String)
            _ppGUID = Value
        End Set
    End Property

    Public Property IDConfig() As Integer
        Get
            Return _IDConfig
        End Get
        Set(ByVal Value As Integer)
            _IDConfig = Value
        End Set
    End Property

    Public Property MasterID() As Integer
        Get
            Return _MasterID
        End Get
        Set(ByVal Value As Integer)
            _MasterID = Value
        End Set
    End Property

    Public Property Major() As Integer
        Get
            Return _Major
        End Get
        Set(ByVal Value As Integer)
            _Major = Value
        End Set
    End Property

    Public Property Minor() As Integer
        Get
            Return _Minor
        End Get
        Set(ByVal Value As Integer)
            _Minor = Value
        End Set
    End Property

    Public Property Rev() As Integer
        Get
            Return _Rev
        End Get
        Set(ByVal Value As Integer)
            _Rev = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal Value As String)
            _Notes = Value
        End Set
    End Property

    ''' <summary>
    ''' The arguments are positional, and their order differs from the field order: sections come
    ''' fourth, settings fifth and pages sixth. ElementCount and RoleCount are not among them and
    ''' keep their current values, -1 unless set through their properties.
    ''' </summary>
    Public Sub SetCounts(ByVal tTable As Integer, ByVal tDepend As Integer, ByVal tFile As Integer, _
           ByVal tSections As Integer, ByVal tSettings As Integer, ByVal tPages As Integer, _
           ByVal tTasks As Integer, ByVal tLinks As Integer)
        _TableCount = tTable
        _DependCount = tDepend
        _FileCount = tFile
        _SettingsCount = tSettings
        _PagesCount = tPages
        _SectionsCount = tSections
        _TasksCount = tTasks
        _LinksCount = tLinks
    End Sub

    Public Property TasksCount() As Integer
        Get
            Return _TasksCount
        End Get
        Set(ByVal Value As Integer)
            _TasksCount = Value
        End Set
    End Property

    Public Property ElementCount() As Integer
        Get
            Return _ElementCount
        End Get
        Set(ByVal Value As Integer)
            _ElementCount = Value
        End Set
    End Property

    Public Property RoleCount() As Integer
        Get
            Return _RoleCount
        End Get
        Set(ByVal Value As Integer)
            _RoleCount = Value
        End Set
    End Property

    Public Property LinksCount() As Integer
        Get
            Return _LinksCount
        End Get
        Set(ByVal Value As Integer)
            _LinksCount = Value
        End Set
    End Property

    Public Property SettingsCount() As Integer
        Get
            Return _SettingsCount
        End Get
        Set(ByVal Value As Integer)
            _SettingsCount = Value
        End Set
    End Property

    Public Property PagesCount() As Integer
        Get
            Return _PagesCount
        End Get
        Set(ByVal Value As Integer)
            _PagesCount = Value
        End Set
    End Property

    Public Property SectionsCount() As Integer
        Get
            Return _SectionsCount
        End Get
        Set(ByVal Value As Integer)
            _SectionsCount = Value
        End Set
    End Property

    Public Property TableCount() As Integer
        Get
            Return _TableCount
        End Get
        Set(ByVal Value As Integer)
            _TableCount = Value
        End Set
    End Property

    Public Property DependCount() As Integer
        Get
            Return _DependCount
        End Get
        Set(ByVal Value As Integer)
            _DependCount = Value
        End Set
    End Property

    Public Property FileCount() As Integer
        Get
            Return _FileCount
        End Get
        Set(ByVal Value As Integer)
            _FileCount = Value
        End Set
    End Property

End Class

''' <summary>
''' The integer indexer converts its argument with CStr and defers to the string one. An item added
''' under key "12" is therefore found by either Config(12) or Config("12").
''' </summary>
Public Class ConfigItems
    Inherits SysCollection

    Public Parent As BaseClass


    <System.Runtime.CompilerServices.IndexerName("Config")> Default Public ReadOnly Property Config(ByVal EnumValue As Integer) As ConfigItem
        Get
            Return Config(CStr(EnumValue))
        End Get
    End Property

    <System.Runtime.CompilerServices.IndexerName("Config")> Default Public ReadOnly Property Config(ByVal NameID As String) As ConfigItem
        Get
            Try
                ' The Hashtable is checked first, so a missing key yields Nothing instead of the
                ' exception Collection raises for an unknown key. Any other exception also yields
                ' Nothing.
                If _Value.ContainsKey(NameID) Then
                    Return (CType(_Items(NameID), ConfigItem))
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

End Class

''' <summary>
''' Base for keyed collections. Its invariant is that _Items and _Value hold the same set of keys,
''' and Add and both Remove overloads update the two together.
''' </summary>
Public MustInherit Class SysCollection
    Implements IEnumerable, IDisposable

    Protected _Items As Collection = New Collection()
    ''' <summary>
    ''' Maps each key to _Items.Count taken right after that key was added, its 1-based position at
    ''' that moment. For example, the third successful Add stores 3. Only the keys of this table are
    ''' read anywhere here.
    ''' </summary>
    Protected _Value As Hashtable = New Hashtable()

    ''' <summary>
    ''' Replaces both stores and drops every item. This is also the way to make the collection
    ''' usable again after Dispose.
    ''' </summary>
    Public Sub ResetCollection()
        _Items = New Collection()
        _Value = New Hashtable()
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            ' Recreates the Collection if Dispose cleared it, so Count reads 0 instead of failing.
            ' _Value is not recreated here.
            If _Items Is Nothing Then _Items = New Collection()
            Return _Items.Count
        End Get
    End Property

    ''' <summary>
    ''' With IsElements True the integer is a key, so 7 becomes "7". With False it is a position;
    ''' its key is found by comparing item references across all keys, and then both stores drop the
    ''' entry. An absent key or out-of-range position returns False. An exception is published and
    ''' also ends in False, the Function's default value.
    ''' </summary>
    Public Function Remove(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
        Try
            If IsElements Then
                If _Value.ContainsKey(CStr(IndexOrValue)) Then
                    _Items.Remove(CStr(IndexOrValue))
                    _Value.Remove(CStr(IndexOrValue))
                    Return True
                End If
            Else
                If IndexOrValue <= _Items.Count And IndexOrValue >= 0 Then
                    Dim tKey As Object = Nothing
                    For Each k As Object In _Value.Keys
                        If _Items(CStr(k)) Is _Items(IndexOrValue) Then tKey = k
                    Next
                    If Not tKey Is Nothing Then _Value.Remove(tKey)
                    _Items.Remove(IndexOrValue)
                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' An error from the inner removal is cleared without being published; only outer errors are
    ''' published. Both paths end in False.
    ''' </summary>
    Public Function Remove(ByVal ID As String) As Boolean
        Try
            If _Value.ContainsKey(ID) Then
                Try
                    _Items.Remove(ID)
                    _Value.Remove(ID)
                    Return True
                Catch ex As Exception
                    Err.Clear()
                End Try
            Else
                Return False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Key must not be Nothing, because its Length is read outside the Try. An empty key is refused
    ''' with False. A duplicate key makes Collection.Add throw before _Value is touched, so the
    ''' error is published and False is returned with both stores unchanged.
    ''' </summary>
    Public Function Add(ByRef obj As Object, ByVal Key As String) As Boolean
        If Key.Length = 0 Then
            Return False
        Else
            Try
                _Items.Add(obj, Key)
                _Value.Add(Key, _Items.Count)
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Err.Clear()
            End Try
        End If
    End Function

    ''' <summary>
    ''' With IsElements True the integer is tested as a key; otherwise it is tested as a 1-based
    ''' position. As a position, 3 in a collection of 3 items is True and 0 is False.
    ''' </summary>
    Public Function IsExist(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
        Try
            If IsElements Then
                Return _Value.ContainsKey(CStr(IndexOrValue))
            End If
            If IndexOrValue <= _Items.Count And IndexOrValue >= 1 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function IsExist(ByVal tValue As String) As Boolean
        Try
            Return _Value.ContainsKey(tValue)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        If _Items Is Nothing Then _Items = New Collection()
        Return _Items.GetEnumerator()
    End Function

    ''' <summary>
    ''' Leaves both stores Nothing. Call ResetCollection before reusing the object, because Count
    ''' and GetEnumerator recreate only _Items.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _Items = Nothing
        _Value = Nothing
    End Sub

End Class

''' <summary>
''' Always reports a message as ready, and the message it hands out is always Nothing. None of the
''' state handlers here read their message argument.
''' </summary>
Public Class AlwaysTrueMessageSource
    Inherits GenericMessageSourceBase

    Public Overrides ReadOnly Property MessageReady() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function RetrieveMessage() As Object
        Return Nothing
    End Function

End Class
