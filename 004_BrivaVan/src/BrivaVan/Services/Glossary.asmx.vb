' Exposes the glossary data layer as an ASMX SOAP service, grouped into regions for glossary
' lists, glossary links and glossary entries. Every web method follows the same path: it checks
' Authenticater from the base class, lazily builds the Data.Hub from the current request's
' connection string, forwards its arguments to the matching member of objHub.Glossary, and returns
' that result unchanged. Any exception raised on that path is rethrown as a SoapException with the
' server fault code. The objHub field is the only state the methods share, and SetConnection must
' run before it is read. When authentication fails, a method returns the default of its return
' type instead of raising a fault.
Option Strict Off
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports beldaVan.Services
Imports System.Xml.Serialization
Imports System.Security.Permissions

Namespace BrivaVan.Services

    ''' <summary>
    ''' The namespace in this attribute qualifies every SOAP message and generated client proxy, so
    ''' changing it breaks clients built against the current value even if no method changes.
    ''' </summary>
    <System.Web.Services.WebService(Namespace:="http://tempuri.org/Services/Glossary")> _
    Public Class Glossary

        Inherits BaseClass
        ''' <summary>
        ''' Stays Nothing until the first SetConnection call on this instance and is then reused by
        ''' every later web method call on the same instance; no method here reads it without
        ''' calling SetConnection first.
        ''' </summary>
        Private objHub As Data.Hub
#Region " Web Services Designer Generated Code "

        'Required by the Web Services Designer 
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Runs the base constructor and then the designer setup; it creates no hub and does not
        ''' touch the request context, so the connection is only resolved once a web method runs.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the Web Services Designer.
            InitializeComponent()

            'Add your own initialization code after the InitializeComponent() call

        End Sub

        'Required by the Web Services Designer 
        'Do not modify the following procedure 
        'using the Web Services Designer. 
        'Do not modify it using the code editor.
        <DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub

        ''' <summary>
        ''' Disposes the designer container only on an explicit dispose (disposing True), then
        ''' always hands off to the base class so its cleanup runs in both cases.
        ''' </summary>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

            'CODEGEN: This procedure is required by the Web Services Designer 
            'Do not modify it using the code editor.
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            ' This call sits outside the If so the base class is disposed on both paths, including
            ' finalizer-style calls where disposing is False.
            MyBase.Dispose(disposing)
        End Sub

#End Region

        ''' <summary>
        ''' Lazy initialisation: the hub is built from the "connectionString" entry in the current
        ''' request's Context.Items the first time any web method needs it.
        ''' </summary>
        Private Sub SetConnection()
            ' The Nothing check makes repeated calls cheap and keeps one hub per instance; a later
            ' change to the connection string item is not picked up once the hub exists.
            If objHub Is Nothing Then
                ' CStr converts the untyped Context.Items entry to the String the hub constructor
                ' takes; with Option Strict Off a non-string value is converted at run time rather
                ' than rejected at compile time.
                objHub = New Data.Hub(CStr(Context.Items("connectionString")))
            End If
        End Sub

#Region " glossaryList "

        <WebMethod(Description:="Delete a glossaryList")> _
        Public Function DeleteglossaryList(ByVal IDglossaryList As Integer) As Boolean
            ' If Authenticater returns False the Try block is skipped and the function reaches End
            ' Function with no Return, so VB hands back the type default: False here and in the
            ' other Boolean methods, 0 for Integer methods, Nothing for DataSet and transport
            ' results. The client gets a normal response, not a fault.
            If Authenticater() Then
                Try
                    ' SetConnection is inside the Try so a failure while building the hub is
                    ' reported to the client the same way as a failure in the data call itself.
                    Call SetConnection()
                    Return objHub.Glossary.DeleteglossaryList(IDglossaryList)
                Catch ex As Exception
                    ' Only ex.Message reaches the client; the exception type, stack trace and
                    ' inner exceptions are not attached. ServerFaultCode marks the failure as
                    ' server-side. Every web method in this class wraps errors with this same
                    ' pattern.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Takes the 24 list fields as separate SOAP parameters and returns the hub's Integer
        ''' result as is.
        ''' </summary>
        <WebMethod(Description:="Add a glossaryList")> _
        Public Function AddglossaryList(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal GlossaryTypeID As Integer, ByVal ForceTitle As Boolean, ByVal KeyValue As String, ByVal Description As String, ByVal StartItemID As Integer, ByVal ListType As Integer, ByVal ShowChar As Integer, ByVal igFilter As Integer, ByVal cssHighlight As String, ByVal ListFocus As Integer, ByVal wrdInternal As Boolean, ByVal wrdTabID As Integer, ByVal wrdElementsID As Integer, ByVal wrdPortalID As Integer, ByVal AppendVars As String, ByVal CommonURL As String, ByVal iName As String) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    ' Arguments go to the hub positionally in exactly the declared order, so the
                    ' hub signature must keep this order; many neighbours share a type (Integer,
                    ' Boolean, String), and with Option Strict Off a swapped pair would still
                    ' compile and silently store values in the wrong columns.
                    Return objHub.Glossary.AddglossaryList(CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ShowPaging, GlossaryTypeID, ForceTitle, KeyValue, Description, StartItemID, ListType, ShowChar, igFilter, cssHighlight, ListFocus, wrdInternal, wrdTabID, wrdElementsID, wrdPortalID, AppendVars, CommonURL, iName)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' ASMX sends ByRef parameters back in the response, so whatever the hub leaves in the
        ''' array reaches the client alongside the Integer result.
        ''' </summary>
        <WebMethod(Description:="Save a collection of glossaryLists")> _
        Public Function SaveAllglossaryList(ByRef objglossaryList() As Transport.glossaryList) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    ' The hub gets the same array reference, so changes it makes to the elements
                    ' are what ASMX serialises back to the caller.
                    Return objHub.Glossary.SaveAllglossaryList(objglossaryList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Single-object counterpart of SaveAllglossaryList; the ByRef transport object is likewise
        ''' returned to the client after the hub call.
        ''' </summary>
        <WebMethod(Description:="Save a glossaryList")> _
        Public Function SaveglossaryList(ByRef objglossaryList As Transport.glossaryList) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.SaveglossaryList(objglossaryList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Same 24 fields as AddglossaryList with IDglossaryList in front; the two parameter lists
        ''' have to be kept in step when a column is added or removed.
        ''' </summary>
        <WebMethod(Description:="Update a glossaryList")> _
        Public Function UpdateglossaryList(ByVal IDglossaryList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal GlossaryTypeID As Integer, ByVal ForceTitle As Boolean, ByVal KeyValue As String, ByVal Description As String, ByVal StartItemID As Integer, ByVal ListType As Integer, ByVal ShowChar As Integer, ByVal igFilter As Integer, ByVal cssHighlight As String, ByVal ListFocus As Integer, ByVal wrdInternal As Boolean, ByVal wrdTabID As Integer, ByVal wrdElementsID As Integer, ByVal wrdPortalID As Integer, ByVal AppendVars As String, ByVal CommonURL As String, ByVal iName As String) As Boolean
            If Authenticater() Then
                Try
                    Call SetConnection()
                    ' Forwarded in declared order with the ID first; the Boolean result is the
                    ' hub's, or False when authentication fails.
                    Return objHub.Glossary.UpdateglossaryList(IDglossaryList, CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ShowPaging, GlossaryTypeID, ForceTitle, KeyValue, Description, StartItemID, ListType, ShowChar, igFilter, cssHighlight, ListFocus, wrdInternal, wrdTabID, wrdElementsID, wrdPortalID, AppendVars, CommonURL, iName)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Passes only the list ID; the Integer returned is the hub's result, passed through
        ''' untouched.
        ''' </summary>
        <WebMethod(Description:="Copy a glossaryList")> _
        Public Function CopyglossaryList(ByVal IDglossaryList As Integer) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.CopyglossaryList(IDglossaryList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Filters by portal only; the hub's DataSet is returned as is, or Nothing when
        ''' authentication fails.
        ''' </summary>
        <WebMethod(Description:="Get a collection of glossaryList as a dataset")> _
        Public Function GetglossaryListDS(ByVal PortalID As Integer) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetglossaryListDS(PortalID)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Same portal filter as GetglossaryListDS, but the hub returns an array of transport
        ''' objects, which ASMX serialises as an XML array.
        ''' </summary>
        <WebMethod(Description:="Get a collection of glossaryList as a transport object array")> _
        Public Function GetglossaryListOBJ(ByVal PortalID As Integer) As Transport.glossaryList()
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetglossaryListOBJ(PortalID)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Looks up one list by its ID and returns the hub's DataSet without inspecting it.
        ''' </summary>
        <WebMethod(Description:="Get a glossaryList as a dataset")> _
        Public Function GetSingleglossaryListDS(ByVal IDglossaryList As Integer) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetSingleglossaryListDS(IDglossaryList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Transport-object form of GetSingleglossaryListDS; the client receives Nothing both when
        ''' authentication fails and whenever the hub itself returns Nothing.
        ''' </summary>
        <WebMethod(Description:="Get a glossaryList as a transport object")> _
        Public Function GetSingleglossaryListOBJ(ByVal IDglossaryList As Integer) As Transport.glossaryList
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetSingleglossaryListOBJ(IDglossaryList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

#End Region

#Region " GlossaryLink "

        ''' <summary>
        ''' Links are deleted by ID only; the signature exposes no other option to the client.
        ''' </summary>
        <WebMethod(Description:="Delete a GlossaryLink")> _
        Public Function DeleteGlossaryLink(ByVal IDGlossaryLink As Integer) As Boolean
            If Authenticater() Then
                Try
                    Call SetConnection()
                    ' The second argument is fixed at False, so SOAP clients cannot choose its
                    ' value; the other delete methods in this class pass only the ID.
                    Return objHub.Glossary.DeleteGlossaryLink(IDGlossaryLink, False)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' The SOAP parameter order here differs from the order the hub expects, and IsRecursive is
        ''' accepted here but not by UpdateGlossaryLink.
        ''' </summary>
        <WebMethod(Description:="Add a GlossaryLink")> _
        Public Function AddGlossaryLink(ByVal GlossaryID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal GlossaryListID As Integer, ByVal GlossaryTypeID As Integer, ByVal IsHome As Integer, ByVal IsRecursive As Boolean) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    ' Arguments are reordered for the hub: AltTitle and Sort move to the front and
                    ' Release moves after GlossaryTypeID. Example: a call with GlossaryID 5,
                    ' TreeItemID 9, AltTitle "x", Sort 1, Release 1 reaches the hub as ("x", 1, 5,
                    ' 9, GlossaryListID, GlossaryTypeID, 1, IsHome, IsRecursive). Most of these
                    ' are Integers, so a wrong order compiles without error.
                    Return objHub.Glossary.AddGlossaryLink(AltTitle, Sort, GlossaryID, TreeItemID, GlossaryListID, GlossaryTypeID, Release, IsHome, IsRecursive)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' ByRef array of links; as with the other SaveAll methods, the array the hub leaves behind
        ''' is sent back to the client.
        ''' </summary>
        <WebMethod(Description:="Save a collection of GlossaryLinks")> _
        Public Function SaveAllGlossaryLink(ByRef objGlossaryLink() As Transport.GlossaryLink) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.SaveAllGlossaryLink(objGlossaryLink)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Single-link save; the ByRef transport object travels back in the response with the
        ''' Integer result.
        ''' </summary>
        <WebMethod(Description:="Save a GlossaryLink")> _
        Public Function SaveGlossaryLink(ByRef objGlossaryLink As Transport.GlossaryLink) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.SaveGlossaryLink(objGlossaryLink)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Takes the same fields as AddGlossaryLink plus the link ID, but has no IsRecursive
        ''' parameter, so that value cannot be changed through this method.
        ''' </summary>
        <WebMethod(Description:="Update a GlossaryLink")> _
        Public Function UpdateGlossaryLink(ByVal IDGlossaryLink As Integer, ByVal GlossaryID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal GlossaryListID As Integer, ByVal GlossaryTypeID As Integer, ByVal IsHome As Integer) As Boolean
            If Authenticater() Then
                Try
                    Call SetConnection()
                    ' Reordered the same way as AddGlossaryLink with the ID added in front: ID,
                    ' AltTitle, Sort, GlossaryID, TreeItemID, GlossaryListID, GlossaryTypeID,
                    ' Release, IsHome.
                    Return objHub.Glossary.UpdateGlossaryLink(IDGlossaryLink, AltTitle, Sort, GlossaryID, TreeItemID, GlossaryListID, GlossaryTypeID, Release, IsHome)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Takes only the link ID and returns the hub's Integer result as is; this layer does not
        ''' read or compute the release value.
        ''' </summary>
        <WebMethod(Description:="Flip status for a GlossaryLink")> _
        Public Function FlipGlossaryLinkRelease(ByVal IDGlossaryLink As Integer) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.FlipGlossaryLinkRelease(IDGlossaryLink)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Filters links by both list and tree item, forwarded in that order; the DS and OBJ
        ''' methods below take the same two arguments and differ only in result shape.
        ''' </summary>
        <WebMethod(Description:="Get a collection of GlossaryLink as a dataset")> _
        Public Function GetGlossaryLinkDS(ByVal GlossaryListID As Integer, ByVal TreeItemID As Integer) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetGlossaryLinkDS(GlossaryListID, TreeItemID)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Array form of GetGlossaryLinkDS, serialised by ASMX as an XML array of transport
        ''' objects.
        ''' </summary>
        <WebMethod(Description:="Get a collection of GlossaryLink as a transport object array")> _
        Public Function GetGlossaryLinkOBJ(ByVal GlossaryListID As Integer, ByVal TreeItemID As Integer) As Transport.GlossaryLink()
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetGlossaryLinkOBJ(GlossaryListID, TreeItemID)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' One link by ID as a DataSet, returned unchanged from the hub.
        ''' </summary>
        <WebMethod(Description:="Get a GlossaryLink as a dataset")> _
        Public Function GetSingleGlossaryLinkDS(ByVal IDGlossaryLink As Integer) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetSingleGlossaryLinkDS(IDGlossaryLink)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' One link by ID as a transport object; Nothing when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Get a GlossaryLink as a transport object")> _
        Public Function GetSingleGlossaryLinkOBJ(ByVal IDGlossaryLink As Integer) As Transport.GlossaryLink
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetSingleGlossaryLinkOBJ(IDGlossaryLink)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

#End Region

#Region " Glossary "

        ''' <summary>
        ''' Deletes an entry by ID; the Boolean comes from the hub or is False when authentication
        ''' fails.
        ''' </summary>
        <WebMethod(Description:="Delete a Glossary")> _
        Public Function DeleteGlossary(ByVal IDGlossary As Integer) As Boolean
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.DeleteGlossary(IDGlossary)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Eleven entry fields passed in declared order; the hub's parameter order must match,
        ''' since several adjacent Integer fields would accept a swap silently.
        ''' </summary>
        <WebMethod(Description:="Add a Glossary")> _
        Public Function AddGlossary(ByVal GlossaryTypeID As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Word As String, ByVal Define As String, ByVal AutoActive As Integer, ByVal Release As Integer, ByVal PortalID As Integer, ByVal AlsoSee As String, ByVal SuggestedFlag As Integer) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.AddGlossary(GlossaryTypeID, CreatedByUsersID, CreatedDate, Title, Word, Define, AutoActive, Release, PortalID, AlsoSee, SuggestedFlag)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' ByRef array of entries; whatever the hub leaves in it is returned to the client with the
        ''' Integer result.
        ''' </summary>
        <WebMethod(Description:="Save a collection of Glossarys")> _
        Public Function SaveAllGlossary(ByRef objGlossary() As Transport.Glossary) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.SaveAllGlossary(objGlossary)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Single-entry save; the ByRef object is serialised back in the response.
        ''' </summary>
        <WebMethod(Description:="Save a Glossary")> _
        Public Function SaveGlossary(ByRef objGlossary As Transport.Glossary) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.SaveGlossary(objGlossary)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Same fields as AddGlossary with IDGlossary first, forwarded in that order; keep both
        ''' lists aligned when fields change.
        ''' </summary>
        <WebMethod(Description:="Update a Glossary")> _
        Public Function UpdateGlossary(ByVal IDGlossary As Integer, ByVal GlossaryTypeID As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Word As String, ByVal Define As String, ByVal AutoActive As Integer, ByVal Release As Integer, ByVal PortalID As Integer, ByVal AlsoSee As String, ByVal SuggestedFlag As Integer) As Boolean
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.UpdateGlossary(IDGlossary, GlossaryTypeID, CreatedByUsersID, CreatedDate, Title, Word, Define, AutoActive, Release, PortalID, AlsoSee, SuggestedFlag)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Entry counterpart of FlipGlossaryLinkRelease: only the ID goes in, and the hub's Integer
        ''' comes back unchanged.
        ''' </summary>
        <WebMethod(Description:="Flip status for a Glossary")> _
        Public Function FlipGlossaryRelease(ByVal IDGlossary As Integer) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.FlipGlossaryRelease(IDGlossary)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Copies by ID; the returned Integer is the hub's result with no further handling here.
        ''' </summary>
        <WebMethod(Description:="Copy a Glossary")> _
        Public Function CopyGlossary(ByVal IDGlossary As Integer) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.CopyGlossary(IDGlossary)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Four filters passed in the order TreeItemID, PortalID, GlossaryListID, ShowAll; ShowAll
        ''' is a plain Boolean switch whose effect is decided in the hub.
        ''' </summary>
        <WebMethod(Description:="Get a collection of Glossary as a dataset")> _
        Public Function GetGlossaryDS(ByVal TreeItemID As Integer, ByVal PortalID As Integer, ByVal GlossaryListID As Integer, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetGlossaryDS(TreeItemID, PortalID, GlossaryListID, ShowAll)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Same four arguments as GetGlossaryDS, returning transport objects instead of a DataSet.
        ''' </summary>
        <WebMethod(Description:="Get a collection of Glossary as a transport object array")> _
        Public Function GetGlossaryOBJ(ByVal TreeItemID As Integer, ByVal PortalID As Integer, ByVal GlossaryListID As Integer, ByVal ShowAll As Boolean) As Transport.Glossary()
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetGlossaryOBJ(TreeItemID, PortalID, GlossaryListID, ShowAll)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' One entry by ID as a DataSet straight from the hub.
        ''' </summary>
        <WebMethod(Description:="Get a Glossary as a dataset")> _
        Public Function GetSingleGlossaryDS(ByVal IDGlossary As Integer) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetSingleGlossaryDS(IDGlossary)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' One entry by ID as a transport object; Nothing on failed authentication.
        ''' </summary>
        <WebMethod(Description:="Get a Glossary as a transport object")> _
        Public Function GetSingleGlossaryOBJ(ByVal IDGlossary As Integer) As Transport.Glossary
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetSingleGlossaryOBJ(IDGlossary)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Returns the hub's count for a portal and filter; a failed authentication returns 0,
        ''' which a caller cannot tell apart from an empty result.
        ''' </summary>
        <WebMethod(Description:="Count Glossary")> _
        Public Function CountGlossary(ByVal PortalID As Integer, ByVal FilterID As Integer) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.CountGlossary(PortalID, FilterID)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Forwards the node, character string, type and portal in declared order; charString goes
        ''' to the hub as received, without trimming or checking.
        ''' </summary>
        <WebMethod(Description:="Get Glossary as DataSet")> _
        Public Function GetGlossaryDataSet(ByVal wordNode As Integer, ByVal charString As String, ByVal GlossaryType As Integer, ByVal PortalID As Integer) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetGlossaryDataSet(wordNode, charString, GlossaryType, PortalID)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Another single-entry DataSet lookup, keyed by itemId and routed to a separate hub member
        ''' from GetSingleGlossaryDS.
        ''' </summary>
        <WebMethod(Description:="Get SingleGlossary as DataSet")> _
        Public Function GetSingleGlossaryDataSet(ByVal itemId As Integer) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetSingleGlossaryDataSet(itemId)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Twelve filter and paging arguments, passed to the hub in the declared order.
        ''' </summary>
        <WebMethod(Description:="Get AllGlossary as DataSet")> _
        Public Function GetAllGlossary(ByVal GroupTypeValue As Integer, ByVal NumberofRecs As Integer, ByVal [Partial] As String, ByVal PortalID As Integer, ByVal TreeItemID As Integer, ByVal ListTypeID As Integer, ByVal ListType As Integer, ByVal GroupTypes As Boolean, ByVal ShowStatus As Boolean, ByVal TreeListID As Integer, ByVal SectionID As Integer, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    ' The brackets around Partial escape the VB keyword so it can be used as a
                    ' name; the SOAP parameter is still called Partial, so clients are unaffected
                    ' by the brackets.
                    Return objHub.Glossary.GetAllGlossary(GroupTypeValue, NumberofRecs, [Partial], PortalID, TreeItemID, ListTypeID, ListType, GroupTypes, ShowStatus, TreeListID, SectionID, ShowAll)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' SearchText is a ParamArray: direct VB callers may list terms as separate arguments,
        ''' which arrive as one array, and a direct call with no terms gives a zero-length array.
        ''' SOAP clients send it as a string array parameter.
        ''' </summary>
        <WebMethod(Description:="Search for All Words and return results in a DataSet")> _
        Public Function SearchAllWords(ByVal AllWords As Boolean, ByVal IsTitle As Boolean, ByVal IsBody As Boolean, ByVal IsNumber As Boolean, ByVal FolderID As Integer, ByVal TypeID As Integer, ByVal UsersID As Integer, ByVal DateRange As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ParamArray SearchText() As String) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    ' The search terms reach the hub as a single array argument after the ten
                    ' scalar options, in declared order.
                    Return objHub.Glossary.SearchAllWords(AllWords, IsTitle, IsBody, IsNumber, FolderID, TypeID, UsersID, DateRange, PortalID, ShowAll, SearchText)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' defGlobalType is passed through unchanged alongside the list ID; how it is used is
        ''' decided in the hub.
        ''' </summary>
        <WebMethod(Description:="Get Global Type By Glossary List")> _
        Public Function GetGlobalTypeByGlossaryList(ByVal IDGlossaryList As Integer, ByVal defGlobalType As Integer) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetGlobalTypeByGlossaryList(IDGlossaryList, defGlobalType)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Looks up a value for one list ID and returns the hub's Integer; 0 on failed
        ''' authentication.
        ''' </summary>
        <WebMethod(Description:="Get StartItem By GlossaryList")> _
        Public Function GetStartItemByGlossaryList(ByVal IDGlossaryList As Integer) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetStartItemByGlossaryList(IDGlossaryList)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Maps an entry ID to an Integer from the hub; a failed authentication also yields 0.
        ''' </summary>
        <WebMethod(Description:="Get GlossaryList By Glossary")> _
        Public Function GetGlossaryListByGlossary(ByVal IDGlossary As Integer) As Integer
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetGlossaryListByGlossary(IDGlossary)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Arguments go in the order list, tree item, type, ShowAll; the tree item parameter is
        ''' named IDTreeItem here rather than TreeItemID as in the other methods.
        ''' </summary>
        <WebMethod(Description:="Get Glossary By TreeItems as DataSet")> _
        Public Function GetGlossaryByTreeItemDS(ByVal GlossaryListID As Integer, ByVal IDTreeItem As Integer, ByVal GlossaryType As Integer, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetGlossaryByTreeItemDS(GlossaryListID, IDTreeItem, GlossaryType, ShowAll)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Portal-only filter returning the hub's DataSet; like every method in this class it goes
        ''' through Authenticater, SetConnection and the same SoapException wrapping.
        ''' </summary>
        <WebMethod(Description:="Get Glossary By Portal as DataSet")> _
        Public Function GetGlossaryByPortalDS(ByVal PortalID As Integer) As DataSet
            If Authenticater() Then
                Try
                    Call SetConnection()
                    Return objHub.Glossary.GetGlossaryByPortalDS(PortalID)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

#End Region

    End Class

End Namespace
