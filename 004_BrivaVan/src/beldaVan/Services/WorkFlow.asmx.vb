' Exposes SOAP web methods for four kinds of record: work lists, workflows, work users and work
' steps. Each kind has delete, add, save, save-all, update, release-flip, copy and four read
' operations. Every web method follows the same path: it calls Authenticater, lazily builds the
' BrivaVan.Data.Hub through SetConnection, forwards its arguments unchanged to the matching method
' on objHub.WorkFlow, and returns that result as is. Any exception raised while connecting or
' inside the hub is rethrown as a SoapException with the original message and the server fault
' code. The hub lives in an instance field that stays Nothing until SetConnection runs, so each
' method calls SetConnection before touching objHub.
Imports System.ComponentModel 
Imports beldaVan.Data
Imports System.Data
Imports System.Web.Services 
Imports System.Web.Services.Protocols 
Imports System.Web.Services.Description 
Imports beldaVan.Data.SqlTypes 
Namespace beldaVan.Services

    ''' <summary>
    ''' The attribute sets the XML namespace used in this service's WSDL and SOAP messages. Changing
    ''' it changes the contract that existing client proxies were generated against.
    ''' </summary>
    <WebService(Namespace:="http://tempuri.org/Services/WorkFlow")> _
    Public Class WorkFlow
        Inherits beldaVan.Services.BaseClass

#Region " Web Services Designer Generated Code "

        ''' <summary>
        ''' The base constructor runs before InitializeComponent, so whatever the base class sets up
        ''' is ready before the designer container is created.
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
        'It can be modified using the Web Services Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub

        ''' <summary>
        ''' The designer container is released only when disposing is True, meaning an explicit
        ''' Dispose rather than finalization. The call then always passes on to the base class so it
        ''' can release its own resources.
        ''' </summary>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            'CODEGEN: This procedure is required by the Web Services Designer
            'Do not modify it using the code editor.
            If disposing Then
                ' components is Nothing if construction stopped before InitializeComponent ran,
                ' and this check keeps cleanup from raising a NullReferenceException in that case.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub
#End Region
#Region " Global Declarations "
        Dim objUtils As PriteLix.Support.DBConvertNulls
        Dim objControlUtils As beldaVan.Support.DropDowns
        Dim objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' Data access object shared by every web method on this instance. It is Nothing until
        ''' SetConnection first runs, so each method calls SetConnection before using it.
        ''' </summary>
        Dim objHub As BrivaVan.Data.Hub
        ''' <summary>
        ''' Creates the hub only once per service instance. Later calls find the field already set
        ''' and reuse the same object, so the connection string is read only on the first call.
        ''' </summary>
        Private Sub SetConnection()
            If objHub Is Nothing Then
                ' The connection string is read from the current request's Context.Items under the
                ' key connectionString, so an earlier stage of the request must store it there. If
                ' the key is absent, CType yields Nothing, and that is what the Hub constructor
                ' receives.
                objHub = New BrivaVan.Data.Hub(CType(Context.Items.Item("connectionString"), String))
            End If
        End Sub
#End Region

#Region " WorkList WebServices "

#Region " WorkList DeleteWorkList "

        ''' <summary>
        ''' Removes the work list with the given ID through the hub and returns the hub's Boolean
        ''' result unchanged.
        ''' </summary>
        <WebMethod(Description:="Delete a WorkList")> _
        Public Function DeleteWorkList(ByVal IDWorkList As Integer) As Boolean
            ' When Authenticater returns False, the Else branch is empty and no Return runs, so
            ' Visual Basic returns the Boolean default, False. That looks the same to the client
            ' as a delete the hub reports as unsuccessful.
            If Authenticater() Then
                Try
                    ' SetConnection sits inside the Try, so a failure while building the hub also
                    ' reaches the client as a SOAP fault rather than an unhandled error.
                    SetConnection()
                    Return objHub.WorkFlow.DeleteWorkList(IDWorkList)
                Catch ex As Exception
                    ' Only ex.Message is carried into the SoapException. The original exception
                    ' type, stack trace and inner exceptions are not passed on, so the client sees
                    ' a plain server fault.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkList AddWorkList "

        ''' <summary>
        ''' Creates a work list from twenty-one separate values and returns the hub's Integer
        ''' result. The arguments are forwarded by position, so adding or reordering a parameter
        ''' here must be matched in objHub.WorkFlow.AddWorkList, and it also changes the published
        ''' WSDL.
        ''' </summary>
        <WebMethod(Description:="Add a WorkList")> _
        Public Function AddWorkList(ByVal WorkFlowID As Integer, ByVal wStep As Integer, ByVal Title As String, ByVal Summary As String, ByVal ToValue As String, ByVal FromValue As String, ByVal Approx As String, ByVal Sort As Integer, ByVal WholeStep As Boolean, ByVal updateRoles As String, ByVal wrkInternal As Boolean, ByVal wrkTabIndex As Integer, ByVal wrkTabID As Integer, ByVal wrkElementsID As Integer, ByVal wrkPortalID As Integer, ByVal wrkURL As String, ByVal AppendVars As String, ByVal Release As Integer, ByVal listImage As String, ByVal listIcon As String, ByVal AllowBack As Integer) As Integer
            ' A refused call falls through the empty Else and returns the Integer default, 0.
            If Authenticater() Then
                Try
                    SetConnection()
                    ' No value is checked at this layer, so empty strings, Nothing strings and
                    ' zero IDs reach the data layer exactly as the client sent them.
                    Return objHub.WorkFlow.AddWorkList(WorkFlowID, wStep, Title, Summary, ToValue, FromValue, Approx, Sort, WholeStep, updateRoles, wrkInternal, wrkTabIndex, wrkTabID, wrkElementsID, wrkPortalID, wrkURL, AppendVars, Release, listImage, listIcon, AllowBack)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkList SaveAllWorkList "

        ''' <summary>
        ''' The array is ByRef, so ASP.NET web services treat it as an in/out parameter. Its final
        ''' contents are serialized back to the client along with the Integer result, so changes the
        ''' hub makes to the elements reach the caller.
        ''' </summary>
        <WebMethod(Description:="Save a collection of WorkLists")> _
        Public Function SaveAllWorkList(ByRef objWorkList() As beldaVan.Transport.WorkList) As Integer
            ' If Authenticater refuses, the result is 0 and the array goes back to the client
            ' exactly as it arrived.
            If Authenticater() Then
                Try
                    SetConnection()
                    ' The array reference is passed straight through, so a Nothing or empty array
                    ' is handled entirely by the hub's SaveAllWorkList.
                    Return objHub.WorkFlow.SaveAllWorkList(objWorkList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkList SaveWorkList "

        ''' <summary>
        ''' Single-object form of SaveAllWorkList. Because the object is ByRef, its state after the
        ''' hub call is also returned in the SOAP response.
        ''' </summary>
        <WebMethod(Description:="Save a WorkList")> _
        Public Function SaveWorkList(ByRef objWorkList As beldaVan.Transport.WorkList) As Integer
            ' An unauthenticated caller receives 0, and the object comes back unmodified.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.SaveWorkList(objWorkList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkList UpdateWorkList "

        ''' <summary>
        ''' Takes the work list ID followed by the same twenty-one values as AddWorkList, in the
        ''' same order, and forwards them to the hub. When a field is added, both parameter lists
        ''' and both hub signatures move together.
        ''' </summary>
        <WebMethod(Description:="Update a WorkList")> _
        Public Function UpdateWorkList(ByVal IDWorkList As Integer, ByVal WorkFlowID As Integer, ByVal wStep As Integer, ByVal Title As String, ByVal Summary As String, ByVal ToValue As String, ByVal FromValue As String, ByVal Approx As String, ByVal Sort As Integer, ByVal WholeStep As Boolean, ByVal updateRoles As String, ByVal wrkInternal As Boolean, ByVal wrkTabIndex As Integer, ByVal wrkTabID As Integer, ByVal wrkElementsID As Integer, ByVal wrkPortalID As Integer, ByVal wrkURL As String, ByVal AppendVars As String, ByVal Release As Integer, ByVal listImage As String, ByVal listIcon As String, ByVal AllowBack As Integer) As Boolean
            ' A refused update returns the Boolean default, False, without contacting the hub.
            If Authenticater() Then
                Try
                    SetConnection()
                    ' The ID selects which record the hub updates. This layer does not check that
                    ' the ID exists or is positive.
                    Return objHub.WorkFlow.UpdateWorkList(IDWorkList, WorkFlowID, wStep, Title, Summary, ToValue, FromValue, Approx, Sort, WholeStep, updateRoles, wrkInternal, wrkTabIndex, wrkTabID, wrkElementsID, wrkPortalID, wrkURL, AppendVars, Release, listImage, listIcon, AllowBack)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

        ''' <summary>
        ''' Only the ID is sent to the hub. The hub decides the new release state, and the Integer
        ''' the client receives comes directly from it.
        ''' </summary>
        <WebMethod(Description:="Flip status for a WorkList")> _
        Public Function FlipWorkListRelease(ByVal IDWorkList As Integer) As Integer
            ' With authentication refused, the method returns 0 and the release state is left as
            ' it was.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.FlipWorkListRelease(IDWorkList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkList CopyWorkList "

        ''' <summary>
        ''' Asks the hub to duplicate the work list with the given ID and returns the hub's Integer
        ''' result without interpreting it.
        ''' </summary>
        <WebMethod(Description:="Copy a WorkList")> _
        Public Function CopyWorkList(ByVal IDWorkList As Integer) As Integer
            ' A refused copy returns 0 and creates nothing.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.CopyWorkList(IDWorkList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkList GetWorkListDS "

        ''' <summary>
        ''' Returns the hub's DataSet of work lists. ASP.NET web services serialize a DataSet with
        ''' its schema, so the client can rebuild the tables without a shared type.
        ''' </summary>
        <WebMethod(Description:="Get a collection of WorkList as a dataset")> _
        Public Function GetWorkListDS() As DataSet
            ' An unauthenticated call returns Nothing for the DataSet, so clients should be ready
            ' for a null result as well as a fault.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetWorkListDS()
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkList GetWorkListOBJ "

        ''' <summary>
        ''' Same records as GetWorkListDS, but as an array of transport objects, which suits clients
        ''' that cannot consume a serialized DataSet.
        ''' </summary>
        <WebMethod(Description:="Get a collection of WorkList as a transport object array")> _
        Public Function GetWorkListOBJ() As beldaVan.Transport.WorkList()
            ' When refused, the array result is Nothing rather than an empty array.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetWorkListOBJ()
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkList GetSingleWorkListDS "

        ''' <summary>
        ''' Looks up one work list by ID and returns it as a DataSet built by the hub. What comes
        ''' back for an unknown ID is decided by the hub.
        ''' </summary>
        <WebMethod(Description:="Get a WorkList as a dataset")> _
        Public Function GetSingleWorkListDS(ByVal IDWorkList As Integer) As DataSet
            ' Refused lookups return Nothing.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetSingleWorkListDS(IDWorkList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkList GetSingleWorkListOBJ "

        ''' <summary>
        ''' Object form of GetSingleWorkListDS: the hub maps the record to one
        ''' beldaVan.Transport.WorkList.
        ''' </summary>
        <WebMethod(Description:="Get a WorkList as a transport object")> _
        Public Function GetSingleWorkListOBJ(ByVal IDWorkList As Integer) As beldaVan.Transport.WorkList
            ' Without authentication, the client receives Nothing in place of the object.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetSingleWorkListOBJ(IDWorkList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#End Region

#Region " WorkFlow WebServices "

#Region " WorkFlow DeleteWorkFlow "

        ''' <summary>
        ''' Deletes the workflow with the given ID through the hub and returns its Boolean result.
        ''' </summary>
        <WebMethod(Description:="Delete a WorkFlow")> _
        Public Function DeleteWorkFlow(ByVal IDWorkFlow As Integer) As Boolean
            ' The Boolean default, False, is returned when Authenticater refuses the call.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.DeleteWorkFlow(IDWorkFlow)
                Catch ex As Exception
                    ' The hub's exception is replaced, so a caller catching SoapException gets the
                    ' message text but not the original exception class.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkFlow AddWorkFlow "

        ''' <summary>
        ''' Creates a workflow from eight values forwarded by position. CreatedDate is taken from
        ''' the client as sent rather than set on the server here.
        ''' </summary>
        <WebMethod(Description:="Add a WorkFlow")> _
        Public Function AddWorkFlow(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal CompanyID As Integer, ByVal WorkType As Integer, ByVal WorkOrder As Integer, ByVal DisableCompleted As Integer, ByVal Title As String, ByVal Release As Integer) As Integer
            ' Refused calls return the Integer default, 0.
            If Authenticater() Then
                Try
                    SetConnection()
                    ' The argument order here must match objHub.WorkFlow.AddWorkFlow, because a
                    ' mismatch between parameters of the same type would not be caught by the
                    ' compiler.
                    Return objHub.WorkFlow.AddWorkFlow(CreatedByUsersID, CreatedDate, CompanyID, WorkType, WorkOrder, DisableCompleted, Title, Release)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkFlow SaveAllWorkFlow "

        ''' <summary>
        ''' Array counterpart of SaveWorkFlow. Being ByRef, the array's final state is returned to
        ''' the client in the SOAP response.
        ''' </summary>
        <WebMethod(Description:="Save a collection of WorkFlows")> _
        Public Function SaveAllWorkFlow(ByRef objWorkFlow() As beldaVan.Transport.WorkFlow) As Integer
            ' If Authenticater refuses, the result is 0 and the array is echoed back unchanged.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.SaveAllWorkFlow(objWorkFlow)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkFlow SaveWorkFlow "

        ''' <summary>
        ''' Saves one workflow transport object through the hub. The ByRef object travels back to
        ''' the client with the Integer result.
        ''' </summary>
        <WebMethod(Description:="Save a WorkFlow")> _
        Public Function SaveWorkFlow(ByRef objWorkFlow As beldaVan.Transport.WorkFlow) As Integer
            ' A refused save returns 0 and does not reach the hub.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.SaveWorkFlow(objWorkFlow)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkFlow UpdateWorkFlow "

        ''' <summary>
        ''' Takes the workflow ID followed by the same eight values as AddWorkFlow, in the same
        ''' order, and returns the hub's Boolean result.
        ''' </summary>
        <WebMethod(Description:="Update a WorkFlow")> _
        Public Function UpdateWorkFlow(ByVal IDWorkFlow As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal CompanyID As Integer, ByVal WorkType As Integer, ByVal WorkOrder As Integer, ByVal DisableCompleted As Integer, ByVal Title As String, ByVal Release As Integer) As Boolean
            ' False is returned without calling the hub when authentication fails.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.UpdateWorkFlow(IDWorkFlow, CreatedByUsersID, CreatedDate, CompanyID, WorkType, WorkOrder, DisableCompleted, Title, Release)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

        ''' <summary>
        ''' Forwards only the workflow ID. The new release state and the returned Integer are both
        ''' decided by the hub.
        ''' </summary>
        <WebMethod(Description:="Flip status for a WorkFlow")> _
        Public Function FlipWorkFlowRelease(ByVal IDWorkFlow As Integer) As Integer
            ' A refused call returns 0 and leaves the release state as it was.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.FlipWorkFlowRelease(IDWorkFlow)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkFlow CopyWorkFlow "

        ''' <summary>
        ''' Duplicates the workflow with the given ID through the hub and returns the hub's Integer
        ''' result.
        ''' </summary>
        <WebMethod(Description:="Copy a WorkFlow")> _
        Public Function CopyWorkFlow(ByVal IDWorkFlow As Integer) As Integer
            ' Refused copies return 0.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.CopyWorkFlow(IDWorkFlow)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkFlow GetWorkFlowDS "

        ''' <summary>
        ''' Returns all workflows as the hub's DataSet, serialized with its schema by the web
        ''' service framework.
        ''' </summary>
        <WebMethod(Description:="Get a collection of WorkFlow as a dataset")> _
        Public Function GetWorkFlowDS() As DataSet
            ' The DataSet result is Nothing for an unauthenticated caller.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetWorkFlowDS()
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkFlow GetWorkFlowOBJ "

        ''' <summary>
        ''' Same workflows as GetWorkFlowDS, but as a transport-object array.
        ''' </summary>
        <WebMethod(Description:="Get a collection of WorkFlow as a transport object array")> _
        Public Function GetWorkFlowOBJ() As beldaVan.Transport.WorkFlow()
            ' Refused calls return Nothing instead of an array.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetWorkFlowOBJ()
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkFlow GetSingleWorkFlowDS "

        ''' <summary>
        ''' Reads one workflow by ID into a DataSet through the hub.
        ''' </summary>
        <WebMethod(Description:="Get a WorkFlow as a dataset")> _
        Public Function GetSingleWorkFlowDS(ByVal IDWorkFlow As Integer) As DataSet
            ' Unauthenticated requests get Nothing.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetSingleWorkFlowDS(IDWorkFlow)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkFlow GetSingleWorkFlowOBJ "

        ''' <summary>
        ''' Returns one workflow as a beldaVan.Transport.WorkFlow produced by the hub.
        ''' </summary>
        <WebMethod(Description:="Get a WorkFlow as a transport object")> _
        Public Function GetSingleWorkFlowOBJ(ByVal IDWorkFlow As Integer) As beldaVan.Transport.WorkFlow
            ' Nothing is returned when Authenticater refuses.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetSingleWorkFlowOBJ(IDWorkFlow)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#End Region

#Region " WorkUser WebServices "

#Region " WorkUser DeleteWorkUser "

        ''' <summary>
        ''' Deletes the work user with the given ID through the hub and returns its Boolean result.
        ''' </summary>
        <WebMethod(Description:="Delete a WorkUser")> _
        Public Function DeleteWorkUser(ByVal IDWorkUser As Integer) As Boolean
            ' The Boolean default, False, is returned on a refused call.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.DeleteWorkUser(IDWorkUser)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkUser AddWorkUser "

        ''' <summary>
        ''' Creates a work user from eight values, including WorkListID and UsersID, all forwarded
        ''' by position to the hub. The notify text fields pass through without length or content
        ''' checks.
        ''' </summary>
        <WebMethod(Description:="Add a WorkUser")> _
        Public Function AddWorkUser(ByVal WorkListID As Integer, ByVal UsersID As Integer, ByVal WorkAccess As Integer, ByVal WorkNotify As Integer, ByVal NotifyContact As Integer, ByVal NotifySubject As String, ByVal NotifyBody As String, ByVal Release As Integer) As Integer
            ' Refused calls return 0.
            If Authenticater() Then
                Try
                    SetConnection()
                    ' Argument order must match objHub.WorkFlow.AddWorkUser, because several
                    ' neighbouring parameters share the Integer type and a swap would still
                    ' compile.
                    Return objHub.WorkFlow.AddWorkUser(WorkListID, UsersID, WorkAccess, WorkNotify, NotifyContact, NotifySubject, NotifyBody, Release)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkUser SaveAllWorkUser "

        ''' <summary>
        ''' Saves an array of work users. The ByRef array is serialized back to the client after the
        ''' hub call, along with the Integer result.
        ''' </summary>
        <WebMethod(Description:="Save a collection of WorkUsers")> _
        Public Function SaveAllWorkUser(ByRef objWorkUser() As beldaVan.Transport.WorkUser) As Integer
            ' With authentication refused, the client gets 0 and its own array back.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.SaveAllWorkUser(objWorkUser)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkUser SaveWorkUser "

        ''' <summary>
        ''' Single work-user save through the hub. The ByRef object is returned in the response.
        ''' </summary>
        <WebMethod(Description:="Save a WorkUser")> _
        Public Function SaveWorkUser(ByRef objWorkUser As beldaVan.Transport.WorkUser) As Integer
            ' Returns 0 without saving when authentication fails.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.SaveWorkUser(objWorkUser)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkUser UpdateWorkUser "

        ''' <summary>
        ''' Takes the work user ID followed by the same eight values as AddWorkUser, in the same
        ''' order.
        ''' </summary>
        <WebMethod(Description:="Update a WorkUser")> _
        Public Function UpdateWorkUser(ByVal IDWorkUser As Integer, ByVal WorkListID As Integer, ByVal UsersID As Integer, ByVal WorkAccess As Integer, ByVal WorkNotify As Integer, ByVal NotifyContact As Integer, ByVal NotifySubject As String, ByVal NotifyBody As String, ByVal Release As Integer) As Boolean
            ' A refused update returns False.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.UpdateWorkUser(IDWorkUser, WorkListID, UsersID, WorkAccess, WorkNotify, NotifyContact, NotifySubject, NotifyBody, Release)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

        ''' <summary>
        ''' Sends only the work user ID. The hub sets the release state and chooses the Integer
        ''' returned.
        ''' </summary>
        <WebMethod(Description:="Flip status for a WorkUser")> _
        Public Function FlipWorkUserRelease(ByVal IDWorkUser As Integer) As Integer
            ' 0 is returned and nothing changes when the call is refused.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.FlipWorkUserRelease(IDWorkUser)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkUser CopyWorkUser "

        ''' <summary>
        ''' Asks the hub to duplicate the work user with this ID and returns its Integer result.
        ''' </summary>
        <WebMethod(Description:="Copy a WorkUser")> _
        Public Function CopyWorkUser(ByVal IDWorkUser As Integer) As Integer
            ' Refused copies return 0.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.CopyWorkUser(IDWorkUser)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkUser GetWorkUserDS "

        ''' <summary>
        ''' Returns every work user as a DataSet from the hub.
        ''' </summary>
        <WebMethod(Description:="Get a collection of WorkUser as a dataset")> _
        Public Function GetWorkUserDS() As DataSet
            ' Nothing comes back for an unauthenticated caller.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetWorkUserDS()
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkUser GetWorkUserOBJ "

        ''' <summary>
        ''' Same work users as GetWorkUserDS, but in transport-object form.
        ''' </summary>
        <WebMethod(Description:="Get a collection of WorkUser as a transport object array")> _
        Public Function GetWorkUserOBJ() As beldaVan.Transport.WorkUser()
            ' The array result is Nothing when refused.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetWorkUserOBJ()
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkUser GetSingleWorkUserDS "

        ''' <summary>
        ''' Fetches one work user by ID as a DataSet.
        ''' </summary>
        <WebMethod(Description:="Get a WorkUser as a dataset")> _
        Public Function GetSingleWorkUserDS(ByVal IDWorkUser As Integer) As DataSet
            ' Refused lookups return Nothing.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetSingleWorkUserDS(IDWorkUser)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkUser GetSingleWorkUserOBJ "

        ''' <summary>
        ''' Fetches one work user by ID as a beldaVan.Transport.WorkUser.
        ''' </summary>
        <WebMethod(Description:="Get a WorkUser as a transport object")> _
        Public Function GetSingleWorkUserOBJ(ByVal IDWorkUser As Integer) As beldaVan.Transport.WorkUser
            ' Nothing is returned without authentication.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetSingleWorkUserOBJ(IDWorkUser)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#End Region

#Region " WorkStep WebServices "

#Region " WorkStep DeleteWorkStep "

        ''' <summary>
        ''' Removes the work step with this ID through the hub and returns its Boolean result.
        ''' </summary>
        <WebMethod(Description:="Delete a WorkStep")> _
        Public Function DeleteWorkStep(ByVal IDWorkStep As Integer) As Boolean
            ' False is the result of a refused call.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.DeleteWorkStep(IDWorkStep)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkStep AddWorkStep "

        ''' <summary>
        ''' Creates a work step from nine values. CompleteDate is a DateTime value type, so the
        ''' client cannot send no date, and some DateTime always reaches the hub, even for an
        ''' unfinished step.
        ''' </summary>
        <WebMethod(Description:="Add a WorkStep")> _
        Public Function AddWorkStep(ByVal WorkListID As Integer, ByVal WorkType As Integer, ByVal WorkItemID As Integer, ByVal iNotes As String, ByVal eNotes As String, ByVal Release As Integer, ByVal IsChecked As Integer, ByVal CompleteDate As DateTime, ByVal CompleteUsersID As Integer) As Integer
            ' 0 is returned when authentication is refused.
            If Authenticater() Then
                Try
                    SetConnection()
                    ' Arguments are forwarded by position and must stay in step with
                    ' objHub.WorkFlow.AddWorkStep. iNotes and eNotes are both strings, so swapping
                    ' them would go unnoticed by the compiler.
                    Return objHub.WorkFlow.AddWorkStep(WorkListID, WorkType, WorkItemID, iNotes, eNotes, Release, IsChecked, CompleteDate, CompleteUsersID)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkStep SaveAllWorkStep "

        ''' <summary>
        ''' Saves an array of work steps. The ByRef array goes back to the client with its state
        ''' after the hub call.
        ''' </summary>
        <WebMethod(Description:="Save a collection of WorkSteps")> _
        Public Function SaveAllWorkStep(ByRef objWorkStep() As beldaVan.Transport.WorkStep) As Integer
            ' A refused call returns 0 and echoes the array back.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.SaveAllWorkStep(objWorkStep)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkStep SaveWorkStep "

        ''' <summary>
        ''' Saves one work step. The ByRef object is part of the response.
        ''' </summary>
        <WebMethod(Description:="Save a WorkStep")> _
        Public Function SaveWorkStep(ByRef objWorkStep As beldaVan.Transport.WorkStep) As Integer
            ' Without authentication, the result is 0 and nothing is saved.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.SaveWorkStep(objWorkStep)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkStep UpdateWorkStep "

        ''' <summary>
        ''' Takes the work step ID followed by the same nine values as AddWorkStep, in the same
        ''' order, and returns the hub's Boolean result.
        ''' </summary>
        <WebMethod(Description:="Update a WorkStep")> _
        Public Function UpdateWorkStep(ByVal IDWorkStep As Integer, ByVal WorkListID As Integer, ByVal WorkType As Integer, ByVal WorkItemID As Integer, ByVal iNotes As String, ByVal eNotes As String, ByVal Release As Integer, ByVal IsChecked As Integer, ByVal CompleteDate As DateTime, ByVal CompleteUsersID As Integer) As Boolean
            ' Refused updates return False.
            If Authenticater() Then
                Try
                    SetConnection()
                    ' CompleteDate and CompleteUsersID are always sent, so an update that is not
                    ' meant to change completion details must send the stored values back.
                    Return objHub.WorkFlow.UpdateWorkStep(IDWorkStep, WorkListID, WorkType, WorkItemID, iNotes, eNotes, Release, IsChecked, CompleteDate, CompleteUsersID)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

        ''' <summary>
        ''' Forwards only the step ID. The hub sets the release state and the Integer returned.
        ''' </summary>
        <WebMethod(Description:="Flip status for a WorkStep")> _
        Public Function FlipWorkStepRelease(ByVal IDWorkStep As Integer) As Integer
            ' Returns 0 when refused.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.FlipWorkStepRelease(IDWorkStep)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkStep CopyWorkStep "

        ''' <summary>
        ''' Duplicates the work step with this ID through the hub and returns the hub's Integer
        ''' result.
        ''' </summary>
        <WebMethod(Description:="Copy a WorkStep")> _
        Public Function CopyWorkStep(ByVal IDWorkStep As Integer) As Integer
            ' Refused copies return 0.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.CopyWorkStep(IDWorkStep)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#Region " WorkStep GetWorkStepDS "

        ''' <summary>
        ''' Returns all work steps as a DataSet from the hub.
        ''' </summary>
        <WebMethod(Description:="Get a collection of WorkStep as a dataset")> _
        Public Function GetWorkStepDS() As DataSet
            ' Nothing is returned for an unauthenticated caller.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetWorkStepDS()
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkStep GetWorkStepOBJ "

        ''' <summary>
        ''' Same work steps as GetWorkStepDS, but as a transport-object array.
        ''' </summary>
        <WebMethod(Description:="Get a collection of WorkStep as a transport object array")> _
        Public Function GetWorkStepOBJ() As beldaVan.Transport.WorkStep()
            ' The result is Nothing when authentication fails.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetWorkStepOBJ()
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkStep GetSingleWorkStepDS "

        ''' <summary>
        ''' Reads one work step by ID into a DataSet.
        ''' </summary>
        <WebMethod(Description:="Get a WorkStep as a dataset")> _
        Public Function GetSingleWorkStepDS(ByVal IDWorkStep As Integer) As DataSet
            ' Refused lookups return Nothing.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetSingleWorkStepDS(IDWorkStep)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function
#End Region

#Region " WorkStep GetSingleWorkStepOBJ "

        ''' <summary>
        ''' Returns one work step as a beldaVan.Transport.WorkStep built by the hub.
        ''' </summary>
        <WebMethod(Description:="Get a WorkStep as a transport object")> _
        Public Function GetSingleWorkStepOBJ(ByVal IDWorkStep As Integer) As beldaVan.Transport.WorkStep
            ' An unauthenticated call returns Nothing.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.WorkFlow.GetSingleWorkStepOBJ(IDWorkStep)
                Catch ex As Exception
                    ' As in every method here, the hub's exception reaches the client only as
                    ' message text inside a server-code SoapException.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
            End If
        End Function

#End Region

#End Region

    End Class
End Namespace
