' Exposes user-management data operations (users, customers, roles, user preferences, user roles,
' user permissions, plus login and lookup helpers) as SOAP web methods. Every web method takes the
' same path. It first calls the inherited Authenticater check and, when that is False, returns the
' default value of its return type. Otherwise it lazily builds a BrivaVan.Data.Hub from the
' request's connection string through SetConnection and passes its arguments unchanged to the
' member of the same name on objHub.User. Any exception on that path, including one raised while
' building the hub, is rethrown as a SoapException with a server fault code that carries only the
' original message.
Imports System.Web.Services

Namespace beldaVan.Services
''' <summary>
''' The Namespace value in this attribute qualifies the SOAP messages and the WSDL of the service.
''' Changing it changes the contract that existing client proxies were generated against, so their
''' calls would no longer match.
''' </summary>
<System.Web.Services.WebService(Namespace:="http://tempuri.org/Services/Users")> _
Public Class Users
    Inherits Services.BaseClass
    ''' <summary>
    ''' Hub used by every web method, created on first use by SetConnection. ASP.NET creates a new
    ''' web service instance for each request, so in practice this hub serves a single call and is
    ''' not shared between requests.
    ''' </summary>
    Dim objHub As BrivaVan.Data.Hub


#Region " Private Functions "
    ''' <summary>
    ''' Builds the hub only when none exists yet. Every web method calls it inside its Try block,
    ''' right before touching objHub, so a failure to construct the hub reaches the client as a SOAP
    ''' fault rather than an unhandled error.
    ''' </summary>
    Private Sub SetConnection()
        ' The Nothing check makes repeated calls within one instance reuse the same hub instead of
        ' constructing a new one each time.
        If objHub Is Nothing Then
            ' The connection string comes from the per-request Context.Items collection, so it
            ' must be placed there earlier in the request pipeline. If the entry is missing, CType
            ' yields Nothing and that Nothing is what the Hub constructor receives.
            objHub = New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String))
        End If
    End Sub
#End Region

#Region " Users "
    ''' <summary>
    ''' Template for every web method below: authenticate, then SetConnection, then forward to
    ''' objHub.User and return its result unchanged. The Boolean comes straight from the hub's
    ''' DeleteUsers. This layer adds no validation of IDUsers, so zero, negative or unknown ids
    ''' reach the hub as given.
    ''' </summary>
    <WebMethod(Description:="Delete a Users")> Public Function DeleteUsers(ByVal IDUsers As Integer) As Boolean
        ' Authenticater comes from Services.BaseClass. Its result alone decides whether the call
        ' proceeds, and the check runs before any connection is built, so a refused call never
        ' touches the data layer.
        If Authenticater() = False Then
            ' In a Boolean function, Return Nothing yields False. A refused delete therefore looks
            ' to the client exactly like a delete the hub reported as unsuccessful.
            Return Nothing
        Else
            Try
                ' SetConnection must run before objHub is dereferenced on the next line. Without
                ' it, objHub would still be Nothing on a fresh instance and the call would fail
                ' with a null reference, which the Catch would turn into a fault.
                SetConnection()
                ' Whatever the hub returns is passed through untouched, so any change to the
                ' meaning of this result belongs in the hub.
                Return objHub.User.DeleteUsers(IDUsers)
            Catch ex As Exception
                ' Only ex.Message is copied into the fault. The original exception type, inner
                ' exceptions and stack trace are not attached, and ServerFaultCode tells the
                ' client the failure occurred on the service side rather than in its request.
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Takes 43 scalar arguments and forwards them positionally to the hub's AddUsers, returning
    ''' its Integer. A refused call returns Nothing, which for Integer is 0, so a client cannot tell
    ''' a refusal from a hub result of 0. Date parameters that a client omits arrive as Date's
    ''' default value, not as a null.
    ''' </summary>
    <WebMethod(Description:="Add a Users")> Public Function AddUsers(ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal Password As String, ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                ' Arguments are matched to the hub signature by position only. Inserting or
                ' reordering a parameter here without making the same change to the hub silently
                ' shifts every later value into the wrong field, for example Email landing in
                ' MSNIM.
                Return objHub.User.AddUsers(FullName, ScreenName, Username, Password, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The array is declared ByRef, so ASMX sends its post-call contents back to the client in the
    ''' response. Any changes the hub makes to the elements or to the array itself become visible to
    ''' the caller. On the refused path the array goes back as it was received, with a return value
    ''' of 0.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Userss")> Public Function SaveAllUsers(ByRef objUsers() As beldaVan.Transport.Users) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                ' The hub receives this same array reference, which is what allows its
                ' modifications to flow back through the ByRef parameter.
                Return objHub.User.SaveAllUsers(objUsers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single-object counterpart of SaveAllUsers. The ByRef object is returned to the client after
    ''' the hub has processed it. If the hub throws, the response is a fault and no updated object
    ''' is returned.
    ''' </summary>
    <WebMethod(Description:="Save a Users")> Public Function SaveUsers(ByRef objUsers As beldaVan.Transport.Users) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveUsers(objUsers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Takes IDUsers first, followed by the same fields as AddUsers except Password, which is
    ''' absent from this list. Updating a user through this method therefore never passes a password
    ''' to the hub. Returns the hub's Boolean, or False when refused.
    ''' </summary>
    <WebMethod(Description:="Update a Users")> Public Function UpdateUsers(ByVal IDUsers As Integer, ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                ' Positional forwarding as in AddUsers. Because Password is missing, the argument
                ' after Username is URL; keep this order aligned with the hub's UpdateUsers
                ' signature.
                Return objHub.User.UpdateUsers(IDUsers, FullName, ScreenName, Username, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the source id to the hub's CopyUsers and returns its Integer unchanged. A refused
    ''' call yields 0.
    ''' </summary>
    <WebMethod(Description:="Copy a Users")> Public Function CopyUsers(ByVal IDUsers As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.CopyUsers(IDUsers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the hub's DataSet for the PortalID and IDRoles pair, serialized as a DataSet in the
    ''' SOAP response. A refused call returns Nothing, so the client receives no DataSet at all
    ''' rather than an empty one.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Users as a dataset")> Public Function GetUsersDS(ByVal PortalID As Integer, ByVal IDRoles As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetUsersDS(PortalID, IDRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Takes the same two filters as GetUsersDS but returns the hub's array of Transport.Users
    ''' objects. Callers can therefore switch between the DataSet form and the typed form without
    ''' changing their arguments. Returns Nothing when refused.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Users as a transport object array")> Public Function GetUsersOBJ(ByVal PortalID As Integer, ByVal IDRoles As Integer) As beldaVan.Transport.Users()
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetUsersOBJ(PortalID, IDRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Lookup by id returning the hub's DataSet as is. The contents for an unknown id are whatever
    ''' the hub produces; only a refused call is guaranteed to give Nothing here.
    ''' </summary>
    <WebMethod(Description:="Get a Users as a dataset")> Public Function GetSingleUsersDS(ByVal IDUsers As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleUsersDS(IDUsers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Typed counterpart of GetSingleUsersDS with the same single-id argument. Returns Nothing when
    ''' the Authenticater check fails.
    ''' </summary>
    <WebMethod(Description:="Get a Users as a transport object")> Public Function GetSingleUsersOBJ(ByVal IDUsers As Integer) As beldaVan.Transport.Users
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleUsersOBJ(IDUsers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#Region " Customers "
    ''' <summary>
    ''' Customer operations also go through objHub.User rather than any separate hub member. Returns
    ''' the hub's Boolean, or False when refused.
    ''' </summary>
    <WebMethod(Description:="Delete a Customers")> Public Function DeleteCustomers(ByVal IDCustomers As Integer) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.DeleteCustomers(IDCustomers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards ten customer fields in declaration order to the hub's AddCustomers and returns its
    ''' Integer, or 0 when refused. UsersID is passed through with no check that the user exists.
    ''' </summary>
    <WebMethod(Description:="Add a Customers")> Public Function AddCustomers(ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreatedDate As Date, ByVal IsValid As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                ' Order here must match the hub's AddCustomers: csGUID, UsersID, CreatedDate,
                ' IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress,
                ' tempName.
                Return objHub.User.AddCustomers(csGUID, UsersID, CreatedDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Batch save of customers. The ByRef array returns to the client carrying whatever the hub
    ''' left in it, in the same way as SaveAllUsers.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Customerss")> Public Function SaveAllCustomers(ByRef objCustomers() As beldaVan.Transport.Customers) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveAllCustomers(objCustomers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Saves one customer object. The ByRef parameter returns the hub's version of the object to
    ''' the client, and the hub's Integer is the return value.
    ''' </summary>
    <WebMethod(Description:="Save a Customers")> Public Function SaveCustomers(ByRef objCustomers As beldaVan.Transport.Customers) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveCustomers(objCustomers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same field list as AddCustomers, preceded by IDCustomers. The hub's Boolean is returned
    ''' unchanged, or False when refused.
    ''' </summary>
    <WebMethod(Description:="Update a Customers")> Public Function UpdateCustomers(ByVal IDCustomers As Integer, ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreatedDate As Date, ByVal IsValid As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.UpdateCustomers(IDCustomers, csGUID, UsersID, CreatedDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards to CopyCustomers and returns its Integer, or 0 when refused.
    ''' </summary>
    <WebMethod(Description:="Copy a Customers")> Public Function CopyCustomers(ByVal IDCustomers As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.CopyCustomers(IDCustomers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Customer listing filtered only by UsersID, returned as the hub's DataSet, or Nothing when
    ''' refused.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Customers as a dataset")> Public Function GetCustomersDS(ByVal UsersID As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetCustomersDS(UsersID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Typed array version of GetCustomersDS with the identical UsersID filter.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Customers as a transport object array")> Public Function GetCustomersOBJ(ByVal UsersID As Integer) As beldaVan.Transport.Customers()
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetCustomersOBJ(UsersID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single customer as a DataSet, looked up by IDCustomers.
    ''' </summary>
    <WebMethod(Description:="Get a Customers as a dataset")> Public Function GetSingleCustomersDS(ByVal IDCustomers As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleCustomersDS(IDCustomers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single customer as a Transport.Customers object, or Nothing when the check fails.
    ''' </summary>
    <WebMethod(Description:="Get a Customers as a transport object")> Public Function GetSingleCustomersOBJ(ByVal IDCustomers As Integer) As beldaVan.Transport.Customers
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleCustomersOBJ(IDCustomers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#Region " Roles "
    ''' <summary>
    ''' Forwards the role id to the hub's DeleteRoles. False is returned both when the hub reports
    ''' False and when the call is refused.
    ''' </summary>
    <WebMethod(Description:="Delete a Roles")> Public Function DeleteRoles(ByVal IDRoles As Integer) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.DeleteRoles(IDRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the ten role fields positionally and returns the hub's Integer, or 0 when refused.
    ''' BlockAccess, Release, IgnoreStats and IsPublic are Integers here, so any integer value the
    ''' client sends is passed on to the hub without range checks.
    ''' </summary>
    <WebMethod(Description:="Add a Roles")> Public Function AddRoles(ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.AddRoles(RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Batch role save. ByRef semantics match the other SaveAll methods: the hub's modified array
    ''' travels back to the client.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Roless")> Public Function SaveAllRoles(ByRef objRoles() As beldaVan.Transport.Roles) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveAllRoles(objRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Saves one Transport.Roles object, whose ByRef copy is returned to the client after the hub
    ''' runs.
    ''' </summary>
    <WebMethod(Description:="Save a Roles")> Public Function SaveRoles(ByRef objRoles As beldaVan.Transport.Roles) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveRoles(objRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' IDRoles followed by the same ten fields as AddRoles in the same order; the hub's Boolean is
    ''' returned.
    ''' </summary>
    <WebMethod(Description:="Update a Roles")> Public Function UpdateRoles(ByVal IDRoles As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.UpdateRoles(IDRoles, RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards only the id to the hub's FlipRolesRelease and returns its Integer unchanged.
    ''' Whatever state change occurs happens entirely in the hub; this method sends no new value.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Roles")> Public Function FlipRolesRelease(ByVal IDRoles As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.FlipRolesRelease(IDRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards to CopyRoles and returns the hub's Integer, or 0 when refused.
    ''' </summary>
    <WebMethod(Description:="Copy a Roles")> Public Function CopyRoles(ByVal IDRoles As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.CopyRoles(IDRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Passes PortalID and the Date named Timespan to the hub's GetRoleCompleteOnlineDS and returns
    ''' the resulting DataSet. Although it is named Timespan, the value is a Date, so clients must
    ''' send a point in time rather than a duration.
    ''' </summary>
    <WebMethod(Description:="Get the current roles, customers, history as a dataset")> Public Function GetRoleCompleteOnlineDS(ByVal PortalID As Integer, ByVal Timespan As Date) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetRoleCompleteOnlineDS(PortalID, Timespan)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Takes an IDPageHistory and a PortalID, in that order, which is the reverse of the position
    ''' PortalID has in GetRoleCompleteOnlineDS. It shares that method's Description text.
    ''' </summary>
    <WebMethod(Description:="Get the current roles, customers, history as a dataset")> Public Function GetRoleCompleteOnlineIDDS(ByVal IDPageHistory As Integer, ByVal PortalID As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetRoleCompleteOnlineIDDS(IDPageHistory, PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Roles for one PortalID as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Roles as a dataset")> Public Function GetRolesDS(ByVal PortalID As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetRolesDS(PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Typed array version of GetRolesDS with the same PortalID filter.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Roles as a transport object array")> Public Function GetRolesOBJ(ByVal PortalID As Integer) As beldaVan.Transport.Roles()
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetRolesOBJ(PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single role by id as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a Roles as a dataset")> Public Function GetSingleRolesDS(ByVal IDRoles As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleRolesDS(IDRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single role by id as a Transport.Roles object, or Nothing when refused.
    ''' </summary>
    <WebMethod(Description:="Get a Roles as a transport object")> Public Function GetSingleRolesOBJ(ByVal IDRoles As Integer) As beldaVan.Transport.Roles
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleRolesOBJ(IDRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#Region " UserPreference "
    ''' <summary>
    ''' Deletes one user preference by id and returns the hub's Boolean, or False when refused.
    ''' </summary>
    <WebMethod(Description:="Delete a UserPreference")> Public Function DeleteUserPreference(ByVal IDUserPreference As Integer) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.DeleteUserPreference(IDUserPreference)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards UsersID, FaceGroupsID, SkinsID, PortalID and Release, in that order, and returns
    ''' the hub's Integer, or 0 when refused.
    ''' </summary>
    <WebMethod(Description:="Add a UserPreference")> Public Function AddUserPreference(ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.AddUserPreference(UsersID, FaceGroupsID, SkinsID, PortalID, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Batch save of preferences, with the ByRef array returned to the client after the hub
    ''' processes it.
    ''' </summary>
    <WebMethod(Description:="Save a collection of UserPreferences")> Public Function SaveAllUserPreference(ByRef objUserPreference() As beldaVan.Transport.UserPreference) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveAllUserPreference(objUserPreference)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Saves a single preference object, which is returned ByRef to the client.
    ''' </summary>
    <WebMethod(Description:="Save a UserPreference")> Public Function SaveUserPreference(ByRef objUserPreference As beldaVan.Transport.UserPreference) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveUserPreference(objUserPreference)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' IDUserPreference followed by the five AddUserPreference fields in the same order.
    ''' </summary>
    <WebMethod(Description:="Update a UserPreference")> Public Function UpdateUserPreference(ByVal IDUserPreference As Integer, ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.UpdateUserPreference(IDUserPreference, UsersID, FaceGroupsID, SkinsID, PortalID, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the id to FlipUserPreferenceRelease and returns the hub's Integer without adding
    ''' anything.
    ''' </summary>
    <WebMethod(Description:="Flip status for a UserPreference")> Public Function FlipUserPreferenceRelease(ByVal IDUserPreference As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.FlipUserPreferenceRelease(IDUserPreference)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards to CopyUserPreference and returns its Integer.
    ''' </summary>
    <WebMethod(Description:="Copy a UserPreference")> Public Function CopyUserPreference(ByVal IDUserPreference As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.CopyUserPreference(IDUserPreference)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The hub's GetUserPreferenceDS takes three arguments, but clients can supply only PortalID.
    ''' The other two are fixed at -1 and False. For example, a call with PortalID 3 reaches the hub
    ''' as (3, -1, False), so those two filters cannot be varied through this service.
    ''' </summary>
    <WebMethod(Description:="Get a collection of UserPreference as a dataset")> Public Function GetUserPreferenceDS(ByVal PortalID As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                ' The constants here must stay identical to those in GetUserPreferenceOBJ for the
                ' DataSet and typed variants to select the same preferences.
                Return objHub.User.GetUserPreferenceDS(PortalID, -1, False)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Typed counterpart of GetUserPreferenceDS, passing the same fixed -1 and False after
    ''' PortalID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of UserPreference as a transport object array")> Public Function GetUserPreferenceOBJ(ByVal PortalID As Integer) As beldaVan.Transport.UserPreference()
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetUserPreferenceOBJ(PortalID, -1, False)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single preference by id as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a UserPreference as a dataset")> Public Function GetSingleUserPreferenceDS(ByVal IDUserPreference As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleUserPreferenceDS(IDUserPreference)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single preference by id as a Transport.UserPreference object, or Nothing when refused.
    ''' </summary>
    <WebMethod(Description:="Get a UserPreference as a transport object")> Public Function GetSingleUserPreferenceOBJ(ByVal IDUserPreference As Integer) As beldaVan.Transport.UserPreference
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleUserPreferenceOBJ(IDUserPreference)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#Region " UserRoles "
    ''' <summary>
    ''' Deletes one user-role link by id and returns the hub's Boolean, or False when refused.
    ''' </summary>
    <WebMethod(Description:="Delete a UserRoles")> Public Function DeleteUserRoles(ByVal IDUserRoles As Integer) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.DeleteUserRoles(IDUserRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards UsersID, RolesID, Release, Request and RequestMessage in that order and returns the
    ''' hub's Integer. No check is made here that the user or role exists.
    ''' </summary>
    <WebMethod(Description:="Add a UserRoles")> Public Function AddUserRoles(ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.AddUserRoles(UsersID, RolesID, Release, Request, RequestMessage)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Batch save of user-role links, returned to the client through the ByRef array.
    ''' </summary>
    <WebMethod(Description:="Save a collection of UserRoless")> Public Function SaveAllUserRoles(ByRef objUserRoles() As beldaVan.Transport.UserRoles) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveAllUserRoles(objUserRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Saves one user-role link, whose ByRef copy goes back to the client.
    ''' </summary>
    <WebMethod(Description:="Save a UserRoles")> Public Function SaveUserRoles(ByRef objUserRoles As beldaVan.Transport.UserRoles) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveUserRoles(objUserRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' IDUserRoles followed by the AddUserRoles fields in the same order; the hub's Boolean is
    ''' returned.
    ''' </summary>
    <WebMethod(Description:="Update a UserRoles")> Public Function UpdateUserRoles(ByVal IDUserRoles As Integer, ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.UpdateUserRoles(IDUserRoles, UsersID, RolesID, Release, Request, RequestMessage)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the id to FlipUserRolesRelease; the Integer result comes straight from the hub.
    ''' </summary>
    <WebMethod(Description:="Flip status for a UserRoles")> Public Function FlipUserRolesRelease(ByVal IDUserRoles As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.FlipUserRolesRelease(IDUserRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' TheID, IsUser and ShowAll are passed to the hub exactly as received. How TheID is
    ''' interpreted is decided in the hub, not here.
    ''' </summary>
    <WebMethod(Description:="Get a collection of UserRoles as a dataset")> Public Function GetUserRolesDS(ByVal TheID As Integer, ByVal IsUser As Boolean, ByVal ShowAll As Boolean) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetUserRolesDS(TheID, IsUser, ShowAll)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same three filters as GetUserRolesDS, returning a typed array instead of a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a collection of UserRoles as a transport object array")> Public Function GetUserRolesOBJ(ByVal TheID As Integer, ByVal IsUser As Boolean, ByVal ShowAll As Boolean) As beldaVan.Transport.UserRoles()
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetUserRolesOBJ(TheID, IsUser, ShowAll)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single user-role link by id as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a UserRoles as a dataset")> Public Function GetSingleUserRolesDS(ByVal IDUserRoles As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleUserRolesDS(IDUserRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single user-role link by id as a Transport.UserRoles object, or Nothing when refused.
    ''' </summary>
    <WebMethod(Description:="Get a UserRoles as a transport object")> Public Function GetSingleUserRolesOBJ(ByVal IDUserRoles As Integer) As beldaVan.Transport.UserRoles
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleUserRolesOBJ(IDUserRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#Region " UserPermission "
    ''' <summary>
    ''' Deletes a permission record by id and returns the hub's Boolean, or False when refused.
    ''' </summary>
    <WebMethod(Description:="Delete a UserPermission")> Public Function DeleteUserPermission(ByVal IDUserPermission As Integer) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.DeleteUserPermission(IDUserPermission)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards thirteen permission fields positionally, starting with CreatedByUsersID, and
    ''' returns the hub's Integer. The lower-case expireDate is forwarded in sixth position; keep
    ''' that order when editing.
    ''' </summary>
    <WebMethod(Description:="Add a UserPermission")> Public Function AddUserPermission(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal Manage As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.AddUserPermission(CreatedByUsersID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Batch save of permissions, with the ByRef array returned to the client after the hub runs.
    ''' </summary>
    <WebMethod(Description:="Save a collection of UserPermissions")> Public Function SaveAllUserPermission(ByRef objUserPermission() As beldaVan.Transport.UserPermission) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveAllUserPermission(objUserPermission)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Saves one permission object, which the client receives back through the ByRef parameter.
    ''' </summary>
    <WebMethod(Description:="Save a UserPermission")> Public Function SaveUserPermission(ByRef objUserPermission As beldaVan.Transport.UserPermission) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.SaveUserPermission(objUserPermission)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' IDUserPermission followed by the same thirteen fields as AddUserPermission in the same
    ''' order.
    ''' </summary>
    <WebMethod(Description:="Update a UserPermission")> Public Function UpdateUserPermission(ByVal IDUserPermission As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal Manage As Integer) As Boolean
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.UpdateUserPermission(IDUserPermission, CreatedByUsersID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the id to FlipUserPermissionRelease and returns the hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a UserPermission")> Public Function FlipUserPermissionRelease(ByVal IDUserPermission As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.FlipUserPermissionRelease(IDUserPermission)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards to CopyUserPermission and returns its Integer, or 0 when refused.
    ''' </summary>
    <WebMethod(Description:="Copy a UserPermission")> Public Function CopyUserPermission(ByVal IDUserPermission As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.CopyUserPermission(IDUserPermission)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards four filters in the order ItemType, ItemID, UsersID, PortalID. Swapping any two
    ''' here would silently change which permissions the hub selects.
    ''' </summary>
    <WebMethod(Description:="Get a collection of UserPermission as a dataset")> Public Function GetUserPermissionDS(ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetUserPermissionDS(ItemType, ItemID, UsersID, PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Typed array counterpart of GetUserPermissionDS, taking the same four filters in the same
    ''' order.
    ''' </summary>
    <WebMethod(Description:="Get a collection of UserPermission as a transport object array")> Public Function GetUserPermissionOBJ(ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer) As beldaVan.Transport.UserPermission()
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetUserPermissionOBJ(ItemType, ItemID, UsersID, PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single permission by id as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a UserPermission as a dataset")> Public Function GetSingleUserPermissionDS(ByVal IDUserPermission As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleUserPermissionDS(IDUserPermission)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single permission by id as a Transport.UserPermission object, or Nothing when refused.
    ''' </summary>
    <WebMethod(Description:="Get a UserPermission as a transport object")> Public Function GetSingleUserPermissionOBJ(ByVal IDUserPermission As Integer) As beldaVan.Transport.UserPermission
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleUserPermissionOBJ(IDUserPermission)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#Region " Others "
    ''' <summary>
    ''' Returns the hub's beldaVan.Data.UserLoginStatus for the Email and Password pair. The
    ''' password is forwarded exactly as received, with no transformation in this layer. A refused
    ''' call returns Nothing, which callers must handle separately from a status object.
    ''' </summary>
    <WebMethod(Description:="Check login for an email and hash password")> Public Function LoginEncoded(ByVal Email As String, ByVal Password As String) As beldaVan.Data.UserLoginStatus
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.LoginEncoded(Email, Password)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Looks up a user by email and returns the hub's DataSet. The Email string is passed through
    ''' unchanged, with no trimming or case folding here.
    ''' </summary>
    <WebMethod(Description:="Return dataset of user by email")> Public Function GetSingleUserByEmailDS(ByVal Email As String) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetSingleUserByEmailDS(Email)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Passes Email and PortalID to the hub's GetRolesByEmailDS. Its Description text is the same
    ''' as GetSingleUserByEmailDS, so the generated service documentation shows both methods with
    ''' identical wording.
    ''' </summary>
    <WebMethod(Description:="Return dataset of user by email")> Public Function GetRolesByEmailDS(ByVal Email As String, ByVal PortalID As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetRolesByEmailDS(Email, PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Partial is a Visual Basic keyword, so it must be written in brackets to be used as a
    ''' parameter name; the SOAP parameter is still called Partial. All five arguments, including
    ''' NumberofRecs, are forwarded to the hub without bounds checking.
    ''' </summary>
    <WebMethod(Description:="Get All Useres as a DataSet")> Public Function GetAllUsers(ByVal NumberofRecs As Integer, ByVal [Partial] As String, ByVal PortalID As Integer, ByVal Filters As Integer, ByVal Roles As Integer) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetAllUsers(NumberofRecs, [Partial], PortalID, Filters, Roles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the hub's Integer comparison result. A refused call returns 0, which clients cannot
    ''' tell apart from a hub result of 0.
    ''' </summary>
    <WebMethod(Description:="Compare Password")> Public Function ComparePWD(ByVal IDUsers As Integer, ByVal Password As String) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.ComparePWD(IDUsers, Password)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards IDUsers and the Link string to the hub's GetForgetPwdDS and returns its DataSet.
    ''' </summary>
    <WebMethod(Description:="Get Forget Password as a DataSet")> Public Function GetForgetPwdDS(ByVal IDUsers As Integer, ByVal Link As String) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetForgetPwdDS(IDUsers, Link)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the user id to FlipUsersApproved and returns the hub's Integer; this method
    ''' supplies no new Approved value.
    ''' </summary>
    <WebMethod(Description:="Flip Users Approved")> Public Function FlipUsersApproved(ByVal IDUsers As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.FlipUsersApproved(IDUsers)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the hub's CountRoles Integer for the IDRoles and UserTypeID pair. A refused call
    ''' yields 0, which is indistinguishable from a count of 0.
    ''' </summary>
    <WebMethod(Description:="Count Roles")> Public Function CountRoles(ByVal IDRoles As Integer, ByVal UserTypeID As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.CountRoles(IDRoles, UserTypeID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards IDRoles, RoleCode and PortalID and returns the hub's Integer unchanged. A refused
    ''' call also returns 0, so a caller relying on this result should be aware that 0 can mean
    ''' refusal.
    ''' </summary>
    <WebMethod(Description:="Is Role Unique")> Public Function IsRoleUnique(ByVal IDRoles As Integer, ByVal RoleCode As String, ByVal PortalID As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.IsRoleUnique(IDRoles, RoleCode, PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The only parameterless data call. It returns the hub's DataSet from GetAllRolesDS with no
    ''' portal filter applied in this layer.
    ''' </summary>
    <WebMethod(Description:="Get All Roles as a DataSet")> Public Function GetAllRolesDS() As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetAllRolesDS()
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Passes UsersID and ShowAll to the hub's GetUserNotRolesDS and returns its DataSet, or
    ''' Nothing when refused.
    ''' </summary>
    <WebMethod(Description:="Get a User Not Roles as a DataSet")> Public Function GetUserNotRolesDS(ByVal UsersID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.GetUserNotRolesDS(UsersID, ShowAll)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Two-argument form of customer creation, taking only csGUID and UsersID, compared with the
    ''' ten fields of AddCustomers. The hub's Integer is returned, or 0 when refused.
    ''' </summary>
    <WebMethod(Description:="Add Customer Short")> Public Function AddCustomerShort(ByVal csGUID As String, ByVal UsersID As Integer) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.AddCustomerShort(csGUID, UsersID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' tempGUID is ByRef, so any value the hub assigns to it is sent back to the client next to the
    ''' Integer result. On the refused path the client gets 0 and its own tempGUID back unchanged,
    ''' and on a fault no tempGUID is returned.
    ''' </summary>
    <WebMethod(Description:="Prepare Forget Password")> Public Function PrepareForgetPWD(ByVal Email As String, ByRef tempGUID As String) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.PrepareForgetPWD(Email, tempGUID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the tempGUID string to the hub's IsTempGUIDExist and returns its Integer, or 0 when
    ''' refused.
    ''' </summary>
    <WebMethod(Description:="Is Temp GUID exist")> Public Function IsTempGUIDExist(ByVal tempGUID As String) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.IsTempGUIDExist(tempGUID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards Email to the hub's IsEmailExist and returns its Integer. Because a refusal also
    ''' yields 0, a 0 result does not by itself show that the hub ran.
    ''' </summary>
    <WebMethod(Description:="Is Email Exist")> Public Function IsEmailExist(ByVal Email As String) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.IsEmailExist(Email)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' UserAttempts and AttemptDate are ByRef, so the values the hub writes into them return to the
    ''' client alongside the Integer result. When refused, both come back exactly as sent and the
    ''' result is 0.
    ''' </summary>
    <WebMethod(Description:="Check Login Attempts")> Public Function CheckLoginAttempts(ByVal IDCustomers As Integer, ByRef UserAttempts As Integer, ByRef AttemptDate As Date) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.CheckLoginAttempts(IDCustomers, UserAttempts, AttemptDate)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Combines the customer id, the credentials and the two ByRef attempt values in one call. The
    ''' hub can update UserAttempts and AttemptDate, and those updated values flow back to the
    ''' client with the Integer result.
    ''' </summary>
    <WebMethod(Description:="Check Email Login")> Public Function CheckEmailLogin(ByVal IDCustomers As Integer, ByVal Email As String, ByVal Password As String, ByRef UserAttempts As Integer, ByRef AttemptDate As Date) As Integer
        If Authenticater() = False Then
            Return Nothing
        Else
            Try
                SetConnection()
                Return objHub.User.CheckEmailLogin(IDCustomers, Email, Password, UserAttempts, AttemptDate)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region


#Region " Web Service Designer Generated Code "

    ''' <summary>
    ''' Designer-generated constructor. It runs the base class constructor, then creates the
    ''' component container; no hub is created here, since that is left to SetConnection on first
    ''' use.
    ''' </summary>
    Public Sub New()
        ' The base constructor runs before InitializeComponent so that the Services.BaseClass
        ' state exists before this class adds its own.
        MyBase.New()
        InitializeComponent()
    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()

    End Sub

    ''' <summary>
    ''' Disposes the designer container when called with disposing True, then always hands off to
    ''' the base class. objHub is not disposed here.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            ' components stays Nothing if InitializeComponent never ran, so this check prevents a
            ' null dereference during disposal.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs for both disposing True and False, letting the base class release its own resources
        ' in either case.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
End Namespace
