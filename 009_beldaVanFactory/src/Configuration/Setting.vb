' Holds one configuration setting and fills it either from the database by setting id or from a
' DataRow the caller already has. Both Load overloads copy the same twelve columns into the
' private fields, and neither throws. On failure each publishes the exception through
' ExceptionManager, raises SettingError and returns False. The public setters change their field
' only while CanEdit is True, which only code in the same assembly can set. Load writes the fields
' directly, so CanEdit does not block it. The id-based Load needs the connection string given to
' the constructor.
Imports beldaVan.Data
Imports beldaVan.Core.Support
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace Configuration
    Public Class Setting
        ''' <summary>
        ''' The event args are passed ByRef, so a handler may replace the object the raiser sees
        ''' afterwards; within this class it is raised only through SendSettingVerbose.
        ''' </summary>
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        ''' <summary>
        ''' Raised by both Load overloads with a DbaseEventArgs naming "Load" and carrying a
        ''' message; for exceptions the detail is the message, the stack trace and the inner
        ''' exception text.
        ''' </summary>
        Public Event SettingError(ByVal sender As Object, ByVal e As IEventable)

        Private Sub SendSettingVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        Private Sub SendSettingError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent SettingError(sender, e)
        End Sub

        ''' <summary>
        ''' An empty connection string makes Load(Integer) raise SettingError and return False
        ''' before any database call is made.
        ''' </summary>
        Public Sub New(ByVal aConnection As String)
            _ConnectionString = aConnection
        End Sub

#Region "Config Properties"
        Private _Mark As Boolean
        ''' <summary>
        ''' Browsable(False) keeps this and the other Friend properties out of a PropertyGrid, so
        ''' only the Settings region properties show there.
        ''' </summary>
        <Browsable(False)> _
        Friend Property Mark() As Boolean
            Get
                Return _Mark
            End Get
            Set(ByVal Value As Boolean)
                _Mark = Value
            End Set
        End Property

        Private _PortalID As Integer
        <Browsable(False)> _
        Friend Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                _PortalID = Value
            End Set
        End Property

        Private _ID As Integer
        <Browsable(False)> _
        Friend Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property

        Private _ConfigID As Integer
        <Browsable(False)> _
        Friend Property ConfigID() As Integer
            Get
                Return _ConfigID
            End Get
            Set(ByVal Value As Integer)
                _ConfigID = Value
            End Set
        End Property

        ''' <summary>
        ''' Gate for every public setter in the Settings region; it starts False, so assignments
        ''' made before it is set are silently dropped.
        ''' </summary>
        Private _CanEdit As Boolean
        <Browsable(False)> _
        Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property

        Private _ConnectionString As String
        <Browsable(False)> _
        Friend Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' Returns True only when GetSingleConfigSettings yields at least one row; with no row the
        ''' function keeps its default False, raises no event and leaves the fields unchanged.
        ''' </summary>
        Public Function Load(ByVal ConfigSettingsID As Integer) As Boolean
            If Me._ConnectionString.Length = 0 Then
                RaiseEvent SettingError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            ' Declared outside Try so Finally can close it; if the ConfigDB constructor or the
            ' query throws, it is still Nothing and Finally skips the Close.
            Dim oReader As SqlDataReader

            Try
                Dim cDBase As New ConfigDB(_ConnectionString)
                oReader = cDBase.GetSingleConfigSettings(ConfigSettingsID)
                ' Only the first row is read, so any further rows are ignored.
                If oReader.Read Then
                    ' A DBNull or missing column throws inside this block, so the fields assigned
                    ' before it keep their new values and the setting is left partly loaded.
                    _ID = CType(oReader("IDConfigSettings"), Integer)
                    _Title = CType(oReader("Title"), String)
                    _Name = CType(oReader("Name"), String)
                    _Desc = CType(oReader("Description"), String)
                    _CType = CType(oReader("CType"), Integer)
                    _aValue = CType(oReader("aValue"), String)
                    _Required = CType(oReader("Required"), Integer)
                    _IsNew = CType(oReader("IsNew"), Integer)
                    _Release = CType(oReader("Release"), Integer)
                    _SectionID = CType(oReader("SectionID"), Integer)
                    _SectionType = CType(oReader("SectionType"), Integer)
                    _SectionPortalID = CType(oReader("SectionPortalID"), Integer)
                    ' Assigning to the function name sets the return value without leaving, so the
                    ' Close below and Finally still run.
                    Load = True
                End If
                oReader.Close()
            Catch ex As Exception
                ' After the exception is published and reported, the function returns False
                ' because Load was never set to True.
                ExceptionManager.Publish(ex)
                RaiseEvent SettingError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load setting", ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
            Finally
                ' Covers the exception path, where the Close inside Try was skipped and the reader
                ' may still be open.
                If Not oReader Is Nothing AndAlso Not oReader.IsClosed Then oReader.Close()
                oReader = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Maps the same column names as the reader overload, so a column rename must be made in
        ''' both places. The row is passed ByRef but is never reassigned here.
        ''' </summary>
        Public Function Load(ByRef srSetting As DataRow) As Boolean
            If srSetting Is Nothing Then
                RaiseEvent SettingError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load setting, object is nothing", ""))
                Return False
            End If

            Try
                ' A column absent from the row's table throws, and like a DBNull cast this is
                ' caught below after the earlier fields were already overwritten.
                _ID = CType(srSetting("IDConfigSettings"), Integer)
                _Title = CType(srSetting("Title"), String)
                _Name = CType(srSetting("Name"), String)
                _Desc = CType(srSetting("Description"), String)
                _CType = CType(srSetting("CType"), Integer)
                _aValue = CType(srSetting("aValue"), String)
                _Required = CType(srSetting("Required"), Integer)
                _IsNew = CType(srSetting("IsNew"), Integer)
                _Release = CType(srSetting("Release"), Integer)
                _SectionID = CType(srSetting("SectionID"), Integer)
                _SectionType = CType(srSetting("SectionType"), Integer)
                _SectionPortalID = CType(srSetting("SectionPortalID"), Integer)
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent SettingError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load setting", ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                ' Resets the legacy Err object; execution then falls out of the function, which
                ' returns its default False.
                Err.Clear()
            End Try
        End Function

        ''' <summary>
        ''' Lists and combo boxes that show the object therefore display its Name, which is an empty
        ''' string until the setting is loaded or edited.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _Name
        End Function
#End Region

#Region "Settings"
        ''' <summary>
        ''' The fields in this region start as empty strings or zero, so an unloaded Setting reports
        ''' those values instead of Nothing.
        ''' </summary>
        Private _Name As String = ""
        <Category("Configuration")> _
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                ' When CanEdit is False the new value is discarded without an error, so callers
                ' cannot tell from the setter alone that nothing changed.
                If _CanEdit Then
                    _Name = Value
                End If
            End Set
        End Property

        Private _Title As String = ""
        <Category("Configuration")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                If _CanEdit Then
                    _Title = Value
                End If
            End Set
        End Property

        Private _Desc As String = ""
        ''' <summary>
        ''' Unlike its neighbours, Description is hidden from the property grid, although Load still
        ''' fills it.
        ''' </summary>
        <Browsable(False)> _
        Public Property Description() As String
            Get
                Return _Desc
            End Get
            Set(ByVal Value As String)
                If _CanEdit Then
                    _Desc = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Backs CTypes and is filled by Load from the "CType" column.
        ''' </summary>
        Private _CType As Integer = 0
        <Category("Configuration")> _
        Public Property CTypes() As Integer
            Get
                Return _CType
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then
                    _CType = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Filled from the "aValue" column; it is kept as text whatever the setting's type.
        ''' </summary>
        Private _aValue As String = ""
        <Category("Configuration")> _
        Public Property aValue() As String
            Get
                Return _aValue
            End Get
            Set(ByVal Value As String)
                If _CanEdit Then
                    _aValue = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as an Integer from the "Required" column, not as a Boolean.
        ''' </summary>
        Private _Required As Integer = 0
        <Category("Configuration")> _
        Public Property Required() As Integer
            Get
                Return _Required
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then
                    _Required = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Filled from the "IsNew" column as an Integer.
        ''' </summary>
        Private _IsNew As Integer = 0
        <Category("Configuration")> _
        Public Property IsNew() As Integer
            Get
                Return _IsNew
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then
                    _IsNew = Value
                End If
            End Set
        End Property

        Private _Release As Integer = 0
        <Category("Configuration")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then
                    _Release = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' SectionID, SectionType and SectionPortalID come from the columns of the same names; Load
        ''' never sets the Friend PortalID or ConfigID properties.
        ''' </summary>
        Private _SectionID As Integer = 0
        <Category("Configuration")> _
        Public Property SectionID() As Integer
            Get
                Return _SectionID
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then
                    _SectionID = Value
                End If
            End Set
        End Property

        Private _SectionType As Integer = 0
        <Category("Configuration")> _
        Public Property SectionType() As Integer
            Get
                Return _SectionType
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then
                    _SectionType = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Kept apart from the Friend PortalID property, and only this field is filled from the
        ''' database row.
        ''' </summary>
        Private _SectionPortalID As Integer = 0
        <Category("Configuration")> _
        Public Property SectionPortalID() As Integer
            Get
                Return _SectionPortalID
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then
                    _SectionPortalID = Value
                End If
            End Set
        End Property
#End Region

    End Class
End Namespace
