' Holds one configuration page record, filled either by looking up its ID through ConfigDB or by
' copying an existing DataRow. Both Load overloads write the backing fields directly, while the
' public property setters only take effect when CanEdit is True. Failures are published through
' ExceptionManager and reported to listeners as a PageError event carrying a DbaseEventArgs, with
' False as the result. The connection string given to the constructor must be non-empty before
' Load by ID can reach the database.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration

    Public Class Page

#Region "Variables"
        ''' <summary>
        ''' The event args travel ByRef, so a handler may replace the object that the raiser sees
        ''' after RaiseEvent returns.
        ''' </summary>
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        Public Event PageError(ByVal sender As Object, ByVal e As IEventable)


        ''' <summary>
        ''' These subs have the same signatures as the two events, so they can be attached with
        ''' AddHandler to another object's events and re-raise them as this page's own events.
        ''' </summary>
        Private Sub SendPageVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        Private Sub SendPageError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent PageError(sender, e)
        End Sub

#End Region

#Region "Private Vars"
    ''' <summary>
    ''' Mark, ConfigID and CanEdit are not read from any column by either Load overload; they keep
    ''' whatever the owner assigns, and CanEdit starts False.
    ''' </summary>
    Private _Mark As Boolean
    Private _ConfigID As Integer
    Private _ID As Integer
    Private _CanEdit As Boolean
    Private _ConnectionString As String
#End Region

#Region "Define Methods"
        ''' <summary>
        ''' The connection string is only stored here; Load by ID checks it for emptiness before
        ''' opening a ConfigDB.
        ''' </summary>
        Public Sub New(ByVal aConnection As String)
            MyBase.New()
            _ConnectionString = aConnection
        End Sub

        <System.ComponentModel.Browsable(False)> Friend Property Mark() As Boolean
            Get
                Return _Mark
            End Get
            Set(ByVal Value As Boolean)
                _Mark = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> Friend Property ConfigID() As Integer
            Get
                Return _ConfigID
            End Get
            Set(ByVal Value As Integer)
                _ConfigID = Value
            End Set
        End Property

        ''' <summary>
        ''' ID is overwritten by both Load overloads from the IDConfigPages column, whatever was
        ''' assigned before.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Friend Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property

        ''' <summary>
        ''' While CanEdit is False, every public setter in the Define Properties region silently
        ''' ignores the write; Load is not affected because it assigns the fields directly.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> Friend Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property


        ''' <summary>
        ''' Returns True only when a row is found and every column converts; when the reader has no
        ''' row the function falls out with the Boolean default False, and an exception also ends in
        ''' False after publishing and raising PageError.
        ''' </summary>
        Public Function Load(ByVal ConfigPagesID As Integer) As Boolean
            ' An empty connection string is reported as a PageError and stops the load before any
            ' database call.
            If _ConnectionString.Length = 0 Then
                RaiseEvent PageError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If

            Dim sdr As SqlClient.SqlDataReader = Nothing
            Try
                'load db
                Dim axdb As New beldaVan.Data.ConfigDB(_ConnectionString)

                'Get Record
                sdr = axdb.GetSingleConfigPages(ConfigPagesID)
                ' Only the first row of the reader is used; any further rows are ignored.
                If sdr.Read Then
                    ' Each column is converted implicitly to the field's type, so a missing column
                    ' or a value that cannot convert throws and is handled by the Catch below.
                    _ID = sdr("IDConfigPages")
                    _Title = sdr("Title")
                    _Name = sdr("Name")
                    _Desc = sdr("Description")
                    _tabIndex = sdr("tabindex")
                    _TabID = sdr("tabid")
                    _ElementsID = sdr("elid")
                    _ModuleDefID = sdr("ModuleDefID")
                    _Release = sdr("Release")
                    _IsValid = sdr("IsValid")
                    ' Closing here and setting the reader to Nothing lets the Finally block skip a
                    ' second Close, since the Return inside Try still runs Finally.
                    sdr.Close()
                    sdr = Nothing
                    Return True
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' The detail text joins the message, the stack trace, a line break and the text
                ' built from the inner exception, so listeners get the whole chain in one string.
                RaiseEvent PageError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load page", ex.Message & ex.StackTrace & "" & vbCrLf & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
            Finally
                ' Covers the no-row path and the exception path, where the reader is still open.
                If Not sdr Is Nothing Then sdr.Close()
            End Try
        End Function

        ''' <summary>
        ''' Same column mapping as the overload above but without any database access or connection
        ''' check; srPage is never reassigned, so ByRef leaves the caller's reference unchanged.
        ''' </summary>
        Public Function Load(ByRef srPage As DataRow) As Boolean
            If srPage Is Nothing Then
                RaiseEvent PageError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load page, object is nothing"))
                Return False
            End If
            Try
                ' A column that is absent from the row's table or holds a value that cannot
                ' convert throws here, giving a PageError event and a False result.
                _ID = srPage("IDConfigPages")
                _Title = srPage("Title")
                _Name = srPage("Name")
                _Desc = srPage("Description")
                _tabIndex = srPage("tabindex")
                _TabID = srPage("tabid")
                _ElementsID = srPage("elid")
                _ModuleDefID = srPage("ModuleDefID")
                _Release = srPage("Release")
                _IsValid = srPage("IsValid")
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent PageError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load page", ex.Message & ex.StackTrace & "" & vbCrLf & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                ' No Return follows, so after a caught failure the function yields the Boolean
                ' default False.
                Err.Clear()
            End Try

        End Function
#End Region

    ''' <summary>
    ''' Returns the page name, which is an empty string until Load runs or an editable Name is set.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Name
    End Function

#Region "Define Properties"
        ''' <summary>
        ''' Like every property below, the setter is a no-op unless CanEdit is True, and the backing
        ''' field is declared just after the property.
        ''' </summary>
        <System.ComponentModel.CategoryAttribute("Configuration")> Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                If _CanEdit Then _Name = Value
            End Set
        End Property
        Private _Name As String = ""

        <System.ComponentModel.CategoryAttribute("Configuration")> Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                If _CanEdit Then _Title = Value
            End Set
        End Property
        Private _Title As String = ""


        ''' <summary>
        ''' Browsable(False) hides Description from a property grid, while the neighbouring
        ''' properties appear under the Configuration category.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Property Description() As String
            Get
                Return _Desc
            End Get
            Set(ByVal Value As String)
                If _CanEdit Then _Desc = Value
            End Set
        End Property
        Private _Desc As String = ""

        <System.ComponentModel.CategoryAttribute("Configuration")> Property tabIndex() As Integer
            Get
                Return _tabIndex
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then _tabIndex = Value
            End Set
        End Property
        Dim _tabIndex As Integer = 0

        <System.ComponentModel.CategoryAttribute("Configuration")> Property TabID() As Integer
            Get
                Return _TabID
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then _TabID = Value
            End Set
        End Property
        Dim _TabID As Integer = 0

        <System.ComponentModel.CategoryAttribute("Configuration")> Property ElementsID() As Integer
            Get
                Return _ElementsID
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then _ElementsID = Value
            End Set
        End Property
        Dim _ElementsID As Integer = 0

        <System.ComponentModel.CategoryAttribute("Configuration")> Property ModuleDefID() As Integer
            Get
                Return _ModuleDefID
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then _ModuleDefID = Value
            End Set
        End Property
        Dim _ModuleDefID As Integer = 0

        <System.ComponentModel.CategoryAttribute("Configuration")> Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then _Release = Value
            End Set
        End Property
        Dim _Release As Integer = 0

        ''' <summary>
        ''' IsValid is an Integer rather than a Boolean and is taken as-is from the IsValid column
        ''' by both Load overloads.
        ''' </summary>
        <System.ComponentModel.CategoryAttribute("Configuration")> Property IsValid() As Integer
            Get
                Return _IsValid
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then _IsValid = Value
            End Set
        End Property
        Dim _IsValid As Integer = 0
#End Region

    End Class

End Namespace
