' Exposes create, read, update, delete, copy and release-flip operations for tree bars and their
' tree items as SOAP web methods. Each method is a thin pass-through to the TreeBar member of a
' Data.Hub. Every web method follows the same path: it asks the inherited Authenticater whether to
' proceed, calls SetConnection to build the hub on first use, forwards its arguments and returns
' the hub's result unchanged. Two calls add a fixed extra argument of their own. The hub is held
' in one field shared by all methods of the instance and is created lazily from a connection
' string kept in the request's Context.Items. Any exception raised inside the Try is rethrown as a
' SOAP server fault carrying only the original message.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace BrivaVan.Services
    ''' <summary>
    ''' The Namespace value is the XML namespace of the service's SOAP contract, so changing it
    ''' changes the message and WSDL names that existing client proxies were generated against.
    ''' </summary>
    <WebService(Namespace:="http://tempuri.org/Services/TreeBar")> _
    Public Class TreeBar
        Inherits beldaVan.Services.BaseClass


        ''' <summary>
        ''' Created lazily by SetConnection and then reused by every later call on this instance;
        ''' any web method that used it before calling SetConnection would hit a null reference.
        ''' </summary>
        Private objHub As Data.Hub

#Region " Web Services Designer Generated Code "

        ''' <summary>
        ''' Designer-generated constructor; it runs the base class constructor first and then
        ''' InitializeComponent, which only creates the empty components container.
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
            components = New System.ComponentModel.Container()
        End Sub

        ''' <summary>
        ''' Only when disposing is True is the components container released; the base class is
        ''' disposed in either case, so its own cleanup still runs.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            'CODEGEN: This procedure is required by the Web Services Designer
            'Do not modify it using the code editor.
            If disposing Then
                ' The null check keeps Dispose from failing when InitializeComponent never ran.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

        ''' <summary>
        ''' Creates the hub only while the field is still Nothing, so repeated calls on one instance
        ''' share a single hub. The connection string is read from the current HttpContext's Items
        ''' under the key connectionString, and whatever value is there when the first web method
        ''' runs is the one the hub keeps for the life of this instance.
        ''' </summary>
        Private Sub SetConnection()
            If Me.objHub Is Nothing Then
                ' CStr converts the untyped Items entry; a value that cannot convert to String
                ' throws InvalidCastException here, and because every caller invokes SetConnection
                ' inside its Try, that reaches the client as a SOAP server fault.
                Me.objHub = New Data.Hub(CStr(Context.Items("connectionString")))

            End If
        End Sub

#Region " TreeBar CRUD methods "

        ''' <summary>
        ''' Delete a TreeBar
        ''' </summary>
        <WebMethod(Description:="Delete a TreeBar")> _
        Public Function DeleteTreeBar(ByVal IDTreeBar As Integer) As Boolean
            ' When Authenticater returns False, the If body is skipped and the function falls
            ' through to End Function, so the client receives the Boolean default False with no
            ' fault, the same value as a False result from the hub. The check sits outside the
            ' Try, so exceptions raised by it are not wrapped as SOAP faults.
            If Authenticater() Then

                Try
                    SetConnection()
                    Return objHub.TreeBar.DeleteTreeBar(IDTreeBar)

                Catch ex As Exception
                    ' Only ex.Message is carried into the SoapException with the server fault
                    ' code; the stack trace and inner exception are not passed on, so the client
                    ' sees just that text.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Add a TreeBar
        ''' </summary>
        <WebMethod(Description:="Add a TreeBar")> _
        Public Function AddTreeBar(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal cssClass As String, ByVal StartItemID As Integer, ByVal Filter As Integer, ByVal PortalID As Integer, ByVal NodeIcon As String, ByVal NodeClose As String, ByVal NodeOpen As String, ByVal NodePlus As String, ByVal NodeMinus As String, ByVal NodeSpace As String, ByVal NodeLinkSpace As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal tWidth As String, ByVal KeyValue As String, ByVal CommonURL As String, ByVal ShowTitle As Boolean, ByVal ShowFilter As Boolean, ByVal TreeType As Integer, ByVal AppendVars As String, ByVal UseMatch As Boolean, ByVal ExpandAll As Boolean, ByVal IsMaster As Integer, ByVal Internal As Boolean, ByVal tabid As Integer, ByVal elid As Integer, ByVal NodePortalID As Integer, ByVal UsersID As Integer) As Integer
            ' As in every method here, a False from Authenticater skips the body; for this Integer
            ' function the client then gets 0.
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Arguments are passed by position in the signature's order, 31 in all.
                    ' Several neighbours share a type: NodeIcon through NodeLinkSpace are six
                    ' Strings in a row, and ShowTitle and ShowFilter are two Booleans. A
                    ' reordering on either side therefore compiles but silently sends values to
                    ' the wrong hub parameters.
                    Return objHub.TreeBar.AddTreeBar(CreatedByUsersID, CreatedDate, Title, cssClass, StartItemID, Filter, PortalID, NodeIcon, NodeClose, NodeOpen, NodePlus, NodeMinus, NodeSpace, NodeLinkSpace, Sort, Release, tWidth, KeyValue, CommonURL, ShowTitle, ShowFilter, TreeType, AppendVars, UseMatch, ExpandAll, IsMaster, Internal, tabid, elid, NodePortalID, UsersID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Save a collection of TreeBars
        ''' </summary>
        <WebMethod(Description:="Save a collection of TreeBars")> _
        Public Function SaveAllTreeBar(ByRef objTreeBar() As BrivaVan.Transport.TreeBar) As Integer
            ' A False from Authenticater returns 0 and leaves the array unchanged.
            If Authenticater() Then

                Try
                    SetConnection()
                    ' objTreeBar is ByRef, so ASMX treats it as an in/out SOAP parameter: whatever
                    ' array the hub leaves in the variable after this call is serialized back to
                    ' the client along with the Integer result.
                    Return objHub.TreeBar.SaveAllTreeBar(objTreeBar)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Save a TreeBar
        ''' </summary>
        <WebMethod(Description:="Save a TreeBar")> _
        Public Function SaveTreeBar(ByRef objTreeBar As BrivaVan.Transport.TreeBar) As Integer
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Same in/out handling as SaveAllTreeBar, for a single transport object; if
                    ' the hub reassigns or alters objTreeBar, the client receives that state in
                    ' the response.
                    Return objHub.TreeBar.SaveTreeBar(objTreeBar)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Update a TreeBar
        ''' </summary>
        <WebMethod(Description:="Update a TreeBar")> _
        Public Function UpdateTreeBar(ByVal IDTreeBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal cssClass As String, ByVal StartItemID As Integer, ByVal Filter As Integer, ByVal PortalID As Integer, ByVal NodeIcon As String, ByVal NodeClose As String, ByVal NodeOpen As String, ByVal NodePlus As String, ByVal NodeMinus As String, ByVal NodeSpace As String, ByVal NodeLinkSpace As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal tWidth As String, ByVal KeyValue As String, ByVal CommonURL As String, ByVal ShowTitle As Boolean, ByVal ShowFilter As Boolean, ByVal TreeType As Integer, ByVal AppendVars As String, ByVal UseMatch As Boolean, ByVal ExpandAll As Boolean, ByVal IsMaster As Integer, ByVal Internal As Boolean, ByVal tabid As Integer, ByVal elid As Integer, ByVal NodePortalID As Integer, ByVal UsersID As Integer) As Boolean
            ' On a refused authentication check this Boolean function returns False, the same
            ' value a False result from the hub would give.
            If Authenticater() Then

                Try
                    SetConnection()
                    ' IDTreeBar goes first, followed by the same 31 arguments in AddTreeBar's
                    ' order; when a parameter is added, keep both lists aligned, or the two
                    ' methods will map values differently.
                    Return objHub.TreeBar.UpdateTreeBar(IDTreeBar, CreatedByUsersID, CreatedDate, Title, cssClass, StartItemID, Filter, PortalID, NodeIcon, NodeClose, NodeOpen, NodePlus, NodeMinus, NodeSpace, NodeLinkSpace, Sort, Release, tWidth, KeyValue, CommonURL, ShowTitle, ShowFilter, TreeType, AppendVars, UseMatch, ExpandAll, IsMaster, Internal, tabid, elid, NodePortalID, UsersID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Flip status for a TreeBar
        ''' </summary>
        <WebMethod(Description:="Flip status for a TreeBar")> _
        Public Function FlipTreeBarRelease(ByVal IDTreeBar As Integer) As Integer
            ' A skipped body yields 0 here; otherwise the hub's Integer result for the flip is
            ' passed through unchanged.
            If Authenticater() Then

                Try
                    SetConnection()
                    ' The caller supplies only the ID and no target value, so the resulting
                    ' release value is decided inside the hub.
                    Return objHub.TreeBar.FlipTreeBarRelease(IDTreeBar)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Copy a TreeBar
        ''' </summary>
        <WebMethod(Description:="Copy a TreeBar")> _
        Public Function CopyTreeBar(ByVal IDTreeBar As Integer) As Integer
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Returns the hub's Integer result for the copy as is; when authentication is
                    ' refused, the client gets 0 instead.
                    Return objHub.TreeBar.CopyTreeBar(IDTreeBar)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get a collection of TreeBar as a dataset
        ''' </summary>
        <WebMethod(Description:="Get a collection of TreeBar as a dataset")> _
        Public Function GetTreeBarDS(ByVal PortalID As Integer) As DataSet
            ' For the reference-typed results (DataSet, arrays, transport objects), a refused
            ' authentication check returns Nothing rather than a fault, so clients must handle an
            ' empty result as well as a SOAP fault.
            If Authenticater() Then

                Try
                    SetConnection()
                    Return objHub.TreeBar.GetTreeBarDS(PortalID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get a collection of TreeBar as a transport object array
        ''' </summary>
        <WebMethod(Description:="Get a collection of TreeBar as a transport object array")> _
        Public Function GetTreeBarOBJ(ByVal PortalID As Integer) As BrivaVan.Transport.TreeBar()
            If Authenticater() Then

                Try
                    SetConnection()
                    ' This method and GetTreeBarDS take the same argument and differ only in which
                    ' hub method runs and the return type; the service adds no conversion between
                    ' the two shapes.
                    Return objHub.TreeBar.GetTreeBarOBJ(PortalID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get a TreeBar as a dataset
        ''' </summary>
        <WebMethod(Description:="Get a TreeBar as a dataset")> _
        Public Function GetSingleTreeBarDS(ByVal IDTreeBar As Integer) As DataSet
            If Authenticater() Then

                Try
                    SetConnection()
                    Return objHub.TreeBar.GetSingleTreeBarDS(IDTreeBar)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get a TreeBar as a transport object
        ''' </summary>
        <WebMethod(Description:="Get a TreeBar as a transport object")> _
        Public Function GetSingleTreeBarOBJ(ByVal IDTreeBar As Integer) As BrivaVan.Transport.TreeBar
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Returns Nothing on refused authentication; otherwise the hub's object is
                    ' serialized as a BrivaVan.Transport.TreeBar element.
                    Return objHub.TreeBar.GetSingleTreeBarOBJ(IDTreeBar)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

#End Region

#Region " TreeItem CRUD methods "

        ''' <summary>
        ''' Delete a TreeItem
        ''' </summary>
        <WebMethod(Description:="Delete a TreeItem")> _
        Public Function DeleteTreeItem(ByVal IDTreeItem As Integer) As Boolean
            ' The TreeItem methods call the same objHub.TreeBar member as the tree bar methods, so
            ' both groups share one hub instance and its connection string.
            If Authenticater() Then

                Try
                    SetConnection()
                    Return objHub.TreeBar.DeleteTreeItem(IDTreeItem)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Add a TreeItem
        ''' </summary>
        <WebMethod(Description:="Add a TreeItem")> _
        Public Function AddTreeItem(ByVal NodeName As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal SortOrder As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal NodeIcon As String, ByVal NodeClose As String, ByVal NodeOpen As String, ByVal Filter As Integer, ByVal NodeURL As String, ByVal AppendVars As String, ByVal NodeType As Integer, ByVal NodeItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal tabid As Integer, ByVal elid As Integer, ByVal NodePortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String) As Integer
            If Authenticater() Then

                Try
                    SetConnection()
                    ' The hub receives 23 arguments: the 22 from the signature in order, plus a
                    ' trailing False fixed here, so web clients cannot choose that last hub
                    ' argument. UpdateTreeItem below forwards no such extra value.
                    Return objHub.TreeBar.AddTreeItem(NodeName, StartItemID, ParentItemID, SortOrder, PortalID, Release, NodeIcon, NodeClose, NodeOpen, Filter, NodeURL, AppendVars, NodeType, NodeItemID, Selected, Internal, tabid, elid, NodePortalID, EnableCounts, spCountType, AuthorizedRoles, False)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Save a collection of TreeItems
        ''' </summary>
        <WebMethod(Description:="Save a collection of TreeItems")> _
        Public Function SaveAllTreeItem(ByRef objTreeItem() As BrivaVan.Transport.TreeItem) As Integer
            If Authenticater() Then

                Try
                    SetConnection()
                    ' The ByRef array is handled as in SaveAllTreeBar, so the array the hub leaves
                    ' behind is returned to the client as an out value.
                    Return objHub.TreeBar.SaveAllTreeItem(objTreeItem)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Save a TreeItem
        ''' </summary>
        <WebMethod(Description:="Save a TreeItem")> _
         Public Function SaveTreeItem(ByRef objTreeItem As BrivaVan.Transport.TreeItem) As Integer
            If Authenticater() Then

                Try
                    SetConnection()
                    Return objHub.TreeBar.SaveTreeItem(objTreeItem)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Update a TreeItem
        ''' </summary>
        <WebMethod(Description:="Update a TreeItem")> _
        Public Function UpdateTreeItem(ByVal IDTreeItem As Integer, ByVal NodeName As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal SortOrder As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal NodeIcon As String, ByVal NodeClose As String, ByVal NodeOpen As String, ByVal Filter As Integer, ByVal NodeURL As String, ByVal AppendVars As String, ByVal NodeType As Integer, ByVal NodeItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal tabid As Integer, ByVal elid As Integer, ByVal NodePortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String) As Boolean
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Passes IDTreeItem followed by the same 22 values in AddTreeItem's order;
                    ' tabid, elid and NodePortalID are adjacent Integers, so swapping any of them
                    ' would compile and go unnoticed.
                    Return objHub.TreeBar.UpdateTreeItem(IDTreeItem, NodeName, StartItemID, ParentItemID, SortOrder, PortalID, Release, NodeIcon, NodeClose, NodeOpen, Filter, NodeURL, AppendVars, NodeType, NodeItemID, Selected, Internal, tabid, elid, NodePortalID, EnableCounts, spCountType, AuthorizedRoles)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Flip status for a TreeItem
        ''' </summary>
        <WebMethod(Description:="Flip status for a TreeItem")> _
        Public Function FlipTreeItemRelease(ByVal IDTreeItem As Integer) As Integer
            If Authenticater() Then

                Try
                    SetConnection()
                    ' The second hub argument is fixed at -1, so this web method always makes the
                    ' same kind of flip call and gives the caller no way to pass another value in
                    ' that position.
                    Return objHub.TreeBar.FlipTreeItemRelease(IDTreeItem, -1)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Copy a TreeItem
        ''' </summary>
        <WebMethod(Description:="Copy a TreeItem")> _
        Public Function CopyTreeItem(ByVal IDTreeItem As Integer, ByVal NewStartItemID As Integer, ByVal ParentItemID As Integer, ByVal IsRecursive As Boolean) As Integer
            If Authenticater() Then

                Try
                    SetConnection()
                    ' The service does no checking of NewStartItemID, ParentItemID or IsRecursive,
                    ' so an invalid target is refused only if the hub or data layer rejects it,
                    ' and in that case the error arrives as a SOAP fault.
                    Return objHub.TreeBar.CopyTreeItem(IDTreeItem, NewStartItemID, ParentItemID, IsRecursive)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get a collection of TreeItem as a dataset
        ''' </summary>
        <WebMethod(Description:="Get a collection of TreeItem as a dataset")> _
        Public Function GetTreeItemDS(ByVal ParentItemID As Integer, ByVal portalID As Integer, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then

                Try
                    SetConnection()
                    ' ShowAll is forwarded unchanged; the service applies no filtering of its own
                    ' to the rows the hub returns.
                    Return objHub.TreeBar.GetTreeItemDS(ParentItemID, portalID, ShowAll)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get a collection of TreeItem as a transport object array
        ''' </summary>
        <WebMethod(Description:="Get a collection of TreeItem as a transport object array")> _
        Public Function GetTreeItemOBJ(ByVal ParentItemID As Integer, ByVal portalID As Integer, ByVal ShowAll As Boolean) As BrivaVan.Transport.TreeItem()
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Same arguments as GetTreeItemDS, with the result returned as a transport
                    ' object array instead of a DataSet.
                    Return objHub.TreeBar.GetTreeItemOBJ(ParentItemID, portalID, ShowAll)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get a TreeItem as a dataset
        ''' </summary>
        <WebMethod(Description:="Get a TreeItem as a dataset")> _
        Public Function GetSingleTreeItemDS(ByVal IDTreeItem As Integer) As DataSet
            If Authenticater() Then

                Try
                    SetConnection()
                    Return objHub.TreeBar.GetSingleTreeItemDS(IDTreeItem)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get a TreeItem as a transport object
        ''' </summary>
        <WebMethod(Description:="Get a TreeItem as a transport object")> _
        Public Function GetSingleTreeItemOBJ(ByVal IDTreeItem As Integer) As BrivaVan.Transport.TreeItem
            If Authenticater() Then

                Try
                    SetConnection()
                    Return objHub.TreeBar.GetSingleTreeItemOBJ(IDTreeItem)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get TreeBar By TreeItem
        ''' </summary>
        <WebMethod(Description:="Get TreeBar By TreeItem")> _
        Public Function GetTreeBarByTreeItem(ByVal TreeItemID As Integer) As Integer
            ' Returns 0 if authentication is refused, so a caller cannot tell that case from a hub
            ' result of 0 by the value alone.
            If Authenticater() Then

                Try
                    SetConnection()
                    Return objHub.TreeBar.GetTreeBarByTreeItem(TreeItemID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get TreeBar By TreeItem as a DataSet
        ''' </summary>
        <WebMethod(Description:="Get TreeBar By TreeItem as a DataSet")> _
        Public Function GetTreeBarByTreeItemDS(ByVal TreeItemID As Integer, ByVal PortalID As Integer, ByVal IsMaster As Boolean) As DataSet
            If Authenticater() Then

                Try
                    SetConnection()
                    ' IsMaster is a Boolean here, while AddTreeBar and UpdateTreeBar take IsMaster
                    ' as an Integer; in each case the value is forwarded without conversion.
                    Return objHub.TreeBar.GetTreeBarByTreeItemDS(TreeItemID, PortalID, IsMaster)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get Tree Start By item 
        ''' </summary>
        <WebMethod(Description:="Get Tree Start By item ")> _
        Public Function GetTreeStartByItem(ByVal IDTreeItem As Integer) As Integer
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Forwards IDTreeItem and returns the hub's Integer, or 0 when authentication
                    ' is refused.
                    Return objHub.TreeBar.GetTreeStartByItem(IDTreeItem)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Get Tree Items By Tree Item as a DataSet 
        ''' </summary>
        <WebMethod(Description:="Get Tree Items By Tree Item as a DataSet ")> _
        Public Function GetTreeItemsByTreeItemDS(ByVal TreeItemID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then

                Try
                    SetConnection()
                    Return objHub.TreeBar.GetTreeItemsByTreeItemDS(TreeItemID, PortalID, ShowAll)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Read Tree Tops as a DataSet
        ''' </summary>
        <WebMethod(Description:="Read Tree Tops as a DataSet")> _
        Public Function ReadTreeTops(ByVal portalID As Integer) As DataSet
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Only portalID is passed; which items count as tree tops is decided in the
                    ' hub.
                    Return objHub.TreeBar.ReadTreeTops(portalID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Read Tree as a DataSet
        ''' </summary>
        <WebMethod(Description:="Read Tree as a DataSet")> _
        Public Function ReadTree(ByVal itemID As Integer, ByVal portalID As Integer, ByVal IsStart As Boolean, ByVal IsMaster As Boolean) As DataSet
            If Authenticater() Then

                Try
                    SetConnection()
                    ' IsStart and IsMaster are forwarded as given, with no check here that itemID
                    ' belongs to portalID.
                    Return objHub.TreeBar.ReadTree(itemID, portalID, IsStart, IsMaster)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Update subset of TreeItem
        ''' </summary>
        <WebMethod(Description:="Update subset of TreeItem")> _
        Public Function UpdateTreeItemShort(ByVal IDTreeItem As Integer, ByVal NodeName As String, ByVal ParentItemID As Integer, ByVal SortOrder As Integer) As Boolean
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Sends only four fields, so the handling of every other stored property of
                    ' the item is left to the hub's own update; UpdateTreeItem, by contrast,
                    ' resends all of them.
                    Return objHub.TreeBar.UpdateTreeItemShort(IDTreeItem, NodeName, ParentItemID, SortOrder)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

        ''' <summary>
        ''' Clears the links from the tree nodes
        ''' </summary>
        <WebMethod(Description:="Clears the links from the tree nodes")> _
        Public Function ClearTreeBarNodes(ByVal IDTreeBar As Integer) As Boolean
            If Authenticater() Then

                Try
                    SetConnection()
                    ' Returns the hub's Boolean; False also comes back when Authenticater refuses
                    ' the call, and in that case the hub is never reached.
                    Return objHub.TreeBar.ClearTreeBarNodes(IDTreeBar)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)

                End Try

            End If

        End Function

#End Region

    End Class

End Namespace
