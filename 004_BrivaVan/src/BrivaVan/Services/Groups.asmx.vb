' Exposes the Group and GroupLink data operations of BrivaVan.Data.Hub as SOAP web methods. Every
' web method follows the same order: call Authenticater(), then SetConnection() to create the
' shared objHub if needed, then forward its arguments unchanged to objHub.Group and return the
' result. Any exception raised inside that Try block reaches the client as a SoapException server
' fault carrying only the message text. When Authenticater() returns False, nothing is called and
' a function falls through its empty Else. It then yields its return type's default value: False,
' 0 or Nothing.
Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Math
Imports System.Drawing


Namespace BrivaVan.Services
    ''' <summary>
    ''' The namespace in this attribute qualifies every SOAP message and WSDL element of the
    ''' service, so client proxies generated against it stop matching if it is changed.
    ''' </summary>
    <WebService(Namespace:="http://tempuri.org/Services/Groups")> _
    Public Class Groups
        Inherits beldaVan.Services.BaseClass


#Region " Web Services Designer Generated Code "

        ''' <summary>
        ''' The base constructor runs first, then InitializeComponent creates the components
        ''' container that Dispose releases later; objHub is not created here but on first use in
        ''' SetConnection.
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
        ''' The designer container is released only on an explicit Dispose (disposing True), and
        ''' only when it was actually created; MyBase.Dispose is called in every case so the base
        ''' class's own cleanup still runs.
        ''' </summary>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            'CODEGEN: This procedure is required by the Web Services Designer
            'Do not modify it using the code editor.
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

        ''' <summary>
        ''' Hub shared by every web method of this instance; it stays Nothing until SetConnection
        ''' runs, so any new method must call SetConnection before touching objHub or the call fails
        ''' with a NullReferenceException, which the surrounding Catch would report as a SOAP fault.
        ''' </summary>
        Dim objHub As BrivaVan.Data.Hub

        ''' <summary>
        ''' Lazy creation: the first web method called on this instance builds the Hub, and later
        ''' calls reuse it instead of creating another.
        ''' </summary>
        Private Sub SetConnection()
            If objHub Is Nothing Then
                ' The connection string must already be stored under the "connectionString" key of
                ' the current request's Context.Items before any web method runs; if nothing is
                ' stored there, CType yields Nothing and that is what the Hub constructor
                ' receives.
                objHub = New BrivaVan.Data.Hub(CType(Me.Context.Items("connectionString"), String))
            End If
        End Sub


#Region " Groups Related Methods "
        ''' <summary>
        ''' Returns the data layer's Boolean; a rejected caller also gets False with no fault, so
        ''' False alone does not tell a failed delete from a failed authentication.
        ''' </summary>
        <WebMethod(Description:="Delete a Groups")> Public Function DeleteGroups(ByVal IDGroups As Integer) As Boolean
            ' Authentication is checked before SetConnection, so an unauthenticated call never
            ' builds a Hub or reaches the database.
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.DeleteGroups(IDGroups)
            Catch ex As Exception
                ' Only ex.Message is carried into the fault; the original exception type, stack
                ' trace and inner exception are not attached, so server-side errors must be
                ' diagnosed from the message text. ServerFaultCode tells the client the failure
                ' was on the server side.
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' All 33 arguments are passed to objHub.Group.AddGroups positionally in the same order.
        ''' Many neighbours share a type (Integer, String, Boolean), so reordering either signature
        ''' still compiles but silently stores values in the wrong columns. A rejected call returns
        ''' 0.
        ''' </summary>
        <WebMethod(Description:="Add a Groups")> Public Function AddGroups(ByVal CreatedByUsersID As Integer, ByVal iName As String, ByVal Title As String, ByVal imgName As String, ByVal Description As String, ByVal Release As Integer, ByVal GroupSection As Integer, ByVal GroupType As Integer, ByVal GroupItemID As Integer, ByVal gIcon As String, ByVal GroupElements As Boolean, ByVal Sort As Integer, ByVal AuthorizedViewRoles As String, ByVal ShowTitle As Boolean, ByVal ShowDesc As Boolean, ByVal DescField As String, ByVal NameField As String, ByVal NameWidth As Integer, ByVal DescWidth As Integer, ByVal PortalID As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal cssHighlight As String, ByVal AltColor1 As String, ByVal AltColor2 As String, ByVal cssName As String, ByVal cssDesc As String, ByVal cssImage As String, ByVal cellPadding As Integer, ByVal cellSpacing As Integer, ByVal ShowHeader As Boolean, ByVal AutoActivate As Boolean, ByVal ShowImage As Boolean) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.AddGroups(CreatedByUsersID, iName, Title, imgName, Description, Release, GroupSection, GroupType, GroupItemID, gIcon, GroupElements, Sort, AuthorizedViewRoles, ShowTitle, ShowDesc, DescField, NameField, NameWidth, DescWidth, PortalID, numElements, ShowPaging, cssHighlight, AltColor1, AltColor2, cssName, cssDesc, cssImage, cellPadding, cellSpacing, ShowHeader, AutoActivate, ShowImage)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Because the array is ByRef, ASMX treats it as an in/out parameter and serializes it back
        ''' in the response, so any changes the data layer makes to the array or its elements reach
        ''' the client. A rejected call returns 0 and leaves the array as sent.
        ''' </summary>
        <WebMethod(Description:="Save a collection of Groupss")> Public Function SaveAllGroups(ByRef objGroups() As Transport.Groups) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.SaveAllGroups(objGroups)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' ByRef makes this an in/out SOAP parameter: the object, as modified by
        ''' objHub.Group.SaveGroups, is returned to the caller alongside the Integer result, which
        ''' is 0 when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Save a Groups")> Public Function SaveGroups(ByRef objGroups As Transport.Groups) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.SaveGroups(objGroups)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Same argument list as AddGroups with IDGroups in front, 34 in all, forwarded
        ''' positionally; keep both signatures in step with the data layer's UpdateGroups. Returns
        ''' False when Authenticater rejects the call.
        ''' </summary>
        <WebMethod(Description:="Update a Groups")> Public Function UpdateGroups(ByVal IDGroups As Integer, ByVal CreatedByUsersID As Integer, ByVal iName As String, ByVal Title As String, ByVal imgName As String, ByVal Description As String, ByVal Release As Integer, ByVal GroupSection As Integer, ByVal GroupType As Integer, ByVal GroupItemID As Integer, ByVal gIcon As String, ByVal GroupElements As Boolean, ByVal Sort As Integer, ByVal AuthorizedViewRoles As String, ByVal ShowTitle As Boolean, ByVal ShowDesc As Boolean, ByVal DescField As String, ByVal NameField As String, ByVal NameWidth As Integer, ByVal DescWidth As Integer, ByVal PortalID As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal cssHighlight As String, ByVal AltColor1 As String, ByVal AltColor2 As String, ByVal cssName As String, ByVal cssDesc As String, ByVal cssImage As String, ByVal cellPadding As Integer, ByVal cellSpacing As Integer, ByVal ShowHeader As Boolean, ByVal AutoActivate As Boolean, ByVal ShowImage As Boolean) As Boolean
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.UpdateGroups(IDGroups, CreatedByUsersID, iName, Title, imgName, Description, Release, GroupSection, GroupType, GroupItemID, gIcon, GroupElements, Sort, AuthorizedViewRoles, ShowTitle, ShowDesc, DescField, NameField, NameWidth, DescWidth, PortalID, numElements, ShowPaging, cssHighlight, AltColor1, AltColor2, cssName, cssDesc, cssImage, cellPadding, cellSpacing, ShowHeader, AutoActivate, ShowImage)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Passes the group id straight through and returns whatever Integer the data layer
        ''' produces; a rejected call gets 0, which a client cannot tell apart from a genuine 0
        ''' result.
        ''' </summary>
        <WebMethod(Description:="Flip status for a Groups")> Public Function FlipGroupsRelease(ByVal IDGroups As Integer) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.FlipGroupsRelease(IDGroups)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function


        ''' <summary>
        ''' Returns the data layer's Integer for the copy, or 0 when authentication fails, so a
        ''' client that treats the result as an id should check for 0.
        ''' </summary>
        <WebMethod(Description:="Copy a Groups")> Public Function CopyGroups(ByVal IDGroups As Integer) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.CopyGroups(IDGroups)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' The DataSet is serialized into the SOAP response as is; a rejected call returns Nothing,
        ''' which the client receives as a null DataSet rather than an empty one.
        ''' </summary>
        <WebMethod(Description:="Get a collection of Groups as a dataset")> Public Function GetGroupsDS(ByVal PortalID As Integer) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetGroupsDS(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' The Transport.Groups array is XML-serialized for the response; on authentication failure
        ''' the client gets a null array, not a zero-length one, so client code must handle both.
        ''' </summary>
        <WebMethod(Description:="Get a collection of Groups as a transport object array")> Public Function GetGroupsOBJ(ByVal PortalID As Integer) As Transport.Groups()
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetGroupsOBJ(PortalID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Looks up one group by IDGroups and returns its DataSet, or Nothing when Authenticater
        ''' rejects the call.
        ''' </summary>
        <WebMethod(Description:="Get a Groups as a dataset")> Public Function GetSingleGroupsDS(ByVal IDGroups As Integer) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetSingleGroupsDS(IDGroups)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Returns the single group as a serialized Transport.Groups object; Nothing both when
        ''' authentication fails and whenever the data layer itself returns Nothing.
        ''' </summary>
        <WebMethod(Description:="Get a Groups as a transport object")> Public Function GetSingleGroupsOBJ(ByVal IDGroups As Integer) As Transport.Groups
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetSingleGroupsOBJ(IDGroups)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function
#End Region

#Region " GroupLink Related Methods "
        ''' <summary>
        ''' GroupLink deletion by id; the Boolean comes from objHub.Group.DeleteGroupLink, and False
        ''' is also what a rejected caller receives.
        ''' </summary>
        <WebMethod(Description:="Delete a GroupLink")> Public Function DeleteGroupLink(ByVal IDGroupLink As Integer) As Boolean
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.DeleteGroupLink(IDGroupLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' The 18 arguments are forwarded positionally to AddGroupLink, and several adjacent
        ''' Strings (the css and icon/URL values) and Integers (gTabID, gElementsID, gPortalID)
        ''' would swap silently if either signature's order changed. Returns 0 when rejected.
        ''' </summary>
        <WebMethod(Description:="Add a GroupLink")> Public Function AddGroupLink(ByVal GroupID As Integer, ByVal GroupType As Integer, ByVal GroupItemID As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal ShortTitle As String, ByVal Description As String, ByVal gIcon As String, ByVal gURL As String, ByVal cssHighlight As String, ByVal cssName As String, ByVal cssDesc As String, ByVal cssImage As String, ByVal gInternal As Boolean, ByVal gTabID As Integer, ByVal gElementsID As Integer, ByVal gPortalID As Integer, ByVal AppendVars As String) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.AddGroupLink(GroupID, GroupType, GroupItemID, Sort, Release, ShortTitle, Description, gIcon, gURL, cssHighlight, cssName, cssDesc, cssImage, gInternal, gTabID, gElementsID, gPortalID, AppendVars)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' ByRef array parameter: ASMX sends the array back in the response, carrying any changes
        ''' SaveAllGroupLink makes to it. The Integer result is 0 for an unauthenticated call.
        ''' </summary>
        <WebMethod(Description:="Save a collection of GroupLinks")> Public Function SaveAllGroupLink(ByRef objGroupLink() As Transport.GroupLink) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.SaveAllGroupLink(objGroupLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' As with SaveGroups, the GroupLink travels in and out because it is ByRef; the returned
        ''' Integer comes from the data layer, or is 0 when Authenticater fails.
        ''' </summary>
        <WebMethod(Description:="Save a GroupLink")> Public Function SaveGroupLink(ByRef objGroupLink As Transport.GroupLink) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.SaveGroupLink(objGroupLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' IDGroupLink followed by the same 18 values as AddGroupLink, 19 positional arguments in
        ''' all; a rejected call returns False without raising a fault.
        ''' </summary>
        <WebMethod(Description:="Update a GroupLink")> Public Function UpdateGroupLink(ByVal IDGroupLink As Integer, ByVal GroupID As Integer, ByVal GroupType As Integer, ByVal GroupItemID As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal ShortTitle As String, ByVal Description As String, ByVal gIcon As String, ByVal gURL As String, ByVal cssHighlight As String, ByVal cssName As String, ByVal cssDesc As String, ByVal cssImage As String, ByVal gInternal As Boolean, ByVal gTabID As Integer, ByVal gElementsID As Integer, ByVal gPortalID As Integer, ByVal AppendVars As String) As Boolean
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.UpdateGroupLink(IDGroupLink, GroupID, GroupType, GroupItemID, Sort, Release, ShortTitle, Description, gIcon, gURL, cssHighlight, cssName, cssDesc, cssImage, gInternal, gTabID, gElementsID, gPortalID, AppendVars)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Forwards the link id and returns the data layer's Integer unchanged; 0 on authentication
        ''' failure.
        ''' </summary>
        <WebMethod(Description:="Flip status for a GroupLink")> Public Function FlipGroupLinkRelease(ByVal IDGroupLink As Integer) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.FlipGroupLinkRelease(IDGroupLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function


        ''' <summary>
        ''' Returns the Integer from CopyGroupLink, or 0 for a rejected caller, which is
        ''' indistinguishable from a data-layer result of 0.
        ''' </summary>
        <WebMethod(Description:="Copy a GroupLink")> Public Function CopyGroupLink(ByVal IDGroupLink As Integer) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.CopyGroupLink(IDGroupLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' GroupID and ShowAll go through unchanged; how ShowAll narrows the rows is decided
        ''' entirely by objHub.Group.GetGroupLinkDS. Returns Nothing on rejection.
        ''' </summary>
        <WebMethod(Description:="Get a collection of GroupLink as a dataset")> Public Function GetGroupLinkDS(ByVal GroupID As Integer, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetGroupLinkDS(GroupID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Same query as GetGroupLinkDS but returned as a serialized Transport.GroupLink array; a
        ''' null array means authentication failed or the data layer returned Nothing.
        ''' </summary>
        <WebMethod(Description:="Get a collection of GroupLink as a transport object array")> Public Function GetGroupLinkOBJ(ByVal GroupID As Integer, ByVal ShowAll As Boolean) As Transport.GroupLink()
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetGroupLinkOBJ(GroupID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Single-link lookup as a DataSet; the result is Nothing when Authenticater() returns
        ''' False.
        ''' </summary>
        <WebMethod(Description:="Get a GroupLink as a dataset")> Public Function GetSingleGroupLinkDS(ByVal IDGroupLink As Integer) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetSingleGroupLinkDS(IDGroupLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Single-link lookup as a serialized Transport.GroupLink; Nothing when authentication
        ''' fails.
        ''' </summary>
        <WebMethod(Description:="Get a GroupLink as a transport object")> Public Function GetSingleGroupLinkOBJ(ByVal IDGroupLink As Integer) As Transport.GroupLink
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetSingleGroupLinkOBJ(IDGroupLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function
#End Region


#Region " Group Related Methods "
        ''' <summary>
        ''' Returns the Integer section value the data layer reports for the group, or 0 when the
        ''' call is rejected, so 0 cannot be relied on as a real section.
        ''' </summary>
        <WebMethod(Description:="Get section by groups")> Public Function GetSingleGroupSection(ByVal IDGroups As Integer) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetSingleGroupSection(IDGroups)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Maps a link id to its group id via the data layer; 0 comes back for a rejected call.
        ''' </summary>
        <WebMethod(Description:="Get groups by grouplink")> Public Function GetGroupIDByGroupLink(ByVal IDGroupLink As Integer) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetGroupIDByGroupLink(IDGroupLink)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Shorter form of AddGroupLink taking only GroupID, GroupType, GroupItemID and Release;
        ''' the rest is left to objHub.Group.AddGroupLinkByID. Returns 0 if unauthenticated.
        ''' </summary>
        <WebMethod(Description:="Add group link by Group ID")> Public Function AddGroupLinkByID(ByVal GroupID As Integer, ByVal GroupType As Integer, ByVal GroupItemID As Integer, ByVal Release As Integer) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.AddGroupLinkByID(GroupID, GroupType, GroupItemID, Release)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' A Sub, so a rejected call returns nothing and raises no fault: the client sees a normal
        ''' empty response even though no sort order was written.
        ''' </summary>
        <WebMethod(Description:="Update group link order")> Public Sub UpdateGroupLinkOrder(ByVal IDGroupLink As Integer, ByVal Sort As Integer)
            If Authenticater() Then
            Try
            SetConnection()
            objHub.Group.UpdateGroupLinkOrder(IDGroupLink, Sort)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Sub

        ''' <summary>
        ''' Returns the data layer's Integer for the product; 0 when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Get group id by product")> Public Function GetProductFileGroup(ByVal ProductID As Integer) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetProductFileGroup(ProductID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Returns the product's groups as a DataSet, or Nothing when Authenticater rejects the
        ''' call.
        ''' </summary>
        <WebMethod(Description:="Get groups by product id")> Public Function GetProductFileGroupDS(ByVal ProductID As Integer) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetProductFileGroupDS(ProductID)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' ProductID and the IsProduct flag are passed through as received; their combined meaning
        ''' lives in objHub.Group.GetGroupsByProduct. Nothing on rejection.
        ''' </summary>
        <WebMethod(Description:="Get groups by product id")> Public Function GetGroupsByProduct(ByVal ProductID As Integer, ByVal IsProduct As Boolean) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetGroupsByProduct(ProductID, IsProduct)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Mirrors GetGroupsByProduct for categories: CategoryID and IsCategory go to the data
        ''' layer unchanged, and a rejected call yields Nothing.
        ''' </summary>
        <WebMethod(Description:="Get groups by category")> Public Function GetGroupsByCategory(ByVal CategoryID As Integer, ByVal IsCategory As Boolean) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetGroupsByCategory(CategoryID, IsCategory)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' All five selectors (aSection, ItemID, GroupSection, PortalID, ShowAll) are forwarded in
        ''' this exact order to GetSectionGroup; swapping the three Integer section/item arguments
        ''' would still compile.
        ''' </summary>
        <WebMethod(Description:="Get groups by section")> Public Function GetSectionGroup(ByVal aSection As Integer, ByVal ItemID As Integer, ByVal GroupSection As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetSectionGroup(aSection, ItemID, GroupSection, PortalID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Same selectors as GetSectionGroup preceded by returnSection, six positional arguments in
        ''' all; returns Nothing for an unauthenticated caller.
        ''' </summary>
        <WebMethod(Description:="Get group items by section")> Public Function GetSectionGroupItems(ByVal returnSection As Integer, ByVal aSection As Integer, ByVal ItemID As Integer, ByVal GroupSection As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetSectionGroupItems(returnSection, aSection, ItemID, GroupSection, PortalID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Takes the same selectors as GetSectionGroup but returns a single Integer id; 0 when
        ''' authentication fails, which a client may misread as a real id.
        ''' </summary>
        <WebMethod(Description:="Get groups id by section")> Public Function GetSingleSectionGroupID(ByVal aSection As Integer, ByVal ItemID As Integer, ByVal GroupSection As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetSingleSectionGroupID(aSection, ItemID, GroupSection, PortalID, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function


        ''' <summary>
        ''' A rejected call returns 0, identical to a portal/section with no groups, so clients
        ''' cannot use the count to detect an authentication failure.
        ''' </summary>
        <WebMethod(Description:="Get number of groups")> Public Function CountGroups(ByVal PortalID As Integer, ByVal Section As Integer) As Integer
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.CountGroups(PortalID, Section)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' The GroupItems flag is passed to GetCompleteGroupDS as is; the returned DataSet is
        ''' serialized whole into the response, or is Nothing on rejection.
        ''' </summary>
        <WebMethod(Description:="Get complete group and items by group id")> Public Function GetCompleteGroupDS(ByVal IDGroup As Integer, ByVal GroupItems As Boolean) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetCompleteGroupDS(IDGroup, GroupItems)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function

        ''' <summary>
        ''' Partial is a Visual Basic keyword, so the parameter name is bracketed both here and in
        ''' the forwarded call; on the wire it still appears as Partial. Returns Nothing when
        ''' authentication fails.
        ''' </summary>
        <WebMethod(Description:="Get all groups by defined parameters")> Public Function GetAllGroups(ByVal NumberofRecs As Integer, ByVal [Partial] As String, ByVal PortalID As Integer, ByVal GroupType As Integer, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then
            Try
            SetConnection()
            Return objHub.Group.GetAllGroups(NumberofRecs, [Partial], PortalID, GroupType, ShowAll)
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try

            Else
            End If
        End Function
#End Region



    End Class

End Namespace
