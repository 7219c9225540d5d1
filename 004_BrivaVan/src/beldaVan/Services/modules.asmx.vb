' Exposes the data layer's module operations as SOAP web methods, grouped into module links,
' module lists, modules and module definitions. Each web method follows the same path: it asks the
' inherited Authenticater() whether to proceed, builds a Data.Hub on first use through
' SetConnection, passes its arguments to the matching method on objHub.Modules and returns that
' result. The objHub field is the only state the methods share on an instance, so SetConnection
' has to run before any use of objHub. Any exception thrown inside the Try blocks reaches the
' client as a SOAP server fault that carries only the exception's message.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports BrivaVan.Data
Namespace beldaVan.Services
''' <summary>
''' The namespace given here qualifies the XML elements of this service's SOAP messages and WSDL, so
''' changing it breaks clients built against the current contract. Authenticater() is inherited from
''' BaseClass and is the only gate each web method checks before touching data.
''' </summary>
<WebService(Namespace:="http://tempuri.org/services/modules")> _
Public Class Modules
    Inherits BaseClass

#Region " Web Services Designer Generated Code "

    ''' <summary>
    ''' Created on demand by SetConnection and reused by every later call on the same instance; it
    ''' stays Nothing until the first authenticated request reaches SetConnection.
    ''' </summary>
    Private objHub As Data.Hub
    ''' <summary>
    ''' Lazily builds the hub so that the connection string is read only when a web method actually
    ''' needs data access, and not in the constructor.
    ''' </summary>
    Private Sub SetConnection()
        ' The Nothing check keeps one hub per instance: a second call on the same object reuses
        ' the existing hub instead of reading Context.Items again.
        If objHub Is Nothing Then
           ' Reads the value stored under the key "connectionString" in the current request's
           ' Context.Items; this code does not check that entry, so whatever the key holds,
           ' including Nothing, is what the hub receives.
           objHub = New Data.Hub(Context.Items("connectionString"))
        End If
    End Sub

    'CODEGEN: This procedure is required by the Web Services Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Performs only the designer setup; no database work happens here because objHub is created
    ''' later by SetConnection.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call

    End Sub

    'Required by the Web Services Designer
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' CODEGEN: This procedure is required by the Web Services Designer
        ' Do not modify it using the code editor.
        If disposing Then
            ' The components container is only filled by InitializeComponent, so the guard covers
            ' an instance whose setup did not complete.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both the disposing and finalizing paths so the base class can release its own
        ' resources after the designer container is gone.
        MyBase.Dispose(disposing)
    End Sub
#End Region

    #Region "     Module Cross Link Reference         "


    ''' <summary>
    ''' The pattern used by every web method starts here: check Authenticater(), connect, delegate,
    ''' and convert exceptions. When Authenticater() returns False the function ends without a
    ''' Return, so VB hands back the type's default, which is False for this Boolean result.
    ''' </summary>
    <WebMethod(Description:="Delete a ModuleLink")> _
Public Function DeleteModuleLink(ByVal IDModuleLink As Integer) As Boolean
        ' Authenticater() is called outside the Try, so an exception it throws is not converted by
        ' this method's handler.
        If Authenticater() Then
            Try
                ' SetConnection sits inside the Try so that a failure while creating the hub is
                ' also reported to the client as a SOAP fault.
                SetConnection()
                Return objHub.Modules.DeleteModuleLink(IDModuleLink)
            Catch ex As Exception
                ' Only ex.Message travels to the client; ServerFaultCode marks the fault as a
                ' server-side failure, and this constructor attaches neither the stack trace nor
                ' the original exception.
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Passes the six values positionally to AddModuleLink, so their order here must match the
    ''' data-layer signature. An unauthenticated call falls through and returns 0, the Integer
    ''' default.
    ''' </summary>
    <WebMethod(Description:="Add a ModuleLink")> _
  Public Function AddModuleLink(ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal ModuleListID As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.AddModuleLink(ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The array is passed ByRef, and ASMX treats a ByRef parameter as in/out, so any changes the
    ''' data layer makes to the array are sent back to the caller in the SOAP response.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ModuleLinks")> _
Public Function SaveAllModuleLink(ByRef objModuleLink() As Transport.ModuleLink) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.SaveAllModuleLink(objModuleLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' The single object is also ByRef, so values the data layer writes into it are returned to the
    ''' client together with the Integer result.
    ''' </summary>
    <WebMethod(Description:="Save a ModuleLink")> _
    Public Function SaveModuleLink(ByRef objModuleLink As Transport.ModuleLink) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.SaveModuleLink(objModuleLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' IDModuleLink selects the record and the remaining six values follow the same order as in
    ''' AddModuleLink. When authentication fails the result is False, the same value a client gets
    ''' back for a Boolean from the data layer.
    ''' </summary>
    <WebMethod(Description:="Update a ModuleLink")> _
  Public Function UpdateModuleLink(ByVal IDModuleLink As Integer, ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal ModuleListID As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.UpdateModuleLink(IDModuleLink, ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' The new state is whatever Integer FlipModuleLinkRelease returns; an unauthenticated caller
    ''' receives 0, which the client cannot tell apart from a data-layer result of 0.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ModuleLink")> _
Public Function FlipModuleLinkRelease(ByVal IDModuleLink As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.FlipModuleLinkRelease(IDModuleLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the Integer from CopyModuleLink unchanged, or 0 when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Copy a ModuleLink")> _
  Public Function CopyModuleLink(ByVal IDModuleLink As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.CopyModuleLink(IDModuleLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Takes no filter, so the result is whatever GetModuleLinkDS returns for its parameterless
    ''' call; an unauthenticated call returns Nothing.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ModuleLink as a dataset")> _
  Public Function GetModuleLinkDS() As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModuleLinkDS
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Gives the same collection as the DataSet method, but as serialized transport objects; a
    ''' failed authentication gives Nothing instead of an empty array.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ModuleLink as a transport object array")> _
Public Function GetModuleLinkOBJ() As Transport.ModuleLink()
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModuleLinkOBJ
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' IDModuleLink goes straight to the data layer; this method does not check whether the record
    ''' exists, and a missing record is handled by whatever GetSingleModuleLinkDS does.
    ''' </summary>
    <WebMethod(Description:="Get a ModuleLink as a dataset")> _
  Public Function GetSingleModuleLinkDS(ByVal IDModuleLink As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetSingleModuleLinkDS(IDModuleLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing either when authentication fails or when the data layer itself returns
    ''' Nothing.
    ''' </summary>
    <WebMethod(Description:="Get a ModuleLink as a transport object")> _
    Public Function GetSingleModuleLinkOBJ(ByVal IDModuleLink As Integer) As Transport.ModuleLink
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetSingleModuleLinkOBJ(IDModuleLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

    #Region "     Module List        "

    ''' <summary>
    ''' Follows the same delete pattern as DeleteModuleLink; False comes back both on a refused
    ''' authentication and on a False from the data layer.
    ''' </summary>
    <WebMethod(Description:="Delete a ModuleList")> _
Public Function DeleteModuleList(ByVal IDModuleList As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.DeleteModuleList(IDModuleList)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' The fourteen arguments are forwarded by position to AddModuleList, so adding, removing or
    ''' reordering a parameter here changes the web contract and has to stay aligned with the
    ''' data-layer method.
    ''' </summary>
    <WebMethod(Description:="Add a ModuleList")> _
   Public Function AddModuleList(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer) As Integer

        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.AddModuleList(CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' As with SaveAllModuleLink, the ByRef array lets data-layer changes to the ModuleList items
    ''' travel back to the caller.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ModuleLists")> _
Public Function SaveAllModuleList(ByRef objModuleList() As Transport.ModuleList) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.SaveAllModuleList(objModuleList)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' The ModuleList is ByRef, so fields the data layer fills in are returned to the client with
    ''' the Integer result.
    ''' </summary>
    <WebMethod(Description:="Save a ModuleList")> _
    Public Function SaveModuleList(ByRef objModuleList As Transport.ModuleList) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.SaveModuleList(objModuleList)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Uses the same argument order as AddModuleList, preceded by IDModuleList, which selects the
    ''' record to change.
    ''' </summary>
    <WebMethod(Description:="Update a ModuleList")> _
Public Function UpdateModuleList(ByVal IDModuleList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.UpdateModuleList(IDModuleList, CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns the Integer produced by CopyModuleList, or 0 when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Copy a ModuleList")> _
      Public Function CopyModuleList(ByVal IDModuleList As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.CopyModuleList(IDModuleList)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' The web signature has no parameter of its own, so each caller gets GetModuleListDS called
    ''' with the fixed argument -1 and cannot choose another value.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ModuleList as a dataset")> _
      Public Function GetModuleListDS() As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModuleListDS(-1)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Passes the same fixed -1 as GetModuleListDS, so both methods ask the data layer for the same
    ''' selection in different shapes.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ModuleList as a transport object array")> _
    Public Function GetModuleListOBJ() As Transport.ModuleList()
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModuleListOBJ(-1)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns one ModuleList as a DataSet, or Nothing if the caller is not authenticated.
    ''' </summary>
    <WebMethod(Description:="Get a ModuleList as a dataset")> _
      Public Function GetSingleModuleListDS(ByVal IDModuleList As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetSingleModuleListDS(IDModuleList)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The transport-object form of GetSingleModuleListDS; both forward IDModuleList without
    ''' checking it.
    ''' </summary>
    <WebMethod(Description:="Get a ModuleList as a transport object")> _
    Public Function GetSingleModuleListOBJ(ByVal IDModuleList As Integer) As Transport.ModuleList
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetSingleModuleListOBJ(IDModuleList)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

    #Region "     Modules        "

    ''' <summary>
    ''' Deletes through DeleteModules; a refused authentication gives False, as for the other
    ''' Boolean methods.
    ''' </summary>
    <WebMethod(Description:="Delete a Modules")> _
Public Function DeleteModules(ByVal IDModules As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.DeleteModules(IDModules)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' The twenty-nine parameters are forwarded one-for-one and by position to AddModules, so two
    ''' parameters of the same type, for example ModuleWidth and ModuleHeight, could be swapped
    ''' without a compiler error; keep the order identical in both places.
    ''' </summary>
    <WebMethod(Description:="Add a Modules")> _
  Public Function AddModules(ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, ByVal ModItemID As Integer, ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.AddModules(FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUsersID, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The ByRef array of Transport.Modules is sent back to the client after SaveAllModules runs,
    ''' so any data-layer changes to the items reach the caller.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Moduless")> _
Public Function SaveAllModules(ByRef objModules() As Transport.Modules) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.SaveAllModules(objModules)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Saves a single module; because of ByRef the client receives the object as the data layer
    ''' left it.
    ''' </summary>
    <WebMethod(Description:="Save a Modules")> _
    Public Function SaveModules(ByRef objModules As Transport.Modules) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.SaveModules(objModules)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Takes IDModules followed by the same twenty-nine values as AddModules, in the same order.
    ''' </summary>
    <WebMethod(Description:="Update a Modules")> _
  Public Function UpdateModules(ByVal IDModules As Integer, ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, ByVal ModItemID As Integer, ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.UpdateModules(IDModules, FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUsersID, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' FlipModulesRelease receives the fixed second argument -1, which the web caller cannot set;
    ''' the Integer it returns is passed on unchanged.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Modules")> _
  Public Function FlipModulesRelease(ByVal IDModules As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.FlipModulesRelease(IDModules, -1)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Unlike the methods above, this one has an explicit Else, but Return Nothing from an Integer
    ''' function still yields 0, so the result for an unauthenticated caller is the same as falling
    ''' through.
    ''' </summary>
    <WebMethod(Description:="Copy a Modules")> _
    Public Function CopyModules(ByVal IDModules As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.CopyModules(IDModules)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' ConfigID is forwarded as given; the explicit Return Nothing is the only result an
    ''' unauthenticated call can get.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Modules as a dataset")> _
      Public Function GetModulesDS(ByVal ConfigID As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModulesDS(ConfigID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' The array form of GetModulesDS for the same ConfigID; with no Else it falls through to
    ''' Nothing when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Modules as a transport object array")> _
    Public Function GetModulesOBJ(ByVal ConfigID As Integer) As Transport.Modules()
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModulesOBJ(ConfigID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns one module as a DataSet or Nothing, with no check on IDModules here.
    ''' </summary>
    <WebMethod(Description:="Get a Modules as a dataset")> _
      Public Function GetSingleModulesDS(ByVal IDModules As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetSingleModulesDS(IDModules)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The transport-object form of GetSingleModulesDS, with the same pass-through of IDModules.
    ''' </summary>
    <WebMethod(Description:="Get a Modules as a transport object")> _
    Public Function GetSingleModulesOBJ(ByVal IDModules As Integer) As Transport.Modules
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetSingleModulesOBJ(IDModules)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

    #Region "     Module Definition        "

    ''' <summary>
    ''' Return Nothing in a Boolean function gives False, so a refused call here looks like a failed
    ''' delete to the client.
    ''' </summary>
    <WebMethod(Description:="Delete a ModuleDef")> _
    Public Function DeleteModuleDef(ByVal IDModuleDef As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.DeleteModuleDef(IDModuleDef)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Forwards twenty-five values by position to AddModuleDef; Release and ReleaseVal are separate
    ''' Integer parameters, so keep their positions in step with the data-layer signature.
    ''' </summary>
    <WebMethod(Description:="Add a ModuleDef")> _
    Public Function AddModuleDef(ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As Date, ByVal OrderBy As String, ByVal TitleField As String, ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.AddModuleDef(PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Return Nothing in this Integer function gives 0 to an unauthenticated caller; the ByRef
    ''' array is returned as the data layer left it.
    ''' </summary>
    <WebMethod(Description:="Save a collection of ModuleDefs")> _
Public Function SaveAllModuleDef(ByRef objModuleDef() As Transport.ModuleDef) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.SaveAllModuleDef(objModuleDef)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' The extra parentheses around Authenticater() do not change the test; the flow matches
    ''' SaveAllModuleDef.
    ''' </summary>
    <WebMethod(Description:="Save a ModuleDef")> _
Public Function SaveModuleDef(ByRef objModuleDef As Transport.ModuleDef) As Integer
        If (Authenticater()) Then
            Try
                SetConnection()
                Return objHub.Modules.SaveModuleDef(objModuleDef)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' IDModuleDef comes first, then the same twenty-five values as AddModuleDef in the same order.
    ''' </summary>
    <WebMethod(Description:="Update a ModuleDef")> _
    Public Function UpdateModuleDef(ByVal IDModuleDef As Integer, ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As Date, ByVal OrderBy As String, ByVal TitleField As String, ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.UpdateModuleDef(IDModuleDef, PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns FlipModuleDefRelease's Integer, or 0 from Return Nothing when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Flip status for a ModuleDef")> _
  Public Function FlipModuleDefRelease(ByVal IDModuleDef As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.FlipModuleDefRelease(IDModuleDef)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If
    End Function

   
    ''' <summary>
    ''' CopyModuleDef gets an empty string as its fixed second argument, so web callers cannot
    ''' supply that value.
    ''' </summary>
    <WebMethod(Description:="Copy a ModuleDef")> _
    Public Function CopyModuleDef(ByVal IDModuleDef As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.CopyModuleDef(IDModuleDef, "")
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' All three filters go through unchanged to GetModuleDefDS; this method does not check any
    ''' combination of ConfigID, PortalID and ShowAll.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ModuleDef as a dataset")> _
    Public Function GetModuleDefDS(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModuleDefDS(ConfigID, PortalID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Takes the same filters as GetModuleDefDS but returns transport objects, so the two can be
    ''' compared directly.
    ''' </summary>
    <WebMethod(Description:="Get a collection of ModuleDef as a transport object array")> _
    Public Function GetModuleDefOBJ(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean) As Transport.ModuleDef()
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModuleDefOBJ(ConfigID, PortalID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns one definition as a DataSet, or Nothing when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Get a ModuleDef as a dataset")> _
      Public Function GetSingleModuleDefDS(ByVal IDModuleDef As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetSingleModuleDefDS(IDModuleDef)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' The transport-object form of GetSingleModuleDefDS for the same IDModuleDef.
    ''' </summary>
    <WebMethod(Description:="Get a ModuleDef as a transport object")> _
    Public Function GetSingleModuleDefOBJ(ByVal IDModuleDef As Integer) As Transport.ModuleDef
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetSingleModuleDefOBJ(IDModuleDef)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Filters by ConfigID and ShowAll only, with no PortalID, and returns only a DataSet form.
    ''' </summary>
    <WebMethod(Description:="Get a ModuleDef by config")> _
    Public Function GetModuleDefByConfigDS(ByVal ConfigID As Integer, ByVal ShowAll As Boolean) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModuleDefByConfigDS(ConfigID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Although the description mentions ModuleDef, this calls GetModulesByElementIDDS with
    ''' ElementID and FacesID, and returns that DataSet or Nothing when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Get a ModuleDef by element or face")> _
    Public Function GetModulesByElementIDDS(ByVal ElementID As Integer, ByVal FacesID As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.Modules.GetModulesByElementIDDS(ElementID, FacesID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return Nothing
        End If
    End Function


#End Region

End Class
End Namespace
