' Holds one module record's settings. ID, title, page, release flag and element ID are filled from
' a database row by either Load overload, while the display name comes from the parent ModuleDef.
' The public setters only take effect while CanEdit is True, so outside code sees a read-mostly
' object. Load writes the backing fields directly and ignores that flag. Failures are reported
' through ModuleError rather than thrown, and the private Send helpers re-raise notifications
' under this class's own events.
Imports beldaVan.Core
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration
    Public Class Modules
        Public Event ModuleError(ByVal sender As Object, ByVal e As IEventable)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)

        ''' <summary>
        ''' Re-raises a verbose notification as this class's VerboseEvent, keeping the original
        ''' sender. Its signature matches the event, so it can be attached with AddressOf.
        ''' </summary>
        Private Sub SendModuleVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        Private Sub SendModuleError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent ModuleError(sender, e)
        End Sub

        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub

        ''' <summary>
        ''' Gate for each public setter below. While False, assignments to ElementID, ID, Release
        ''' and Title are dropped with no error.
        ''' </summary>
        Private _CanEdit As Boolean
        <System.ComponentModel.Browsable(False)> _
        Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property

        Private _Parent As ModuleDef
        ''' <summary>
        ''' Returns Name, so the module shows its parent's name, or UNKNOWN when no parent is set.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

        <System.ComponentModel.Browsable(False)> _
        Friend Property Parent() As ModuleDef
            Get
                Return _Parent
            End Get
            Set(ByVal Value As ModuleDef)
                _Parent = Value
            End Set
        End Property

        Private _ElementID As Integer = 0
        <System.ComponentModel.Browsable(False)> _
        Public Property ElementID() As Integer
            Get
                Return _ElementID
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then
                    _ElementID = Value
                End If
            End Set
        End Property

        Private _ID As Integer = 0
        <System.ComponentModel.Browsable(False)> _
        Public Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                If _CanEdit Then
                    _ID = Value
                End If
            End Set
        End Property

        Private _Release As Boolean
        <System.ComponentModel.Category("Behavior")> _
        Public Property Release() As Boolean
            Get
                Return _Release
            End Get
            Set(ByVal Value As Boolean)
                If _CanEdit Then
                    _Release = Value
                End If
            End Set
        End Property

        <System.ComponentModel.Category("Configuration")> _
        Public ReadOnly Property Name() As String
            Get
                ' With no parent there is no name to borrow, so a fixed placeholder is returned
                ' instead of failing.
                If _Parent Is Nothing Then
                    Return "UNKNOWN"
                Else
                    Return _Parent.Name
                End If
            End Get
        End Property

        Private _Title As String = ""
        <System.ComponentModel.Category("Configuration")> _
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

        ''' <summary>
        ''' Has no setter; the only place it changes is Load, from the ElName column.
        ''' </summary>
        Private _Page As String = ""
        Public ReadOnly Property Page() As String
            Get
                Return _Page
            End Get
        End Property

        ''' <summary>
        ''' Copies five columns of the reader's current row into the backing fields, bypassing
        ''' CanEdit, so the caller must already have positioned the reader on a row. A missing
        ''' column, or a value that cannot be converted to the field's type, lands in the Catch. The
        ''' function then ends without Return and so yields False. Any fields assigned before the
        ''' failing column keep their new values.
        ''' </summary>
        Friend Function Load(ByRef srModule As SqlClient.SqlDataReader) As Boolean
            If srModule Is Nothing Then
                RaiseEvent ModuleError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module, object is nothing", ""))
                Return False
            End If
            Try
                _ID = srModule("IDModules")
                _Title = srModule("ModuleTitle")
                _Page = srModule("ElName")
                _Release = srModule("Release")
                _ElementID = srModule("ElementID")
                Return True
            Catch Exp As Exception
                ' Publishes the exception and raises ModuleError with the message, stack trace and
                ' inner exception text. It then clears the VB Err object, so callers that check
                ' Err do not see this failure.
                ExceptionManager.Publish(Exp)
                RaiseEvent ModuleError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module", Exp.Message & Exp.StackTrace & vbCrLf & Beldavan.Core.Support.Utilities.ReturnInnerException(Exp.InnerException)))
                Err.Clear()
            End Try
        End Function

        ''' <summary>
        ''' Same column mapping as the reader overload, taken from a DataRow. The same False result
        ''' and partial assignment apply on failure.
        ''' </summary>
        Friend Function Load(ByRef srModule As System.Data.DataRow) As Boolean
            If srModule Is Nothing Then
                RaiseEvent ModuleError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module, object is nothing", ""))
                Return False
            End If
            Try
                _ID = srModule("IDModules")
                _Title = srModule("ModuleTitle")
                _Page = srModule("ElName")
                _Release = srModule("Release")
                _ElementID = srModule("ElementID")
                Return True
            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                RaiseEvent ModuleError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module", Exp.Message & Exp.StackTrace & vbCrLf & Beldavan.Core.Support.Utilities.ReturnInnerException(Exp.InnerException)))
                Err.Clear()
            End Try
        End Function

    End Class
End Namespace
