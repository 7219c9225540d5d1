' Depend holds one configuration dependency record: its id, name, title, description, a GUID
' string, three integer version parts and notes. The record is filled either by querying ConfigDB
' with the connection string given to the constructor or from a DataRow the caller supplies. Both
' Load overloads clear the inherited collection first. They report failure by publishing the
' exception and raising DependError instead of throwing. The public setters change values only
' while the Friend CanEdit flag is True, but Load writes the backing fields directly and ignores
' that flag.
Option Strict Off
Option Explicit On 

Imports beldaVan.Data
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Configuration
Public Class Depend
    Inherits SysBaseCollection

    ''' <summary>
    ''' Raised with a DbaseEventArgs naming "Load" whenever either Load overload fails. The sender
    ''' is this instance.
    ''' </summary>
    Public Event DependError(ByVal sender As Object, ByVal e As IEventable)
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
    Private Sub SendDependVerbose(ByVal sender As Object, ByRef e As IEventable)
        RaiseEvent VerboseEvent(sender, e)
    End Sub
    Private Sub SendDependError(ByVal sender As Object, ByVal e As IEventable)
        RaiseEvent DependError(sender, e)
    End Sub
    ''' <summary>
    ''' The connection string is kept for Load(Integer), which refuses to run when it is empty.
    ''' </summary>
    Public Sub New(ByVal aConnection As String)
        MyBase.New()
        _ConnectionString = aConnection
    End Sub

    Dim _Mark As Boolean
    <System.ComponentModel.Browsable(False)> Friend Property Mark() As Boolean
        Get
            Mark = _Mark

        End Get
        Set(ByVal Value As Boolean)
            _Mark = Value

        End Set
    End Property
    Dim _PortalID As Integer
    <System.ComponentModel.Browsable(False)> Friend Property PortalID() As Integer
        Get
            PortalID = _PortalID

        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value

        End Set
    End Property
    Dim _ID As Integer
    <System.ComponentModel.Browsable(False)> Friend Property ID() As Integer
        Get
            ID = _ID

        End Get
        Set(ByVal Value As Integer)
            _ID = Value

        End Set
    End Property
    Dim _ConfigID As Integer
    <System.ComponentModel.Browsable(False)> Friend Property ConfigID() As Integer
        Get
            ConfigID = _ConfigID

        End Get
        Set(ByVal Value As Integer)
            _ConfigID = Value

        End Set
    End Property
    ''' <summary>
    ''' This flag gates every public setter below. It defaults to False, so a new instance is
    ''' read-only through its public properties until code in this assembly sets it.
    ''' </summary>
    Dim _CanEdit As Boolean
    <System.ComponentModel.Browsable(False)> Friend Property CanEdit() As Boolean
        Get
            CanEdit = _CanEdit
        End Get
        Set(ByVal Value As Boolean)
            _CanEdit = Value

        End Set
    End Property
    Dim _ConnectionString As String
    <System.ComponentModel.Browsable(False)> Friend Property ConnectionString() As String
        Get
            ConnectionString = _ConnectionString
        End Get
        Set(ByVal Value As String)
            _ConnectionString = Value

        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the query yields a row. With no row the result stays at its default
    ''' of False and the fields keep whatever values they held before.
    ''' </summary>
    Public Function Load(ByVal ConfigDependsID As Integer) As Boolean
        If _ConnectionString.Length = 0 Then
            RaiseEvent DependError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
            Load = False
            Exit Function
        End If
        ' Only the inherited collection is cleared here. The scalar fields are overwritten only if
        ' a row is read.
        Me.ResetCollection()
        Dim myDR As SqlClient.SqlDataReader
        Try
            Dim myConfig As New ConfigDB(_ConnectionString)
            myDR = myConfig.GetSingleConfigDepend(ConfigDependsID)
            ' Only the first row is consumed. Because Option Strict is Off, each column is
            ' converted late-bound, so a DBNull or mistyped value fails the conversion and ends up
            ' in the Catch block.
            If myDR.Read Then
                _ID = myDR("IDConfigDepend")
                _Title = myDR("Title")
                _Name = myDR("Name")

                _Desc = myDR("Description")

                _qpGUID = myDR("qpGUID")

                _cMajor = myDR("cMajor")

                _cMinor = myDR("cMinor")

                _cRev = myDR("cRev")

                _Notes = myDR("Notes")


                Load = True
            End If
            myDR.Close()

        Catch ex As Exception
            ' The exception goes to the Exception Management block. Listeners then get the
            ' message, the stack trace and the inner exception text. Load is never set on this
            ' path, so it returns False.
            ExceptionManager.Publish(ex)
            RaiseEvent DependError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load Depend", _
             ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
        Finally
            ' This runs on every path, so the reader is closed even when an exception interrupts
            ' the read. myDR is still Nothing if GetSingleConfigDepend itself threw.
            If Not myDR Is Nothing Then myDR.Close()
            myDR = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Expects the same column names as the database overload. Fields are assigned in order, so a
    ''' missing or null column leaves the earlier fields updated and the later ones unchanged.
    ''' </summary>
    Public Function Load(ByRef srDepend As DataRow) As Boolean
        If srDepend Is Nothing Then
            RaiseEvent DependError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load Depend, object is nothing"))
            Load = False
            Exit Function
        End If
        Me.ResetCollection()

        Try
            _ID = srDepend("IDConfigDepend")

            _Title = srDepend("Title")
            _Name = srDepend("Name")

            _Desc = srDepend("Description")

            _qpGUID = srDepend("qpGUID")

            _cMajor = srDepend("cMajor")

            _cMinor = srDepend("cMinor")

            _cRev = srDepend("cRev")

            _Notes = srDepend("Notes")


            Load = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            RaiseEvent DependError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load Depend", _
             ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
            Err.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Gives Name as the text form of the object.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return _Name
    End Function
    Dim _Name As String = ""
    ''' <summary>
    ''' CategoryAttribute groups these public properties under "Configuration" in a property grid.
    ''' Description is hidden with Browsable(False) instead.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Configuration")> _
    Public Property Name() As String
        Get
            Name = _Name
        End Get
        Set(ByVal Value As String)
            ' When CanEdit is False the assignment is dropped silently, and no error or event is
            ' raised.
            If _CanEdit Then _Name = Value

        End Set
    End Property
    Dim _Title As String = ""
    <System.ComponentModel.CategoryAttribute("Configuration")> _
    Public Property Title() As String
        Get
            Title = _Title
        End Get
        Set(ByVal Value As String)
            If _CanEdit Then _Title = Value
        End Set
    End Property
    Dim _Desc As String = ""
    <System.ComponentModel.Browsable(False)> _
    Public Property Description() As String
        Get
            Description = _Desc
        End Get
        Set(ByVal Value As String)
            If _CanEdit Then _Desc = Value
        End Set
    End Property
    ''' <summary>
    ''' cMajor, cMinor and cRev are the three version parts, loaded from columns of the same names.
    ''' </summary>
    Dim _cMajor As Integer = 0
    <System.ComponentModel.CategoryAttribute("Configuration")> _
    Public Property cMajor() As Integer
        Get
            cMajor = _cMajor
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _cMajor = Value

        End Set
    End Property
    ''' <summary>
    ''' The GUID is stored as plain text, and no format check is applied either on Load or on set.
    ''' </summary>
    Dim _qpGUID As String = ""
    <System.ComponentModel.CategoryAttribute("Configuration")> _
    Public Property qpGUID() As String
        Get
            qpGUID = _qpGUID
        End Get
        Set(ByVal Value As String)
            If _CanEdit Then _qpGUID = Value

        End Set
    End Property
    Dim _cMinor As Integer = 0
    <System.ComponentModel.CategoryAttribute("Configuration")> _
    Public Property cMinor() As Integer
        Get
            cMinor = _cMinor
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _cMinor = Value
        End Set
    End Property
    Dim _cRev As Integer = 0
    <System.ComponentModel.CategoryAttribute("Configuration")> _
    Public Property cRev() As Integer
        Get
            cRev = _cRev
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _cRev = Value

        End Set
    End Property
    Dim _Notes As String = ""
    <System.ComponentModel.CategoryAttribute("Configuration")> _
    Public Property Notes() As String
        Get
            Notes = _Notes
        End Get
        Set(ByVal Value As String)
            If _CanEdit Then _Notes = Value
        End Set
    End Property
End Class
End Namespace
