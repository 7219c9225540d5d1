' Exposes SOAP web methods for reviewer records and forwards each call to the Reviewer member of a
' data hub that is created on demand. Each method checks Authenticater() and calls SetConnection()
' to build the hub from the request's connection string on first use. It then passes its arguments
' through unchanged and turns any exception into a SOAP server fault carrying only the message.
' When authentication fails the functions return their type's default value. UpdateElementStatus
' is a Sub, so in that case it simply does nothing.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports beldaVan.Data
Namespace BrivaVan.Services
<System.Web.Services.WebService(Namespace:="http://tempuri.org/Services/Reviewer")> _
Public Class Reviewer
    Inherits beldaVan.Services.BaseClass
    ''' <summary>
    ''' Nothing until the first authenticated call runs SetConnection; after that it is reused for
    ''' the rest of this instance's lifetime.
    ''' </summary>
    Private objHub As beldaVan.Data.Hub

#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    ''' Builds the hub only once, from Context.Items("connectionString"), so every later call on
    ''' this instance shares that first hub.
    ''' </summary>
    Private Sub SetConnection()
        If objHub Is Nothing Then
            objHub = New BrivaVan.Data.Hub(Context.Items.Item("connectionString"))
        End If
    End Sub

#Region "Reviewer"
    ''' <summary>
    ''' Returns the hub's Boolean as-is, or False with no fault when Authenticater() fails.
    ''' </summary>
    <WebMethod(Description:="Delete a Reviewer")> Public Function DeleteReviewer(ByVal IDReviewer As Int32) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.DeleteReviewer(IDReviewer))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the eight values by position in their declared order, so any change to the
    ''' parameter list must be mirrored in the hub call. The result is 0 when not authenticated.
    ''' </summary>
    <WebMethod(Description:="Add a Reviewer")> Public Function AddReviewer(ByVal CreatedDate As DateTime, ByVal ElementsID As Int32, ByVal UsersID As Int32, ByVal Operation As Int32, ByVal ElStatus As Int32, ByVal Notes As String, ByVal Release As Int32, ByVal ModulesID As Int32) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.AddReviewer(CreatedDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The array is ByRef, so the web service returns its final contents to the client along with
    ''' the Int32 result. An unauthenticated call returns 0 and echoes the array as received.
    ''' </summary>
    <WebMethod(Description:="Save a collection of Reviewers")> Public Function SaveAllReviewer(ByRef objReviewer() As beldaVan.Transport.Reviewer) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.SaveAllReviewer(objReviewer))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Single-object form of SaveAllReviewer, with the same ByRef round trip and a result of 0 when
    ''' not authenticated.
    ''' </summary>
    <WebMethod(Description:="Save a Reviewer")> Public Function SaveReviewer(ByRef objReviewer As beldaVan.Transport.Reviewer) As Int32
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.SaveReviewer(objReviewer))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' IDReviewer picks the record, and the remaining eight values follow in the same order as in
    ''' AddReviewer.
    ''' </summary>
    <WebMethod(Description:="Update a Reviewer")> Public Function UpdateReviewer(ByVal IDReviewer As Int32, ByVal CreatedDate As DateTime, ByVal ElementsID As Int32, ByVal UsersID As Int32, ByVal Operation As Int32, ByVal ElStatus As Int32, ByVal Notes As String, ByVal Release As Int32, ByVal ModulesID As Int32) As Boolean
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.UpdateReviewer(IDReviewer, CreatedDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the hub's Integer for the release toggle, or 0 when Authenticater() fails.
    ''' </summary>
    <WebMethod(Description:="Flip status for a Reviewer")> _
    Public Function FlipReviewerRelease(ByVal IDReviewer As Int32) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.FlipReviewerRelease(IDReviewer))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    <WebMethod(Description:="Copy a Reviewer")> _
    Public Function CopyReviewer(ByVal IDReviewer As Int32) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.CopyReviewer(IDReviewer))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Lists reviewer records filtered only by ElementsID. The result is Nothing when not
    ''' authenticated.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Reviewer as a dataset")> Public Function GetReviewerDS(ByVal ElementsID As Int32) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.GetReviewerDS(ElementsID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Array form of GetReviewerDS with the same ElementsID filter.
    ''' </summary>
    <WebMethod(Description:="Get a collection of Reviewer as a transport object array")> Public Function GetReviewerOBJ(ByVal ElementsID As Int32) As beldaVan.Transport.Reviewer()
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.GetReviewerOBJ(ElementsID))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    <WebMethod(Description:="Get a Reviewer as a dataset")> Public Function GetSingleReviewerDS(ByVal IDReviewer As Int32) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.GetSingleReviewerDS(IDReviewer))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns one record as a transport object, or Nothing when not authenticated.
    ''' </summary>
    <WebMethod(Description:="Get a Reviewer as a transport object")> Public Function GetSingleReviewerOBJ(ByVal IDReviewer As Int32) As beldaVan.Transport.Reviewer
        If Authenticater() Then
            Try
                SetConnection()
                Return (objHub.Reviewer.GetSingleReviewerOBJ(IDReviewer))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Forwards the element id and the new status to the hub. Because this is a Sub, the caller
    ''' gets no confirmation, and a failed authentication returns normally with nothing changed
    ''' here.
    ''' </summary>
    <WebMethod(Description:="Update Element Status")> _
    Public Sub UpdateElementStatus(ByVal IDElements As Int32, ByVal Status As Int32)
        If Authenticater() Then
            Try
                SetConnection()
                objHub.Reviewer.UpdateElementStatus(IDElements, Status)
            Catch ex As Exception
                ' As in the other methods, only the message survives into the SOAP fault, so a
                ' caller can tell that this call failed only through the fault.
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        End If
    End Sub

#End Region


End Class
End Namespace
