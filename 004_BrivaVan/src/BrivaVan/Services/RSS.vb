' Exposes SOAP web methods for two record kinds, RSS feeds and RSS GUID entries, and passes each
' call straight to the RSS member of a data hub. Every web method follows the same sequence.
' Authenticater() gates the call, and SetConnection() builds the hub from the request's connection
' string on first use. The arguments are then forwarded unchanged, and any exception is rethrown
' as a SOAP server fault that carries only its message. When authentication fails nothing is
' thrown, and the method ends without a Return, so the caller receives the default value of the
' return type.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports beldaVan.Data
Namespace BrivaVan.Services
<System.Web.Services.WebService(Namespace:="http://tempuri.org/Services/RSS")> _
Public Class RSS
    Inherits beldaVan.Services.BaseClass
    ''' <summary>
    ''' Stays Nothing until SetConnection first runs, then is kept for the life of this service
    ''' instance. Every web method reaches the data layer only through this field, so SetConnection
    ''' must run before objHub.RSS is touched.
    ''' </summary>
    Private objHub As BrivaVan.Data.Hub

#Region " Web Services Designer Generated Code "

    ''' <summary>
    ''' Builds only the designer container. The data hub is not created here; it is deferred until a
    ''' web method calls SetConnection.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose (disposing True), but the
        ' base class is disposed in either case.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    ''' <summary>
    ''' Creates the hub from the value stored under "connectionString" in the current request's
    ''' Context.Items. The Nothing check means later calls on the same instance reuse the first hub,
    ''' which keeps the connection string it was built with.
    ''' </summary>
    Private Sub SetConnection()
        If objHub Is Nothing Then
            objHub = New BrivaVan.Data.Hub(Context.Items.Item("connectionString"))
        End If
    End Sub

#Region "RSSFeeds"
    ''' <summary>
    ''' Returns the hub's Boolean as-is. If Authenticater() is False the If body is skipped, and VB
    ''' returns False without raising any fault.
    ''' </summary>
    <WebMethod(Description:="Delete a RSSFeeds")> Public Function DeleteRSSFeeds(ByVal IDRSSFeeds As Int32) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.DeleteRSSFeeds(IDRSSFeeds))
            Catch ex As Exception
                ' Only ex.Message goes into the SOAP fault, so the original exception type and
                ' stack trace do not reach the client. ServerFaultCode marks the failure as
                ' server-side.
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards all nineteen values to the hub by position, in the order they are declared here.
    ''' Adding, removing or reordering a parameter must be matched in the hub call. An
    ''' unauthenticated call returns 0.
    ''' </summary>
    <WebMethod(Description:="Add a RSSFeeds")> Public Function AddRSSFeeds(ByVal CreatedByUsersID As Int32, ByVal CreatedDate As DateTime, ByVal PortalID As Int32, ByVal Title As String, ByVal numElements As Int32, ByVal Description As String, ByVal ListType As Int32, ByVal UseGUID As Int32, ByVal Release As Int32, ByVal SectionType As Int32, ByVal SyndicateURL As String, ByVal Copyright As String, ByVal ttlNumber As Int32, ByVal filterResponses As Int32, ByVal LanguageID As Int32, ByVal OwnerUsersID As Int32, ByVal rssImage As String, ByVal altTitle As String, ByVal SuggestedFlag As String) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.AddRSSFeeds(CreatedByUsersID, CreatedDate, PortalID, Title, numElements, Description, ListType, UseGUID, Release, SectionType, SyndicateURL, Copyright, ttlNumber, filterResponses, LanguageID, OwnerUsersID, rssImage, altTitle, SuggestedFlag))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The array is ByRef, so the web service sends its final contents back to the client together
    ''' with the Int32 result, and whatever the hub leaves in the elements travels back. An
    ''' unauthenticated call returns 0 and echoes the array as received.
    ''' </summary>
    <WebMethod(Description:="Save a collection of RSSFeedss")> Public Function SaveAllRSSFeeds(ByRef objRSSFeeds() As BrivaVan.Transport.RSSFeeds) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.SaveAllRSSFeeds(objRSSFeeds))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Single-object form of SaveAllRSSFeeds. The ByRef object is likewise returned to the caller
    ''' in the response, and the result is 0 when Authenticater() fails.
    ''' </summary>
    <WebMethod(Description:="Save a RSSFeeds")> Public Function SaveRSSFeeds(ByRef objRSSFeeds As BrivaVan.Transport.RSSFeeds) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.SaveRSSFeeds(objRSSFeeds))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Takes the same nineteen values as AddRSSFeeds, with IDRSSFeeds first to select the row, and
    ''' passes them on in the same order. The result is False when not authenticated.
    ''' </summary>
    <WebMethod(Description:="Update a RSSFeeds")> Public Function UpdateRSSFeeds(ByVal IDRSSFeeds As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As DateTime, ByVal PortalID As Int32, ByVal Title As String, ByVal numElements As Int32, ByVal Description As String, ByVal ListType As Int32, ByVal UseGUID As Int32, ByVal Release As Int32, ByVal SectionType As Int32, ByVal SyndicateURL As String, ByVal Copyright As String, ByVal ttlNumber As Int32, ByVal filterResponses As Int32, ByVal LanguageID As Int32, ByVal OwnerUsersID As Int32, ByVal rssImage As String, ByVal altTitle As String, ByVal SuggestedFlag As String) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.UpdateRSSFeeds(IDRSSFeeds, CreatedByUsersID, CreatedDate, PortalID, Title, numElements, Description, ListType, UseGUID, Release, SectionType, SyndicateURL, Copyright, ttlNumber, filterResponses, LanguageID, OwnerUsersID, rssImage, altTitle, SuggestedFlag))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns whatever Integer the hub reports for the release toggle, or 0 when not
    ''' authenticated.
    ''' </summary>
    <WebMethod(Description:="Flip status for a RSSFeeds")> _
    Public Function FlipRSSFeedsRelease(ByVal IDRSSFeeds As Int32) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.FlipRSSFeedsRelease(IDRSSFeeds))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the hub's Integer result for the copy, or 0 when Authenticater() fails.
    ''' </summary>
    <WebMethod(Description:="Copy a RSSFeeds")> _
    Public Function CopyRSSFeeds(ByVal IDRSSFeeds As Int32) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.CopyRSSFeeds(IDRSSFeeds))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' PortalID and ShowAll pass through untouched, and the hub's DataSet is serialized into the
    ''' SOAP response. An unauthenticated caller receives Nothing, not an empty DataSet.
    ''' </summary>
    <WebMethod(Description:="Get a collection of RSSFeeds as a dataset")> Public Function GetRSSFeedsDS(ByVal PortalID As Int32, ByVal ShowAll As Boolean) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.GetRSSFeedsDS(PortalID, ShowAll))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Runs the same query as GetRSSFeedsDS but returns a transport-object array. The result is
    ''' Nothing when not authenticated.
    ''' </summary>
    <WebMethod(Description:="Get a collection of RSSFeeds as a transport object array")> Public Function GetRSSFeedsOBJ(ByVal PortalID As Int32, ByVal ShowAll As Boolean) As BrivaVan.Transport.RSSFeeds()
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.GetRSSFeedsOBJ(PortalID, ShowAll))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Looks up one feed by IDRSSFeeds and returns the hub's DataSet, or Nothing when not
    ''' authenticated.
    ''' </summary>
    <WebMethod(Description:="Get a RSSFeeds as a dataset")> Public Function GetSingleRSSFeedsDS(ByVal IDRSSFeeds As Int32) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.GetSingleRSSFeedsDS(IDRSSFeeds))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Transport-object counterpart of GetSingleRSSFeedsDS, returning Nothing when Authenticater()
    ''' fails.
    ''' </summary>
    <WebMethod(Description:="Get a RSSFeeds as a transport object")> Public Function GetSingleRSSFeedsOBJ(ByVal IDRSSFeeds As Int32) As BrivaVan.Transport.RSSFeeds
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.GetSingleRSSFeedsOBJ(IDRSSFeeds))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

#Region "RSSGUID"
    ''' <summary>
    ''' The RSSGUID methods follow the same gate, connect, forward and fault pattern as the feed
    ''' methods, but this group has no release-flip method. Delete returns False when not
    ''' authenticated.
    ''' </summary>
    <WebMethod(Description:="Delete a RSSGUID")> Public Function DeleteRSSGUID(ByVal IDRSSGUID As Int32) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.DeleteRSSGUID(IDRSSGUID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards rssType, rssItemID and rssGUID in that order and returns the hub's Integer, or 0
    ''' when not authenticated.
    ''' </summary>
    <WebMethod(Description:="Add a RSSGUID")> Public Function AddRSSGUID(ByVal rssType As Int32, ByVal rssItemID As Int32, ByVal rssGUID As String) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.AddRSSGUID(rssType, rssItemID, rssGUID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The ByRef array is sent back in the response with the count or status the hub returns. It
    ''' comes back unchanged and with a result of 0 if Authenticater() fails.
    ''' </summary>
    <WebMethod(Description:="Save a collection of RSSGUIDs")> Public Function SaveAllRSSGUID(ByRef objRSSGUID() As BrivaVan.Transport.RSSGUID) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.SaveAllRSSGUID(objRSSGUID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    <WebMethod(Description:="Save a RSSGUID")> Public Function SaveRSSGUID(ByRef objRSSGUID As BrivaVan.Transport.RSSGUID) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.SaveRSSGUID(objRSSGUID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' IDRSSGUID selects the row, and the other three values replace its fields through the hub.
    ''' </summary>
    <WebMethod(Description:="Update a RSSGUID")> Public Function UpdateRSSGUID(ByVal IDRSSGUID As Int32, ByVal rssType As Int32, ByVal rssItemID As Int32, ByVal rssGUID As String) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.UpdateRSSGUID(IDRSSGUID, rssType, rssItemID, rssGUID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    <WebMethod(Description:="Copy a RSSGUID")> _
    Public Function CopyRSSGUID(ByVal IDRSSGUID As Int32) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.CopyRSSGUID(IDRSSGUID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function


    ''' <summary>
    ''' Filters only by rssType. The DataSet comes straight from the hub, or is Nothing when not
    ''' authenticated.
    ''' </summary>
    <WebMethod(Description:="Get a collection of RSSGUID as a dataset")> Public Function GetRSSGUIDDS(ByVal rssType As Int32) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.GetRSSGUIDDS(rssType))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetRSSGUIDDS with the same rssType filter.
    ''' </summary>
    <WebMethod(Description:="Get a collection of RSSGUID as a transport object array")> Public Function GetRSSGUIDOBJ(ByVal rssType As Int32) As BrivaVan.Transport.RSSGUID()
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.GetRSSGUIDOBJ(rssType))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    <WebMethod(Description:="Get a RSSGUID as a dataset")> Public Function GetSingleRSSGUIDDS(ByVal IDRSSGUID As Int32) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.GetSingleRSSGUIDDS(IDRSSGUID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns one entry as a transport object, or Nothing when Authenticater() fails.
    ''' </summary>
    <WebMethod(Description:="Get a RSSGUID as a transport object")> Public Function GetSingleRSSGUIDOBJ(ByVal IDRSSGUID As Int32) As BrivaVan.Transport.RSSGUID
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.RSS.GetSingleRSSGUIDOBJ(IDRSSGUID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

#End Region

End Class
End Namespace
