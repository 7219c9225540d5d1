' Exposes create, read, update, copy, release-toggle and delete operations for TitleBar records as
' SOAP web methods, each one a thin wrapper over the matching member of objHub.TitleBar. Every
' method follows the same order: the inherited Authenticater check, then SetConnection to build
' the Hub on first use, then a single delegated call whose result becomes the return value. If
' Authenticater returns False, nothing is assigned, so the caller gets the type's default: False,
' 0 or Nothing. Any exception from the data layer reaches the client only as a server-fault
' SoapException carrying the original message text.
Option Strict On
Option Explicit On 

Imports System.Web.Services
Imports beldaVan.Services
Imports BrivaVan.Data

Namespace BrivaVan.Services

    ''' <summary>
    ''' Generated client proxies depend on this XML namespace to match the request and response
    ''' elements, so changing it breaks existing clients.
    ''' </summary>
    <System.Web.Services.WebService(Namespace:="http://tempuri.org/Services/TitleBar")> _
    Public Class TitleBar
        Inherits BaseClass


        ''' <summary>
        ''' Shared by every web method on this instance and created lazily by SetConnection; ASMX
        ''' builds a new service instance per request, so each request starts with no Hub.
        ''' </summary>
        Dim objHub As Hub

#Region "Designer"

        ''' <summary>
        ''' Standard designer constructor; InitializeComponent only creates the components
        ''' container.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            InitializeComponent()
        End Sub

        Private components As System.ComponentModel.IContainer

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
        End Sub

        ''' <summary>
        ''' The container is released only on an explicit Dispose (disposing True), not during
        ''' finalization, and the base class is always given its turn afterwards.
        ''' </summary>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If

            MyBase.Dispose(disposing)
        End Sub

#End Region

        ''' <summary>
        ''' Must run before any use of objHub; repeat calls on the same instance reuse the existing
        ''' Hub.
        ''' </summary>
        Private Sub SetConnection()

            If objHub Is Nothing Then
                ' The connection string is read from the per-request Context.Items, so whatever
                ' runs earlier in the request must have stored it under this key.
                objHub = New Hub(CStr(Context.Items("connectionString")))
            End If

        End Sub

        <WebMethod(Description:="Delete a TitleBar")> _
         Public Function DeleteTitleBar(ByVal IDTitleBar As Integer) As Boolean

            ' When this returns False the Else branch does nothing and the function returns False,
            ' so a rejected call cannot be told apart from a delete that reported False.
            If Authenticater() Then
                Try
                    SetConnection()

                    DeleteTitleBar = objHub.TitleBar.DeleteTitleBar(IDTitleBar)

                Catch ex As Exception
                    ' Only ex.Message is passed on; the stack trace and inner exception are not
                    ' sent to the client.
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        <WebMethod(Description:="Add a TitleBar")> _
        Public Function AddTitleBar(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal TitleTypeID As Integer, _
            ByVal Title As String, ByVal txtAlign As Integer, ByVal imageFile As String, ByVal imgAlign As Integer, _
            ByVal Description As String, ByVal ShowDesc As Boolean, ByVal ShowImage As Boolean, ByVal cssText As String, _
            ByVal cssDesc As String, ByVal cssImage As String, ByVal imgWidth As Integer, ByVal tURL As String, _
            ByVal Release As Integer, ByVal PortalID As Integer, ByVal ShowTitle As Boolean) As Integer

            ' A rejected caller receives 0 here because the Integer result is never assigned.
            If Authenticater() Then
                Try
                    SetConnection()

                    ' Arguments are passed straight through in declaration order; no validation
                    ' happens at this layer.
                    AddTitleBar = objHub.TitleBar.AddTitleBar(CreatedByUsersID, CreatedDate, TitleTypeID, _
                        Title, txtAlign, imageFile, imgAlign, Description, ShowDesc, ShowImage, _
                        cssText, cssDesc, cssImage, imgWidth, tURL, Release, PortalID, ShowTitle)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        ''' <summary>
        ''' ByRef on a web method makes ASMX send the array back in the response, so any changes the
        ''' data layer makes to the elements reach the client.
        ''' </summary>
        <WebMethod(Description:="Save a collection of TitleBars")> _
        Public Function SaveAllTitleBar(ByRef objTitleBar() As BrivaVan.Transport.TitleBar) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    ' The returned count or status is whatever the data layer reports; a rejected
                    ' call yields 0.
                    SaveAllTitleBar = objHub.TitleBar.SaveAllTitleBar(objTitleBar)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        ''' <summary>
        ''' Like SaveAllTitleBar, the ByRef object is sent back in the response after the data layer
        ''' has handled it.
        ''' </summary>
        <WebMethod(Description:="Save a TitleBar")> _
        Public Function SaveTitleBar(ByRef objTitleBar As BrivaVan.Transport.TitleBar) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    SaveTitleBar = objHub.TitleBar.SaveTitleBar(objTitleBar)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        <WebMethod(Description:="Update a TitleBar")> _
        Public Function UpdateTitleBar(ByVal IDTitleBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, _
            ByVal TitleTypeID As Integer, ByVal Title As String, ByVal txtAlign As Integer, ByVal imageFile As String, _
            ByVal imgAlign As Integer, ByVal Description As String, ByVal ShowDesc As Boolean, ByVal ShowImage As Boolean, _
            ByVal cssText As String, ByVal cssDesc As String, ByVal cssImage As String, ByVal imgWidth As Integer, _
            ByVal tURL As String, ByVal Release As Integer, ByVal PortalID As Integer, _
            ByVal ShowTitle As Boolean) As Boolean

            ' A rejected call returns False, which looks the same as an update that reported
            ' False.
            If Authenticater() Then
                Try
                    SetConnection()

                    UpdateTitleBar = objHub.TitleBar.UpdateTitleBar(IDTitleBar, CreatedByUsersID, CreatedDate, _
                        TitleTypeID, Title, txtAlign, imageFile, imgAlign, Description, ShowDesc, ShowImage, _
                        cssText, cssDesc, cssImage, imgWidth, tURL, Release, PortalID, ShowTitle)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        ''' <summary>
        ''' Toggles the Release value of one record through the data layer and returns its Integer
        ''' result, or 0 if authentication fails.
        ''' </summary>
        <WebMethod(Description:="Flip status for a TitleBar")> _
        Public Function FlipTitleBarRelease(ByVal IDTitleBar As Integer) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    FlipTitleBarRelease = objHub.TitleBar.FlipTitleBarRelease(IDTitleBar)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        ''' <summary>
        ''' Returns the data layer's Integer result for the copy, or 0 when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Copy a TitleBar")> _
        Public Function CopyTitleBar(ByVal IDTitleBar As Integer) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    CopyTitleBar = objHub.TitleBar.CopyTitleBar(IDTitleBar)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        ''' <summary>
        ''' Filters by title type and portal; when authentication fails the DataSet is Nothing
        ''' rather than empty.
        ''' </summary>
        <WebMethod(Description:="Get a collection of TitleBar as a dataset")> _
         Public Function GetTitleBarDS(ByVal TitleTypeID As Integer, ByVal PortalID As Integer) As DataSet

            If Authenticater() Then
                Try
                    SetConnection()

                    GetTitleBarDS = objHub.TitleBar.GetTitleBarDS(TitleTypeID, PortalID)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        ''' <summary>
        ''' Same filter as GetTitleBarDS but serialized as an array of transport objects; returns
        ''' Nothing when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Get a collection of TitleBar as a transport object array")> _
        Public Function GetTitleBarOBJ(ByVal TitleTypeID As Integer, ByVal PortalID As Integer) As BrivaVan.Transport.TitleBar()

            If Authenticater() Then
                Try
                    SetConnection()

                    GetTitleBarOBJ = objHub.TitleBar.GetTitleBarOBJ(TitleTypeID, PortalID)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        ''' <summary>
        ''' Returns Nothing when authentication fails; what an unknown ID yields depends on the data
        ''' layer.
        ''' </summary>
        <WebMethod(Description:="Get a TitleBar as a dataset")> _
                Public Function GetSingleTitleBarDS(ByVal IDTitleBar As Integer) As DataSet

            If Authenticater() Then
                Try
                    SetConnection()

                    GetSingleTitleBarDS = objHub.TitleBar.GetSingleTitleBarDS(IDTitleBar)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

        ''' <summary>
        ''' Single-record form of GetTitleBarOBJ; returns Nothing when authentication fails.
        ''' </summary>
        <WebMethod(Description:="Get a TitleBar as a transport object")> _
        Public Function GetSingleTitleBarOBJ(ByVal IDTitleBar As Integer) As BrivaVan.Transport.TitleBar

            If Authenticater() Then
                Try
                    SetConnection()

                    GetSingleTitleBarOBJ = objHub.TitleBar.GetSingleTitleBarOBJ(IDTitleBar)

                Catch ex As Exception
                    Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
                End Try
            Else
                'Authentication failed
            End If

        End Function

    End Class

End Namespace
