' Exposes configuration records as ASMX SOAP web methods, each of which forwards its arguments
' unchanged to the matching member of objHub.Config and returns that member's result. Every method
' follows the same sequence: check Me.Authenticater from BaseClass, call SetConnection to create
' the one BrivaVan.Data.Hub the instance uses, call the Hub, and rethrow any exception as a
' SoapException with the server fault code and the original message. The methods are grouped by
' record kind (Config, ConfigSP, the link, style, table, task, depend, field, file, menu, page,
' role, section and setting records). Each group has Delete, Add, Save, SaveAll, Update and Get
' variants, some also have Flip and Copy, and the Get variants return either a DataSet or
' transport objects. When authentication fails, no Return runs, so the client receives the return
' type's default value instead of a fault.
Imports System.Web.Services

Namespace beldaVan.Services
''' <summary>
''' The Namespace argument sets the XML namespace of the WSDL and of every SOAP message. Generated
''' client proxies are bound to this URI, so changing it means existing clients' requests no longer
''' match these operations until the proxies are regenerated.
''' </summary>
<System.Web.Services.WebService(Namespace:="http://tempuri.org/Services/Config")> _
Public Class Config
    Inherits BaseClass

#Region " Component Designer generated code "

    ''' <summary>
    ''' Runs the BaseClass constructor first, then InitializeComponent, which creates the components
    ''' container that Dispose later releases. The Hub is not created here. It is built on first use
    ''' by SetConnection, so constructing the service does not need a connection string.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Releases the designer container only on an explicit dispose, when disposing is True. On the
    ''' finalizer path, managed objects are left alone. MyBase.Dispose is called in both cases, so
    ''' the base class's own Dispose still runs.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Component Designer
        'Do not modify it using the code editor.
        If disposing Then
            ' components stays Nothing only if InitializeComponent never ran, and this guard
            ' prevents a NullReferenceException in that case.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Private objUtils As PriteLix.Support.DBConvertNulls
    Private objControlUtils As beldaVan.Support.DropDowns
    Private objPageUtils As beldaVan.Support.Utilities
    ''' <summary>
    ''' SetConnection creates this field on first use, and every web method in the same instance
    ''' then reuses it. All data access in this class goes through objHub.Config. ASMX creates a new
    ''' service instance for each request, so in practice one Hub serves one SOAP call.
    ''' </summary>
    Private objHub As BrivaVan.Data.Hub

    ''' <summary>
    ''' Builds the Hub only when objHub is still Nothing, so repeated calls within one instance cost
    ''' nothing after the first. The connection string is read from the current request's
    ''' HttpContext.Items under the key "connectionString", so something earlier in the same request
    ''' must have stored it there. If the key is absent, Nothing is what reaches the Hub
    ''' constructor. Each web method calls this inside its Try block, so a failure while building
    ''' the Hub reaches the client as a SOAP fault like any data error.
    ''' </summary>
    Private Sub SetConnection()
        If objHub Is Nothing Then objHub = New BrivaVan.Data.Hub(Me.Context.Items("connectionString"))
    End Sub

#Region "Config"

    ''' <summary>
    ''' Deletes one Config by its ID and returns the Hub's Boolean result unchanged. The guard, lazy
    ''' connection and fault wrapping below are repeated in the same form in every web method of
    ''' this class, so a change to that pattern has to be made in each method.
    ''' </summary>
    <WebMethod(Description:="Delete a Config")> _
    Public Function DeleteConfig(ByVal IDConfig As Integer) As Boolean

        ' Me.Authenticater is inherited from BaseClass and read as a Boolean. When it is False,
        ' the body is skipped and the function reaches End Function without a Return. The SOAP
        ' response then carries the type's default: False here, 0 for Integer results, and Nothing
        ' for DataSet, object and array results. No fault is raised, so the client sees a normal
        ' reply.
        If Me.Authenticater Then
            ' The Try covers both SetConnection and the Hub call, so a problem creating the Hub
            ' and a problem inside the data call reach the client in the same form.
            Try
                ' This call must come before objHub is used. On the first call of an instance
                ' objHub is still Nothing, and the next line would throw without it.
                SetConnection()
                ' The Hub's result is passed straight back. This layer does no checking of the ID,
                ' so any validation or not-found handling belongs to the Hub.
                Return objHub.Config.DeleteConfig(IDConfig)
            Catch ex As Exception
                ' Every exception becomes a SOAP fault with the Server fault code, which tells the
                ' client the failure was on the service side. Only ex.Message is copied into the
                ' fault, so the original exception type, stack trace and inner exception are not
                ' sent to the client.
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a Config from scalar values and returns the Hub's Integer result, which is 0 when
    ''' authentication fails. Arguments are positional: the Hub call lists them in the declared
    ''' order. Many neighbouring parameters share a type (Integer or String), so reordering on one
    ''' side only would still compile but hand values to the wrong Hub parameters.
    ''' </summary>
    <WebMethod(Description:="Add a Config")> _
    Public Function AddConfig(ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfig(Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves an array of Config transport objects in one request and returns the Hub's Integer.
    ''' Because the array is ByRef, ASMX treats it as an in/out SOAP parameter, and the array as the
    ''' Hub leaves it is serialized back to the client with the result. A Nothing or empty array is
    ''' forwarded to the Hub without any check.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Configs")> _
    Public Function SaveAllConfig(ByRef objConfig() As beldaVan.Transport.Config) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfig(objConfig)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Single-object counterpart of SaveAllConfig. The ByRef object is also written back into the
    ''' SOAP response, so any change the Hub makes to it during the save reaches the caller along
    ''' with the Integer result.
    ''' </summary>
    <WebMethod(Description:="Save a Config")> _
    Public Function SaveConfig(ByRef objConfig As beldaVan.Transport.Config) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfig(objConfig)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the Config identified by IDConfig using the same values AddConfig takes, in the same
    ''' order after the ID, and returns the Hub's Boolean. A failed guard also yields False, with no
    ''' fault to distinguish it.
    ''' </summary>
    <WebMethod(Description:="Update a Config")> _
    Public Function UpdateConfig(ByVal IDConfig As Integer, ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfig(IDConfig, Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Forwards only the ID. The Hub works out what the release flip means and which Integer to
    ''' return, and this method adds nothing to it. An unauthenticated call yields 0.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Config")> _
    Public Function FlipConfigRelease(ByVal IDConfig As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigRelease(IDConfig)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns the Hub's DataSet of Configs for one portal, with the OnlyValue flag passed through
    ''' unchanged. ASMX serializes a DataSet together with its inline XML schema, so clients can
    ''' rebuild the tables. A failed guard yields Nothing.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Config as a dataset")> _
    Public Function GetConfigDS(ByVal PortalID As Integer, ByVal OnlyValue As Boolean) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigDS(PortalID, OnlyValue)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Same arguments as GetConfigDS, but the result is an array of Config transport objects that
    ''' serializes as a plain XML array, not a DataSet. A client can switch between the two shapes
    ''' without changing its arguments.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Config as a transport object array")> _
    Public Function GetConfigOBJ(ByVal PortalID As Integer, ByVal OnlyValue As Boolean) As beldaVan.Transport.Config()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigOBJ(PortalID, OnlyValue)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one Config by its ID as a DataSet. Nothing comes back when the guard fails, and also
    ''' whenever the Hub itself returns Nothing.
    ''' </summary>
    <WebMethod(Description:="Get a Config as a dataset")> _
    Public Function GetSingleConfigDS(ByVal IDConfig As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigDS(IDConfig)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigDS for the same ID. The single object is returned as
    ''' the Hub produced it.
    ''' </summary>
    <WebMethod(Description:="Get a Config as a transport object")> _
    Public Function GetSingleConfigOBJ(ByVal IDConfig As Integer) As beldaVan.Transport.Config

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigOBJ(IDConfig)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigSP"

    ''' <summary>
    ''' Deletes one ConfigSP by its own ID, not by ConfigID. The result is the Hub's Boolean, or
    ''' False when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigSP")> _
    Public Function DeleteConfigSP(ByVal IDConfigSP As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigSP(IDConfigSP)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigSP under the given ConfigID and returns the Hub's Integer. spBody is a Byte
    ''' array, which SOAP carries as base64 text: a 3,000-byte body travels as 4,000 characters, so
    ''' large bodies grow by about a third on the wire. A Nothing array is forwarded as Nothing.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigSP")> _
    Public Function AddConfigSP(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, ByVal Description As String, ByVal spBody() As Byte) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigSP(ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigSP transport objects. The ByRef array round-trips, so the client gets
    ''' back the array as the Hub left it along with the Integer result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigSPs")> _
    Public Function SaveAllConfigSP(ByRef objConfigSP() As beldaVan.Transport.ConfigSP) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigSP(objConfigSP)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigSP. As a ByRef parameter, the object is serialized back to the caller after
    ''' the Hub returns, which lets Hub-side changes to it reach the client.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigSP")> _
    Public Function SaveConfigSP(ByRef objConfigSP As beldaVan.Transport.ConfigSP) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigSP(objConfigSP)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates a ConfigSP. IDConfigSP comes first, followed by the AddConfigSP parameters in the
    ''' same order, including the base64-carried spBody. Returns the Hub's Boolean.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigSP")> _
    Public Function UpdateConfigSP(ByVal IDConfigSP As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, ByVal Description As String, ByVal spBody() As Byte) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigSP(IDConfigSP, ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Asks the Hub to copy the ConfigSP with this ID and returns its Integer result unchanged. A
    ''' failed guard yields 0.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigSP")> _
    Public Function CopyConfigSP(ByVal IDConfigSP As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigSP(IDConfigSP)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigSPs that belong to one Config, identified by ConfigID, as a DataSet. The
    ''' filter value is passed to the Hub untouched.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigSP as a dataset")> _
    Public Function GetConfigSPDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigSPDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigSPDS for the same ConfigID. It returns ConfigSP transport objects in
    ''' place of a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigSP as a transport object array")> _
    Public Function GetConfigSPOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigSP()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigSPOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigSP by its own ID as a DataSet. Nothing comes back on a failed guard.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigSP as a dataset")> _
    Public Function GetSingleConfigSPDS(ByVal IDConfigSP As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigSPDS(IDConfigSP)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigSPDS. The Hub supplies the object and this method
    ''' returns it as is.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigSP as a transport object")> _
    Public Function GetSingleConfigSPOBJ(ByVal IDConfigSP As Integer) As beldaVan.Transport.ConfigSP

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigSPOBJ(IDConfigSP)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigSPLink"

    ''' <summary>
    ''' Deletes one ConfigSPLink by its ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigSPLink")> _
    Public Function DeleteConfigSPLink(ByVal IDConfigSPLink As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigSPLink(IDConfigSPLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigSPLink carrying a ConfigTablesID and a ConfigSPID, with Force and Release
    ''' passed as Integers, and returns the Hub's Integer. The two IDs are adjacent Integers, so
    ''' swapping them at a call site would compile without complaint.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigSPLink")> _
    Public Function AddConfigSPLink(ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal Force As Integer, ByVal Release As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigSPLink(ConfigTablesID, ConfigSPID, Force, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves a batch of ConfigSPLink transport objects. The ByRef array is serialized back to the
    ''' client with the Integer result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigSPLinks")> _
    Public Function SaveAllConfigSPLink(ByRef objConfigSPLink() As beldaVan.Transport.ConfigSPLink) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigSPLink(objConfigSPLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigSPLink. The ByRef object travels back in the response after the Hub has
    ''' handled it.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigSPLink")> _
    Public Function SaveConfigSPLink(ByRef objConfigSPLink As beldaVan.Transport.ConfigSPLink) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigSPLink(objConfigSPLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigSPLink identified by IDConfigSPLink. The remaining four values follow the
    ''' same order as AddConfigSPLink, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigSPLink")> _
    Public Function UpdateConfigSPLink(ByVal IDConfigSPLink As Integer, ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal Force As Integer, ByVal Release As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigSPLink(IDConfigSPLink, ConfigTablesID, ConfigSPID, Force, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigSPLink through the Hub and returns whatever Integer the
    ''' Hub reports. A failed guard yields 0.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigSPLink")> _
    Public Function FlipConfigSPLinkRelease(ByVal IDConfigSPLink As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigSPLinkRelease(IDConfigSPLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigSPLink through the Hub and returns its Integer result unchanged.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigSPLink")> _
    Public Function CopyConfigSPLink(ByVal IDConfigSPLink As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigSPLink(IDConfigSPLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Takes no arguments, so unlike the ConfigSP lists it is not scoped by ConfigID. The Hub's
    ''' parameterless GetConfigSPLinkDS alone decides which rows come back.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigSPLink as a dataset")> _
    Public Function GetConfigSPLinkDS() As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigSPLinkDS()
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigSPLinkDS. It also has no filter, so its scope is set entirely by the
    ''' Hub.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigSPLink as a transport object array")> _
    Public Function GetConfigSPLinkOBJ() As beldaVan.Transport.ConfigSPLink()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigSPLinkOBJ()
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigSPLink by its ID as a DataSet, or Nothing on a failed guard.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigSPLink as a dataset")> _
    Public Function GetSingleConfigSPLinkDS(ByVal IDConfigSPLink As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigSPLinkDS(IDConfigSPLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigSPLinkDS for the same ID.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigSPLink as a transport object")> _
    Public Function GetSingleConfigSPLinkOBJ(ByVal IDConfigSPLink As Integer) As beldaVan.Transport.ConfigSPLink

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigSPLinkOBJ(IDConfigSPLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigStyleAttr"

    ''' <summary>
    ''' Deletes one ConfigStyleAttr by its ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigStyleAttr")> _
    Public Function DeleteConfigStyleAttr(ByVal IDConfigStyleAttr As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigStyleAttr(IDConfigStyleAttr)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigStyleAttr under ConfigStylesID from a mix of Integer and String values, passed
    ''' in declared order, and returns the Hub's Integer. StyleColor, StyleFile, StyleValue and
    ''' StyleDefinition are consecutive Strings, so their order must stay identical in the signature
    ''' and in the Hub call.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigStyleAttr")> _
    Public Function AddConfigStyleAttr(ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigStyleAttr(ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigStyleAttr transport objects. The ByRef array is sent back to the client
    ''' along with the Integer result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigStyleAttrs")> _
    Public Function SaveAllConfigStyleAttr(ByRef objConfigStyleAttr() As beldaVan.Transport.ConfigStyleAttr) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigStyleAttr(objConfigStyleAttr)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigStyleAttr. The ByRef object is written back into the SOAP response after the
    ''' call.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigStyleAttr")> _
    Public Function SaveConfigStyleAttr(ByRef objConfigStyleAttr As beldaVan.Transport.ConfigStyleAttr) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigStyleAttr(objConfigStyleAttr)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigStyleAttr identified by IDConfigStyleAttr. The other values follow
    ''' AddConfigStyleAttr's order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigStyleAttr")> _
    Public Function UpdateConfigStyleAttr(ByVal IDConfigStyleAttr As Integer, ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigStyleAttr(IDConfigStyleAttr, ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigStyleAttr via the Hub and returns the Hub's Integer, or
    ''' 0 on a failed guard.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigStyleAttr")> _
    Public Function FlipConfigStyleAttrRelease(ByVal IDConfigStyleAttr As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigStyleAttrRelease(IDConfigStyleAttr)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigStyleAttr via the Hub and returns the Hub's Integer result.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigStyleAttr")> _
    Public Function CopyConfigStyleAttr(ByVal IDConfigStyleAttr As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigStyleAttr(IDConfigStyleAttr)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Parameterless list of ConfigStyleAttr rows as a DataSet. No ConfigStylesID filter is applied
    ''' here, so the Hub decides the scope.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigStyleAttr as a dataset")> _
    Public Function GetConfigStyleAttrDS() As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigStyleAttrDS()
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigStyleAttrDS, likewise without any filter argument.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigStyleAttr as a transport object array")> _
    Public Function GetConfigStyleAttrOBJ() As beldaVan.Transport.ConfigStyleAttr()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigStyleAttrOBJ()
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigStyleAttr by ID as a DataSet, or Nothing when the guard fails.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigStyleAttr as a dataset")> _
    Public Function GetSingleConfigStyleAttrDS(ByVal IDConfigStyleAttr As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigStyleAttrDS(IDConfigStyleAttr)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigStyleAttrDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigStyleAttr as a transport object")> _
    Public Function GetSingleConfigStyleAttrOBJ(ByVal IDConfigStyleAttr As Integer) As beldaVan.Transport.ConfigStyleAttr

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigStyleAttrOBJ(IDConfigStyleAttr)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigStyleLink"

    ''' <summary>
    ''' Deletes one ConfigStyleLink by ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigStyleLink")> _
    Public Function DeleteConfigStyleLink(ByVal IDConfigStyleLink As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigStyleLink(IDConfigStyleLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigStyleLink from a ConfigStylesID, a ModuleDefID and a Release value, all
    ''' Integers, and returns the Hub's Integer. Because all three share one type, their order is
    ''' the only thing keeping them apart.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigStyleLink")> _
    Public Function AddConfigStyleLink(ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigStyleLink(ConfigStylesID, ModuleDefID, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves a batch of ConfigStyleLink transport objects. The ByRef array comes back in the
    ''' response with the Integer result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigStyleLinks")> _
    Public Function SaveAllConfigStyleLink(ByRef objConfigStyleLink() As beldaVan.Transport.ConfigStyleLink) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigStyleLink(objConfigStyleLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigStyleLink. The ByRef object is serialized back to the caller.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigStyleLink")> _
    Public Function SaveConfigStyleLink(ByRef objConfigStyleLink As beldaVan.Transport.ConfigStyleLink) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigStyleLink(objConfigStyleLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigStyleLink identified by IDConfigStyleLink. The same three Integers as
    ''' AddConfigStyleLink follow in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigStyleLink")> _
    Public Function UpdateConfigStyleLink(ByVal IDConfigStyleLink As Integer, ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigStyleLink(IDConfigStyleLink, ConfigStylesID, ModuleDefID, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigStyleLink via the Hub and returns the Hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigStyleLink")> _
    Public Function FlipConfigStyleLinkRelease(ByVal IDConfigStyleLink As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigStyleLinkRelease(IDConfigStyleLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigStyleLink via the Hub and returns its Integer result, or 0 on a failed
    ''' guard.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigStyleLink")> _
    Public Function CopyConfigStyleLink(ByVal IDConfigStyleLink As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigStyleLink(IDConfigStyleLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Parameterless list of ConfigStyleLink rows as a DataSet, with the scope decided by the Hub.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigStyleLink as a dataset")> _
    Public Function GetConfigStyleLinkDS() As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigStyleLinkDS()
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigStyleLinkDS, also with no filter.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigStyleLink as a transport object array")> _
    Public Function GetConfigStyleLinkOBJ() As beldaVan.Transport.ConfigStyleLink()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigStyleLinkOBJ()
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigStyleLink by ID as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigStyleLink as a dataset")> _
    Public Function GetSingleConfigStyleLinkDS(ByVal IDConfigStyleLink As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigStyleLinkDS(IDConfigStyleLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigStyleLinkDS for the same ID.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigStyleLink as a transport object")> _
    Public Function GetSingleConfigStyleLinkOBJ(ByVal IDConfigStyleLink As Integer) As beldaVan.Transport.ConfigStyleLink

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigStyleLinkOBJ(IDConfigStyleLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigStyles"

    ''' <summary>
    ''' Deletes one ConfigStyles record by ID and returns the Hub's Boolean. ConfigStyleAttr and
    ''' ConfigStyleLink both refer to a ConfigStylesID, but this layer makes no check for such
    ''' dependents before forwarding the delete.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigStyles")> _
    Public Function DeleteConfigStyles(ByVal IDConfigStyles As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigStyles(IDConfigStyles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigStyles record under ConfigID with Title, Name, Description and Release, and
    ''' returns the Hub's Integer, or 0 when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigStyles")> _
    Public Function AddConfigStyles(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigStyles(ConfigID, Title, Name, Description, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigStyles transport objects. The ByRef array round-trips to the client.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigStyless")> _
    Public Function SaveAllConfigStyles(ByRef objConfigStyles() As beldaVan.Transport.ConfigStyles) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigStyles(objConfigStyles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigStyles record. The ByRef object is sent back in the response.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigStyles")> _
    Public Function SaveConfigStyles(ByRef objConfigStyles As beldaVan.Transport.ConfigStyles) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigStyles(objConfigStyles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigStyles record identified by IDConfigStyles. The AddConfigStyles values
    ''' follow in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigStyles")> _
    Public Function UpdateConfigStyles(ByVal IDConfigStyles As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigStyles(IDConfigStyles, ConfigID, Title, Name, Description, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigStyles record via the Hub and returns the Hub's
    ''' Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigStyles")> _
    Public Function FlipConfigStylesRelease(ByVal IDConfigStyles As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigStylesRelease(IDConfigStyles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigStyles record via the Hub and returns the Hub's Integer result.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigStyles")> _
    Public Function CopyConfigStyles(ByVal IDConfigStyles As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigStyles(IDConfigStyles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigStyles records of one Config as a DataSet, filtered by the ConfigID passed
    ''' to the Hub.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigStyles as a dataset")> _
    Public Function GetConfigStylesDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigStylesDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigStylesDS for the same ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigStyles as a transport object array")> _
    Public Function GetConfigStylesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigStyles()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigStylesOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigStyles record by ID as a DataSet, or Nothing on a failed guard.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigStyles as a dataset")> _
    Public Function GetSingleConfigStylesDS(ByVal IDConfigStyles As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigStylesDS(IDConfigStyles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigStylesDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigStyles as a transport object")> _
    Public Function GetSingleConfigStylesOBJ(ByVal IDConfigStyles As Integer) As beldaVan.Transport.ConfigStyles

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigStylesOBJ(IDConfigStyles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigTables"

    ''' <summary>
    ''' Deletes one ConfigTables record by ID and returns the Hub's Boolean. ConfigSPLink and
    ''' ConfigFields both carry a ConfigTablesID, but no check for them is made at this layer.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigTables")> _
    Public Function DeleteConfigTables(ByVal IDConfigTables As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigTables(IDConfigTables)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigTables record under ConfigID and returns the Hub's Integer. The signature mixes
    ''' Integers with a Boolean (textImage) and Strings (Description, fileGroup), passed in declared
    ''' order. Translated, Logging, Release and tblVersion are four adjacent Integers, where a swap
    ''' would go unnoticed by the compiler.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigTables")> _
    Public Function AddConfigTables(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigTables(ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigTables transport objects. The ByRef array is serialized back with the
    ''' Integer result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigTabless")> _
    Public Function SaveAllConfigTables(ByRef objConfigTables() As beldaVan.Transport.ConfigTables) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigTables(objConfigTables)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigTables record. The ByRef object returns to the client after the Hub call.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigTables")> _
    Public Function SaveConfigTables(ByRef objConfigTables As beldaVan.Transport.ConfigTables) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigTables(objConfigTables)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigTables record identified by IDConfigTables. The AddConfigTables values
    ''' follow in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigTables")> _
    Public Function UpdateConfigTables(ByVal IDConfigTables As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigTables(IDConfigTables, ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigTables record via the Hub and returns the Hub's
    ''' Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigTables")> _
    Public Function FlipConfigTablesRelease(ByVal IDConfigTables As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigTablesRelease(IDConfigTables)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigTables record via the Hub and returns its Integer result, or 0 on a failed
    ''' guard.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigTables")> _
    Public Function CopyConfigTables(ByVal IDConfigTables As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigTables(IDConfigTables)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' The configuration paths of the portal, which the connector's Config.GetConfigPathsDS reads
    ''' over web services. An unauthenticated call returns Nothing.
    ''' </summary>
    <WebMethod(Description:="Get the configuration paths as a dataset")> _
    Public Function GetConfigPathsDS(ByVal PortalID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                ' PortalID is forwarded unchanged to objHub.Config.GetConfigPathsDS. Unlike the
                ' ConfigTables lists around it, this read is scoped by portal, not by ConfigID.
                Return objHub.Config.GetConfigPathsDS(PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigTables records of one Config as a DataSet, filtered by ConfigID in the Hub.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigTables as a dataset")> _
    Public Function GetConfigTablesDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigTablesDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigTablesDS for the same ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigTables as a transport object array")> _
    Public Function GetConfigTablesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigTables()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigTablesOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigTables record by ID as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigTables as a dataset")> _
    Public Function GetSingleConfigTablesDS(ByVal IDConfigTables As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigTablesDS(IDConfigTables)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigTablesDS for the same ID.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigTables as a transport object")> _
    Public Function GetSingleConfigTablesOBJ(ByVal IDConfigTables As Integer) As beldaVan.Transport.ConfigTables

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigTablesOBJ(IDConfigTables)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigTaskLink"

    ''' <summary>
    ''' Deletes one ConfigTaskLink by ID and returns the Hub's Boolean, or False when authentication
    ''' fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigTaskLink")> _
    Public Function DeleteConfigTaskLink(ByVal IDConfigTaskLink As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigTaskLink(IDConfigTaskLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigTaskLink for a portal, with a ParentTaskID and a ConfigTasksID, and returns the
    ''' Hub's Integer. LastExecution is a Date, which SOAP carries as xs:dateTime. TimeInterval is
    ''' passed as a String without any parsing here, so its format is whatever the Hub accepts.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigTaskLink")> _
    Public Function AddConfigTaskLink(ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigTaskLink(PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigTaskLink transport objects. The ByRef array round-trips in the SOAP
    ''' response.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigTaskLinks")> _
    Public Function SaveAllConfigTaskLink(ByRef objConfigTaskLink() As beldaVan.Transport.ConfigTaskLink) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigTaskLink(objConfigTaskLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigTaskLink. The ByRef object is sent back to the client after the call.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigTaskLink")> _
    Public Function SaveConfigTaskLink(ByRef objConfigTaskLink As beldaVan.Transport.ConfigTaskLink) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigTaskLink(objConfigTaskLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigTaskLink identified by IDConfigTaskLink. The AddConfigTaskLink values
    ''' follow in the same order, LastExecution Date included, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigTaskLink")> _
    Public Function UpdateConfigTaskLink(ByVal IDConfigTaskLink As Integer, ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigTaskLink(IDConfigTaskLink, PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigTaskLink via the Hub and returns the Hub's Integer. This group has no Flip
    ''' method.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigTaskLink")> _
    Public Function CopyConfigTaskLink(ByVal IDConfigTaskLink As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigTaskLink(IDConfigTaskLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Takes no arguments from the client and always asks the Hub for the same fixed selection, so
    ''' callers cannot narrow the list.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigTaskLink as a dataset")> _
    Public Function GetConfigTaskLinkDS() As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                ' The values -1, -1 and True are fixed here. Their effect on which rows come back
                ' is decided by the Hub's GetConfigTaskLinkDS, so changing them changes the result
                ' for every client.
                Return objHub.Config.GetConfigTaskLinkDS(-1, -1, True)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigTaskLinkDS. It uses the same fixed Hub arguments, so both shapes
    ''' should describe the same selection.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigTaskLink as a transport object array")> _
    Public Function GetConfigTaskLinkOBJ() As beldaVan.Transport.ConfigTaskLink()

        If Me.Authenticater Then
            Try
                SetConnection()
                ' These fixed arguments match those of GetConfigTaskLinkDS. If the DataSet and
                ' array forms are to stay consistent, the two calls must be changed together.
                Return objHub.Config.GetConfigTaskLinkOBJ(-1, -1, True)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigTaskLink by ID as a DataSet, or Nothing on a failed guard.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigTaskLink as a dataset")> _
    Public Function GetSingleConfigTaskLinkDS(ByVal IDConfigTaskLink As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigTaskLinkDS(IDConfigTaskLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigTaskLinkDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigTaskLink as a transport object")> _
    Public Function GetSingleConfigTaskLinkOBJ(ByVal IDConfigTaskLink As Integer) As beldaVan.Transport.ConfigTaskLink

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigTaskLinkOBJ(IDConfigTaskLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigTasks"

    ''' <summary>
    ''' Deletes one ConfigTasks record by ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigTasks")> _
    Public Function DeleteConfigTasks(ByVal IDConfigTasks As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigTasks(IDConfigTasks)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigTasks record under ConfigID and returns the Hub's Integer. AssemblyName,
    ''' taskVersion, Culture, PubKeyToken and ClassName are five consecutive Strings forwarded in
    ''' declared order. Keeping that order identical in the signature and in the Hub call is the
    ''' only thing that keeps these values apart.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigTasks")> _
    Public Function AddConfigTasks(ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigTasks(ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigTasks transport objects. The ByRef array is serialized back with the
    ''' result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigTaskss")> _
    Public Function SaveAllConfigTasks(ByRef objConfigTasks() As beldaVan.Transport.ConfigTasks) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigTasks(objConfigTasks)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigTasks record. The ByRef object travels back to the caller.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigTasks")> _
    Public Function SaveConfigTasks(ByRef objConfigTasks As beldaVan.Transport.ConfigTasks) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigTasks(objConfigTasks)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigTasks record identified by IDConfigTasks. Every AddConfigTasks value
    ''' follows in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigTasks")> _
    Public Function UpdateConfigTasks(ByVal IDConfigTasks As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigTasks(IDConfigTasks, ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigTasks record via the Hub and returns its Integer. This group has no Flip
    ''' method.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigTasks")> _
    Public Function CopyConfigTasks(ByVal IDConfigTasks As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigTasks(IDConfigTasks)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigTasks records of one Config as a DataSet, filtered by ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigTasks as a dataset")> _
    Public Function GetConfigTasksDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigTasksDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigTasksDS for the same ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigTasks as a transport object array")> _
    Public Function GetConfigTasksOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigTasks()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigTasksOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigTasks record by ID as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigTasks as a dataset")> _
    Public Function GetSingleConfigTasksDS(ByVal IDConfigTasks As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigTasksDS(IDConfigTasks)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigTasksDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigTasks as a transport object")> _
    Public Function GetSingleConfigTasksOBJ(ByVal IDConfigTasks As Integer) As beldaVan.Transport.ConfigTasks

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigTasksOBJ(IDConfigTasks)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigDepend"

    ''' <summary>
    ''' Deletes one ConfigDepend record by ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigDepend")> _
    Public Function DeleteConfigDepend(ByVal IDConfigDepend As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigDepend(IDConfigDepend)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigDepend record under ConfigID and returns the Hub's Integer. cMajor, cMinor and
    ''' cRev are adjacent Integers, so their order in this signature and in the Hub call must stay
    ''' the same.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigDepend")> _
    Public Function AddConfigDepend(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigDepend(ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigDepend transport objects. The ByRef array round-trips to the client.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigDepends")> _
    Public Function SaveAllConfigDepend(ByRef objConfigDepend() As beldaVan.Transport.ConfigDepend) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigDepend(objConfigDepend)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigDepend record. The ByRef object is written back into the response.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigDepend")> _
    Public Function SaveConfigDepend(ByRef objConfigDepend As beldaVan.Transport.ConfigDepend) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigDepend(objConfigDepend)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigDepend record identified by IDConfigDepend. The AddConfigDepend values
    ''' follow in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigDepend")> _
    Public Function UpdateConfigDepend(ByVal IDConfigDepend As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigDepend(IDConfigDepend, ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigDepend record via the Hub and returns its Integer result. This group has no
    ''' Flip method.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigDepend")> _
    Public Function CopyConfigDepend(ByVal IDConfigDepend As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigDepend(IDConfigDepend)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigDepend records of one Config as a DataSet, filtered by ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigDepend as a dataset")> _
    Public Function GetConfigDependDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigDependDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigDependDS for the same ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigDepend as a transport object array")> _
    Public Function GetConfigDependOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigDepend()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigDependOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigDepend record by ID as a DataSet, or Nothing on a failed guard.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigDepend as a dataset")> _
    Public Function GetSingleConfigDependDS(ByVal IDConfigDepend As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigDependDS(IDConfigDepend)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigDependDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigDepend as a transport object")> _
    Public Function GetSingleConfigDependOBJ(ByVal IDConfigDepend As Integer) As beldaVan.Transport.ConfigDepend

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigDependOBJ(IDConfigDepend)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigFields"

    ''' <summary>
    ''' Deletes one ConfigFields record by ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigFields")> _
    Public Function DeleteConfigFields(ByVal IDConfigFields As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigFields(IDConfigFields)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigFields record under ConfigTablesID from twenty-three values in declared order,
    ''' and returns the Hub's Integer. The list interleaves Integers, Strings and Booleans (fdNull,
    ''' fdIdentity). Runs such as fdSort, fdType, fdSize and fdSeed, fdIncrement are same-typed
    ''' neighbours, so any reordering must be mirrored exactly in the Hub call.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigFields")> _
    Public Function AddConfigFields(ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigFields(ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigFields transport objects. The ByRef array is returned to the client with
    ''' the Integer result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigFieldss")> _
    Public Function SaveAllConfigFields(ByRef objConfigFields() As beldaVan.Transport.ConfigFields) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigFields(objConfigFields)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigFields record. The ByRef object is serialized back after the Hub call.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigFields")> _
    Public Function SaveConfigFields(ByRef objConfigFields As beldaVan.Transport.ConfigFields) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigFields(objConfigFields)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigFields record identified by IDConfigFields. All twenty-three
    ''' AddConfigFields values follow in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigFields")> _
    Public Function UpdateConfigFields(ByVal IDConfigFields As Integer, ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigFields(IDConfigFields, ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigFields record via the Hub and returns the Hub's
    ''' Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigFields")> _
    Public Function FlipConfigFieldsRelease(ByVal IDConfigFields As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigFieldsRelease(IDConfigFields)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigFields record via the Hub and returns its Integer result.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigFields")> _
    Public Function CopyConfigFields(ByVal IDConfigFields As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigFields(IDConfigFields)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists fields by ConfigTablesID, not by ConfigID, so a client first needs a ConfigTables ID
    ''' to use this DataSet query.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigFields as a dataset")> _
    Public Function GetConfigFieldsDS(ByVal ConfigTablesID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigFieldsDS(ConfigTablesID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigFieldsDS, also keyed by ConfigTablesID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigFields as a transport object array")> _
    Public Function GetConfigFieldsOBJ(ByVal ConfigTablesID As Integer) As beldaVan.Transport.ConfigFields()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigFieldsOBJ(ConfigTablesID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigFields record by ID as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigFields as a dataset")> _
    Public Function GetSingleConfigFieldsDS(ByVal IDConfigFields As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigFieldsDS(IDConfigFields)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigFieldsDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigFields as a transport object")> _
    Public Function GetSingleConfigFieldsOBJ(ByVal IDConfigFields As Integer) As beldaVan.Transport.ConfigFields

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigFieldsOBJ(IDConfigFields)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigFile"

    ''' <summary>
    ''' Deletes one ConfigFile record by ID and returns the Hub's Boolean. ConfigTasks and
    ''' ConfigMenu both carry a ConfigFileID, but no check for them is made here.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigFile")> _
    Public Function DeleteConfigFile(ByVal IDConfigFile As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigFile(IDConfigFile)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigFile record under ConfigID and returns the Hub's Integer. FileDate is a Date
    ''' sent as xs:dateTime, FileMD5 is passed as an opaque String with no hashing done in this
    ''' layer, and FileIgnore is a Boolean. FileMajor, FileMinor and the later FileRev, FileBuild
    ''' are separate Integer parameters that keep their declared positions in the Hub call.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigFile")> _
    Public Function AddConfigFile(ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As Date, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigFile(ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigFile transport objects. The ByRef array round-trips to the client.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigFiles")> _
    Public Function SaveAllConfigFile(ByRef objConfigFile() As beldaVan.Transport.ConfigFile) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigFile(objConfigFile)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigFile record. The ByRef object comes back in the response.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigFile")> _
    Public Function SaveConfigFile(ByRef objConfigFile As beldaVan.Transport.ConfigFile) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigFile(objConfigFile)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigFile record identified by IDConfigFile. The AddConfigFile values follow in
    ''' the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigFile")> _
    Public Function UpdateConfigFile(ByVal IDConfigFile As Integer, ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As Date, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigFile(IDConfigFile, ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigFile record via the Hub and returns its Integer. This group has no Flip
    ''' method.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigFile")> _
    Public Function CopyConfigFile(ByVal IDConfigFile As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigFile(IDConfigFile)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigFile records of one Config as a DataSet, filtered by ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigFile as a dataset")> _
    Public Function GetConfigFileDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigFileDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigFileDS for the same ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigFile as a transport object array")> _
    Public Function GetConfigFileOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigFile()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigFileOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigFile record by ID as a DataSet, or Nothing on a failed guard.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigFile as a dataset")> _
    Public Function GetSingleConfigFileDS(ByVal IDConfigFile As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigFileDS(IDConfigFile)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigFileDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigFile as a transport object")> _
    Public Function GetSingleConfigFileOBJ(ByVal IDConfigFile As Integer) As beldaVan.Transport.ConfigFile

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigFileOBJ(IDConfigFile)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigMenu"

    ''' <summary>
    ''' Deletes one ConfigMenu record by ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigMenu")> _
    Public Function DeleteConfigMenu(ByVal IDConfigMenu As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigMenu(IDConfigMenu)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigMenu record carrying both a ConfigID and a PortalID and returns the Hub's
    ''' Integer. imgMenu, urlMenu and UserDataString are consecutive Strings passed without any
    ''' validation here.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigMenu")> _
    Public Function AddConfigMenu(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal ConfigFileID As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigMenu(ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigMenu transport objects. The ByRef array is serialized back to the
    ''' caller.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigMenus")> _
    Public Function SaveAllConfigMenu(ByRef objConfigMenu() As beldaVan.Transport.ConfigMenu) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigMenu(objConfigMenu)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigMenu record. The ByRef object travels back in the response.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigMenu")> _
    Public Function SaveConfigMenu(ByRef objConfigMenu As beldaVan.Transport.ConfigMenu) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigMenu(objConfigMenu)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigMenu record identified by IDConfigMenu. The AddConfigMenu values follow in
    ''' the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigMenu")> _
    Public Function UpdateConfigMenu(ByVal IDConfigMenu As Integer, ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal ConfigFileID As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigMenu(IDConfigMenu, ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigMenu record via the Hub and returns the Hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigMenu")> _
    Public Function FlipConfigMenuRelease(ByVal IDConfigMenu As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigMenuRelease(IDConfigMenu)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigMenu record via the Hub and returns its Integer result.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigMenu")> _
    Public Function CopyConfigMenu(ByVal IDConfigMenu As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigMenu(IDConfigMenu)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Unlike most list queries, this one takes both ConfigID and PortalID, and both go to the Hub
    ''' in that order. The two are adjacent Integers, so a caller that swaps them still makes a
    ''' valid request.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigMenu as a dataset")> _
    Public Function GetConfigMenuDS(ByVal ConfigID As Integer, ByVal PortalID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigMenuDS(ConfigID, PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigMenuDS with the same ConfigID and PortalID pair.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigMenu as a transport object array")> _
    Public Function GetConfigMenuOBJ(ByVal ConfigID As Integer, ByVal PortalID As Integer) As beldaVan.Transport.ConfigMenu()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigMenuOBJ(ConfigID, PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigMenu record by ID as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigMenu as a dataset")> _
    Public Function GetSingleConfigMenuDS(ByVal IDConfigMenu As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigMenuDS(IDConfigMenu)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigMenuDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigMenu as a transport object")> _
    Public Function GetSingleConfigMenuOBJ(ByVal IDConfigMenu As Integer) As beldaVan.Transport.ConfigMenu

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigMenuOBJ(IDConfigMenu)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigPages"

    ''' <summary>
    ''' Deletes one ConfigPages record by ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigPages")> _
    Public Function DeleteConfigPages(ByVal IDConfigPages As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigPages(IDConfigPages)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigPages record under ConfigID and returns the Hub's Integer. tabIndex, tabid,
    ''' elid, ModuleDefID, Release and IsValid are six Integers in a row. Only their positions keep
    ''' them apart, so the signature and the Hub call must stay in step.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigPages")> _
    Public Function AddConfigPages(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigPages(ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigPages transport objects. The ByRef array round-trips with the Integer
    ''' result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigPagess")> _
    Public Function SaveAllConfigPages(ByRef objConfigPages() As beldaVan.Transport.ConfigPages) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigPages(objConfigPages)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigPages record. The ByRef object is written back into the SOAP response.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigPages")> _
    Public Function SaveConfigPages(ByRef objConfigPages As beldaVan.Transport.ConfigPages) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigPages(objConfigPages)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigPages record identified by IDConfigPages. The AddConfigPages values follow
    ''' in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigPages")> _
    Public Function UpdateConfigPages(ByVal IDConfigPages As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigPages(IDConfigPages, ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigPages record via the Hub and returns the Hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigPages")> _
    Public Function FlipConfigPagesRelease(ByVal IDConfigPages As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigPagesRelease(IDConfigPages)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigPages record via the Hub and returns its Integer result, or 0 on a failed
    ''' guard.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigPages")> _
    Public Function CopyConfigPages(ByVal IDConfigPages As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigPages(IDConfigPages)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigPages records of one Config as a DataSet, filtered by ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigPages as a dataset")> _
    Public Function GetConfigPagesDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigPagesDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigPagesDS for the same ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigPages as a transport object array")> _
    Public Function GetConfigPagesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigPages()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigPagesOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigPages record by ID as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigPages as a dataset")> _
    Public Function GetSingleConfigPagesDS(ByVal IDConfigPages As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigPagesDS(IDConfigPages)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigPagesDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigPages as a transport object")> _
    Public Function GetSingleConfigPagesOBJ(ByVal IDConfigPages As Integer) As beldaVan.Transport.ConfigPages

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigPagesOBJ(IDConfigPages)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigRoles"

    ''' <summary>
    ''' Deletes one ConfigRoles record by ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigRoles")> _
    Public Function DeleteConfigRoles(ByVal IDConfigRoles As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigRoles(IDConfigRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigRoles record under ConfigID with RoleCode, RoleName, Description and Release,
    ''' and returns the Hub's Integer. The three Strings are adjacent, so their order must match the
    ''' Hub's.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigRoles")> _
    Public Function AddConfigRoles(ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigRoles(ConfigID, RoleCode, RoleName, Description, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigRoles transport objects. The ByRef array is sent back to the client.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigRoless")> _
    Public Function SaveAllConfigRoles(ByRef objConfigRoles() As beldaVan.Transport.ConfigRoles) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigRoles(objConfigRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigRoles record. The ByRef object returns in the response.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigRoles")> _
    Public Function SaveConfigRoles(ByRef objConfigRoles As beldaVan.Transport.ConfigRoles) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigRoles(objConfigRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigRoles record identified by IDConfigRoles. The AddConfigRoles values follow
    ''' in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigRoles")> _
    Public Function UpdateConfigRoles(ByVal IDConfigRoles As Integer, ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigRoles(IDConfigRoles, ConfigID, RoleCode, RoleName, Description, Release)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigRoles record via the Hub and returns the Hub's Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigRoles")> _
    Public Function FlipConfigRolesRelease(ByVal IDConfigRoles As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigRolesRelease(IDConfigRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigRoles record via the Hub and returns its Integer result.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigRoles")> _
    Public Function CopyConfigRoles(ByVal IDConfigRoles As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigRoles(IDConfigRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigRoles records of one Config as a DataSet, filtered by ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigRoles as a dataset")> _
    Public Function GetConfigRolesDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigRolesDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigRolesDS for the same ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigRoles as a transport object array")> _
    Public Function GetConfigRolesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigRoles()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigRolesOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigRoles record by ID as a DataSet, or Nothing on a failed guard.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigRoles as a dataset")> _
    Public Function GetSingleConfigRolesDS(ByVal IDConfigRoles As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigRolesDS(IDConfigRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigRolesDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigRoles as a transport object")> _
    Public Function GetSingleConfigRolesOBJ(ByVal IDConfigRoles As Integer) As beldaVan.Transport.ConfigRoles

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigRolesOBJ(IDConfigRoles)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigSections"

    ''' <summary>
    ''' Deletes one ConfigSections record by ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigSections")> _
    Public Function DeleteConfigSections(ByVal IDConfigSections As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigSections(IDConfigSections)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigSections record from thirty-three values and returns the Hub's Integer. Long
    ''' runs of Strings (TitleField through IDField, TreeField through ImageField) and several
    ''' Booleans are passed purely by position. Release and ReleaseVal are separate Integer
    ''' parameters, and a change to either list has to be mirrored in the Hub call.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigSections")> _
    Public Function AddConfigSections(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigSections(ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigSections transport objects. The ByRef array round-trips to the client,
    ''' which matters for such a wide record because all of it travels both ways.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigSectionss")> _
    Public Function SaveAllConfigSections(ByRef objConfigSections() As beldaVan.Transport.ConfigSections) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigSections(objConfigSections)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigSections record. The ByRef object is serialized back after the Hub has
    ''' handled it.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigSections")> _
    Public Function SaveConfigSections(ByRef objConfigSections As beldaVan.Transport.ConfigSections) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigSections(objConfigSections)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigSections record identified by IDConfigSections. All thirty-three
    ''' AddConfigSections values follow in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigSections")> _
    Public Function UpdateConfigSections(ByVal IDConfigSections As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigSections(IDConfigSections, ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigSections record via the Hub and returns the Hub's
    ''' Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigSections")> _
    Public Function FlipConfigSectionsRelease(ByVal IDConfigSections As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigSectionsRelease(IDConfigSections)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigSections record via the Hub and returns its Integer result.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigSections")> _
    Public Function CopyConfigSections(ByVal IDConfigSections As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigSections(IDConfigSections)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigSections records of one Config as a DataSet, filtered by ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigSections as a dataset")> _
    Public Function GetConfigSectionsDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigSectionsDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigSectionsDS for the same ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigSections as a transport object array")> _
    Public Function GetConfigSectionsOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigSections()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigSectionsOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigSections record by ID as a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigSections as a dataset")> _
    Public Function GetSingleConfigSectionsDS(ByVal IDConfigSections As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigSectionsDS(IDConfigSections)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigSectionsDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigSections as a transport object")> _
    Public Function GetSingleConfigSectionsOBJ(ByVal IDConfigSections As Integer) As beldaVan.Transport.ConfigSections

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigSectionsOBJ(IDConfigSections)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

#Region "ConfigSettings"

    ''' <summary>
    ''' Deletes one ConfigSettings record by ID and returns the Hub's Boolean, or False when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Delete a ConfigSettings")> _
    Public Function DeleteConfigSettings(ByVal IDConfigSettings As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.DeleteConfigSettings(IDConfigSettings)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds a ConfigSettings record under ConfigID and returns the Hub's Integer. aValue is a
    ''' String whatever cTypes says, so no type checking of the value happens in this layer.
    ''' SectionID, SectionType and SectionPortalID are adjacent Integers that keep their order in
    ''' the Hub call.
    ''' </summary>
    <WebMethod(Description:="Add a ConfigSettings")> _
    Public Function AddConfigSettings(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal cTypes As Integer, ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNew As Integer, ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.AddConfigSettings(ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Batch save of ConfigSettings transport objects. The ByRef array is serialized back with the
    ''' result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ConfigSettingss")> _
    Public Function SaveAllConfigSettings(ByRef objConfigSettings() As beldaVan.Transport.ConfigSettings) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveAllConfigSettings(objConfigSettings)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves one ConfigSettings record. The ByRef object returns to the client.
    ''' </summary>
    <WebMethod(Description:="Save a ConfigSettings")> _
    Public Function SaveConfigSettings(ByRef objConfigSettings As beldaVan.Transport.ConfigSettings) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.SaveConfigSettings(objConfigSettings)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Updates the ConfigSettings record identified by IDConfigSettings. The AddConfigSettings
    ''' values follow in the same order, and the Hub's Boolean is returned.
    ''' </summary>
    <WebMethod(Description:="Update a ConfigSettings")> _
    Public Function UpdateConfigSettings(ByVal IDConfigSettings As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal cTypes As Integer, ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNew As Integer, ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer) As Boolean

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.UpdateConfigSettings(IDConfigSettings, ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Flips the release state of one ConfigSettings record via the Hub and returns the Hub's
    ''' Integer.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ConfigSettings")> _
    Public Function FlipConfigSettingsRelease(ByVal IDConfigSettings As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.FlipConfigSettingsRelease(IDConfigSettings)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Copies one ConfigSettings record via the Hub and returns its Integer result.
    ''' </summary>
    <WebMethod(Description:="Copy a ConfigSettings")> _
    Public Function CopyConfigSettings(ByVal IDConfigSettings As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.CopyConfigSettings(IDConfigSettings)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Lists the ConfigSettings records of one Config as a DataSet, filtered by ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigSettings as a dataset")> _
    Public Function GetConfigSettingsDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigSettingsDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetConfigSettingsDS for the same ConfigID.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ConfigSettings as a transport object array")> _
    Public Function GetConfigSettingsOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigSettings()

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigSettingsOBJ(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Fetches one ConfigSettings record by ID as a DataSet, or Nothing on a failed guard.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigSettings as a dataset")> _
    Public Function GetSingleConfigSettingsDS(ByVal IDConfigSettings As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigSettingsDS(IDConfigSettings)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object form of GetSingleConfigSettingsDS.
    ''' </summary>
    <WebMethod(Description:="Get a ConfigSettings as a transport object")> _
    Public Function GetSingleConfigSettingsOBJ(ByVal IDConfigSettings As Integer) As beldaVan.Transport.ConfigSettings

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigSettingsOBJ(IDConfigSettings)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns the Hub's DataSet of Config data for one portal. It differs from GetConfigDS in
    ''' taking only PortalID, with no OnlyValue flag.
    ''' </summary>
    <WebMethod(Description:="Get a Config as a transport object")> _
    Public Function GetConfigByPortalDS(ByVal PortalID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigByPortalDS(PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function


#End Region

#Region "Support Objects"

    ''' <summary>
    ''' Passes a Name and an IDConfig to the Hub and returns the Hub's Integer answer unchanged. The
    ''' values and their meaning are set by the Hub. A failed guard yields 0, which callers receive
    ''' as an ordinary reply.
    ''' </summary>
    <WebMethod(Description:="Check if Configuration is Unique")> _
    Public Function IsConfigUnique(ByVal Name As String, ByVal IDConfig As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.IsConfigUnique(Name, IDConfig)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns the Hub's DataSet of details for one Config, selected by ConfigID, or Nothing when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Get Configuration Details In A DataSet")> _
    Public Function GetConfigDetailsDS(ByVal ConfigID As Integer) As DataSet

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigDetailsDS(ConfigID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Resolves an Integer from a ConfigFieldsID through the Hub and returns it as a plain Integer,
    ''' not a DataSet. An unauthenticated call yields 0.
    ''' </summary>
    <WebMethod(Description:="Get Configuration ID By Configuration Fields In a DataSet")> _
    Public Function GetConfigIDByConfigFieldsID(ByVal ConfigFieldsID As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetConfigIDByConfigFieldsID(ConfigFieldsID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Looks up an Integer from a MasterConfigID and a PortalID via the Hub. Both arguments are
    ''' Integers passed in this order, and the result is 0 when the guard fails.
    ''' </summary>
    <WebMethod(Description:="Get Single Configuration By Master")> _
    Public Function GetSingleConfigByMaster(ByVal MasterConfigID As Integer, ByVal PortalID As Integer) As Integer

        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Config.GetSingleConfigByMaster(MasterConfigID, PortalID)
            Catch ex As Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        End If

    End Function

#End Region

End Class
End Namespace
