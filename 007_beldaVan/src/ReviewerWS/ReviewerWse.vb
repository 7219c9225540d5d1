' Client-side SOAP proxy for a reviewer service. Each operation appears three ways: as a blocking
' method and as a Begin/End pair. All three forward to the base class's Invoke, BeginInvoke or
' EndInvoke with the operation name and a positional argument array. The base class serializes
' those arguments into a document-literal, wrapped request and posts it to Url, then returns the
' decoded response as an object array: the first slot is the return value and later slots carry
' ByRef parameters. A Begin call must be paired with the matching End call on the same
' IAsyncResult, because results, ByRef values and server faults only surface there.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic

Imports beldaVan.Transport

Namespace ReviewerWS
    
    ''' <summary>
    ''' The class attributes make the debugger step over these members and stop designers from
    ''' opening the class. They also name the SOAP binding and register two extra types with the XML
    ''' serializer, so instances of them can be written and read where a base type is declared.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ReviewerSoap", [Namespace]:="http://tempuri.org/Services/Reviewer"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(beldaVan.Transport.Base)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(System.MarshalByRefObject))>  _
    Public Class ReviewerWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol
        
        '''<remarks/>
        Public Sub New()
            ' The base setup runs before Url is assigned, so a caller that changes Url after
            ' construction redirects every later call made on this instance.
            MyBase.New
            ' The address is the appSettings key named after this class, or the local machine.
            Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("ReviewerWS.ReviewerWse"), "http://localhost/services/reviewer.asmx")
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/DeleteReviewer", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteReviewer(ByVal IDReviewer As Integer) As Boolean
            ' The string passed to Invoke must match this method's name, because the base class
            ' reads the SOAP attribute and parameter list from the method of that name. Arguments
            ' are matched by position, so the array must follow the declared order. Under the
            ' wrapped style, parameter names become element names, so renaming IDReviewer changes
            ' the message the server receives.
            Dim results() As Object = Me.Invoke("DeleteReviewer", New Object() {IDReviewer})
            ' Slot 0 holds the deserialized return value, which CType unboxes; a SOAP fault from
            ' the server has already been thrown by Invoke as a SoapException before this line
            ' runs.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginDeleteReviewer(ByVal IDReviewer As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking and returns at once; the callback, if
            ' given, runs when the response arrives, and asyncState is carried unchanged on the
            ' returned IAsyncResult.
            Return Me.BeginInvoke("DeleteReviewer", New Object() {IDReviewer}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndDeleteReviewer(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke waits for the request if it has not finished, then returns the same result
            ' array the blocking path gets; transport and SOAP errors are raised here rather than
            ' in BeginDeleteReviewer.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/AddReviewer", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddReviewer(ByVal CreateDate As Date, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal ModulesID As Integer) As Integer
            ' Eight values are sent in declared order. Swapping two Integer arguments, such as
            ' ElementsID and UsersID, still compiles but sends each value under the other's
            ' element name. A Nothing Notes is left out of the message, and CreateDate is written
            ' in XML date-time form, so its kind affects the time zone the server reads.
            Dim results() As Object = Me.Invoke("AddReviewer", New Object() {CreateDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginAddReviewer(ByVal CreateDate As Date, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal ModulesID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This builds the same array as AddReviewer; if a parameter is added, both lists must
            ' change together or the async path will send a different message from the blocking
            ' one.
            Return Me.BeginInvoke("AddReviewer", New Object() {CreateDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAddReviewer(ByVal asyncResult As System.IAsyncResult) As Integer
            ' The cast on slot 0 assumes the AddReviewer response, so the IAsyncResult must come
            ' from BeginAddReviewer.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/SaveAllReviewer", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllReviewer(ByRef objReviewer() As Reviewer) As Integer
            ' Because objReviewer is ByRef, the base class treats it as an in-out parameter: the
            ' array is serialized into the request and the server's version is read back from the
            ' response.
            Dim results() As Object = Me.Invoke("SaveAllReviewer", New Object() {objReviewer})
            ' Slot 1 carries the returned array, which replaces the caller's variable; other
            ' references to the old array keep the old contents, and the new length is whatever
            ' the server sent.
            objReviewer = CType(results(1),Reviewer())
            ' Slot 0 is the integer result, read after the array has been handed back.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginSaveAllReviewer(ByVal objReviewer() As Reviewer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array is ByVal here because the updated copy only exists once the response
            ' arrives; EndSaveAllReviewer delivers it through its own ByRef parameter.
            Return Me.BeginInvoke("SaveAllReviewer", New Object() {objReviewer}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSaveAllReviewer(ByVal asyncResult As System.IAsyncResult, ByRef objReviewer() As Reviewer) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Whatever the caller's variable held before the call is overwritten by the array from
            ' the response.
            objReviewer = CType(results(1),Reviewer())
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/SaveReviewer", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveReviewer(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef Reviewer As Reviewer) As Integer
            ' IsNullable on the parameter means a Nothing Reviewer is sent as an explicit nil
            ' element rather than being dropped, so the parameter is still present in the request.
            Dim results() As Object = Me.Invoke("SaveReviewer", New Object() {Reviewer})
            ' The returned object replaces the caller's reference, leaving the original instance
            ' untouched, so the caller must use the variable and not an earlier copy of the
            ' reference.
            Reviewer = CType(results(1),Reviewer)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginSaveReviewer(ByVal Reviewer As Reviewer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveReviewer", New Object() {Reviewer}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSaveReviewer(ByVal asyncResult As System.IAsyncResult, ByRef Reviewer As Reviewer) As Integer
            ' As in the blocking call, slot 1 is the returned Reviewer and slot 0 the integer
            ' result.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Reviewer = CType(results(1),Reviewer)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/UpdateReviewer", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateReviewer(ByVal IDReviewer As Integer, ByVal CreateDate As Date, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal ModulesID As Integer) As Boolean
            ' Nine arguments are sent, with IDReviewer first and the rest in the same order as
            ' AddReviewer; UpdateReviewer and BeginUpdateReviewer must list them identically.
            Dim results() As Object = Me.Invoke("UpdateReviewer", New Object() {IDReviewer, CreateDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID})
            ' A transport or SOAP failure raises an exception from Invoke instead of returning
            ' False, so False only ever comes from the server's own answer.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginUpdateReviewer(ByVal IDReviewer As Integer, ByVal CreateDate As Date, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal ModulesID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateReviewer", New Object() {IDReviewer, CreateDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUpdateReviewer(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/FlipReviewerRelease", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipReviewerRelease(ByVal IDReviewer As Integer) As Integer
            ' Only the identifier is sent; the integer in slot 0 is passed back to the caller
            ' without interpretation.
            Dim results() As Object = Me.Invoke("FlipReviewerRelease", New Object() {IDReviewer})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginFlipReviewerRelease(ByVal IDReviewer As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipReviewerRelease", New Object() {IDReviewer}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFlipReviewerRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/CopyReviewer", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyReviewer(ByVal IDReviewer As Integer) As Integer
            ' The same one-argument request shape as FlipReviewerRelease, differing only in the
            ' operation name, which selects the SOAP action.
            Dim results() As Object = Me.Invoke("CopyReviewer", New Object() {IDReviewer})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginCopyReviewer(ByVal IDReviewer As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyReviewer", New Object() {IDReviewer}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCopyReviewer(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/GetReviewerDS", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetReviewerDS(ByVal ElementsID As Integer) As System.Data.DataSet
            ' A DataSet travels as its XML schema plus data and is rebuilt on this side, so the
            ' result is a new local instance with no link to the server's data.
            Dim results() As Object = Me.Invoke("GetReviewerDS", New Object() {ElementsID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetReviewerDS(ByVal ElementsID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetReviewerDS", New Object() {ElementsID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetReviewerDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/GetReviewerOBJ", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetReviewerOBJ(ByVal ElementsID As Integer) As Reviewer()
            ' The Reviewer array is rebuilt from the response. A nil element deserializes as
            ' Nothing and an empty one as a zero-length array, so callers should handle both.
            Dim results() As Object = Me.Invoke("GetReviewerOBJ", New Object() {ElementsID})
            Return CType(results(0),Reviewer())
        End Function
        
        '''<remarks/>
        Public Function BeginGetReviewerOBJ(ByVal ElementsID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetReviewerOBJ", New Object() {ElementsID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetReviewerOBJ(ByVal asyncResult As System.IAsyncResult) As Reviewer()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Reviewer())
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/GetSingleReviewerDS", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleReviewerDS(ByVal IDReviewer As Integer) As System.Data.DataSet
            ' Keyed by IDReviewer rather than ElementsID, so this returns a DataSet for one
            ' reviewer instead of a list.
            Dim results() As Object = Me.Invoke("GetSingleReviewerDS", New Object() {IDReviewer})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleReviewerDS(ByVal IDReviewer As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleReviewerDS", New Object() {IDReviewer}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleReviewerDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/GetSingleReviewerOBJ", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleReviewerOBJ(ByVal IDReviewer As Integer) As <System.Xml.Serialization.XmlElementAttribute("Reviewer", IsNullable:=true)> Reviewer
            ' The return element is named Reviewer and may be nil, in which case slot 0 is Nothing
            ' and CType returns Nothing rather than throwing.
            Dim results() As Object = Me.Invoke("GetSingleReviewerOBJ", New Object() {IDReviewer})
            Return CType(results(0),Reviewer)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleReviewerOBJ(ByVal IDReviewer As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleReviewerOBJ", New Object() {IDReviewer}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleReviewerOBJ(ByVal asyncResult As System.IAsyncResult) As Reviewer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Reviewer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/UpdateElementStatus", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UpdateElementStatus(ByVal IDElements As Integer, ByVal Status As Integer)
            ' Invoke's result is discarded, but Invoke still waits for the response, so server
            ' faults are raised here just as in the calls that return values.
            Me.Invoke("UpdateElementStatus", New Object() {IDElements, Status})
        End Sub
        
        '''<remarks/>
        Public Function BeginUpdateElementStatus(ByVal IDElements As Integer, ByVal Status As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateElementStatus", New Object() {IDElements, Status}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Sub EndUpdateElementStatus(ByVal asyncResult As System.IAsyncResult)
            ' This must still be called after BeginUpdateElementStatus to observe completion and
            ' any error, even though nothing is returned.
            Me.EndInvoke(asyncResult)
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/Ping", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Ping() As Integer
            ' New Object(-1) {} is a zero-length array: Ping takes no parameters, so only the
            ' wrapper element is sent.
            Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The integer in slot 0 is returned unchanged once the asynchronous request completes.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Reviewer/RootDirectory", RequestNamespace:="http://tempuri.org/Services/Reviewer", ResponseNamespace:="http://tempuri.org/Services/Reviewer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RootDirectory() As String
            ' Sends no arguments; a nil or missing element in the response yields Nothing as the
            ' returned string.
            Dim results() As Object = Me.Invoke("RootDirectory", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginRootDirectory(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RootDirectory", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndRootDirectory(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The same cast as RootDirectory, applied after the asynchronous request has finished.
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
