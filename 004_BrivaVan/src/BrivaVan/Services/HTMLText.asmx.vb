' Exposes HTML text records as SOAP web methods that add, update, delete, save, copy, flip release
' status and fetch records by portal or by ID. Every web method takes the same path: it checks
' Authenticater from the base class, lazily builds the shared Hub data object from the per-request
' connection string, passes its arguments unchanged to the matching method on Hub.HTML, and
' returns that result. Any exception from the data layer is rethrown as a SoapException that
' carries only the original message and a server fault code. When Authenticater returns False, the
' method does no work and ends without a Return, so the caller gets the default value of the
' return type.
Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.Services
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Services

Namespace BrivaVan.Services

    ''' <summary>
    ''' Sets the XML namespace that qualifies this service's SOAP messages and WSDL, so changing it
    ''' changes the contract that existing clients are bound to.
    ''' </summary>
    <WebService(Namespace:="http://tempuri.org/Services/HTMLText")> _
    Public Class HTMLText
        Inherits BaseClass

#Region " Component Designer Generated Code "

        'The following procedure is required by the Component Designer
        'It can be modified using the Component Designer 
        'Do not modify it using the code editor.
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' The base constructor runs before InitializeComponent, so the components container exists
        ''' before any web method is called on this instance.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the Component Designer.
            InitializeComponent()

            'Add your own initialization code after the InitializeComponent() call

        End Sub

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub

        ''' <summary>
        ''' Only a disposing call releases the components container. The finalizer path skips it
        ''' because managed objects may already be collected, and the base class is always given its
        ''' own chance to clean up.
        ''' </summary>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            'CODEGEN: This procedure is required by the Component Designer
            'Do not modify it using the code editor.
            If disposing Then
                ' The null guard keeps Dispose from throwing if InitializeComponent never ran.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

        ''' <summary>
        ''' Holds the data-access hub for this service instance. It stays Nothing until the first
        ''' web method that passes authentication calls SetConnection.
        ''' </summary>
        Private objHub As BrivaVan.Data.Hub

        ''' <summary>
        ''' Builds the hub at most once per instance, so calls after the first reuse the same Hub
        ''' and do not read the connection string again.
        ''' </summary>
        Private Sub SetConnection()
            If objHub Is Nothing Then
                ' The connection string comes from the current request's HttpContext.Items, so
                ' something earlier in the request pipeline must have stored it under
                ' "connectionString". If nothing did, CType yields Nothing and that value is
                ' handed to the Hub constructor. CType is needed because Option Strict forbids the
                ' implicit Object-to-String narrowing.
                objHub = New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String))
            End If
        End Sub

        ''' <summary>
        ''' Returns the Boolean reported by the data layer. An unauthorised call also returns False,
        ''' so a False result does not by itself show that the delete was attempted.
        ''' </summary>
        <WebMethod(Description:="Delete a HtmlText")> _
        Public Function DeleteHtmlText( _
                    ByVal IDHtmlText As Integer) As Boolean

            ' Authentication runs before SetConnection, so a rejected call never creates a Hub.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.HTML.DeleteHtmlText(IDHtmlText)

                Catch ex As Exception
                    ' A new SoapException is built from the message only, so the stack trace and
                    ' any inner exception stay on the server. ServerFaultCode tells the client
                    ' that processing failed on the server side rather than in the shape of its
                    ' request.
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' Returns the Integer produced by the data layer's add, or 0 when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Add a HtmlText")> _
        Public Function AddHtmlText( _
                            ByVal CreatedByUsersID As Integer, _
                            ByVal OwnerUserID As Integer, _
                            ByVal CreatedDate As Date, _
                            ByVal Title As String, _
                            ByVal DesktopHtml As String, _
                            ByVal MobileSummary As String, _
                            ByVal MobileDetails As String, _
                            ByVal PortalID As Integer, _
                            ByVal Release As Integer, _
                            ByVal HTMLTypeID As Integer, _
                            ByVal SuggestedFlag As Integer, _
                            ByVal AutoActivate As Boolean, _
                            ByVal cssContainer As String) As Integer

            If Authenticater() Then
                Try
                    SetConnection()
                    ' Arguments are passed by position, so their order here must match the order
                    ' of the AddHtmlText parameters on Hub.HTML.
                    Return objHub.HTML.AddHtmlText( _
                                                CreatedByUsersID, _
                                                OwnerUserID, _
                                                CreatedDate, _
                                                Title, _
                                                DesktopHtml, _
                                                MobileSummary, _
                                                MobileDetails, _
                                                PortalID, _
                                                Release, _
                                                HTMLTypeID, _
                                                SuggestedFlag, _
                                                AutoActivate, _
                                                cssContainer)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' The array is declared ByRef, so ASP.NET web services send its final contents back to the
        ''' caller in the response along with the Integer result. Any changes the data layer makes
        ''' to the array are therefore returned to the client.
        ''' </summary>
        <WebMethod(Description:="Save a collection of HtmlTexts")> _
        Public Function SaveAllHtmlText( _
                                ByRef objHtmlText() As BrivaVan.Transport.HtmlText) As Integer

            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.HTML.SaveAllHtmlText(objHtmlText)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' The single transport object is ByRef, so the state it is left in after the data layer's
        ''' save goes back to the caller with the Integer result.
        ''' </summary>
        <WebMethod(Description:="Save a HtmlText")> _
        Public Function SaveHtmlText( _
                                ByRef objHtmlText As BrivaVan.Transport.HtmlText) As Integer

            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.HTML.SaveHtmlText(objHtmlText)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' Takes the same fields as AddHtmlText, with the record ID first to pick the row to
        ''' change. It returns the data layer's Boolean, or False when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Update a HtmlText")> _
        Public Function UpdateHtmlText( _
                            ByVal IDHtmlText As Integer, _
                            ByVal CreatedByUsersID As Integer, _
                            ByVal OwnerUserID As Integer, _
                            ByVal CreatedDate As Date, _
                            ByVal Title As String, _
                            ByVal DesktopHtml As String, _
                            ByVal MobileSummary As String, _
                            ByVal MobileDetails As String, _
                            ByVal PortalID As Integer, _
                            ByVal Release As Integer, _
                            ByVal HTMLTypeID As Integer, _
                            ByVal SuggestedFlag As Integer, _
                            ByVal AutoActivate As Boolean, _
                            ByVal cssContainer As String) As Boolean

            If Authenticater() Then
                Try
                    SetConnection()
                    ' The positional order here must match Hub.HTML.UpdateHtmlText, because a
                    ' swapped pair of Integer parameters such as PortalID and Release would still
                    ' compile.
                    Return objHub.HTML.UpdateHtmlText( _
                                            IDHtmlText, _
                                            CreatedByUsersID, _
                                            OwnerUserID, _
                                            CreatedDate, _
                                            Title, _
                                            DesktopHtml, _
                                            MobileSummary, _
                                            MobileDetails, _
                                            PortalID, _
                                            Release, _
                                            HTMLTypeID, _
                                            SuggestedFlag, _
                                            AutoActivate, _
                                            cssContainer)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' Returns whatever Integer the data layer reports for the flipped release, or 0 when
        ''' authentication fails.
        ''' </summary>
        <WebMethod(Description:="Flip status for a HtmlText")> _
         Public Function FlipHtmlTextRelease( _
                                     ByVal IDHtmlText As Integer) As Integer

            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.HTML.FlipHtmlTextRelease(IDHtmlText)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' Returns the Integer from the data layer's copy, or 0 when the call is unauthorised.
        ''' </summary>
        <WebMethod(Description:="Copy a HtmlText")> _
          Public Function CopyHtmlText( _
                                        ByVal IDHtmlText As Integer) As Integer

            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.HTML.CopyHtmlText(IDHtmlText)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' Returns every HtmlText for one portal as a DataSet, which the web service serialises as
        ''' XML. The result is Nothing when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Get a collection of HtmlText as a dataset")> _
          Public Function GetHtmlTextDS( _
                                        ByVal PortalID As Integer) As DataSet

            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.HTML.GetHtmlTextDS(PortalID)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' Gives the same portal-wide query as GetHtmlTextDS but as an array of transport objects.
        ''' It returns Nothing, not an empty array, when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Get a collection of HtmlText as a transport object array")> _
         Public Function GetHtmlTextOBJ( _
                                       ByVal PortalID As Integer) As BrivaVan.Transport.HtmlText()

            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.HTML.GetHtmlTextOBJ(PortalID)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' Looks up one record by ID and returns it as a DataSet, or Nothing when the call is
        ''' unauthorised.
        ''' </summary>
        <WebMethod(Description:="Get a HtmlText as a dataset")> _
         Public Function GetSingleHtmlTextDS( _
                                             ByVal IDHtmlText As Integer) As DataSet

            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.HTML.GetSingleHtmlTextDS(IDHtmlText)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

        ''' <summary>
        ''' Returns one record as a transport object. A caller must handle Nothing, which comes back
        ''' at least when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Get a HtmlText as a transport object")> _
         Public Function GetSingleHtmlTextOBJ( _
                                        ByVal IDHtmlText As Integer) As BrivaVan.Transport.HtmlText

            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.HTML.GetSingleHtmlTextOBJ(IDHtmlText)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                ' Handle an unauthorised access
            End If
        End Function

    End Class

End Namespace
