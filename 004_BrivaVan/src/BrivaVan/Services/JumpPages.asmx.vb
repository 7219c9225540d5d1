' Publishes jump page records as SOAP web methods. Each method checks the inherited Authenticater,
' builds the data hub on demand through SetConnection, and passes its arguments straight to the
' hub's JumpPages section. The hub field is the shared state; it is created once per service
' instance from the connection string in the current request's Context.Items. Results are returned
' unchanged. A refused authentication yields the default value of the return type, and any hub
' exception is rethrown as a SOAP server fault that carries only its message.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Web.Services
Imports beldaVan.Services
Imports BrivaVan.Data
Imports BrivaVan.Transport

Namespace BrivaVan.Services

<WebService(Namespace:="http://tempuri.org/Services/JumpPages")> _
Public Class JumpPages
    Inherits BaseClass

    ' Base required
    Private objHub As BrivaVan.Data.Hub
    ''' <summary>
    ''' Designer container created in InitializeComponent and released by Dispose. It is separate
    ''' from the hub field.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The base constructor runs first, then InitializeComponent, so components is set before any
    ''' method or Dispose uses it.
    ''' </summary>
    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub 'Component Designer generated code

    ''' <summary>
    ''' The container is released only when disposing is True. MyBase.Dispose is called last in
    ''' every case, so the inherited cleanup still runs.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Base required
    Private Sub SetConnection()
        ' The hub is built on the first call and reused for the rest of this service instance's
        ' life, normally a single request. It depends on the connectionString entry having been
        ' placed in Context.Items earlier in the request.
        If objHub Is Nothing Then
            objHub = New BrivaVan.Data.Hub(CStr(Context.Items("connectionString")))
        End If
    End Sub

    ''' <summary>
    ''' When Authenticater returns False, the If body is skipped and the function ends with VB's
    ''' default, False. The caller gets no fault.
    ''' </summary>
    <WebMethod(Description:="Delete a JumpPages")> _
    Public Function DeleteJumpPages( _
        ByVal IDJumpPages As Int32 _
        ) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.DeleteJumpPages( _
                    IDJumpPages _
                )
            Catch ex As Exception
                ' Only ex.Message reaches the client, inside a Server fault. The exception type
                ' and stack trace are dropped.
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards seventeen fields in this exact order and returns the hub's Int32, or 0 when
    ''' refused. PortalID and jPortalID are separate Int32 parameters, and both reach the hub.
    ''' Swapping them, or any other pair of same-typed neighbours, would still compile, so this list
    ''' must be kept in step with the hub signature. JumpPass and AuthorizedRoles pass through
    ''' exactly as given.
    ''' </summary>
    <WebMethod(Description:="Add a JumpPages")> _
    Public Function AddJumpPages( _
        ByVal CreatedByUsersID As Int32, _
        ByVal CreatedDate As Date, _
        ByVal Title As String, _
        ByVal JumpKey As String, _
        ByVal JumpPass As String, _
        ByVal Description As String, _
        ByVal URL As String, _
        ByVal Internal As Boolean, _
        ByVal TabID As Int32, _
        ByVal ElementsID As Int32, _
        ByVal jPortalID As Int32, _
        ByVal AppendVars As String, _
        ByVal jumpType As Int32, _
        ByVal jumpItemID As Int32, _
        ByVal PortalID As Int32, _
        ByVal Release As Int32, _
        ByVal AuthorizedRoles As String _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.AddJumpPages( _
                    CreatedByUsersID, _
                    CreatedDate, _
                    Title, _
                    JumpKey, _
                    JumpPass, _
                    Description, _
                    URL, _
                    Internal, _
                    TabID, _
                    ElementsID, _
                    jPortalID, _
                    AppendVars, _
                    jumpType, _
                    jumpItemID, _
                    PortalID, _
                    Release, _
                    AuthorizedRoles _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' The ByRef array becomes an in/out SOAP parameter, so its contents after the hub call are
    ''' sent back with the Int32 result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of JumpPagess")> _
    Public Function SaveAllJumpPages( _
        ByRef objJumpPages() As Transport.JumpPages _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.SaveAllJumpPages(objJumpPages)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Sends the single object back in the response as an in/out parameter, and returns 0 when
    ''' refused.
    ''' </summary>
    <WebMethod(Description:="Save a JumpPages")> _
    Public Function SaveJumpPages( _
        ByRef objJumpPages As Transport.JumpPages _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.SaveJumpPages(objJumpPages)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Takes IDJumpPages first, then the same seventeen fields as AddJumpPages in the same order.
    ''' Returns False when refused.
    ''' </summary>
    <WebMethod(Description:="Update a JumpPages")> _
    Public Function UpdateJumpPages( _
        ByVal IDJumpPages As Int32, _
        ByVal CreatedByUsersID As Int32, _
        ByVal CreatedDate As Date, _
        ByVal Title As String, _
        ByVal JumpKey As String, _
        ByVal JumpPass As String, _
        ByVal Description As String, _
        ByVal URL As String, _
        ByVal Internal As Boolean, _
        ByVal TabID As Int32, _
        ByVal ElementsID As Int32, _
        ByVal jPortalID As Int32, _
        ByVal AppendVars As String, _
        ByVal jumpType As Int32, _
        ByVal jumpItemID As Int32, _
        ByVal PortalID As Int32, _
        ByVal Release As Int32, _
        ByVal AuthorizedRoles As String _
        ) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.UpdateJumpPages( _
                    IDJumpPages, _
                    CreatedByUsersID, _
                    CreatedDate, _
                    Title, _
                    JumpKey, _
                    JumpPass, _
                    Description, _
                    URL, _
                    Internal, _
                    TabID, _
                    ElementsID, _
                    jPortalID, _
                    AppendVars, _
                    jumpType, _
                    jumpItemID, _
                    PortalID, _
                    Release, _
                    AuthorizedRoles _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' The flip and the returned Int32 come from the hub. This method only gates and forwards.
    ''' </summary>
    <WebMethod(Description:="Flip status for a JumpPages")> _
    Public Function FlipJumpPagesRelease( _
        ByVal IDJumpPages As Int32 _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.FlipJumpPagesRelease(IDJumpPages)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the hub's Int32 for the copy, or 0 when Authenticater refuses.
    ''' </summary>
    <WebMethod(Description:="Copy a JumpPages")> _
    Public Function CopyJumpPages( _
        ByVal IDJumpPages As Int32 _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.CopyJumpPages(IDJumpPages)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' The list reads here take ShowAll beside PortalID and forward it untouched. The DS form
    ''' returns a DataSet and the OBJ form a Transport.JumpPages array; both return Nothing when
    ''' refused.
    ''' </summary>
    <WebMethod(Description:="Get a collection of JumpPages as a dataset")> _
    Public Function GetJumpPagesDS( _
        ByVal PortalID As Int32, _
        ByVal ShowAll As Boolean _
        ) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.GetJumpPagesDS(PortalID, ShowAll)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    <WebMethod(Description:="Get a collection of JumpPages as a transport object array")> _
    Public Function GetJumpPagesOBJ( _
        ByVal PortalID As Int32, _
        ByVal ShowAll As Boolean _
        ) As Transport.JumpPages()
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.GetJumpPagesOBJ(PortalID, ShowAll)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    <WebMethod(Description:="Get a JumpPages as a dataset")> _
    Public Function GetSingleJumpPagesDS( _
        ByVal IDJumpPages As Int32 _
        ) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.GetSingleJumpPagesDS( _
                    IDJumpPages _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Keyed by IDJumpPages, and returns Nothing rather than an empty object when Authenticater
    ''' refuses.
    ''' </summary>
    <WebMethod(Description:="Get a JumpPages as a transport object")> _
    Public Function GetSingleJumpPagesOBJ( _
        ByVal IDJumpPages As Int32 _
        ) As Transport.JumpPages
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.JumpPages.GetSingleJumpPagesOBJ( _
                    IDJumpPages _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ' put new method names in here - do not put DataTable methods here
End Class
End Namespace
