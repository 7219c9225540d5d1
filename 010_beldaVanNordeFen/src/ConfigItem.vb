''' <summary>
''' Holds the descriptive data of one configuration: author, name, title, a GUID string, major,
''' minor and revision numbers, notes, a Parent reference, and ten per-category counts. Every count
''' starts at -1, and so does Major with the one-argument constructor, until SetCounts or a setter
''' assigns it. SetCounts takes sections before settings, which is not the order of the fields, so
''' callers must follow its parameter list. Version joins Name and the three numbers with dots: Name
''' "Core" with 2, 1, 7 gives "Core.2.1.7", while a one-argument construction gives "Core.-1.0.0".
''' </summary>
Public Class ConfigItem
    Private _Title As String = ""
    Private _Name As String = ""
    Private _qpGUID As String = ""
    Private _Major As Integer = -1
    Private _Minor As Integer = 0
    Private _Rev As Integer = 0
    Private _Notes As String = ""
    Private _Author As String = ""
    Public Parent As BaseClass

    Private _SettingsCount As Integer = -1
    Private _PagesCount As Integer = -1
    Private _SectionsCount As Integer = -1
    Private _ModuleCount As Integer = -1
    Private _SPCount As Integer = -1
    Private _TableCount As Integer = -1
    Private _DependCount As Integer = -1
    Private _FileCount As Integer = -1
    Private _TasksCount As Integer = -1
    Private _LinksCount As Integer = -1

    Public Sub New(ByVal tName As String)
        _Name = tName
    End Sub
    Public Sub New(ByVal tAuthor As String, ByVal tName As String, ByVal tTitle As String, ByVal tGUID As String, ByVal tMajor As Integer, ByVal tMinor As Integer, ByVal tRev As Integer)
        _Title = tTitle : _Name = tName : _Author = tAuthor
        _qpGUID = tGUID
        _Major = tMajor : _Minor = tMinor : _Rev = tRev
    End Sub
    Public Property Author() As String
        Get
            Return _Author
        End Get
        Set(ByVal Value As String)
            _Author = Value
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
            Return _qpGUID
        End Get
        Set(ByVal Value As String)
            _qpGUID = Value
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
    Public ReadOnly Property Version() As String
        Get
            Return _Name + "." + CStr(_Major) + "." + CStr(_Minor) + "." + CStr(_Rev)
        End Get
    End Property
    Public Sub SetCounts(ByVal tSP As Integer, ByVal tTable As Integer, ByVal tDepend As Integer, ByVal tFile As Integer, ByVal tSections As Integer, ByVal tSettings As Integer, ByVal tPages As Integer, ByVal tModules As Integer, ByVal tTasks As Integer, ByVal tLinks As Integer)
        _SPCount = tSP
        _TableCount = tTable
        _DependCount = tDepend
        _FileCount = tFile
        _SettingsCount = tSettings
        _PagesCount = tPages
        _SectionsCount = tSections
        _ModuleCount = tModules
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
    Public Property LinksCount() As Integer
        Get
            Return _LinksCount
        End Get
        Set(ByVal Value As Integer)
            _LinksCount = Value
        End Set
    End Property
    Public Property ModuleCount() As Integer
        Get
            Return _ModuleCount
        End Get
        Set(ByVal Value As Integer)
            _ModuleCount = Value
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
    Public Property SPCount() As Integer
        Get
            Return _SPCount
        End Get
        Set(ByVal Value As Integer)
            _SPCount = Value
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
