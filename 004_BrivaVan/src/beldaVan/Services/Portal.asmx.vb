' Exposes portal administration over SOAP for portals, languages, failures, tasks, task states and
' update-log records, and also serves directory listings, the full portal list, portal info and
' terms. Each web method first calls the inherited Authenticater; on False it skips its body and
' returns the default of its return type (False, 0 or Nothing), and on True it calls SetConnection
' and passes its arguments unchanged to the matching method on objHub.Portal. SetConnection must
' run before objHub is used, because the field starts as Nothing and is only filled from the
' connection string in the request's Context.Items. Any exception is rethrown as a SoapException
' with a server fault code that carries only the original message. GetDirectory does its own work:
' it joins a base directory chosen by key with a path from the client, and it refuses any result
' that resolves outside that base.
Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports beldaVan.Data
Imports beldaVan.Transport
Imports BrivaVan

Namespace beldaVan.Services

''' <summary>
''' The namespace qualifies every SOAP message and WSDL element of this service, so changing it
''' breaks client proxies generated against the current value.
''' </summary>
<WebService(Namespace:="http://tempuri.org/services/portal")> _
Public Class Portal
    Inherits beldaVan.Services.BaseClass

    ''' <summary>
    ''' Data hub used by every web method of this instance. It stays Nothing until SetConnection
    ''' runs. ASP.NET creates a new ASMX service instance for each request, so the hub lives for a
    ''' single request.
    ''' </summary>
    Private objHub As BrivaVan.Data.Hub

    ''' <summary>
    ''' Builds the hub at most once per instance, from Context.Items("connectionString"). That item
    ''' must be set earlier in the request pipeline; if it is absent, CType yields Nothing and that
    ''' Nothing is what the Hub constructor receives.
    ''' </summary>
    Private Sub SetConnection()
        ' Because of the Nothing check, a second call in the same instance reuses the existing
        ' hub, so each web method can call this unconditionally.
        If objHub Is Nothing Then
            objHub = New BrivaVan.Data.Hub(CType(MyBase.Context.Items("connectionString"), String))
        End If
    End Sub

#Region " Web Services Designer Generated "

    ''' <summary>
    ''' Runs the base constructor first, then InitializeComponent, which creates the components
    ''' container that Dispose later releases.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call
    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    ''' <summary>
    ''' Releases the designer container only on explicit disposal (disposing True). The base class
    ''' is asked to dispose its own resources in either case.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            ' components stays Nothing if InitializeComponent never ran, and this check keeps
            ' Dispose from failing in that case.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' Deletes one portal by id and returns the hub's Boolean as received. A failed authentication
    ''' also yields False, the Boolean default, and the hub is not called.
    ''' </summary>
    <WebMethod(Description:="Delete a Portal")> Public Function DeletePortal(ByVal IDPortal As Integer) As Boolean
        ' Authenticater is inherited from BaseClass. When it returns False, the whole If block is
        ' skipped and the function result keeps its default value.
        If Authenticater() Then
            Try
                ' SetConnection must come before the objHub access on the next line, since objHub
                ' is Nothing until it has run.
                SetConnection()
                DeletePortal = objHub.Portal.DeletePortal(IDPortal)
            Catch ex As Exception
                ' Only ex.Message reaches the client. The exception type and stack trace are
                ' dropped, and ServerFaultCode marks the fault as a server-side error, not a bad
                ' request.
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            ' Exit Function returns whatever was assigned to the function name. An exception from
            ' the hub never reaches this line, because the Catch rethrows.
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Forwards all 22 values to the hub by position and returns its Integer result, or 0 when
    ''' authentication fails. Most arguments are Integer or String, so swapping two of the same
    ''' type, here or in the hub signature, still compiles under Option Strict but delivers values
    ''' to the wrong fields.
    ''' </summary>
    <WebMethod(Description:="Add a Portal")> Public Function AddPortal( _
            ByVal PortalAlias As String, _
            ByVal PortalName As String, _
            ByVal AlwaysShowEditButton As Boolean, _
            ByVal MainURL As String, _
            ByVal PortalShort As String, _
            ByVal DefaultPortal As Boolean, _
            ByVal Description As String, _
            ByVal Terms As String, _
            ByVal Release As Integer, _
            ByVal IsProtect As Integer, _
            ByVal AuthorizedViewRoles As String, _
            ByVal SkinsID As Integer, _
            ByVal FacesID As Integer, _
            ByVal IsSkinable As Integer, _
            ByVal IsFacable As Integer, _
            ByVal LanguageID As Integer, _
            ByVal FaceGroupsID As Integer, _
            ByVal ptGUID As String, _
            ByVal pMajor As Integer, _
            ByVal pMinor As Integer, _
            ByVal pRev As Integer, _
            ByVal iconPortal As String) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                ' Argument order must match the hub's parameter list exactly. The Boolean flags
                ' AlwaysShowEditButton and DefaultPortal sit among strings, so only they would be
                ' caught by the compiler if shifted.
                AddPortal = objHub.Portal.AddPortal( _
                        PortalAlias, _
                        PortalName, _
                        AlwaysShowEditButton, _
                        MainURL, _
                        PortalShort, _
                        DefaultPortal, _
                        Description, _
                        Terms, _
                        Release, _
                        IsProtect, _
                        AuthorizedViewRoles, _
                        SkinsID, _
                        FacesID, _
                        IsSkinable, _
                        IsFacable, _
                        LanguageID, _
                        FaceGroupsID, _
                        ptGUID, _
                        pMajor, _
                        pMinor, _
                        pRev, _
                        iconPortal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves an array of portal transport objects and returns the hub's Integer. The parameter is
    ''' ByRef, so ASP.NET writes the array back into the SOAP response; any change the hub makes to
    ''' it reaches the client.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Portals")> Public Function SaveAllPortal(ByRef objPortal As Transport.Portal()) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                ' The array also goes to the hub by reference, so if the hub replaces it, the
                ' replacement is what the client receives.
                SaveAllPortal = objHub.Portal.SaveAllPortal(objPortal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Single-object counterpart of SaveAllPortal. With ByRef, the object is read from the request
    ''' and sent back in the response. A Nothing object is passed to the hub as it is.
    ''' </summary>
    <WebMethod(Description:="Save a Portal")> Public Function SavePortal(ByRef objPortal As Transport.Portal) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SavePortal = objHub.Portal.SavePortal(objPortal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Takes the same 22 fields as AddPortal plus a leading IDPortal, and returns the hub's
    ''' Boolean. When a field is added, keep this signature in step with AddPortal and with the
    ''' hub's UpdatePortal.
    ''' </summary>
    <WebMethod(Description:="Update a Portal")> Public Function UpdatePortal( _
            ByVal IDPortal As Integer, _
            ByVal PortalAlias As String, _
            ByVal PortalName As String, _
            ByVal AlwaysShowEditButton As Boolean, _
            ByVal MainURL As String, _
            ByVal PortalShort As String, _
            ByVal DefaultPortal As Boolean, _
            ByVal Description As String, _
            ByVal Terms As String, _
            ByVal Release As Integer, _
            ByVal IsProtect As Integer, _
            ByVal AuthorizedViewRoles As String, _
            ByVal SkinsID As Integer, _
            ByVal FacesID As Integer, _
            ByVal IsSkinable As Integer, _
            ByVal IsFacable As Integer, _
            ByVal LanguageID As Integer, _
            ByVal FaceGroupsID As Integer, _
            ByVal ptGUID As String, _
            ByVal pMajor As Integer, _
            ByVal pMinor As Integer, _
            ByVal pRev As Integer, _
            ByVal iconPortal As String) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                ' IDPortal must stay first. Every other Integer after it would accept an id
                ' silently if the order slipped.
                UpdatePortal = objHub.Portal.UpdatePortal( _
                        IDPortal, _
                        PortalAlias, _
                        PortalName, _
                        AlwaysShowEditButton, _
                        MainURL, _
                        PortalShort, _
                        DefaultPortal, _
                        Description, _
                        Terms, _
                        Release, _
                        IsProtect, _
                        AuthorizedViewRoles, _
                        SkinsID, _
                        FacesID, _
                        IsSkinable, _
                        IsFacable, _
                        LanguageID, _
                        FaceGroupsID, _
                        ptGUID, _
                        pMajor, _
                        pMinor, _
                        pRev, _
                        iconPortal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Asks the hub to flip the release status of one portal and returns its Integer as received.
    ''' The client gets 0 when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Portal")> Public Function FlipPortalRelease(ByVal IDPortal As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                FlipPortalRelease = objHub.Portal.FlipPortalRelease(IDPortal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Has the hub copy one portal and passes back its Integer result. Nothing is copied when
    ''' authentication fails, and the client sees 0.
    ''' </summary>
    <WebMethod(Description:="Copy a Portal")> Public Function CopyPortal(ByVal IDPortal As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                CopyPortal = objHub.Portal.CopyPortal(IDPortal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns the hub's DataSet of portals, serialized into the SOAP response. IncludeDefault is
    ''' passed through untouched, and unauthenticated callers receive Nothing.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Portal as a dataset")> Public Function GetPortalDS(ByVal IncludeDefault As Boolean) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetPortalDS = objHub.Portal.GetPortalDS(IncludeDefault)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns Transport.Portal objects instead of a DataSet, so clients get a typed schema for
    ''' each element. It takes the same IncludeDefault flag as GetPortalDS and forwards it
    ''' unchanged.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Portal as a transport object array")> Public Function GetPortalOBJ(ByVal IncludeDefault As Boolean) As Transport.Portal()
        If Authenticater() Then
            Try
                SetConnection()
                GetPortalOBJ = objHub.Portal.GetPortalOBJ(IncludeDefault)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Looks up one portal by id and returns the hub's DataSet for it, or Nothing on failed
    ''' authentication.
    ''' </summary>
    <WebMethod(Description:="Get a Portal as a dataset")> Public Function GetSinglePortalDS(ByVal IDPortal As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetSinglePortalDS = objHub.Portal.GetSinglePortalDS(IDPortal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Typed form of GetSinglePortalDS. Whatever the hub returns for an unknown id, including
    ''' Nothing, is serialized to the client as it is.
    ''' </summary>
    <WebMethod(Description:="Get a Portal as a transport object")> Public Function GetSinglePortalOBJ(ByVal IDPortal As Integer) As Transport.Portal
        If Authenticater() Then
            Try
                SetConnection()
                GetSinglePortalOBJ = objHub.Portal.GetSinglePortalOBJ(IDPortal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Deletes one language record by id and returns the hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a Language")> Public Function DeleteLanguage(ByVal IDLanguage As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                DeleteLanguage = objHub.Portal.DeleteLanguage(IDLanguage)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If

    End Function
    ''' <summary>
    ''' Passes the language fields to the hub by position. PortalID comes first, and the five text
    ''' fields that follow share the String type, so their order must match the hub exactly. Returns
    ''' the hub's Integer, or 0.
    ''' </summary>
    <WebMethod(Description:="Add a Language")> Public Function AddLanguage(ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                AddLanguage = objHub.Portal.AddLanguage(PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves an array of Transport.Language objects. ByRef sends the array, as the hub leaves it,
    ''' back in the response. The hub's Integer is returned.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Languages")> Public Function SaveAllLanguage(ByRef objLanguage As Transport.Language()) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveAllLanguage = objHub.Portal.SaveAllLanguage(objLanguage)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves one Transport.Language and echoes it back through the ByRef parameter. The result is
    ''' the hub's Integer, or 0 without authentication.
    ''' </summary>
    <WebMethod(Description:="Save a Language")> Public Function SaveLanguage(ByRef objLanguage As Transport.Language) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveLanguage = objHub.Portal.SaveLanguage(objLanguage)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Same field list as AddLanguage with IDLanguage prepended. Both Integer ids lead the list, so
    ''' IDLanguage and PortalID must not be swapped.
    ''' </summary>
    <WebMethod(Description:="Update a Language")> Public Function UpdateLanguage(ByVal IDLanguage As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                UpdateLanguage = objHub.Portal.UpdateLanguage(IDLanguage, PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Forwards a release-status flip for one language and returns the hub's Integer unchanged.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Language")> Public Function FlipLanguageRelease(ByVal IDLanguage As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                FlipLanguageRelease = objHub.Portal.FlipLanguageRelease(IDLanguage)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Requests a copy of one language record from the hub and returns its Integer, or 0 when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Copy a Language")> Public Function CopyLanguage(ByVal IDLanguage As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                CopyLanguage = objHub.Portal.CopyLanguage(IDLanguage)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Lists languages as a DataSet. PortalID and ShowAll are passed to the hub in that order, and
    ''' no filtering happens here.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Language as a dataset")> Public Function GetLanguageDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetLanguageDS = objHub.Portal.GetLanguageDS(PortalID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Typed-array counterpart of GetLanguageDS, with the same two arguments forwarded in the same
    ''' order.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Language as a transport object array")> Public Function GetLanguageOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As Transport.Language()
        If Authenticater() Then
            Try
                SetConnection()
                GetLanguageOBJ = objHub.Portal.GetLanguageOBJ(PortalID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one language as the hub's DataSet, or Nothing on failed authentication.
    ''' </summary>
    <WebMethod(Description:="Get a Language as a dataset")> Public Function GetSingleLanguageDS(ByVal IDLanguage As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleLanguageDS = objHub.Portal.GetSingleLanguageDS(IDLanguage)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one language as a Transport.Language, serialized exactly as the hub provides it.
    ''' </summary>
    <WebMethod(Description:="Get a Language as a transport object")> Public Function GetSingleLanguageOBJ(ByVal IDLanguage As Integer) As Transport.Language
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleLanguageOBJ = objHub.Portal.GetSingleLanguageOBJ(IDLanguage)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Deletes one failure record by id and returns the hub's Boolean, or False without
    ''' authentication.
    ''' </summary>
    <WebMethod(Description:="Delete a Failures")> Public Function DeleteFailures(ByVal IDFailures As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                DeleteFailures = objHub.Portal.DeleteFailures(IDFailures)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If

    End Function
    ''' <summary>
    ''' Records a failure from 24 positional values, including two Date fields (CreatedDate and
    ''' ErrorDate) that SOAP carries as date-times. A run of four dll version Integers and several
    ''' other Integer ids sit side by side, so their order must match the hub exactly.
    ''' </summary>
    <WebMethod(Description:="Add a Failures")> Public Function AddFailures( _
                    ByVal CreatedByUsersID As Integer, _
                    ByVal CreatedDate As Date, _
                    ByVal PortalID As Integer, _
                    ByVal FailureType As Integer, _
                    ByVal CustomersID As Integer, _
                    ByVal UsersID As Integer, _
                    ByVal ElementsID As Integer, _
                    ByVal ModuleDefID As Integer, _
                    ByVal ModulesID As Integer, _
                    ByVal ErrorDate As Date, _
                    ByVal ErrorType As String, _
                    ByVal ErrorTitle As String, _
                    ByVal ErrorFilename As String, _
                    ByVal ErrorTarget As String, _
                    ByVal ErrorSource As String, _
                    ByVal StackTrace As String, _
                    ByVal dllName As String, _
                    ByVal dllMajor As Integer, _
                    ByVal dllMinor As Integer, _
                    ByVal dllRev As Integer, _
                    ByVal dllBuild As Integer, _
                    ByVal articleGUID As String, _
                    ByVal Resolved As Integer, _
                    ByVal Release As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                ' The hub call lists the arguments in the same order as the web method signature.
                ' Keep both in step when fields change.
                AddFailures = objHub.Portal.AddFailures(CreatedByUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves an array of failure transport objects. The ByRef array is written back to the client
    ''' after the hub call, and the hub's Integer is returned.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Failuress")> Public Function SaveAllFailures(ByRef objFailures As Transport.Failures()) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveAllFailures = objHub.Portal.SaveAllFailures(objFailures)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves one failure object and returns the hub's Integer. The object travels back through the
    ''' ByRef parameter.
    ''' </summary>
    <WebMethod(Description:="Save a Failures")> Public Function SaveFailures(ByRef objFailures As Transport.Failures) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveFailures = objHub.Portal.SaveFailures(objFailures)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Same 24 fields as AddFailures, led by IDFailures, and returns the hub's Boolean. Changes to
    ''' one signature need the same change in the other and in the hub.
    ''' </summary>
    <WebMethod(Description:="Update a Failures")> Public Function UpdateFailures( _
                    ByVal IDFailures As Integer, _
                    ByVal CreatedByUsersID As Integer, _
                    ByVal CreatedDate As Date, _
                    ByVal PortalID As Integer, _
                    ByVal FailureType As Integer, _
                    ByVal CustomersID As Integer, _
                    ByVal UsersID As Integer, _
                    ByVal ElementsID As Integer, _
                    ByVal ModuleDefID As Integer, _
                    ByVal ModulesID As Integer, _
                    ByVal ErrorDate As Date, _
                    ByVal ErrorType As String, _
                    ByVal ErrorTitle As String, _
                    ByVal ErrorFilename As String, _
                    ByVal ErrorTarget As String, _
                    ByVal ErrorSource As String, _
                    ByVal StackTrace As String, _
                    ByVal dllName As String, _
                    ByVal dllMajor As Integer, _
                    ByVal dllMinor As Integer, _
                    ByVal dllRev As Integer, _
                    ByVal dllBuild As Integer, _
                    ByVal articleGUID As String, _
                    ByVal Resolved As Integer, _
                    ByVal Release As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                ' IDFailures goes first, then the AddFailures list unchanged.
                UpdateFailures = objHub.Portal.UpdateFailures(IDFailures, CreatedByUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Flips the release status of one failure record and returns the hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Failures")> Public Function FlipFailuresRelease(ByVal IDFailures As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                FlipFailuresRelease = objHub.Portal.FlipFailuresRelease(IDFailures)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Copies one failure record through the hub and returns its Integer, or 0 when not
    ''' authenticated.
    ''' </summary>
    <WebMethod(Description:="Copy a Failures")> Public Function CopyFailures(ByVal IDFailures As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                CopyFailures = objHub.Portal.CopyFailures(IDFailures)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns the failures of the given PortalID as a DataSet, or Nothing without authentication.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Failures as a dataset")> Public Function GetFailuresDS(ByVal PortalID As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetFailuresDS = objHub.Portal.GetFailuresDS(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Typed-array form of GetFailuresDS, filtered by the same PortalID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Failures as a transport object array")> Public Function GetFailuresOBJ(ByVal PortalID As Integer) As Transport.Failures()
        If Authenticater() Then
            Try
                SetConnection()
                GetFailuresOBJ = objHub.Portal.GetFailuresOBJ(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Lists failures by a date and a portal. CreateDate is passed before PortalID, matching both
    ''' this signature and the hub's.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Failures from a time as a dataset")> Public Function GetFailuresByTimeDS(ByVal CreateDate As Date, ByVal PortalID As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetFailuresByTimeDS = objHub.Portal.GetFailuresByTimeDS(CreateDate, PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Typed-array form of GetFailuresByTimeDS, with CreateDate and PortalID forwarded in the same
    ''' order.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Failures from a time as a transport object array")> Public Function GetFailuresByTimeOBJ(ByVal CreateDate As Date, ByVal PortalID As Integer) As Transport.Failures()
        If Authenticater() Then
            Try
                SetConnection()
                GetFailuresByTimeOBJ = objHub.Portal.GetFailuresByTimeOBJ(CreateDate, PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one failure record as a DataSet, or Nothing on failed authentication.
    ''' </summary>
    <WebMethod(Description:="Get a Failures as a dataset")> Public Function GetSingleFailuresDS(ByVal IDFailures As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleFailuresDS = objHub.Portal.GetSingleFailuresDS(IDFailures)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one failure record as a Transport.Failures object, exactly as the hub provides it.
    ''' </summary>
    <WebMethod(Description:="Get a Failures as a transport object")> Public Function GetSingleFailuresOBJ(ByVal IDFailures As Integer) As Transport.Failures
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleFailuresOBJ = objHub.Portal.GetSingleFailuresOBJ(IDFailures)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Deletes one task by id and returns the hub's Boolean, or False without authentication.
    ''' </summary>
    <WebMethod(Description:="Delete a Tasks")> Public Function DeleteTasks(ByVal IDTasks As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                DeleteTasks = objHub.Portal.DeleteTasks(IDTasks)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If

    End Function
    ''' <summary>
    ''' Creates a task from 15 positional values and returns the hub's Integer. Most of them are
    ''' Integers (Scope, ScopeID, UsersID, TaskType, TaskItemID, TaskCode, Priority, Status,
    ''' Release), so a misordering compiles and goes unnoticed.
    ''' </summary>
    <WebMethod(Description:="Add a Tasks")> Public Function AddTasks(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal TaskType As Integer, ByVal TaskItemID As Integer, ByVal TaskCode As Integer, ByVal AppName As String, ByVal Message As String, ByVal ExtendedInfo As String, ByVal Priority As Integer, ByVal Status As Integer, ByVal Release As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                AddTasks = objHub.Portal.AddTasks(CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, TaskType, TaskItemID, TaskCode, AppName, Message, ExtendedInfo, Priority, Status, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves an array of Transport.Tasks. The array is returned to the caller through ByRef, and
    ''' the hub's Integer is the result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Taskss")> Public Function SaveAllTasks(ByRef objTasks As Transport.Tasks()) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveAllTasks = objHub.Portal.SaveAllTasks(objTasks)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves one Transport.Tasks. The object round-trips through ByRef, and 0 comes back when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Save a Tasks")> Public Function SaveTasks(ByRef objTasks As Transport.Tasks) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveTasks = objHub.Portal.SaveTasks(objTasks)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' AddTasks fields with IDTasks in front. Returns the hub's Boolean, or False without
    ''' authentication.
    ''' </summary>
    <WebMethod(Description:="Update a Tasks")> Public Function UpdateTasks(ByVal IDTasks As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal TaskType As Integer, ByVal TaskItemID As Integer, ByVal TaskCode As Integer, ByVal AppName As String, ByVal Message As String, ByVal ExtendedInfo As String, ByVal Priority As Integer, ByVal Status As Integer, ByVal Release As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                UpdateTasks = objHub.Portal.UpdateTasks(IDTasks, CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, TaskType, TaskItemID, TaskCode, AppName, Message, ExtendedInfo, Priority, Status, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Flips the release status of one task and returns the hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Tasks")> Public Function FlipTasksRelease(ByVal IDTasks As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                FlipTasksRelease = objHub.Portal.FlipTasksRelease(IDTasks)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Copies one task via the hub and returns its Integer, or 0 without authentication.
    ''' </summary>
    <WebMethod(Description:="Copy a Tasks")> Public Function CopyTasks(ByVal IDTasks As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                CopyTasks = objHub.Portal.CopyTasks(IDTasks)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Takes no arguments from the client and always passes the fixed value -1 to the hub, so
    ''' callers cannot choose that argument here.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Tasks as a dataset")> Public Function GetTasksDS() As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetTasksDS = objHub.Portal.GetTasksDS(-1)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Typed-array form of GetTasksDS, also calling the hub with the fixed value -1.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Tasks as a transport object array")> Public Function GetTasksOBJ() As Transport.Tasks()
        If Authenticater() Then
            Try
                SetConnection()
                GetTasksOBJ = objHub.Portal.GetTasksOBJ(-1)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one task as a DataSet, or Nothing on failed authentication.
    ''' </summary>
    <WebMethod(Description:="Get a Tasks as a dataset")> Public Function GetSingleTasksDS(ByVal IDTasks As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleTasksDS = objHub.Portal.GetSingleTasksDS(IDTasks)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one task as a Transport.Tasks object, exactly as the hub provides it.
    ''' </summary>
    <WebMethod(Description:="Get a Tasks as a transport object")> Public Function GetSingleTasksOBJ(ByVal IDTasks As Integer) As Transport.Tasks
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleTasksOBJ = objHub.Portal.GetSingleTasksOBJ(IDTasks)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Deletes one task-state record and returns the hub's Boolean, or False without
    ''' authentication.
    ''' </summary>
    <WebMethod(Description:="Delete a TaskState")> Public Function DeleteTaskState(ByVal IDTaskState As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                DeleteTaskState = objHub.Portal.DeleteTaskState(IDTaskState)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If

    End Function
    ''' <summary>
    ''' Creates a task state from eight positional values and returns the hub's Integer. The leading
    ''' Integers and the Date must keep the hub's order.
    ''' </summary>
    <WebMethod(Description:="Add a TaskState")> Public Function AddTaskState(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal Message As String, ByVal Release As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                AddTaskState = objHub.Portal.AddTaskState(CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, Message, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves an array of Transport.TaskState. The ByRef array goes back to the client after the hub
    ''' has seen it.
    ''' </summary>
    <WebMethod(Description:="Save a collection of TaskStates")> Public Function SaveAllTaskState(ByRef objTaskState As Transport.TaskState()) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveAllTaskState = objHub.Portal.SaveAllTaskState(objTaskState)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves one task state. The object comes back through ByRef, and the hub's Integer is the
    ''' result.
    ''' </summary>
    <WebMethod(Description:="Save a TaskState")> Public Function SaveTaskState(ByRef objTaskState As Transport.TaskState) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveTaskState = objHub.Portal.SaveTaskState(objTaskState)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' AddTaskState fields preceded by IDTaskState. Returns the hub's Boolean.
    ''' </summary>
    <WebMethod(Description:="Update a TaskState")> Public Function UpdateTaskState(ByVal IDTaskState As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal Message As String, ByVal Release As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                UpdateTaskState = objHub.Portal.UpdateTaskState(IDTaskState, CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, Message, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Flips the release status of one task state and returns the hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a TaskState")> Public Function FlipTaskStateRelease(ByVal IDTaskState As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                FlipTaskStateRelease = objHub.Portal.FlipTaskStateRelease(IDTaskState)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Copies one task state through the hub and returns its Integer, or 0 without authentication.
    ''' </summary>
    <WebMethod(Description:="Copy a TaskState")> Public Function CopyTaskState(ByVal IDTaskState As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                CopyTaskState = objHub.Portal.CopyTaskState(IDTaskState)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Like GetTasksDS, this exposes no parameters and sends the fixed value -1 to the hub.
    ''' </summary>
    <WebMethod(Description:="Get a collection of TaskState as a dataset")> Public Function GetTaskStateDS() As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetTaskStateDS = objHub.Portal.GetTaskStateDS(-1)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Typed-array form of GetTaskStateDS, also passing -1.
    ''' </summary>
    <WebMethod(Description:="Get a collection of TaskState as a transport object array")> Public Function GetTaskStateOBJ() As Transport.TaskState()
        If Authenticater() Then
            Try
                SetConnection()
                GetTaskStateOBJ = objHub.Portal.GetTaskStateOBJ(-1)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one task state as a DataSet, or Nothing on failed authentication.
    ''' </summary>
    <WebMethod(Description:="Get a TaskState as a dataset")> Public Function GetSingleTaskStateDS(ByVal IDTaskState As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleTaskStateDS = objHub.Portal.GetSingleTaskStateDS(IDTaskState)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one task state as a Transport.TaskState, exactly as the hub provides it.
    ''' </summary>
    <WebMethod(Description:="Get a TaskState as a transport object")> Public Function GetSingleTaskStateOBJ(ByVal IDTaskState As Integer) As Transport.TaskState
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleTaskStateOBJ = objHub.Portal.GetSingleTaskStateOBJ(IDTaskState)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Deletes one update-log entry by id and returns the hub's Boolean, or False without
    ''' authentication.
    ''' </summary>
    <WebMethod(Description:="Delete a UpdateLog")> Public Function DeleteUpdateLog(ByVal IDUpdateLog As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                DeleteUpdateLog = objHub.Portal.DeleteUpdateLog(IDUpdateLog)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If

    End Function
    ''' <summary>
    ''' Adds an update-log entry from five values. ConfigTablesID and IDValue are adjacent Integers
    ''' whose order must match the hub. Returns the hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Add a UpdateLog")> Public Function AddUpdateLog(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                AddUpdateLog = objHub.Portal.AddUpdateLog(CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves an array of update-log entries. The ByRef array returns to the client after the hub
    ''' call.
    ''' </summary>
    <WebMethod(Description:="Save a collection of UpdateLogs")> Public Function SaveAllUpdateLog(ByRef objUpdateLog As Transport.UpdateLog()) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveAllUpdateLog = objHub.Portal.SaveAllUpdateLog(objUpdateLog)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Saves one update-log entry, returning it through ByRef together with the hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Save a UpdateLog")> Public Function SaveUpdateLog(ByRef objUpdateLog As Transport.UpdateLog) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                SaveUpdateLog = objHub.Portal.SaveUpdateLog(objUpdateLog)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' AddUpdateLog fields with IDUpdateLog in front. Returns the hub's Boolean, or False without
    ''' authentication.
    ''' </summary>
    <WebMethod(Description:="Update a UpdateLog")> Public Function UpdateUpdateLog(ByVal IDUpdateLog As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                UpdateUpdateLog = objHub.Portal.UpdateUpdateLog(IDUpdateLog, CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Flips the release status of one update-log entry and returns the hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a UpdateLog")> Public Function FlipUpdateLogRelease(ByVal IDUpdateLog As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                FlipUpdateLogRelease = objHub.Portal.FlipUpdateLogRelease(IDUpdateLog)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Copies one update-log entry through the hub and returns its Integer.
    ''' </summary>
    <WebMethod(Description:="Copy a UpdateLog")> Public Function CopyUpdateLog(ByVal IDUpdateLog As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                CopyUpdateLog = objHub.Portal.CopyUpdateLog(IDUpdateLog)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Lists all update-log entries as a DataSet. Unlike the task lists, the hub method takes no
    ''' argument at all.
    ''' </summary>
    <WebMethod(Description:="Get a collection of UpdateLog as a dataset")> Public Function GetUpdateLogDS() As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetUpdateLogDS = objHub.Portal.GetUpdateLogDS()
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Typed-array form of GetUpdateLogDS, also called without arguments.
    ''' </summary>
    <WebMethod(Description:="Get a collection of UpdateLog as a transport object array")> Public Function GetUpdateLogOBJ() As Transport.UpdateLog()
        If Authenticater() Then
            Try
                SetConnection()
                GetUpdateLogOBJ = objHub.Portal.GetUpdateLogOBJ()
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one update-log entry as a DataSet, or Nothing on failed authentication.
    ''' </summary>
    <WebMethod(Description:="Get a UpdateLog as a dataset")> Public Function GetSingleUpdateLogDS(ByVal IDUpdateLog As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleUpdateLogDS = objHub.Portal.GetSingleUpdateLogDS(IDUpdateLog)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns one update-log entry as a Transport.UpdateLog, exactly as the hub provides it.
    ''' </summary>
    <WebMethod(Description:="Get a UpdateLog as a transport object")> Public Function GetSingleUpdateLogOBJ(ByVal IDUpdateLog As Integer) As Transport.UpdateLog
        If Authenticater() Then
            Try
                SetConnection()
                GetSingleUpdateLogOBJ = objHub.Portal.GetSingleUpdateLogOBJ(IDUpdateLog)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns the directories for the directory that key names. The result is HTML-encoded, so
    ''' callers must decode it. An empty key passes "" to the hub. A key of Nothing throws on
    ''' key.Length, and the caller receives a fault. Context.Items("System.Sections") must hold a
    ''' beldaVan.Data.Sections for this request.
    ''' </summary>
    <WebMethod(Description:="Get the directories associatied to the defined key")> Public Function GetDirectories(ByVal key As String) As String
        If Authenticater() Then
            Try
                SetConnection()
                ' Declared inside the Try, so any failure in the lookup below is turned into a
                ' SOAP fault like every hub error.
                Dim PortalDirectory As String = ""
                ' Both casts are explicit because Option Strict On forbids implicit narrowing from
                ' Object. If the item is not a Sections, or the variable is not a String, CType
                ' throws InvalidCastException, and the Catch turns it into a fault.
                If key.Length <> 0 Then PortalDirectory = CType(CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Variables(key), String)

                'get the objects
                GetDirectories = MyBase.Server.HtmlEncode(objHub.Portal.GetDirectories(PortalDirectory))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Lists the contents of a subdirectory below the directory named by key and returns the hub's
    ''' string HTML-encoded. The path is joined to the base with exactly one backslash between them
    ''' and then checked to stay inside the base before the hub sees it. A Nothing key or path
    ''' throws on Length or StartsWith and ends as a fault.
    ''' </summary>
    <WebMethod(Description:="Get a specified directy contents returned in XML string")> Public Function GetDirectory(ByVal key As String, ByVal path As String) As String
        If Authenticater() Then
            Try
                SetConnection()
                Dim PortalDirectory As String = ""

                'get the portal directy from the list
                If key.Length <> 0 Then PortalDirectory = CType(CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Variables(key), String)
                ' Keeps the unmerged base so IsWithinDirectory can compare the merged path against
                ' it.
                Dim BaseDirectory As String = PortalDirectory

                'merge the add on directory to create a full path
                If PortalDirectory.EndsWith("\") Then
                    ' The base already ends with a separator, so every leading backslash of path
                    ' is trimmed to avoid a doubled one: "D:\Files\" plus "\docs" gives
                    ' "D:\Files\docs".
                    If path.StartsWith("\") Then
                        PortalDirectory &= path.TrimStart(New Char() {"\"c})
                    Else
                        ' "D:\Files\" plus "docs" gives "D:\Files\docs".
                        PortalDirectory &= path
                    End If
                Else
                    ' The base has no trailing separator, so a path that already starts with one
                    ' is appended as it is: "D:\Files" plus "\docs" gives "D:\Files\docs".
                    If path.StartsWith("\") Then
                        PortalDirectory &= path
                    Else
                        ' Neither side supplies the separator, so one is inserted: "D:\Files" plus
                        ' "docs" gives "D:\Files\docs". An empty path gives "D:\Files\", the base
                        ' itself.
                        PortalDirectory &= "\" & path
                    End If
                End If

                ' The check runs on the merged string because ".." segments can only be resolved
                ' after the join. Base "D:\Files" and path "..\Other" merge to
                ' "D:\Files\..\Other", which resolves to "D:\Other\" and fails the prefix test
                ' against "D:\Files\".
                If Not IsWithinDirectory(BaseDirectory, PortalDirectory) Then
                    ' This is thrown inside the Try, so the client receives the message as a
                    ' server fault, not as an ArgumentException.
                    Throw New ArgumentException("The requested path is outside the portal directory.", "path")
                End If

                'get the objects
                GetDirectory = MyBase.Server.HtmlEncode(objHub.Portal.GetDirectory(PortalDirectory))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Resolves both paths with Path.GetFullPath and accepts the target only if its full form
    ''' begins with the base's full form. Characters that GetFullPath rejects make it throw, and the
    ''' calling web method turns that into a fault.
    ''' </summary>
    Private Function IsWithinDirectory(ByVal baseDirectory As String, ByVal targetPath As String) As Boolean
        ' An empty base names no directory, so no target is accepted. This keeps GetFullPath from
        ' being handed an empty string when the key was empty or unknown.
        If baseDirectory.Length = 0 Then Return False
        ' A relative base resolves against the process's current directory, so the configured
        ' directories need to be absolute for the check to mean what it says.
        Dim baseFull As String = System.IO.Path.GetFullPath(baseDirectory)
        ' The trailing separator stops a sibling with a longer name from passing. Without it,
        ' "D:\Files2\" would begin with "D:\Files".
        If Not baseFull.EndsWith("\") Then baseFull &= "\"
        Dim targetFull As String = System.IO.Path.GetFullPath(targetPath)
        ' Normalizing the target the same way lets the base directory itself pass: "D:\Files" and
        ' "D:\Files\" both become "D:\Files\".
        If Not targetFull.EndsWith("\") Then targetFull &= "\"
        ' A target shorter than the base cannot lie inside it, so the length test rejects it
        ' first. The final True makes the prefix comparison ignore case, as Windows paths do.
        Return targetFull.Length >= baseFull.Length AndAlso String.Compare(targetFull, 0, baseFull, 0, baseFull.Length, True) = 0
    End Function
    ''' <summary>
    ''' Returns the hub's complete portal DataSet. No filter is taken from the client, and Nothing
    ''' is returned when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Get complete portal list by dataset")> Public Function GetCompletePortals() As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                GetCompletePortals = objHub.Portal.GetCompletePortals()
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Title and URL are ByRef, so ASP.NET sends back whatever the hub writes into them, next to
    ''' the Boolean result. If authentication fails, the hub is not called, the client's own values
    ''' are echoed back, and the result is False.
    ''' </summary>
    <WebMethod(Description:="Return portal information")> Public Function ReturnPortalInfo(ByVal PortalID As Integer, ByRef Title As String, ByRef URL As String) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                ReturnPortalInfo = objHub.Portal.ReturnPortalInfo(PortalID, Title, URL)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Returns the hub's terms text for one portal without HTML encoding, unlike the two directory
    ''' methods. Unauthenticated callers receive Nothing.
    ''' </summary>
    <WebMethod(Description:="Read terms for portal")> Public Function ReadTerms(ByVal PortalID As Integer) As String
        If Authenticater() Then
            Try
                SetConnection()
                ReadTerms = objHub.Portal.ReadTerms(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
            Exit Function
        End If
    End Function

End Class

End Namespace
