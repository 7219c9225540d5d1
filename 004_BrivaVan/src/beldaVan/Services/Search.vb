' Exposes the search data layer as SOAP web methods. Eight record kinds (SearchPage,
' SearchPattern, SearchRating, SearchRelation, SearchWord, SearchData, SearchLink and SearchMatch)
' each get the same eleven operations: delete, add, save one, save many, update, flip release,
' copy, and fetch all or fetch one, each fetch as either a DataSet or transport objects. Every web
' method takes one path: it calls the inherited Authenticater check, then SetConnection lazily
' builds the shared objHub from the request's connection string, then the method passes its
' arguments unchanged to the matching method on objHub.Search and returns that result. Any
' exception raised after the check is rethrown as a SOAP server fault that carries only the
' message. When the check returns False, the method reaches its end without a Return, so the
' caller gets the return type's default value rather than a fault.
Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace beldaVan.Services
    
    ''' <summary>
    ''' This XML namespace qualifies every SOAP element and WSDL entry the service emits. Changing
    ''' it changes the contract that existing client proxies were generated against, so those
    ''' proxies would stop matching the service.
    ''' </summary>
    <System.Web.Services.WebServiceAttribute(Namespace:="http://tempuri.org/Services/Search")>  _
    Public Class Search
        Inherits BaseClass
        
        ''' <summary>
        ''' Stays Nothing until the first authenticated call reaches SetConnection. After that it is
        ''' reused by every later web method call on the same instance, and no code here replaces or
        ''' releases it.
        ''' </summary>
        Private objHub As beldaVan.Data.Hub
        
        ''' <summary>
        ''' Does no database work; the Hub is created lazily by SetConnection on the first
        ''' authenticated call, not here. The constructor only sets up the components container that
        ''' Dispose later releases.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub
        
        ''' <summary>
        ''' Builds the Hub only when objHub is Nothing, so calls after the first on an instance cost
        ''' nothing. The connection string is read from the current request's Context.Items under
        ''' the key "connectionString", so it must already be stored there before any web method
        ''' runs. If the key is absent, the lookup yields Nothing, and that Nothing is what the Hub
        ''' constructor receives.
        ''' </summary>
        Private Sub SetConnection()
            
            ' Because of this guard the first Hub is kept for the life of the instance. A
            ' different connection string appearing in a later request served by the same instance
            ' would not be picked up.
            If objHub Is Nothing Then
                ' CType throws an InvalidCastException if the stored item is not a String. Every
                ' caller runs SetConnection inside its Try, so that error reaches the client as a
                ' SOAP server fault.
                objHub = New beldaVan.Data.Hub(CType(Context.Items.Item("connectionString"), String))
            End If
            
        End Sub
        
        ''' <summary>
        ''' InitializeComponent adds nothing to this container, so disposing it only releases the
        ''' container itself.
        ''' </summary>
        Private components As System.ComponentModel.IContainer
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
        End Sub
        
        ''' <summary>
        ''' Releases the components container only when disposing is True. The call is then always
        ''' passed on to the base class so that its own cleanup runs.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub
        
        '***************************************************************
        '* SearchPage
        '***************************************************************
        
        <System.Web.Services.WebMethodAttribute(Description:="Delete a SearchPage")>  _
        Public Function DeleteSearchPage(ByVal IDSearchPage As Integer) As Boolean
            
            ' The inherited Authenticater check gates the delete. When the check returns False,
            ' the function ends without a Return and the client gets False. A False from
            ' objHub.Search.DeleteSearchPage therefore looks the same to the client as a refused
            ' call.
            If Authenticater() Then
                ' The Try begins after the check. An exception raised by Authenticater itself
                ' reaches the client unwrapped, not as the server fault built in the Catch.
                Try
                    ' This must run before objHub is touched, because on the first call of an
                    ' instance objHub is still Nothing. Without it the next line would raise a
                    ' NullReferenceException, which the Catch would then report as a fault.
                    SetConnection()
                    Return objHub.Search.DeleteSearchPage(IDSearchPage)
                    
                Catch ex As Exception
                    ' Only ex.Message reaches the client; the exception type, inner exception and
                    ' server stack trace are dropped. ServerFaultCode marks the failure as a
                    ' server-side problem rather than a bad request.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Passes the seven record fields to the Hub in the order received. For example,
        ''' AddSearchPage(d1, "q", 4, 30, "r", d2, 1) arrives at the Hub as CreatedDate=d1,
        ''' PathQuery="q", ElementsID=4, PageTime=30, AuthorizedRoles="r", LastChecked=d2,
        ''' Release=1. A refused call yields 0.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Add a SearchPage")>  _
        Public Function AddSearchPage(ByVal CreatedDate As Date, ByVal PathQuery As String, ByVal ElementsID As Integer, ByVal PageTime As Integer, ByVal AuthorizedRoles As String, ByVal LastChecked As Date, ByVal Release As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    ' Nothing is validated or defaulted here: Nothing strings and any Integer
                    ' values, including negatives, pass straight through to the Hub.
                    Return objHub.Search.AddSearchPage(CreatedDate, PathQuery, ElementsID, PageTime, AuthorizedRoles, LastChecked, Release)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The array is declared ByRef, which an ASP.NET web service exposes as an in/out SOAP
        ''' parameter. The array as it stands after the Hub call is sent back to the caller along
        ''' with the Integer result.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a collection of SearchPages")>  _
        Public Function SaveAllSearchPage(ByRef objSearchPage() As beldaVan.Transport.SearchPage) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    ' A Nothing or empty array goes straight to the Hub. How such input is treated
                    ' is decided there, and any exception the Hub raises comes back to the client
                    ' as a server fault.
                    Return objHub.Search.SaveAllSearchPage(objSearchPage)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' This is the single-object form of SaveAllSearchPage. Because the parameter is ByRef, the
        ''' transport object is returned in the response after the Hub has handled it, so any field
        ''' the Hub sets reaches the caller.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a SearchPage")>  _
        Public Function SaveSearchPage(ByRef objSearchPage As beldaVan.Transport.SearchPage) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveSearchPage(objSearchPage)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Takes the record's ID first, then the same seven fields as AddSearchPage in the same
        ''' order, and hands them to the Hub unchanged. The Boolean result is the Hub's, or False
        ''' when the check refuses the call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Update a SearchPage")>  _
        Public Function UpdateSearchPage(ByVal IDSearchPage As Integer, ByVal CreatedDate As Date, ByVal PathQuery As String, ByVal ElementsID As Integer, ByVal PageTime As Integer, ByVal AuthorizedRoles As String, ByVal LastChecked As Date, ByVal Release As Integer) As Boolean
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.UpdateSearchPage(IDSearchPage, CreatedDate, PathQuery, ElementsID, PageTime, AuthorizedRoles, LastChecked, Release)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Only the ID is sent; the Hub decides the resulting release state. The Integer it returns
        ''' is relayed as is, and 0 comes back when the check refuses the call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Flip status for a SearchPage")>  _
        Public Function FlipSearchPageRelease(ByVal IDSearchPage As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.FlipSearchPageRelease(IDSearchPage)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The Integer returned is whatever objHub.Search.CopySearchPage produces. A refused call
        ''' also yields 0, so a caller cannot tell the two cases apart from the value alone.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Copy a SearchPage")>  _
        Public Function CopySearchPage(ByVal IDSearchPage As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.CopySearchPage(IDSearchPage)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Returns the Hub's DataSet listing SearchPage records, with no filter argument. A refused
        ''' call returns Nothing instead of a DataSet.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchPage as a dataset")>  _
        Public Function GetSearchPageDS() As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchPageDS()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Same listing as GetSearchPageDS, but the Hub is asked for an array of transport objects.
        ''' The array serializes as a typed array in the WSDL rather than as a DataSet with inline
        ''' schema.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchPage as a transport object array")>  _
        Public Function GetSearchPageOBJ() As beldaVan.Transport.SearchPage()
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchPageOBJ()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The ID is not range-checked here, so a zero, negative or unknown ID is handled entirely
        ''' by the Hub's GetSingleSearchPageDS.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchPage as a dataset")>  _
        Public Function GetSingleSearchPageDS(ByVal IDSearchPage As Integer) As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchPageDS(IDSearchPage)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' This is the typed counterpart of GetSingleSearchPageDS. Nothing comes back when the
        ''' check refuses the call, and also whenever the Hub itself returns Nothing.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchPage as a transport object")>  _
        Public Function GetSingleSearchPageOBJ(ByVal IDSearchPage As Integer) As beldaVan.Transport.SearchPage
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchPageOBJ(IDSearchPage)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        '***************************************************************
        '* SearchPattern
        '***************************************************************
        
        <System.Web.Services.WebMethodAttribute(Description:="Delete a SearchPattern")>  _
        Public Function DeleteSearchPattern(ByVal IDSearchPattern As Integer) As Boolean
            
            ' Deletes through the Hub by IDSearchPattern, with the same gate as the other methods.
            ' Authenticater runs before the Try, so its own exceptions are not turned into SOAP
            ' faults.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.DeleteSearchPattern(IDSearchPattern)
                    
                Catch ex As Exception
                    ' Wrapping keeps the fault format uniform for clients; only the message text
                    ' of the Hub's or SetConnection's exception survives.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Forwards five Integers in order. For example, AddSearchPattern(7, 21, 1, 10, 1) arrives
        ''' at the Hub as SearchLinkID=7, SearchWordID=21, Unity=1, Sort=10, Release=1. Nothing here
        ''' checks that the referenced link or word exists before the call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Add a SearchPattern")>  _
        Public Function AddSearchPattern(ByVal SearchLinkID As Integer, ByVal SearchWordID As Integer, ByVal Unity As Integer, ByVal Sort As Integer, ByVal Release As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.AddSearchPattern(SearchLinkID, SearchWordID, Unity, Sort, Release)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Because the array is ByRef, the client receives it back as it stands after
        ''' objHub.Search.SaveAllSearchPattern, together with the Integer result, which is 0 when
        ''' the check refuses the call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a collection of SearchPatterns")>  _
        Public Function SaveAllSearchPattern(ByRef objSearchPattern() As beldaVan.Transport.SearchPattern) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveAllSearchPattern(objSearchPattern)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single-pattern save; the ByRef object goes back to the caller in the response after the
        ''' Hub has processed it.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a SearchPattern")>  _
        Public Function SaveSearchPattern(ByRef objSearchPattern As beldaVan.Transport.SearchPattern) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveSearchPattern(objSearchPattern)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Takes the ID first, then AddSearchPattern's five fields in the same order. All six are
        ''' Integers, so swapping two arguments here would still compile and would pass the values
        ''' to the wrong Hub fields without any error.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Update a SearchPattern")>  _
        Public Function UpdateSearchPattern(ByVal IDSearchPattern As Integer, ByVal SearchLinkID As Integer, ByVal SearchWordID As Integer, ByVal Unity As Integer, ByVal Sort As Integer, ByVal Release As Integer) As Boolean
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.UpdateSearchPattern(IDSearchPattern, SearchLinkID, SearchWordID, Unity, Sort, Release)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The Hub decides the new release state. This method only relays the Hub's Integer, or
        ''' returns 0 when the call is refused.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Flip status for a SearchPattern")>  _
        Public Function FlipSearchPatternRelease(ByVal IDSearchPattern As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.FlipSearchPatternRelease(IDSearchPattern)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Copies the pattern with this ID through the Hub and returns the Hub's Integer unchanged.
        ''' A refused call yields 0.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Copy a SearchPattern")>  _
        Public Function CopySearchPattern(ByVal IDSearchPattern As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.CopySearchPattern(IDSearchPattern)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Lists SearchPattern records as a DataSet through the Hub's parameterless
        ''' GetSearchPatternDS; the client cannot narrow the result.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchPattern as a dataset")>  _
        Public Function GetSearchPatternDS() As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchPatternDS()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Same listing as an array of SearchPattern transport objects. A refused call returns
        ''' Nothing rather than an empty array.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchPattern as a transport object array")>  _
        Public Function GetSearchPatternOBJ() As beldaVan.Transport.SearchPattern()
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchPatternOBJ()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Fetches one pattern as a DataSet. The ID goes to the Hub unchecked, so a missing record
        ''' is reported however the Hub chooses.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchPattern as a dataset")>  _
        Public Function GetSingleSearchPatternDS(ByVal IDSearchPattern As Integer) As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchPatternDS(IDSearchPattern)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Typed single fetch. Nothing is returned on a refused call, so a client treating Nothing
        ''' as "not found" will also see that case for failed checks.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchPattern as a transport object")>  _
        Public Function GetSingleSearchPatternOBJ(ByVal IDSearchPattern As Integer) As beldaVan.Transport.SearchPattern
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchPatternOBJ(IDSearchPattern)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        '***************************************************************
        '* SearchRating
        '***************************************************************
        
        <System.Web.Services.WebMethodAttribute(Description:="Delete a SearchRating")>  _
        Public Function DeleteSearchRating(ByVal IDSearchRating As Integer) As Boolean
            
            ' Deletes a rating by ID. The result is False both when the Hub reports False and when
            ' Authenticater refuses the call.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.DeleteSearchRating(IDSearchRating)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Forwards the four Integers in order. For example, AddSearchRating(3, 42, 5, 1) arrives
        ''' at the Hub as SearchLinkID=3, UsersID=42, Rating=5, Release=1. No range check is applied
        ''' to Rating here, so any Integer reaches the Hub.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Add a SearchRating")>  _
        Public Function AddSearchRating(ByVal SearchLinkID As Integer, ByVal UsersID As Integer, ByVal Rating As Integer, ByVal Release As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.AddSearchRating(SearchLinkID, UsersID, Rating, Release)
                    
                Catch ex As Exception
                    ' Any failure in SetConnection or the Hub add is reported here as a server
                    ' fault carrying the original message.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Because the array is ByRef, it is returned to the caller after the Hub has saved it,
        ''' alongside the Integer result.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a collection of SearchRatings")>  _
        Public Function SaveAllSearchRating(ByRef objSearchRating() As beldaVan.Transport.SearchRating) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveAllSearchRating(objSearchRating)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single-rating save. Changes the Hub makes to the ByRef transport object are serialized
        ''' back in the SOAP response.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a SearchRating")>  _
        Public Function SaveSearchRating(ByRef objSearchRating As beldaVan.Transport.SearchRating) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveSearchRating(objSearchRating)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Takes the ID first, then the four fields of AddSearchRating in the same order; for
        ''' example, (9, 3, 42, 4, 1) updates rating 9 with SearchLinkID=3, UsersID=42, Rating=4,
        ''' Release=1.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Update a SearchRating")>  _
        Public Function UpdateSearchRating(ByVal IDSearchRating As Integer, ByVal SearchLinkID As Integer, ByVal UsersID As Integer, ByVal Rating As Integer, ByVal Release As Integer) As Boolean
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.UpdateSearchRating(IDSearchRating, SearchLinkID, UsersID, Rating, Release)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Relays the Hub's Integer for the release flip of this rating; 0 comes back on a refused
        ''' call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Flip status for a SearchRating")>  _
        Public Function FlipSearchRatingRelease(ByVal IDSearchRating As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.FlipSearchRatingRelease(IDSearchRating)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Copy by ID through the Hub. The returned Integer is the Hub's, or 0 when the check
        ''' fails.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Copy a SearchRating")>  _
        Public Function CopySearchRating(ByVal IDSearchRating As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.CopySearchRating(IDSearchRating)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Lists ratings as a DataSet, or returns Nothing when the call is refused.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchRating as a dataset")>  _
        Public Function GetSearchRatingDS() As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchRatingDS()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Typed listing of SearchRating transport objects from the Hub.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchRating as a transport object array")>  _
        Public Function GetSearchRatingOBJ() As beldaVan.Transport.SearchRating()
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchRatingOBJ()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single rating as a DataSet. The ID is passed through without validation.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchRating as a dataset")>  _
        Public Function GetSingleSearchRatingDS(ByVal IDSearchRating As Integer) As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchRatingDS(IDSearchRating)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single rating as a transport object, or Nothing when the call is refused.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchRating as a transport object")>  _
        Public Function GetSingleSearchRatingOBJ(ByVal IDSearchRating As Integer) As beldaVan.Transport.SearchRating
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchRatingOBJ(IDSearchRating)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        '***************************************************************
        '* SearchRelation
        '***************************************************************
        
        <System.Web.Services.WebMethodAttribute(Description:="Delete a SearchRelation")>  _
        Public Function DeleteSearchRelation(ByVal IDSearchRelation As Integer) As Boolean
            
            ' Deletes a relation by ID. The returned Boolean is the Hub's answer, or False when
            ' the check refuses the call.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.DeleteSearchRelation(IDSearchRelation)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Forwards the four Integers unchanged. For example, AddSearchRelation(3, 17, 2, 1)
        ''' arrives at the Hub as SearchLinkID=3, SearchMatchID=17, Sort=2, Release=1, and the Hub's
        ''' Integer is returned.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Add a SearchRelation")>  _
        Public Function AddSearchRelation(ByVal SearchLinkID As Integer, ByVal SearchMatchID As Integer, ByVal Sort As Integer, ByVal Release As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.AddSearchRelation(SearchLinkID, SearchMatchID, Sort, Release)
                    
                Catch ex As Exception
                    ' The fault message is the Hub's exception message verbatim, so whatever text
                    ' the data layer puts in its exceptions is what the client sees.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The ByRef array of relations goes back to the caller after the Hub's save, together with
        ''' the Integer result.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a collection of SearchRelations")>  _
        Public Function SaveAllSearchRelation(ByRef objSearchRelation() As beldaVan.Transport.SearchRelation) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveAllSearchRelation(objSearchRelation)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single relation save; the ByRef object is serialized back to the client after the Hub
        ''' returns.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a SearchRelation")>  _
        Public Function SaveSearchRelation(ByRef objSearchRelation As beldaVan.Transport.SearchRelation) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveSearchRelation(objSearchRelation)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Takes the ID first, then the same SearchLinkID, SearchMatchID, Sort, Release order as
        ''' AddSearchRelation. Keep the two signatures aligned when a field is added.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Update a SearchRelation")>  _
        Public Function UpdateSearchRelation(ByVal IDSearchRelation As Integer, ByVal SearchLinkID As Integer, ByVal SearchMatchID As Integer, ByVal Sort As Integer, ByVal Release As Integer) As Boolean
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.UpdateSearchRelation(IDSearchRelation, SearchLinkID, SearchMatchID, Sort, Release)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Release flip by ID; the Hub's Integer is relayed, or 0 when refused.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Flip status for a SearchRelation")>  _
        Public Function FlipSearchRelationRelease(ByVal IDSearchRelation As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.FlipSearchRelationRelease(IDSearchRelation)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Copy by ID; the Integer comes from the Hub, or is 0 when the check fails.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Copy a SearchRelation")>  _
        Public Function CopySearchRelation(ByVal IDSearchRelation As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.CopySearchRelation(IDSearchRelation)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Lists relations as a DataSet through the Hub's parameterless call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchRelation as a dataset")>  _
        Public Function GetSearchRelationDS() As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchRelationDS()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Typed listing of SearchRelation transport objects.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchRelation as a transport object array")>  _
        Public Function GetSearchRelationOBJ() As beldaVan.Transport.SearchRelation()
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchRelationOBJ()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single relation as a DataSet by ID.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchRelation as a dataset")>  _
        Public Function GetSingleSearchRelationDS(ByVal IDSearchRelation As Integer) As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchRelationDS(IDSearchRelation)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single relation as a transport object; Nothing when refused.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchRelation as a transport object")>  _
        Public Function GetSingleSearchRelationOBJ(ByVal IDSearchRelation As Integer) As beldaVan.Transport.SearchRelation
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchRelationOBJ(IDSearchRelation)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        '***************************************************************
        '* SearchWord
        '***************************************************************
        
        <System.Web.Services.WebMethodAttribute(Description:="Delete a SearchWord")>  _
        Public Function DeleteSearchWord(ByVal IDSearchWord As Integer) As Boolean
            
            ' Deletes a search word by ID, gated by the same inherited check; a refused call
            ' returns False.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.DeleteSearchWord(IDSearchWord)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' CreatedDate is supplied by the client and forwarded as is, not stamped on the server.
        ''' For example, AddSearchWord(d, "term", 3, 1) arrives at the Hub as CreatedDate=d,
        ''' Word="term", Strength=3, Release=1. A Nothing Word is passed through unchanged.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Add a SearchWord")>  _
        Public Function AddSearchWord(ByVal CreatedDate As Date, ByVal Word As String, ByVal Strength As Integer, ByVal Release As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.AddSearchWord(CreatedDate, Word, Strength, Release)
                    
                Catch ex As Exception
                    ' Errors from the Hub add, such as a rejected Word value, reach the client
                    ' only as this fault's message.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The ByRef array of words is returned to the caller after the Hub's save, along with the
        ''' Integer result.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a collection of SearchWords")>  _
        Public Function SaveAllSearchWord(ByRef objSearchWord() As beldaVan.Transport.SearchWord) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveAllSearchWord(objSearchWord)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single word save; the ByRef transport object travels back to the client in the response.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a SearchWord")>  _
        Public Function SaveSearchWord(ByRef objSearchWord As beldaVan.Transport.SearchWord) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveSearchWord(objSearchWord)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Takes the ID first, then AddSearchWord's four fields in the same order; CreatedDate is
        ''' overwritten with whatever the client sends.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Update a SearchWord")>  _
        Public Function UpdateSearchWord(ByVal IDSearchWord As Integer, ByVal CreatedDate As Date, ByVal Word As String, ByVal Strength As Integer, ByVal Release As Integer) As Boolean
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.UpdateSearchWord(IDSearchWord, CreatedDate, Word, Strength, Release)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Release flip for one word; the Hub's Integer is relayed unchanged.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Flip status for a SearchWord")>  _
        Public Function FlipSearchWordRelease(ByVal IDSearchWord As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.FlipSearchWordRelease(IDSearchWord)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Copy by ID through the Hub; 0 comes back if the check refuses the call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Copy a SearchWord")>  _
        Public Function CopySearchWord(ByVal IDSearchWord As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.CopySearchWord(IDSearchWord)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Lists words as a DataSet from the Hub.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchWord as a dataset")>  _
        Public Function GetSearchWordDS() As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchWordDS()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Typed listing of SearchWord transport objects; Nothing on a refused call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchWord as a transport object array")>  _
        Public Function GetSearchWordOBJ() As beldaVan.Transport.SearchWord()
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchWordOBJ()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single word as a DataSet by ID, passed to the Hub unchecked.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchWord as a dataset")>  _
        Public Function GetSingleSearchWordDS(ByVal IDSearchWord As Integer) As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchWordDS(IDSearchWord)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single word as a transport object.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchWord as a transport object")>  _
        Public Function GetSingleSearchWordOBJ(ByVal IDSearchWord As Integer) As beldaVan.Transport.SearchWord
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchWordOBJ(IDSearchWord)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        '***************************************************************
        '* SearchData
        '***************************************************************
        
        <System.Web.Services.WebMethodAttribute(Description:="Delete a SearchData")>  _
        Public Function DeleteSearchData(ByVal IDSearchData As Integer) As Boolean
            
            ' Deletes a data block record by ID; False covers both a Hub False and a refused
            ' check.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.DeleteSearchData(IDSearchData)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Forwards SearchPageID, DataBlock, Sort and Release in order. For example,
        ''' AddSearchData(12, "text", 1, 1) reaches the Hub with SearchPageID=12, DataBlock="text",
        ''' Sort=1, Release=1. The DataBlock string is neither trimmed nor length-checked here.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Add a SearchData")>  _
        Public Function AddSearchData(ByVal SearchPageID As Integer, ByVal DataBlock As String, ByVal Sort As Integer, ByVal Release As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.AddSearchData(SearchPageID, DataBlock, Sort, Release)
                    
                Catch ex As Exception
                    ' A failure while storing DataBlock reaches the client only as this fault's
                    ' message text.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The ByRef array of SearchData objects is sent back after the Hub's save, together with
        ''' the Integer result.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a collection of SearchDatas")>  _
        Public Function SaveAllSearchData(ByRef objSearchData() As beldaVan.Transport.SearchData) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveAllSearchData(objSearchData)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single SearchData save; the ByRef object is returned to the caller after the Hub call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a SearchData")>  _
        Public Function SaveSearchData(ByRef objSearchData As beldaVan.Transport.SearchData) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveSearchData(objSearchData)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Takes the ID first, then AddSearchData's four fields in the same order; SearchPageID may
        ''' be changed to move the block to another page record.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Update a SearchData")>  _
        Public Function UpdateSearchData(ByVal IDSearchData As Integer, ByVal SearchPageID As Integer, ByVal DataBlock As String, ByVal Sort As Integer, ByVal Release As Integer) As Boolean
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.UpdateSearchData(IDSearchData, SearchPageID, DataBlock, Sort, Release)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Release flip for one SearchData; the Hub's Integer is relayed, or 0 when refused.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Flip status for a SearchData")>  _
        Public Function FlipSearchDataRelease(ByVal IDSearchData As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.FlipSearchDataRelease(IDSearchData)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Copy by ID; the returned Integer is the Hub's.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Copy a SearchData")>  _
        Public Function CopySearchData(ByVal IDSearchData As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.CopySearchData(IDSearchData)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Lists SearchData records as a DataSet; there is no paging or filter argument.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchData as a dataset")>  _
        Public Function GetSearchDataDS() As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchDataDS()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Typed listing of SearchData transport objects.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchData as a transport object array")>  _
        Public Function GetSearchDataOBJ() As beldaVan.Transport.SearchData()
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchDataOBJ()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single SearchData as a DataSet by ID.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchData as a dataset")>  _
        Public Function GetSingleSearchDataDS(ByVal IDSearchData As Integer) As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchDataDS(IDSearchData)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single SearchData as a transport object, or Nothing when the call is refused.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchData as a transport object")>  _
        Public Function GetSingleSearchDataOBJ(ByVal IDSearchData As Integer) As beldaVan.Transport.SearchData
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchDataOBJ(IDSearchData)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        '***************************************************************
        '* SearchLink
        '***************************************************************
        
        <System.Web.Services.WebMethodAttribute(Description:="Delete a SearchLink")>  _
        Public Function DeleteSearchLink(ByVal IDSearchLink As Integer) As Boolean
            
            ' Deletes a link by ID. Other record kinds here carry a SearchLinkID, but nothing in
            ' this method touches them; any effect on them is up to the Hub.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.DeleteSearchLink(IDSearchLink)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' CreatedByUsersID comes from the client and is not derived from the authenticated caller
        ''' here. For example, AddSearchLink(d, 42, 1) reaches the Hub as CreatedDate=d,
        ''' CreatedByUsersID=42, Release=1.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Add a SearchLink")>  _
        Public Function AddSearchLink(ByVal CreatedDate As Date, ByVal CreatedByUsersID As Integer, ByVal Release As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.AddSearchLink(CreatedDate, CreatedByUsersID, Release)
                    
                Catch ex As Exception
                    ' Errors from the Hub add are flattened to their message in a server fault.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The ByRef array of links is returned to the client after the Hub's save, with the
        ''' Integer result.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a collection of SearchLinks")>  _
        Public Function SaveAllSearchLink(ByRef objSearchLink() As beldaVan.Transport.SearchLink) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveAllSearchLink(objSearchLink)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single link save; the ByRef transport object comes back in the response.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a SearchLink")>  _
        Public Function SaveSearchLink(ByRef objSearchLink As beldaVan.Transport.SearchLink) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveSearchLink(objSearchLink)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Takes the ID first, then AddSearchLink's three fields in the same order; both
        ''' CreatedDate and CreatedByUsersID are overwritten with the client's values.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Update a SearchLink")>  _
        Public Function UpdateSearchLink(ByVal IDSearchLink As Integer, ByVal CreatedDate As Date, ByVal CreatedByUsersID As Integer, ByVal Release As Integer) As Boolean
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.UpdateSearchLink(IDSearchLink, CreatedDate, CreatedByUsersID, Release)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Release flip for one link; the Hub's Integer is relayed as is.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Flip status for a SearchLink")>  _
        Public Function FlipSearchLinkRelease(ByVal IDSearchLink As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.FlipSearchLinkRelease(IDSearchLink)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Copy by ID; returns the Hub's Integer, or 0 when the check fails.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Copy a SearchLink")>  _
        Public Function CopySearchLink(ByVal IDSearchLink As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.CopySearchLink(IDSearchLink)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Lists links as a DataSet from the Hub.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchLink as a dataset")>  _
        Public Function GetSearchLinkDS() As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchLinkDS()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Typed listing of SearchLink transport objects.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchLink as a transport object array")>  _
        Public Function GetSearchLinkOBJ() As beldaVan.Transport.SearchLink()
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchLinkOBJ()
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single link as a DataSet by ID.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchLink as a dataset")>  _
        Public Function GetSingleSearchLinkDS(ByVal IDSearchLink As Integer) As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchLinkDS(IDSearchLink)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single link as a transport object; Nothing when refused.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchLink as a transport object")>  _
        Public Function GetSingleSearchLinkOBJ(ByVal IDSearchLink As Integer) As beldaVan.Transport.SearchLink
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchLinkOBJ(IDSearchLink)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        '***************************************************************
        '* SearchMatch
        '***************************************************************
        
        <System.Web.Services.WebMethodAttribute(Description:="Delete a SearchMatch")>  _
        Public Function DeleteSearchMatch(ByVal IDSearchMatch As Integer) As Boolean
            
            ' Deletes a match by ID; the Boolean is the Hub's, or False when refused.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.DeleteSearchMatch(IDSearchMatch)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The widest signature here, with seventeen arguments passed positionally in the same
        ''' order to the Hub. For example, Internal=True, TabID=5, PortalID=0 land in the Hub's
        ''' sixth, seventh and ninth parameters. Because most arguments are Integers or Strings, a
        ''' reordering mistake would still compile, so keep this list and UpdateSearchMatch's in
        ''' step.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Add a SearchMatch")>  _
        Public Function AddSearchMatch(ByVal CreatedDate As Date, ByVal SearchLinkID As Integer, ByVal Title As String, ByVal Description As String, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal AppendVars As String, ByVal URL As String, ByVal searchType As Integer, ByVal searchItemID As Integer, ByVal Validity As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal AuthorizedRoles As String, ByVal MatchTypeID As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.AddSearchMatch(CreatedDate, SearchLinkID, Title, Description, Internal, TabID, ElementsID, PortalID, AppendVars, URL, searchType, searchItemID, Validity, Sort, Release, AuthorizedRoles, MatchTypeID)
                    
                Catch ex As Exception
                    ' Any failure in the seventeen-field add is reported with only its message.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' The ByRef array of matches is sent back after the Hub's save, together with the Integer
        ''' result.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a collection of SearchMatchs")>  _
        Public Function SaveAllSearchMatch(ByRef objSearchMatch() As beldaVan.Transport.SearchMatch) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveAllSearchMatch(objSearchMatch)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single match save; the ByRef object returns to the caller with any changes the Hub made.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Save a SearchMatch")>  _
        Public Function SaveSearchMatch(ByRef objSearchMatch As beldaVan.Transport.SearchMatch) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.SaveSearchMatch(objSearchMatch)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Takes IDSearchMatch first, then exactly AddSearchMatch's seventeen fields in the same
        ''' order, eighteen arguments in all, passed positionally to the Hub.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Update a SearchMatch")>  _
        Public Function UpdateSearchMatch(ByVal IDSearchMatch As Integer, ByVal CreatedDate As Date, ByVal SearchLinkID As Integer, ByVal Title As String, ByVal Description As String, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal AppendVars As String, ByVal URL As String, ByVal searchType As Integer, ByVal searchItemID As Integer, ByVal Validity As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal AuthorizedRoles As String, ByVal MatchTypeID As Integer) As Boolean
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.UpdateSearchMatch(IDSearchMatch, CreatedDate, SearchLinkID, Title, Description, Internal, TabID, ElementsID, PortalID, AppendVars, URL, searchType, searchItemID, Validity, Sort, Release, AuthorizedRoles, MatchTypeID)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Release flip for one match; the Hub's Integer is relayed.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Flip status for a SearchMatch")>  _
        Public Function FlipSearchMatchRelease(ByVal IDSearchMatch As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.FlipSearchMatchRelease(IDSearchMatch)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Copy by ID through the Hub; 0 comes back when the check fails.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Copy a SearchMatch")>  _
        Public Function CopySearchMatch(ByVal IDSearchMatch As Integer) As Integer
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.CopySearchMatch(IDSearchMatch)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Unlike the other list methods, the Hub call here takes an argument, and this method
        ''' always passes -1. The web method exposes no parameter, so clients cannot choose that
        ''' value.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchMatch as a dataset")>  _
        Public Function GetSearchMatchDS() As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchMatchDS(-1)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Passes the same fixed -1 as GetSearchMatchDS, so the DataSet and array listings ask the
        ''' Hub for the same selection.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a collection of SearchMatch as a transport object array")>  _
        Public Function GetSearchMatchOBJ() As beldaVan.Transport.SearchMatch()
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSearchMatchOBJ(-1)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single match as a DataSet by ID; unlike the list calls, no extra argument is sent.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchMatch as a dataset")>  _
        Public Function GetSingleSearchMatchDS(ByVal IDSearchMatch As Integer) As DataSet
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchMatchDS(IDSearchMatch)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
        ''' <summary>
        ''' Single match as a transport object; Nothing is returned when the check refuses the call.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(Description:="Get a SearchMatch as a transport object")>  _
        Public Function GetSingleSearchMatchOBJ(ByVal IDSearchMatch As Integer) As beldaVan.Transport.SearchMatch
            
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Search.GetSingleSearchMatchOBJ(IDSearchMatch)
                    
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                    
                End Try
            End If
            
        End Function
        
    End Class
    
End Namespace
