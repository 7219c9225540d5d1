' Gives callers one entry point to a set of data-access objects, one for each kind of stored
' content, such as calendar bars, glossaries, menus and RSS feeds. Each property builds its object
' from the inherited mConnection the first time it is read. It keeps that object in a private
' field and returns the same instance on every later read. Setters let a caller put in a
' replacement, and assigning Nothing clears the cached object so the next read builds a fresh one.
' No property reads another, so they can be used in any order.
Namespace Data
Public Class Hub
    Inherits beldaVan.Data.Hub
#Region "Constructors"
    ''' <summary>
    ''' Hands the connection straight to the base Hub. The accessors below never read theConnection;
    ''' they pass the inherited mConnection to each DB constructor.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)
    End Sub
#End Region

    ''' <summary>
    ''' Holds Nothing until CalendarBar is first read or set. Every private field below follows the
    ''' same rule for its own property.
    ''' </summary>
    Private _CalendarBar As CalendarBarDB

    Public Property CalendarBar() As CalendarBarDB
        Get
            ' The Nothing test means creation happens once. The first Get builds a CalendarBarDB
            ' and stores it, so two reads return one object, and any state it holds is shared by
            ' every caller of this Hub.
            If Me._CalendarBar Is Nothing Then Me._CalendarBar = New CalendarBarDB(Me.mConnection)
            Return Me._CalendarBar
        End Get
        Set(ByVal value As CalendarBarDB)
            ' Stores the value as given, with no check. An object put in here keeps whatever it
            ' was built with and is not rebuilt from mConnection. Assigning Nothing makes the next
            ' Get construct a new instance.
            Me._CalendarBar = value
        End Set
    End Property

    Private _CustomTable As CustomTablesDB

    Public Property CustomTable() As CustomTablesDB
        Get
            ' The singular property name returns the plural-named CustomTablesDB. Script and Tab
            ' below follow the same naming.
            If Me._CustomTable Is Nothing Then Me._CustomTable = New CustomTablesDB(Me.mConnection)
            Return Me._CustomTable
        End Get
        Set(ByVal value As CustomTablesDB)
            Me._CustomTable = value
        End Set
    End Property

    Private _JumpPages As JumpPagesDB

    Public Property JumpPages() As JumpPagesDB
        Get
            If Me._JumpPages Is Nothing Then Me._JumpPages = New JumpPagesDB(Me.mConnection)
            Return Me._JumpPages
        End Get
        Set(ByVal value As JumpPagesDB)
            Me._JumpPages = value
        End Set
    End Property

    Private _Flash As FlashDB

    Public Property Flash() As FlashDB
        Get
            If Me._Flash Is Nothing Then Me._Flash = New FlashDB(Me.mConnection)
            Return Me._Flash
        End Get
        Set(ByVal value As FlashDB)
            Me._Flash = value
        End Set
    End Property

    Private _Script As ScriptsDB

    Public Property Script() As ScriptsDB
        Get
            If Me._Script Is Nothing Then Me._Script = New ScriptsDB(Me.mConnection)
            Return Me._Script
        End Get
        Set(ByVal value As ScriptsDB)
            Me._Script = value
        End Set
    End Property

    Private _Glossary As GlossaryDB

    Public Property Glossary() As GlossaryDB
        Get
            If Me._Glossary Is Nothing Then Me._Glossary = New GlossaryDB(Me.mConnection)
            Return Me._Glossary
        End Get
        Set(ByVal value As GlossaryDB)
            Me._Glossary = value
        End Set
    End Property

    Private _Graph As GraphDB

    Public Property Graph() As GraphDB
        Get
            If Me._Graph Is Nothing Then Me._Graph = New GraphDB(Me.mConnection)
            Return Me._Graph
        End Get
        Set(ByVal value As GraphDB)
            Me._Graph = value
        End Set
    End Property

    Private _Group As GroupDB

    Public Property Group() As GroupDB
        Get
            If Me._Group Is Nothing Then Me._Group = New GroupDB(Me.mConnection)
            Return Me._Group
        End Get
        Set(ByVal value As GroupDB)
            Me._Group = value
        End Set
    End Property

    Private _HTML As HtmlTextDB

    Public Property HTML() As HtmlTextDB
        Get
            ' Building the object only on first read means callers that never touch HTML never
            ' construct an HtmlTextDB.
            If Me._HTML Is Nothing Then Me._HTML = New HtmlTextDB(Me.mConnection)
            Return Me._HTML
        End Get
        Set(ByVal value As HtmlTextDB)
            Me._HTML = value
        End Set
    End Property

    Private _Java As JavaDB

    Public Property Java() As JavaDB
        Get
            If Me._Java Is Nothing Then Me._Java = New JavaDB(Me.mConnection)
            Return Me._Java
        End Get
        Set(ByVal value As JavaDB)
            Me._Java = value
        End Set
    End Property

    Private _PopupBar As PopupBarDB

    Public Property PopupBar() As PopupBarDB
        Get
            If Me._PopupBar Is Nothing Then Me._PopupBar = New PopupBarDB(Me.mConnection)
            Return Me._PopupBar
        End Get
        Set(ByVal value As PopupBarDB)
            Me._PopupBar = value
        End Set
    End Property

    Private _StatusBar As StatusBarDB

    Public Property StatusBar() As StatusBarDB
        Get
            If Me._StatusBar Is Nothing Then Me._StatusBar = New StatusBarDB(Me.mConnection)
            Return Me._StatusBar
        End Get
        Set(ByVal value As StatusBarDB)
            Me._StatusBar = value
        End Set
    End Property

    Private _MenuBar As MenuBarDB

    Public Property MenuBar() As MenuBarDB
        Get
            If Me._MenuBar Is Nothing Then Me._MenuBar = New MenuBarDB(Me.mConnection)
            Return Me._MenuBar
        End Get
        Set(ByVal value As MenuBarDB)
            Me._MenuBar = value
        End Set
    End Property

    Private _ToolBar As ToolBarDB

    Public Property ToolBar() As ToolBarDB
        Get
            If Me._ToolBar Is Nothing Then Me._ToolBar = New ToolBarDB(Me.mConnection)
            Return Me._ToolBar
        End Get
        Set(ByVal value As ToolBarDB)
            Me._ToolBar = value
        End Set
    End Property

    Private _RSS As RssDB

    Public Property RSS() As RssDB
        Get
            ' Like every accessor here, this passes mConnection as it stands at the first read.
            ' Reassigning mConnection later does not replace an RssDB that is already cached; only
            ' setting RSS to Nothing or to a new object does.
            If Me._RSS Is Nothing Then Me._RSS = New RssDB(Me.mConnection)
            Return Me._RSS
        End Get
        Set(ByVal value As RssDB)
            Me._RSS = value
        End Set
    End Property

    Private _Tab As TabsDB

    Public Property Tab() As TabsDB
        Get
            ' A TabsDB assigned through the setter is what every later read of Tab on this Hub
            ' returns.
            If Me._Tab Is Nothing Then Me._Tab = New TabsDB(Me.mConnection)
            Return Me._Tab
        End Get
        Set(ByVal value As TabsDB)
            Me._Tab = value
        End Set
    End Property

    Private _TitleBar As TitleBarDB

    Public Property TitleBar() As TitleBarDB
        Get
            If Me._TitleBar Is Nothing Then Me._TitleBar = New TitleBarDB(Me.mConnection)
            Return Me._TitleBar
        End Get
        Set(ByVal value As TitleBarDB)
            Me._TitleBar = value
        End Set
    End Property

    Private _TreeBar As TreeBarDB

    Public Property TreeBar() As TreeBarDB
        Get
            ' To add another content kind, copy this pattern: a private field, a property, and a
            ' Nothing check that builds its own DB type from mConnection.
            If Me._TreeBar Is Nothing Then Me._TreeBar = New TreeBarDB(Me.mConnection)
            Return Me._TreeBar
        End Get
        Set(ByVal value As TreeBarDB)
            Me._TreeBar = value
        End Set
    End Property
End Class
End Namespace
