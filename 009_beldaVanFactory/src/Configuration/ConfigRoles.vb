' Holds one configuration role record (its key, configuration, code, name, description and release
' flag) and fills it either from the database by key or from a DataRow the caller already has.
' Both Load overloads handle a failure the same way. They publish the exception through the
' Exception Management block, raise a DbaseEventArgs on ConfigRolesError and return False. The
' key-based Load needs the connection string given to the constructor to be non-empty, because it
' opens its own Data.ConfigDB with it.
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Configuration
    Public Class ConfigRoles
        ''' <summary>
        ''' The argument is passed ByRef, so a handler may replace the object it receives and the
        ''' raiser sees the replacement.
        ''' </summary>
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        Public Event ConfigRolesError(ByVal sender As Object, ByVal e As IEventable)
        ''' <summary>
        ''' Both fields are hidden from property grids by Browsable(False). Nothing in this class
        ''' reads or sets them, so the code that places the role into a list or a check-box tree has
        ''' to assign them.
        ''' </summary>
        <Browsable(False)> Public Node As Xceed.SmartUI.Controls.OptionList.CheckBoxNode
        <Browsable(False)> Public Parent As ConfigRolesList

        ''' <summary>
        ''' Re-raises with the sender and arguments it was given rather than Me, so an event hooked
        ''' to this method keeps its original source when it is passed on.
        ''' </summary>
        Private Sub SendConfigRolesVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        Private Sub SendConfigRolesError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent ConfigRolesError(sender, e)
        End Sub

        Private _ID As Integer
        ''' <summary>
        ''' Only stored and returned through CanEdit; no method in this class checks it.
        ''' </summary>
        Private _CanEdit As Boolean
        Private _ConnectionString As String
        ''' <summary>
        ''' The text fields start as empty strings rather than Nothing, so ToString and the
        ''' properties return a string even before any Load.
        ''' </summary>
        Private _RolesCode As String = ""
        Private _ConfigID As Integer
        Private _RolesName As String = ""
        Private _Desc As String = ""
        Private _Release As Boolean = False

        Public Sub New(ByVal aConnection As String)
            MyBase.New()
            _ConnectionString = aConnection
        End Sub

#Region "Properties"

        <Browsable(False)> _
        Public Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property

        <Browsable(False)> _
        Public Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property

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
        ''' Reads one role by its key through Data.ConfigDB.GetSingleConfigRoles and copies the
        ''' columns into the fields. It returns True only when a row was found.
        ''' </summary>
        Public Function Load(ByVal ConfigRolesID As Integer) As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent ConfigRolesError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            Else
                Dim rdConfigRoles As SqlClient.SqlDataReader
                Try
                    Dim SysConfig As New Data.ConfigDB(_ConnectionString)
                    rdConfigRoles = SysConfig.GetSingleConfigRoles(ConfigRolesID)
                    ' Only a row that is actually read sets the fields and the result. If the key
                    ' matches nothing, Load keeps its default False and the fields keep whatever
                    ' they held before.
                    If rdConfigRoles.Read Then
                        ' Columns are assigned by implicit conversion, so a value that cannot
                        ' convert to the field's type throws inside the Try and is reported by the
                        ' Catch. Any fields assigned before that column keep their new values.
                        _ID = rdConfigRoles("IDConfigRoles")
                        _ConfigID = rdConfigRoles("ConfigID")
                        _RolesCode = rdConfigRoles("RoleCode")
                        _RolesName = rdConfigRoles("RoleName")
                        _Desc = rdConfigRoles("Description")
                        _Release = rdConfigRoles("Release")
                        Load = True
                    End If
                    rdConfigRoles.Close()
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    RaiseEvent ConfigRolesError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration role", ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                Finally
                    ' Closes the reader on the error path, where the Close inside the Try was
                    ' skipped. The reader is still Nothing if the ConfigDB call threw before
                    ' returning it.
                    If Not rdConfigRoles Is Nothing Then rdConfigRoles.Close()
                    rdConfigRoles = Nothing
                End Try
                Return Load
            End If
        End Function

        ''' <summary>
        ''' Fills the role from a row that has already been fetched, using the same column names as
        ''' the key-based Load. The row is only read, never reassigned. A row of Nothing raises an
        ''' error and returns False, as does a failed column conversion; in that case fields set
        ''' before the failing column stay changed.
        ''' </summary>
        Public Function Load(ByRef srConfigRoles As DataRow) As Boolean
            If srConfigRoles Is Nothing Then
                RaiseEvent ConfigRolesError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration role, object is nothing"))
                Return False
            Else
                Try
                    _ID = srConfigRoles("IDConfigRoles")
                    _RolesCode = srConfigRoles("RoleCode")
                    _ConfigID = srConfigRoles("ConfigID")
                    _RolesName = srConfigRoles("RoleName")
                    _Desc = srConfigRoles("Description")
                    _Release = srConfigRoles("Release")
                    Load = True
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    RaiseEvent ConfigRolesError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration role", ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                    Err.Clear()
                End Try
            End If
        End Function

        ''' <summary>
        ''' Returns the role name, so lists and check-box nodes that display the object show that
        ''' name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _RolesName
        End Function

        ''' <summary>
        ''' RolesCode and ConfigID are read-only properties, so these two methods are how code
        ''' changes them; the property grid cannot.
        ''' </summary>
        Public Sub SetRolesCode(ByVal aRolesCode As String)
            _RolesCode = aRolesCode
        End Sub

        Public Sub SetConfig(ByVal aConfig As Integer)
            _ConfigID = aConfig
        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' Category and Description group and caption the visible properties in a property grid.
        ''' Properties marked Browsable(False) do not appear there at all.
        ''' </summary>
        <Category("Configuration"), Description("a 3 letter code for the ConfigRoles")> _
        Public ReadOnly Property RolesCode() As String
            Get
                Return _RolesCode
            End Get
        End Property

        <Category("Configuration"), Description("The configuration the ConfigRoles applies to.  -1 applies to all configurations")> _
        Public ReadOnly Property ConfigID() As Integer
            Get
                Return _ConfigID
            End Get
        End Property

        <Category("Configuration"), Description("Title applied to the ConfigRoles")> _
        Public Property RolesName() As String
            Get
                Return _RolesName
            End Get
            Set(ByVal Value As String)
                _RolesName = Value
            End Set
        End Property

        <Browsable(False)> _
        Public Property Description() As String
            Get
                Return _Desc
            End Get
            Set(ByVal Value As String)
                _Desc = Value
            End Set
        End Property

        <Category("Behavior"), Description("Whether the ConfigRoles is enabled.")> _
        Public Property Release() As Boolean
            Get
                Return _Release
            End Get
            Set(ByVal Value As Boolean)
                _Release = Value
            End Set
        End Property
#End Region
    End Class

End Namespace
