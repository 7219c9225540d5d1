' Exposes create, read, update, delete, copy and release-flip operations for three related records
' (tables, their rows, and cells within rows) as SOAP web methods, each a thin wrapper over
' objHub.CustomTable. Every web method follows the same sequence: check Authenticater(), call
' SetConnection so objHub exists, forward its arguments unchanged to the matching hub method, and
' return the hub's result. Any exception from the connection or hub step is rethrown as a
' SoapException carrying the server fault code and only the original message. When Authenticater()
' is false, write methods return False or 0, while read methods have no Else branch and fall
' through to the type's default, Nothing or 0.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Data
Imports BrivaVan.Data
Imports BrivaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.Services
''' <summary>
''' The WebService namespace identifies this service's XML contract in its WSDL and SOAP messages;
''' changing it changes what existing client proxies expect, so it must stay in step with them.
''' </summary>
<WebService(Namespace:="http://tempuri.org/Services/CustomTables")> _
Public Class CustomTables
    Inherits beldaVan.Services.BaseClass


    'Define common vars
    Dim objHub As Hub
    ''' <summary>
    ''' Container created by InitializeComponent and released in Dispose; no component is added to
    ''' it anywhere in this class.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#Region " Web Services Designer Generated Code "

    ''' <summary>
    ''' The constructor only chains to the base and builds the designer container; objHub is not
    ''' created here but on first use by SetConnection, so a call that fails authentication never
    ''' reads the connection string.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()
        
        'Add your own initialization code after the InitializeComponent() call

    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    ''' <summary>
    ''' Releases the designer container only on an explicit dispose (disposing True), following the
    ''' standard pattern where managed objects are not touched during finalization; the base cleanup
    ''' runs in both cases, last.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            ' Guard against a container that was never assigned.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Custom Tables Web Methods"

#Region "Common Methods"

    ''' <summary>
    ''' Creates the Hub lazily from the connection string the request context holds under the key
    ''' connectionString; objHub is a per-instance field, so repeated calls on the same instance
    ''' reuse the first Hub. Every web method calls this inside its Try before touching objHub,
    ''' because objHub is Nothing until then and skipping the call would raise a
    ''' NullReferenceException, which the Catch would turn into a SOAP fault.
    ''' </summary>
    Private Sub SetConnection()
        ' CType leaves a missing Context.Items entry as Nothing, and that Nothing is what the Hub
        ' constructor receives; any exception raised here reaches the client as a SOAP fault
        ' through the caller's Catch.
        If objHub Is Nothing Then objHub = New Hub(CType(Context.Items("connectionString"), String))
    End Sub

#End Region

#Region "CustomRows Methods"

#Region "Delete"

    ''' <summary>
    ''' Removes one row by its ID. False comes back both when Authenticater() rejects the call and
    ''' whenever the hub itself returns False, so the client cannot tell the two apart from the
    ''' result alone.
    ''' </summary>
    <WebMethod(description:="Delete a CustomRows")> _
    Public Function DeleteCustomRows(ByVal IDCustomRows As Integer) As Boolean
        'Check Authentication
        If Authenticater() Then
            ' SetConnection sits inside the Try so that a bad or missing connection string is
            ' reported to the client as a SOAP fault rather than as an unhandled server error.
            Try
                Call SetConnection()
                Return objHub.CustomTable.DeleteCustomRows(IDCustomRows)
            Catch ex As Exception
                ' Only ex.Message is passed on; the stack trace and inner exception stay on the
                ' server, and ServerFaultCode tells the client that the fault arose in processing,
                ' not in the form of its request.
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return False
        End If
    End Function
#End Region

#Region "Add"

    ''' <summary>
    ''' Adds a row under the table given by CustomTablesID, passing eleven values to the hub in the
    ''' same positional order. Neighbouring parameters often share a type, for example Align and
    ''' vAlign are both Integer, so reordering them compiles and silently stores values in the wrong
    ''' fields.
    ''' </summary>
    <WebMethod(description:="Add a CustomRows")> _
    Public Function AddCustomRows(ByVal CustomTablesID As Integer, ByVal Title As String, ByVal Align As Integer, ByVal vAlign As Integer, ByVal BGColor As String, ByVal BorderColor As String, ByVal rowHighlight As Boolean, ByVal AuthorizedRoles As String, ByVal rowCSS As String, ByVal Sort As Integer, ByVal Release As Integer) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                ' Arguments are forwarded untouched: no range or null checks happen here, so
                ' Nothing strings and any integer values reach the hub exactly as sent.
                Return objHub.CustomTable.AddCustomRows(CustomTablesID, Title, Align, vAlign, BGColor, BorderColor, rowHighlight, AuthorizedRoles, rowCSS, Sort, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            ' Rejected callers get 0, which the client cannot distinguish from a hub result of 0.
            Return 0
        End If
    End Function

#End Region

#Region "Save"

    ''' <summary>
    ''' Saves an array of rows in one call and returns the hub's Integer result. The array is ByRef,
    ''' so ASMX sends it back in the SOAP response and the caller receives it as it stands after the
    ''' hub call; on rejection it is sent back without any hub call.
    ''' </summary>
    <WebMethod(description:="Save a collection of CustomRowss")> _
    Public Function SaveAllCustomRows(ByRef objCustomRows() As CustomRows) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                ' A Nothing array is not checked here and goes straight to the hub.
                Return objHub.CustomTable.SaveAllCustomRows(objCustomRows)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Single-row counterpart of SaveAllCustomRows, with the same ByRef round trip of the passed
    ''' object and 0 on rejection.
    ''' </summary>
    <WebMethod(description:="Save a CustomRows")> _
    Public Function SaveCustomRows(ByRef objCustomRows As CustomRows) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.SaveCustomRows(objCustomRows)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function


#End Region

#Region "Update"

    ''' <summary>
    ''' Overwrites the row identified by IDCustomRows; apart from that leading ID the parameter list
    ''' mirrors AddCustomRows in the same order, so keep the two signatures and both hub calls in
    ''' step when either changes.
    ''' </summary>
    <WebMethod(description:="Update a CustomRows")> _
    Public Function UpdateCustomRows(ByVal IDCustomRows As Integer, ByVal CustomTablesID As Integer, ByVal Title As String, ByVal Align As Integer, ByVal vAlign As Integer, ByVal BGColor As String, ByVal BorderColor As String, ByVal rowHighlight As Boolean, ByVal AuthorizedRoles As String, ByVal rowCSS As String, ByVal Sort As Integer, ByVal Release As Integer) As Boolean
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.UpdateCustomRows(IDCustomRows, CustomTablesID, Title, Align, vAlign, BGColor, BorderColor, rowHighlight, AuthorizedRoles, rowCSS, Sort, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return False
        End If
    End Function
#End Region

#Region "Release"

    ''' <summary>
    ''' Toggles the release status of one row through the hub and returns the hub's Integer result;
    ''' 0 on rejection.
    ''' </summary>
    <WebMethod(description:="Flip status for a CustomRows")> _
    Public Function FlipCustomRowsRelease(ByVal IDCustomRows As Integer) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.FlipCustomRowsRelease(IDCustomRows)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function

#End Region

#Region "Copy"

    ''' <summary>
    ''' Copies the row IDCustomRows into the table CustomTablesID, passing both IDs to the hub in
    ''' that order; the Integer result is the hub's, 0 on rejection.
    ''' </summary>
    <WebMethod(description:="Copy a CustomRows")> _
    Public Function CopyCustomRows(ByVal IDCustomRows As Integer, ByVal CustomTablesID As Integer) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.CopyCustomRows(IDCustomRows, CustomTablesID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function
#End Region

#Region "Select"

    ''' <summary>
    ''' Returns the rows of one table as a DataSet, with ShowAll passed unchanged to the hub. There
    ''' is no Else branch, so a rejected caller falls off the end of the function and receives
    ''' Nothing rather than an empty DataSet; clients must test for Nothing.
    ''' </summary>
    <WebMethod(description:="Get a collection of CustomRows as a dataset")> _
    Public Function GetCustomRowsDS(ByVal CustomTablesID As Integer, ByVal ShowAll As Boolean) As DataSet
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetCustomRowsDS(CustomTablesID, ShowAll)
            Catch ex As Exception
                ' Same fault wrapping as the write methods, so to the client a failed read shows
                ' up as a fault while a rejected read shows up as Nothing.
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same selection as GetCustomRowsDS but returned as a CustomRows array; rejection yields
    ''' Nothing, not a zero-length array.
    ''' </summary>
    <WebMethod(description:="Get a collection of CustomRows as a transport object array")> _
    Public Function GetCustomRowsOBJ(ByVal CustomTablesID As Integer, ByVal ShowAll As Boolean) As CustomRows()
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetCustomRowsOBJ(CustomTablesID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Fetches one row by its ID as a DataSet; Nothing when Authenticater() is false.
    ''' </summary>
    <WebMethod(description:="Get a CustomRows as a dataset")> _
    Public Function GetSingleCustomRowsDS(ByVal IDCustomRows As Integer) As DataSet
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetSingleCustomRowsDS(IDCustomRows)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Object form of GetSingleCustomRowsDS; a rejected caller gets Nothing.
    ''' </summary>
    <WebMethod(description:="Get a CustomRows as a transport object")> _
    Public Function GetSingleCustomRowsOBJ(ByVal IDCustomRows As Integer) As CustomRows
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetSingleCustomRowsOBJ(IDCustomRows)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#End Region

#Region "CustomCells Methods"

#Region "Delete"

    ''' <summary>
    ''' Deletes one cell by its ID, with the same False-on-rejection and fault-on-exception rules as
    ''' DeleteCustomRows.
    ''' </summary>
    <WebMethod(description:="Delete a CustomCells")> _
    Public Function DeleteCustomCells(ByVal IDCustomCells As Integer) As Boolean
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.DeleteCustomCells(IDCustomCells)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return False
        End If
    End Function
#End Region

#Region "Add"

    ''' <summary>
    ''' Adds a cell tied to both a table and a row, forwarding thirty-one values positionally. Many
    ''' neighbours share a type, such as the Integers Align, vAlign, rowSpan and cellSpan or the run
    ''' of colour Strings, so a swapped argument compiles and runs but stores values in the wrong
    ''' fields.
    ''' </summary>
    <WebMethod(description:="Add a CustomCells")> _
    Public Function AddCustomCells(ByVal CustomTablesID As Integer, ByVal CustomRowsID As Integer, ByVal Title As String, ByVal Tooltip As String, ByVal Align As Integer, ByVal vAlign As Integer, ByVal rowSpan As Integer, ByVal cellSpan As Integer, ByVal xWidth As String, ByVal xHeight As String, ByVal NoWrap As Boolean, ByVal BorderColor As String, ByVal BorderlColor As String, ByVal BorderdColor As String, ByVal BGColor As String, ByVal UsePicture As Boolean, ByVal bgImage As String, ByVal cellImage As String, ByVal cellHeader As Boolean, ByVal cellType As Integer, ByVal cellItemID As Integer, ByVal cellCSS As String, ByVal cellHighlight As Boolean, ByVal Sort As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal AppendVars As String, ByVal cURL As String, ByVal AutoActivate As Boolean) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                ' No check is made that CustomRowsID belongs to CustomTablesID; the pair is passed
                ' as received.
                Return objHub.CustomTable.AddCustomCells(CustomTablesID, CustomRowsID, Title, Tooltip, Align, vAlign, rowSpan, cellSpan, xWidth, xHeight, NoWrap, BorderColor, BorderlColor, BorderdColor, BGColor, UsePicture, bgImage, cellImage, cellHeader, cellType, cellItemID, cellCSS, cellHighlight, Sort, Internal, TabID, ElementsID, PortalID, AppendVars, cURL, AutoActivate)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            ' 0 on rejection, indistinguishable from a hub result of 0.
            Return 0
        End If
    End Function

#End Region

#Region "Save"

    ''' <summary>
    ''' Batch save of cells with the same ByRef round trip and 0-on-rejection behaviour as
    ''' SaveAllCustomRows.
    ''' </summary>
    <WebMethod(description:="Save a collection of CustomCellss")> _
    Public Function SaveAllCustomCells(ByRef objCustomCells() As CustomCells) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.SaveAllCustomCells(objCustomCells)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Saves one cell; the passed object comes back to the caller through the ByRef parameter, and
    ''' 0 is returned on rejection.
    ''' </summary>
    <WebMethod(description:="Save a CustomCells")> _
    Public Function SaveCustomCells(ByRef objCustomCells As CustomCells) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.SaveCustomCells(objCustomCells)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function


#End Region

#Region "Update"

    ''' <summary>
    ''' Updates the cell IDCustomCells; the remaining thirty-one parameters match AddCustomCells one
    ''' for one and in order, so keep the two signatures and both hub calls aligned.
    ''' </summary>
    <WebMethod(description:="Update a CustomCells")> _
    Public Function UpdateCustomCells(ByVal IDCustomCells As Integer, ByVal CustomTablesID As Integer, ByVal CustomRowsID As Integer, ByVal Title As String, ByVal Tooltip As String, ByVal Align As Integer, ByVal vAlign As Integer, ByVal rowSpan As Integer, ByVal cellSpan As Integer, ByVal xWidth As String, ByVal xHeight As String, ByVal NoWrap As Boolean, ByVal BorderColor As String, ByVal BorderlColor As String, ByVal BorderdColor As String, ByVal BGColor As String, ByVal UsePicture As Boolean, ByVal bgImage As String, ByVal cellImage As String, ByVal cellHeader As Boolean, ByVal cellType As Integer, ByVal cellItemID As Integer, ByVal cellCSS As String, ByVal cellHighlight As Boolean, ByVal Sort As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal AppendVars As String, ByVal cURL As String, ByVal AutoActivate As Boolean) As Boolean
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.UpdateCustomCells(IDCustomCells, CustomTablesID, CustomRowsID, Title, Tooltip, Align, vAlign, rowSpan, cellSpan, xWidth, xHeight, NoWrap, BorderColor, BorderlColor, BorderdColor, BGColor, UsePicture, bgImage, cellImage, cellHeader, cellType, cellItemID, cellCSS, cellHighlight, Sort, Internal, TabID, ElementsID, PortalID, AppendVars, cURL, AutoActivate)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return False
        End If
    End Function
#End Region

#Region "Copy"

    ''' <summary>
    ''' Copies cell IDCustomCells, passing the row ID before the table ID; this differs from
    ''' AddCustomCells, where the table ID comes first, so callers and the hub call must keep the
    ''' order as written.
    ''' </summary>
    <WebMethod(description:="Copy a CustomCells")> _
    Public Function CopyCustomCells(ByVal IDCustomCells As Integer, ByVal CustomRowsID As Integer, ByVal CustomTablesID As Integer) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.CopyCustomCells(IDCustomCells, CustomRowsID, CustomTablesID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function
#End Region

#Region "Select"

    ''' <summary>
    ''' Lists the cells of one row, keyed by CustomRowsID only; unlike the row listing there is no
    ''' ShowAll flag. Nothing on rejection.
    ''' </summary>
    <WebMethod(description:="Get a collection of CustomCells as a dataset")> _
    Public Function GetCustomCellsDS(ByVal CustomRowsID As Integer) As DataSet
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetCustomCellsDS(CustomRowsID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Array form of GetCustomCellsDS; Nothing on rejection.
    ''' </summary>
    <WebMethod(description:="Get a collection of CustomCells as a transport object array")> _
    Public Function GetCustomCellsOBJ(ByVal CustomRowsID As Integer) As CustomCells()
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetCustomCellsOBJ(CustomRowsID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Single cell as a DataSet by its ID; Nothing on rejection.
    ''' </summary>
    <WebMethod(description:="Get a CustomCells as a dataset")> _
    Public Function GetSingleCustomCellsDS(ByVal IDCustomCells As Integer) As DataSet
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetSingleCustomCellsDS(IDCustomCells)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single cell as a CustomCells transport object; Nothing on rejection.
    ''' </summary>
    <WebMethod(description:="Get a CustomCells as a transport object")> _
    Public Function GetSingleCustomCellsOBJ(ByVal IDCustomCells As Integer) As CustomCells
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetSingleCustomCellsOBJ(IDCustomCells)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#End Region

#Region "CustomTables Methods"

#Region "Delete"

    ''' <summary>
    ''' Deletes one table by its ID through the hub; False on rejection, SOAP fault on any
    ''' exception.
    ''' </summary>
    <WebMethod(description:="Delete a CustomTables")> _
    Public Function DeleteCustomTables(ByVal IDCustomTables As Integer) As Boolean
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.DeleteCustomTables(IDCustomTables)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return False
        End If
    End Function
#End Region

#Region "Add"

    ''' <summary>
    ''' Creates a table record from twenty-five positional values, including CreatedByUsersID, the
    ''' PortalID it belongs to and AuthorizedRoles. ShowBothBorders and Release are Integers while
    ''' UsePicture and activeHighlight are Booleans, and every type and position must match the hub
    ''' call exactly.
    ''' </summary>
    <WebMethod(description:="Add a CustomTables")> _
    Public Function AddCustomTables(ByVal CreatedByUsersID As Integer, ByVal Title As String, ByVal xWidth As String, ByVal xHeight As String, ByVal Cellpadding As Integer, ByVal Cellspacing As Integer, ByVal Border As Integer, ByVal BorderColor As String, ByVal BorderlColor As String, ByVal BorderdColor As String, ByVal ShowBothBorders As Integer, ByVal BGColor As String, ByVal UsePicture As Boolean, ByVal imgTable As String, ByVal tableAlign As Integer, ByVal tableFloat As Integer, ByVal tableCSS As String, ByVal cssAltCell1 As String, ByVal cssAltCell2 As String, ByVal cssHighlight As String, ByVal activeHighlight As Boolean, ByVal Release As Integer, ByVal PortalID As Integer, ByVal AuthorizedRoles As String, ByVal iName As String) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.AddCustomTables(CreatedByUsersID, Title, xWidth, xHeight, Cellpadding, Cellspacing, Border, BorderColor, BorderlColor, BorderdColor, ShowBothBorders, BGColor, UsePicture, imgTable, tableAlign, tableFloat, tableCSS, cssAltCell1, cssAltCell2, cssHighlight, activeHighlight, Release, PortalID, AuthorizedRoles, iName)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function

#End Region

#Region "Save"

    ''' <summary>
    ''' The transport type is fully qualified as BrivaVan.Transport.CustomTables because this
    ''' service class has the same name; inside the class the bare name would resolve to the service
    ''' itself.
    ''' </summary>
    <WebMethod(description:="Save a collection of CustomTabless")> _
    Public Function SaveAllCustomTables(ByRef objCustomTables() As BrivaVan.Transport.CustomTables) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.SaveAllCustomTables(objCustomTables)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Single-table save using the same qualified transport type; the ByRef object returns to the
    ''' caller in the response, and 0 is returned on rejection.
    ''' </summary>
    <WebMethod(description:="Save a CustomTables")> _
    Public Function SaveCustomTables(ByRef objCustomTables As BrivaVan.Transport.CustomTables) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.SaveCustomTables(objCustomTables)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function


#End Region

#Region "Update"

    ''' <summary>
    ''' Updates table IDCustomTables; the other twenty-five parameters repeat AddCustomTables in the
    ''' same order, CreatedByUsersID included.
    ''' </summary>
    <WebMethod(description:="Update a CustomTables")> _
    Public Function UpdateCustomTables(ByVal IDCustomTables As Integer, ByVal CreatedByUsersID As Integer, ByVal Title As String, ByVal xWidth As String, ByVal xHeight As String, ByVal Cellpadding As Integer, ByVal Cellspacing As Integer, ByVal Border As Integer, ByVal BorderColor As String, ByVal BorderlColor As String, ByVal BorderdColor As String, ByVal ShowBothBorders As Integer, ByVal BGColor As String, ByVal UsePicture As Boolean, ByVal imgTable As String, ByVal tableAlign As Integer, ByVal tableFloat As Integer, ByVal tableCSS As String, ByVal cssAltCell1 As String, ByVal cssAltCell2 As String, ByVal cssHighlight As String, ByVal activeHighlight As Boolean, ByVal Release As Integer, ByVal PortalID As Integer, ByVal AuthorizedRoles As String, ByVal iName As String) As Boolean
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.UpdateCustomTables(IDCustomTables, CreatedByUsersID, Title, xWidth, xHeight, Cellpadding, Cellspacing, Border, BorderColor, BorderlColor, BorderdColor, ShowBothBorders, BGColor, UsePicture, imgTable, tableAlign, tableFloat, tableCSS, cssAltCell1, cssAltCell2, cssHighlight, activeHighlight, Release, PortalID, AuthorizedRoles, iName)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return False
        End If
    End Function
#End Region

#Region "Release"

    ''' <summary>
    ''' Toggles a table's release status through the hub, returning its Integer result or 0 on
    ''' rejection, as FlipCustomRowsRelease does; cells have no matching flip method here.
    ''' </summary>
    <WebMethod(description:="Flip status for a CustomTables")> _
    Public Function FlipCustomTablesRelease(ByVal IDCustomTables As Integer) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.FlipCustomTablesRelease(IDCustomTables)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function

#End Region

#Region "Copy"

    ''' <summary>
    ''' Copies a table given only its ID; unlike the row and cell copies, no target parent ID is
    ''' passed.
    ''' </summary>
    <WebMethod(description:="Copy a CustomTables")> _
    Public Function CopyCustomTables(ByVal IDCustomTables As Integer) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.CopyCustomTables(IDCustomTables)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else
            Return 0
        End If
    End Function
#End Region

#Region "Select"

    ''' <summary>
    ''' Lists the tables for one PortalID as a DataSet, with no ShowAll flag; a rejected caller
    ''' receives Nothing.
    ''' </summary>
    <WebMethod(description:="Get a collection of CustomTables as a dataset")> _
    Public Function GetCustomTablesDS(ByVal PortalID As Integer) As DataSet
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetCustomTablesDS(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Array form of GetCustomTablesDS using the qualified transport type; Nothing on rejection.
    ''' </summary>
    <WebMethod(description:="Get a collection of CustomTables as a transport object array")> _
    Public Function GetCustomTablesOBJ(ByVal PortalID As Integer) As BrivaVan.Transport.CustomTables()
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetCustomTablesOBJ(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Single table as a DataSet by its ID; Nothing on rejection.
    ''' </summary>
    <WebMethod(description:="Get a CustomTables as a dataset")> _
    Public Function GetSingleCustomTablesDS(ByVal IDCustomTables As Integer) As DataSet
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetSingleCustomTablesDS(IDCustomTables)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single table as a transport object by its ID; Nothing on rejection.
    ''' </summary>
    <WebMethod(description:="Get a CustomTables as a transport object")> _
    Public Function GetSingleCustomTablesOBJ(ByVal IDCustomTables As Integer) As BrivaVan.Transport.CustomTables
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetSingleCustomTablesOBJ(IDCustomTables)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#Region "Addons"

    ''' <summary>
    ''' Returns the hub's table count for PortalID. With no Else branch, a rejected caller gets the
    ''' Integer default 0, which looks the same as a count of zero.
    ''' </summary>
    <WebMethod(description:="Count Tables")> _
    Public Function CountTables(ByVal PortalID As Integer) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.CountTables(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Passes its single Integer argument, named IDCustomTables, straight to the hub's
    ''' GetTableIDByTableRow and returns the Integer the hub gives back; a rejected caller gets 0.
    ''' </summary>
    <WebMethod(description:="Get a Table ID By Table Row")> _
    Public Function GetTableIDByTableRow(ByVal IDCustomTables As Integer) As Integer
        'Check Authentication
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetTableIDByTableRow(IDCustomTables)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Returns the DataSet the hub builds for IDCustomTables, with ShowAll forwarded unchanged;
    ''' what it contains is decided in the hub, and a rejected caller gets Nothing.
    ''' </summary>
    <WebMethod(description:="Get Complete Tables In a DataSet")> _
    Public Function GetCompleteTablesDS(ByVal IDCustomTables As Integer, ByVal ShowAll As Boolean) As DataSet
        'Check Authentications
        If Authenticater() Then
            Try
                Call SetConnection()
                Return objHub.CustomTable.GetCompleteTablesDS(IDCustomTables, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#End Region

#End Region




End Class
End Namespace
