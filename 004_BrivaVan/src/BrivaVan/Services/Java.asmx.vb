' Exposes applet records, and the parameter records attached to applets, as SOAP web methods that
' act as thin gates in front of the Java section of a data hub. Every method follows the same
' path. It asks the inherited Authenticater whether to proceed, calls SetConnection so the hub
' exists, forwards its arguments unchanged to the hub method of the same name, and returns that
' result. The hub field is the only state the methods share, and SetConnection must run before the
' hub is first used in a call. Any exception raised by the hub is rethrown as a SOAP server fault
' that carries only the original message.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Web.Services
Imports beldaVan.Services
Imports BrivaVan.Data
Imports BrivaVan.Transport

Namespace BrivaVan.Services

''' <summary>
''' The WebService attribute sets the XML namespace that qualifies every operation and type in the
''' generated WSDL. Changing it changes the contract that clients bind to.
''' </summary>
<WebService(Namespace:="http://tempuri.org/Services/Java")> _
Public Class Java
    Inherits BaseClass

    ' Base required
    Private objHub As BrivaVan.Data.Hub
    ''' <summary>
    ''' Designer component container, created by InitializeComponent and released by Dispose. It is
    ''' separate from the hub, which Dispose does not touch.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The base constructor runs first and InitializeComponent second, so components is already set
    ''' before any web method or Dispose can run.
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
    ''' The container is released only on an explicit dispose, when disposing is True; on a
    ''' finalizer pass the managed container is left alone. MyBase.Dispose runs in both cases, and
    ''' it runs last, so the inherited service cleanup still happens.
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
        ' The hub is created lazily: the first call on this service instance builds it, and later
        ' calls reuse it. ASMX normally creates a new service instance for each request, so in
        ' practice a hub lasts for one call. The connection string is read from the current
        ' request's Context.Items under the key connectionString, so that entry must be stored
        ' earlier in the request.
        If objHub Is Nothing Then
            objHub = New BrivaVan.Data.Hub(CStr(Context.Items("connectionString")))
        End If
    End Sub

    ''' <summary>
    ''' Returns the hub's Boolean for the given key.
    ''' </summary>
    <WebMethod(Description:="Delete a Applet")> _
    Public Function DeleteApplet( _
        ByVal IDApplet As Int32 _
        ) As Boolean
        ' This is the gate shared by every web method. When Authenticater returns False, the If
        ' body is skipped and the function falls off its end, so VB returns the default of the
        ' return type. Here that is False; it is 0 for the Int32 methods and Nothing for the
        ' DataSet and transport methods. No fault is raised in that case.
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.DeleteApplet( _
                    IDApplet _
                )
            Catch ex As Exception
                ' Wrapping the error in a SoapException with ServerFaultCode makes the client see
                ' a Server fault. Only ex.Message is carried over, so the original exception type,
                ' inner exception and stack trace never reach the caller.
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the eighteen applet fields to the hub's AddApplet in this exact order and returns
    ''' its Int32, or 0 when Authenticater refuses. The arguments are positional, and several
    ''' neighbours share a type: aHeight and aWidth are strings, while hSpace and vSpace are Int32.
    ''' Reordering the list could therefore still compile and send values into the wrong fields, so
    ''' this list and the hub signature must change together.
    ''' </summary>
    <WebMethod(Description:="Add a Applet")> _
    Public Function AddApplet( _
        ByVal CreatedByUsersID As Int32, _
        ByVal CreatedDate As Date, _
        ByVal Title As String, _
        ByVal Code As String, _
        ByVal Codebase As String, _
        ByVal Archive As String, _
        ByVal AltText As String, _
        ByVal Align As Int32, _
        ByVal aHeight As String, _
        ByVal aWidth As String, _
        ByVal hSpace As Int32, _
        ByVal vSpace As Int32, _
        ByVal MayScript As Boolean, _
        ByVal aName As String, _
        ByVal PortalID As Int32, _
        ByVal Release As Int32, _
        ByVal JavaTypeID As Int32, _
        ByVal SuggestedFlag As Int32 _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.AddApplet( _
                    CreatedByUsersID, _
                    CreatedDate, _
                    Title, _
                    Code, _
                    Codebase, _
                    Archive, _
                    AltText, _
                    Align, _
                    aHeight, _
                    aWidth, _
                    hSpace, _
                    vSpace, _
                    MayScript, _
                    aName, _
                    PortalID, _
                    Release, _
                    JavaTypeID, _
                    SuggestedFlag _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' The array is passed ByRef, which ASMX turns into an in/out SOAP parameter. objApplet, as it
    ''' stands after the hub call, is serialized back to the client alongside the Int32 result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Applets")> _
    Public Function SaveAllApplet( _
        ByRef objApplet() As Transport.Applet _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.SaveAllApplet(objApplet)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Uses the same in/out arrangement for a single transport object. A refused call returns 0 and
    ''' sends the object back as it arrived.
    ''' </summary>
    <WebMethod(Description:="Save a Applet")> _
    Public Function SaveApplet( _
        ByRef objApplet As Transport.Applet _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.SaveApplet(objApplet)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Takes IDApplet first, then the same eighteen fields as AddApplet in the same order. Returns
    ''' the hub's Boolean, or False when Authenticater refuses.
    ''' </summary>
    <WebMethod(Description:="Update a Applet")> _
    Public Function UpdateApplet( _
        ByVal IDApplet As Int32, _
        ByVal CreatedByUsersID As Int32, _
        ByVal CreatedDate As Date, _
        ByVal Title As String, _
        ByVal Code As String, _
        ByVal Codebase As String, _
        ByVal Archive As String, _
        ByVal AltText As String, _
        ByVal Align As Int32, _
        ByVal aHeight As String, _
        ByVal aWidth As String, _
        ByVal hSpace As Int32, _
        ByVal vSpace As Int32, _
        ByVal MayScript As Boolean, _
        ByVal aName As String, _
        ByVal PortalID As Int32, _
        ByVal Release As Int32, _
        ByVal JavaTypeID As Int32, _
        ByVal SuggestedFlag As Int32 _
        ) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.UpdateApplet( _
                    IDApplet, _
                    CreatedByUsersID, _
                    CreatedDate, _
                    Title, _
                    Code, _
                    Codebase, _
                    Archive, _
                    AltText, _
                    Align, _
                    aHeight, _
                    aWidth, _
                    hSpace, _
                    vSpace, _
                    MayScript, _
                    aName, _
                    PortalID, _
                    Release, _
                    JavaTypeID, _
                    SuggestedFlag _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Nothing here computes a status. The flip and the meaning of the returned Int32 come entirely
    ''' from the hub.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Applet")> _
    Public Function FlipAppletRelease( _
        ByVal IDApplet As Int32 _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.FlipAppletRelease(IDApplet)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Passes only the key, and the returned Int32 is whatever the hub's CopyApplet yields. A
    ''' refused call returns 0.
    ''' </summary>
    <WebMethod(Description:="Copy a Applet")> _
    Public Function CopyApplet( _
        ByVal IDApplet As Int32 _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.CopyApplet(IDApplet)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' The DS and OBJ list methods take the same PortalID argument but serialize differently. The
    ''' DataSet travels with its schema, while GetAppletOBJ returns a typed Transport.Applet array.
    ''' Both return Nothing to a refused caller.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Applet as a dataset")> _
    Public Function GetAppletDS( _
        ByVal PortalID As Int32 _
        ) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.GetAppletDS(PortalID)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    <WebMethod(Description:="Get a collection of Applet as a transport object array")> _
    Public Function GetAppletOBJ( _
        ByVal PortalID As Int32 _
        ) As Transport.Applet()
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.GetAppletOBJ(PortalID)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' The single-record lookups are keyed by IDApplet. A refused call yields Nothing rather than
    ''' an empty DataSet or object.
    ''' </summary>
    <WebMethod(Description:="Get a Applet as a dataset")> _
    Public Function GetSingleAppletDS( _
        ByVal IDApplet As Int32 _
        ) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.GetSingleAppletDS( _
                    IDApplet _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    <WebMethod(Description:="Get a Applet as a transport object")> _
    Public Function GetSingleAppletOBJ( _
        ByVal IDApplet As Int32 _
        ) As Transport.Applet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.GetSingleAppletOBJ( _
                    IDApplet _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function


    ''' <summary>
    ''' The AppParam methods pair off with the Applet methods above and call the same hub section.
    ''' IDAppParam is the key, and the same authentication default and fault wrapping apply.
    ''' </summary>
    <WebMethod(Description:="Delete a AppParam")> _
    Public Function DeleteAppParam( _
        ByVal IDAppParam As Int32 _
        ) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.DeleteAppParam( _
                    IDAppParam _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' AppletID names the parent applet. The four values are forwarded in order, and 0 is returned
    ''' when Authenticater refuses.
    ''' </summary>
    <WebMethod(Description:="Add a AppParam")> _
    Public Function AddAppParam( _
        ByVal AppletID As Int32, _
        ByVal pName As String, _
        ByVal pValue As String, _
        ByVal Release As Int32 _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.AddAppParam( _
                    AppletID, _
                    pName, _
                    pValue, _
                    Release _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' As with SaveAllApplet, the ByRef array becomes an in/out SOAP parameter. After the hub call,
    ''' its contents go back to the client with the Int32 result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of AppParams")> _
    Public Function SaveAllAppParam( _
        ByRef objAppParam() As Transport.AppParam _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.SaveAllAppParam(objAppParam)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Sends the single AppParam back in the response as an in/out parameter, and returns 0 when
    ''' refused.
    ''' </summary>
    <WebMethod(Description:="Save a AppParam")> _
    Public Function SaveAppParam( _
        ByRef objAppParam As Transport.AppParam _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.SaveAppParam(objAppParam)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Takes the key first, then the same four fields as AddAppParam in the same order.
    ''' </summary>
    <WebMethod(Description:="Update a AppParam")> _
    Public Function UpdateAppParam( _
        ByVal IDAppParam As Int32, _
        ByVal AppletID As Int32, _
        ByVal pName As String, _
        ByVal pValue As String, _
        ByVal Release As Int32 _
        ) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.UpdateAppParam( _
                    IDAppParam, _
                    AppletID, _
                    pName, _
                    pValue, _
                    Release _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' The returned Int32 comes straight from the hub's flip for this IDAppParam.
    ''' </summary>
    <WebMethod(Description:="Flip status for a AppParam")> _
    Public Function FlipAppParamRelease( _
        ByVal IDAppParam As Int32 _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.FlipAppParamRelease(IDAppParam)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    <WebMethod(Description:="Copy a AppParam")> _
    Public Function CopyAppParam( _
        ByVal IDAppParam As Int32 _
        ) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.CopyAppParam(IDAppParam)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' The parameter list reads take the parent AppletID where the applet list reads take PortalID.
    ''' The DataSet and array forms differ only in how the rows are serialized.
    ''' </summary>
    <WebMethod(Description:="Get a collection of AppParam as a dataset")> _
    Public Function GetAppParamDS( _
        ByVal AppletID As Int32 _
        ) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.GetAppParamDS(AppletID)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    <WebMethod(Description:="Get a collection of AppParam as a transport object array")> _
    Public Function GetAppParamOBJ( _
        ByVal AppletID As Int32 _
        ) As Transport.AppParam()
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.GetAppParamOBJ(AppletID)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    <WebMethod(Description:="Get a AppParam as a dataset")> _
    Public Function GetSingleAppParamDS( _
        ByVal IDAppParam As Int32 _
        ) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.GetSingleAppParamDS( _
                    IDAppParam _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the hub's transport object for IDAppParam, or Nothing when Authenticater refuses.
    ''' </summary>
    <WebMethod(Description:="Get a AppParam as a transport object")> _
    Public Function GetSingleAppParamOBJ( _
        ByVal IDAppParam As Int32 _
        ) As Transport.AppParam
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.GetSingleAppParamOBJ( _
                    IDAppParam _
                )
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards seven arguments to the hub's GetAllApplet in the order given and returns its
    ''' DataSet. Partial is written in brackets because it is a reserved word in Visual Basic; the
    ''' brackets are not part of the name, so the SOAP parameter is still called Partial. Integer
    ''' here is the same type as the Int32 used elsewhere.
    ''' </summary>
    <WebMethod(Description:="Gets all applets meeting the requirements")> _
    Public Function GetAllApplet(ByVal GroupTypeValue As Integer, _
                                    ByVal NumberofRecs As Integer, ByVal [Partial] As String, _
                                        ByVal PortalID As Integer, ByVal ListTypeID As Integer, ByVal ShowStatus As Boolean, _
                                            ByVal ShowAll As Boolean) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Java.GetAllApplet(GroupTypeValue, NumberofRecs, [Partial], PortalID, ListTypeID, ShowStatus, ShowAll)
            Catch ex As Exception
                Throw (New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode))
            End Try
        End If
    End Function

    ' put new method names in here - do not put DataTable methods here

End Class
End Namespace
