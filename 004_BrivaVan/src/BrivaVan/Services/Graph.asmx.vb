' Exposes graphs and their series as SOAP web methods, passing each call straight through to the
' Graph member of a shared Hub business object. Every web method follows the same order: it checks
' the inherited Authenticater, lazily builds the Hub through SetConnection, then returns whatever
' the hub call returns. Any exception raised while connecting or inside the hub is rethrown as a
' SoapException carrying only the original message as a server fault. When Authenticater is false
' the body is skipped and the function falls out with its type's default value (False, 0 or
' Nothing), so callers get no fault in that case.
Imports PriteLix
Imports BrivaVan.Data
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Namespace BrivaVan.Services
''' <summary>
''' The namespace URI only qualifies the SOAP messages and WSDL for this service; changing it
''' changes the contract that existing clients were generated against.
''' </summary>
<WebService(Namespace:="http://tempuri.org/Services/Graph")> _
Public Class Graph
    Inherits beldaVan.Services.BaseClass

#Region " Web Services Designer Generated Code "

    ''' <summary>
    ''' MyBase.New runs the base class constructor before the designer setup, so the base class is
    ''' ready before any member of this class is used.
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
    ''' Runs the designer's disposal only when called with disposing True, then always defers to the
    ''' base class so its own cleanup still happens.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            ' The container is created in InitializeComponent, so it can still be Nothing if
            ' construction failed before that call.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region
#Region " Standard Setup to initialize the object from the parent "
    ''' <summary>
    ''' Cached per service object: it is created at most once by SetConnection and then reused by
    ''' every later web method call on the same instance.
    ''' </summary>
    Private objHub As Hub
    ''' <summary>
    ''' Reads the connection string from the current HTTP context's Items collection, so whatever
    ''' fills that entry must run earlier in the same request. Each web method calls this before
    ''' touching objHub, because the field starts as Nothing.
    ''' </summary>
    Private Sub SetConnection()
        'If we haven't already created the business object
        If objHub Is Nothing Then
            'then do it now
            objHub = New Hub(CStr(Me.Context.Items("connectionString")))
        End If
    End Sub

#End Region
#Region " Graph " 

    ''' <summary>
    ''' Returns True or False from the hub's delete for the given graph ID, or False when
    ''' Authenticater rejects the call.
    ''' </summary>
    <WebMethod(Description:="Delete a Graph")> Public Function DeleteGraph(ByVal IDGraph As Integer) As Boolean
        ' Every web method below repeats this guard, so a change to the access rule only needs to
        ' be made in Authenticater.
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.DeleteGraph(IDGraph)
            Catch ex As Exception
                ' Only ex.Message reaches the client; the original exception type, stack trace and
                ' inner exception are dropped, and ServerFaultCode marks the failure as server
                ' side rather than a bad request.
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function
    
    ''' <summary>
    ''' The arguments are handed to the hub in the same order they are declared, so adding or
    ''' reordering a field means changing both this signature and the hub call. The integer result
    ''' comes from the hub unchanged, or is 0 when not authenticated.
    ''' </summary>
    <WebMethod(Description:="Add a Graph")> Public Function AddGraph(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal DisplayTitle As String, ByVal PortalID As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal ShowGraph As Integer, ByVal ShowData As Integer, ByVal cssHighlight As String, ByVal Release As Integer, ByVal GraphWidth As Integer, ByVal GraphHeight As Integer, ByVal GraphType As Integer, ByVal LegendMode As Integer, ByVal LegendFormat As String, ByVal GraphScroll As Integer, ByVal GraphColor As String, ByVal ChartPeriod As Integer, ByVal OutputType As Integer, ByVal Footer As String) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.AddGraph(CreatedByUsersID, CreatedDate, Title, DisplayTitle, PortalID, numElements, ShowPaging, ShowGraph, ShowData, cssHighlight, Release, GraphWidth, GraphHeight, GraphType, LegendMode, LegendFormat, GraphScroll, GraphColor, ChartPeriod, OutputType, Footer)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If
    End Function
   

    ''' <summary>
    ''' ByRef makes the array an in/out SOAP parameter, so whatever the hub leaves in it after
    ''' saving is serialized back to the caller along with the integer result.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Graphs")> Public Function SaveAllGraph(ByRef objGraph() As BrivaVan.Transport.Graph) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.SaveAllGraph(objGraph)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function
    ''' <summary>
    ''' Same pattern for a single transport object: the object is sent back in the response after
    ''' the hub's save, and the integer result is passed through unchanged.
    ''' </summary>
    <WebMethod(Description:="Save a Graph")> Public Function SaveGraph(ByRef objGraph As BrivaVan.Transport.Graph) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.SaveGraph(objGraph)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function
    
    ''' <summary>
    ''' Takes the same fields as AddGraph with the graph ID first, and returns the hub's Boolean; an
    ''' unauthenticated call returns False, which looks the same to the caller as a failed update.
    ''' </summary>
    <WebMethod(Description:="Update a Graph")> Public Function UpdateGraph(ByVal IDGraph As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal DisplayTitle As String, ByVal PortalID As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal ShowGraph As Integer, ByVal ShowData As Integer, ByVal cssHighlight As String, ByVal Release As Integer, ByVal GraphWidth As Integer, ByVal GraphHeight As Integer, ByVal GraphType As Integer, ByVal LegendMode As Integer, ByVal LegendFormat As String, ByVal GraphScroll As Integer, ByVal GraphColor As String, ByVal ChartPeriod As Integer, ByVal OutputType As Integer, ByVal Footer As String) As Boolean
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.UpdateGraph(IDGraph, CreatedByUsersID, CreatedDate, Title, DisplayTitle, PortalID, numElements, ShowPaging, ShowGraph, ShowData, cssHighlight, Release, GraphWidth, GraphHeight, GraphType, LegendMode, LegendFormat, GraphScroll, GraphColor, ChartPeriod, OutputType, Footer)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function

    ''' <summary>
    ''' Passes the graph ID to the hub and returns its integer result without interpreting it.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Graph")> Public Function FlipGraphRelease(ByVal IDGraph As Integer) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.FlipGraphRelease(IDGraph)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If
    End Function

    ''' <summary>
    ''' Returns the hub's integer result for the copy, or 0 when the guard fails.
    ''' </summary>
    <WebMethod(Description:="Copy a Graph")> Public Function CopyGraph(ByVal IDGraph As Integer) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.CopyGraph(IDGraph)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If
    End Function
    ''' <summary>
    ''' Filters by portal ID and returns the hub's DataSet as is; Nothing comes back when the guard
    ''' fails.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Graph as a dataset")> Public Function GetGraphDS(ByVal PortalID As Integer) As DataSet
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.GetGraphDS(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function

    ''' <summary>
    ''' Same query as GetGraphDS but returned as an array of transport objects, which serializes to
    ''' a typed SOAP array rather than a DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Graph as a transport object array")> Public Function GetGraphOBJ(ByVal PortalID As Integer) As BrivaVan.Transport.Graph()
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.GetGraphOBJ(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function
    ''' <summary>
    ''' Looks up one graph by ID and returns the hub's DataSet for it.
    ''' </summary>
    <WebMethod(Description:="Get a Graph as a dataset")> Public Function GetSingleGraphDS(ByVal IDGraph As Integer) As DataSet
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.GetSingleGraphDS(IDGraph)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function
    ''' <summary>
    ''' Returns the single graph as a transport object, or Nothing when the guard fails.
    ''' </summary>
    <WebMethod(Description:="Get a Graph as a transport object")> Public Function GetSingleGraphOBJ(ByVal IDGraph As Integer) As BrivaVan.Transport.Graph
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.GetSingleGraphOBJ(IDGraph)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function


#End Region
#Region " GraphSeries " 

    ''' <summary>
    ''' The series methods use the same Hub.Graph member as the graph methods, so both regions share
    ''' one cached hub and one connection string.
    ''' </summary>
    <WebMethod(Description:="Delete a GraphSeries")> Public Function DeleteGraphSeries(ByVal IDGraphSeries As Integer) As Boolean
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.DeleteGraphSeries(IDGraphSeries)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function
    
    ''' <summary>
    ''' GraphID ties the new series to its parent graph; the remaining fields pass through in
    ''' declaration order and must match the hub's AddGraphSeries signature.
    ''' </summary>
    <WebMethod(Description:="Add a GraphSeries")> Public Function AddGraphSeries(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal GraphID As Integer, ByVal Title As String, ByVal ChartType As Integer, ByVal ChartItemID As Integer, ByVal theDate As Date, ByVal Filter As Integer, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkType As Integer, ByVal LinkItemID As Integer, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal ListType As Integer, ByVal Release As Integer, ByVal ObeyIgnore As Integer, ByVal GraphStyle As Integer, ByVal DateField As String, ByVal GraphType As Integer, ByVal DataFormat As Integer, ByVal Sort As Integer) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.AddGraphSeries(CreatedByUsersID, CreatedDate, GraphID, Title, ChartType, ChartItemID, theDate, Filter, AppendVars, LinkURL, LinkType, LinkItemID, LinkInternal, LinktabID, LinkElementsID, LinkPortalID, ListType, Release, ObeyIgnore, GraphStyle, DateField, GraphType, DataFormat, Sort)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function


    ''' <summary>
    ''' As with SaveAllGraph, the ByRef array goes back to the client after the hub has processed
    ''' it.
    ''' </summary>
    <WebMethod(Description:="Save a collection of GraphSeriess")> Public Function SaveAllGraphSeries(ByRef objGraphSeries() As BrivaVan.Transport.GraphSeries) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.SaveAllGraphSeries(objGraphSeries)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function
    ''' <summary>
    ''' The series object comes back in the SOAP response, and the hub's integer result is returned
    ''' as is.
    ''' </summary>
    <WebMethod(Description:="Save a GraphSeries")> Public Function SaveGraphSeries(ByRef objGraphSeries As BrivaVan.Transport.GraphSeries) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.SaveGraphSeries(objGraphSeries)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function

    
    ''' <summary>
    ''' Mirrors AddGraphSeries with the series ID first; the Boolean result is False both on failure
    ''' in the hub and when the guard fails.
    ''' </summary>
    <WebMethod(Description:="Update a GraphSeries")> Public Function UpdateGraphSeries(ByVal IDGraphSeries As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal GraphID As Integer, ByVal Title As String, ByVal ChartType As Integer, ByVal ChartItemID As Integer, ByVal theDate As Date, ByVal Filter As Integer, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkType As Integer, ByVal LinkItemID As Integer, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal ListType As Integer, ByVal Release As Integer, ByVal ObeyIgnore As Integer, ByVal GraphStyle As Integer, ByVal DateField As String, ByVal GraphType As Integer, ByVal DataFormat As Integer, ByVal Sort As Integer) As Boolean
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.UpdateGraphSeries(IDGraphSeries, CreatedByUsersID, CreatedDate, GraphID, Title, ChartType, ChartItemID, theDate, Filter, AppendVars, LinkURL, LinkType, LinkItemID, LinkInternal, LinktabID, LinkElementsID, LinkPortalID, ListType, Release, ObeyIgnore, GraphStyle, DateField, GraphType, DataFormat, Sort)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function

    ''' <summary>
    ''' Passes the series ID to the hub and returns its integer result without change.
    ''' </summary>
    <WebMethod(Description:="Flip status for a GraphSeries")> Public Function FlipGraphSeriesRelease(ByVal IDGraphSeries As Integer) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.FlipGraphSeriesRelease(IDGraphSeries)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If
    End Function

    ''' <summary>
    ''' Returns the hub's integer result for the copied series, or 0 when the guard fails.
    ''' </summary>
    <WebMethod(Description:="Copy a GraphSeries")> Public Function CopyGraphSeries(ByVal IDGraphSeries As Integer) As Integer
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.CopyGraphSeries(IDGraphSeries)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If
    End Function
    ''' <summary>
    ''' ShowAll is forwarded untouched; how it changes the result set is decided by the hub, not
    ''' here.
    ''' </summary>
    <WebMethod(Description:="Get a collection of GraphSeries as a dataset")> Public Function GetGraphSeriesDS(ByVal GraphID As Integer, ByVal ShowAll As Boolean) As DataSet
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.GetGraphSeriesDS(GraphID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function

    ''' <summary>
    ''' Same arguments as GetGraphSeriesDS, but the rows come back as a typed array of transport
    ''' objects.
    ''' </summary>
    <WebMethod(Description:="Get a collection of GraphSeries as a transport object array")> Public Function GetGraphSeriesOBJ(ByVal GraphID As Integer, ByVal ShowAll As Boolean) As BrivaVan.Transport.GraphSeries()
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.GetGraphSeriesOBJ(GraphID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function
    ''' <summary>
    ''' Looks up one series by ID and returns the hub's DataSet for it, or Nothing when the guard
    ''' fails.
    ''' </summary>
    <WebMethod(Description:="Get a GraphSeries as a dataset")> Public Function GetSingleGraphSeriesDS(ByVal IDGraphSeries As Integer) As DataSet
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.GetSingleGraphSeriesDS(IDGraphSeries)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function
    ''' <summary>
    ''' Last of the single lookups; like every method above, errors inside the hub reach the client
    ''' only as a SoapException message.
    ''' </summary>
    <WebMethod(Description:="Get a GraphSeries as a transport object")> Public Function GetSingleGraphSeriesOBJ(ByVal IDGraphSeries As Integer) As BrivaVan.Transport.GraphSeries
        If Me.Authenticater Then
            Try
                SetConnection()
                Return objHub.Graph.GetSingleGraphSeriesOBJ(IDGraphSeries)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

        End If

    End Function


#End Region
End Class
End Namespace
