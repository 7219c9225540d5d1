' Exposes the Flash records of BrivaVan.Data.Hub as ASMX SOAP operations, each one a thin
' pass-through to the matching method on objHub.Flash. Every web method runs the same steps in the
' same order: the inherited Authenticater() check gates the call, SetConnection() lazily builds
' the shared Hub, and the Hub's result is returned unchanged. Any exception raised while
' connecting or inside the data layer is rethrown as a SoapException with the Server fault code.
' When Authenticater() returns False no fault is raised; the function simply ends, and the caller
' receives the default value of the return type.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports BrivaVan.Data

Namespace BrivaVan.Services

    ''' <summary>
    ''' The Flash Web Service.
    ''' </summary>
    <System.Web.Services.WebService(Namespace:="http://tempuri.org/Services/Flash")> _
    Public Class Flash
        Inherits beldaVan.Services.BaseClass

        ''' <summary>
        ''' Hub shared by every web method of this instance. It stays Nothing until the first
        ''' authenticated call reaches SetConnection(), and it is never reset afterwards.
        ''' </summary>
        Private objHub As BrivaVan.Data.Hub

#Region " Web Services Designer Generated Code "

        ''' <summary>
        ''' Has to run before any objHub access. Every web method calls it inside its Try, so a
        ''' failure while constructing the Hub also reaches the client as a SoapException.
        ''' </summary>
        Private Sub SetConnection()
            ' Because of the Nothing check, only the first call per instance constructs a Hub.
            ' Later calls reuse it with the connection string it was created with.
            If objHub Is Nothing Then
                ' The connection string is read from the per-request Context.Items collection
                ' under the key "connectionString". This class never stores that entry itself.
                objHub = New BrivaVan.Data.Hub(Context.Items("connectionString"))
            End If
        End Sub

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
        ''' The designer container is released only when disposing is True, meaning the call came
        ''' from Dispose(). Base-class cleanup runs in both cases.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        ''' Delete a Flash
        ''' </summary>
        <WebMethod(Description:="Delete a Flash")> _
        Public Function DeleteFlash(ByVal IDFlash As Integer) As Boolean
            ' When this is False the If body is skipped and the Function ends without a Return, so
            ' VB yields False. A refused request and an unsuccessful delete therefore look the
            ' same to the client.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return (objHub.Flash.DeleteFlash(IDFlash))
                Catch ex As Exception
                    ' Only ex.Message is copied into the fault. The original exception and its
                    ' stack trace are not attached, so the client sees just the text under the
                    ' Server fault code.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function
        ''' <summary>
        ''' Add a Flash
        ''' </summary>
        <WebMethod(Description:="Add a Flash")> _
        Public Function AddFlash(ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal flashFile As String, ByVal classID As String, ByVal codebase As String, ByVal name As String, ByVal width As String, ByVal height As String, ByVal quality As Integer, ByVal bgcolor As String, ByVal expireDate As DateTime, ByVal IsLoop As Boolean, ByVal FlashTypeID As Integer, ByVal SuggestedFlag As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Integer
            ' If authentication is refused, the result is 0, the Integer default.
            If Authenticater() Then
                Try
                    SetConnection()
                    ' The eighteen arguments go to the data layer in declaration order. width and
                    ' height travel as strings and nothing is validated here before the call.
                    Return (objHub.Flash.AddFlash(CreatedByUsersID, OwnerUserID, CreatedDate, Title, flashFile, classID, codebase, name, width, height, quality, bgcolor, expireDate, IsLoop, FlashTypeID, SuggestedFlag, PortalID, Release))
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Save a collection of Flashs
        ''' </summary>
        <WebMethod(Description:="Save a collection of Flashs")> _
        Public Function SaveAllFlash(ByRef objFlash() As BrivaVan.Transport.Flash) As Integer
            ' objFlash is ByRef, so ASP.NET serializes its final contents back into the SOAP
            ' response. Any changes the data layer makes to the array elements reach the caller. A
            ' refused call returns 0.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return (objHub.Flash.SaveAllFlash(objFlash))
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function
        ''' <summary>
        ''' Save a Flash
        ''' </summary>
        <WebMethod(Description:="Save a Flash")> _
        Public Function SaveFlash(ByRef objFlash As BrivaVan.Transport.Flash) As Integer
            ' Same ByRef round trip as SaveAllFlash, for a single transport object. A refused call
            ' returns 0.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return (objHub.Flash.SaveFlash(objFlash))
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function
        ''' <summary>
        ''' Update a Flash
        ''' </summary>
        <WebMethod(Description:="Update a Flash")> _
        Public Function UpdateFlash(ByVal IDFlash As Integer, ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal flashFile As String, ByVal classID As String, ByVal codebase As String, ByVal name As String, ByVal width As String, ByVal height As String, ByVal quality As Integer, ByVal bgcolor As String, ByVal expireDate As DateTime, ByVal IsLoop As Boolean, ByVal FlashTypeID As Integer, ByVal SuggestedFlag As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean
            If Authenticater() Then
                Try
                    SetConnection()
                    ' Same argument list as AddFlash with IDFlash in front. The data layer's
                    ' Boolean is passed straight through.
                    Return (objHub.Flash.UpdateFlash(IDFlash, CreatedByUsersID, OwnerUserID, CreatedDate, Title, flashFile, classID, codebase, name, width, height, quality, bgcolor, expireDate, IsLoop, FlashTypeID, SuggestedFlag, PortalID, Release))
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function
        ''' <summary>
        ''' Flip status for a Flash
        ''' </summary>
        <WebMethod(Description:="Flip status for a Flash")> _
        Public Function FlipFlashRelease(ByVal IDFlash As Integer) As Integer
            ' Returns whatever Integer the data layer reports for the flip, or 0 when
            ' authentication is refused.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return (objHub.Flash.FlipFlashRelease(IDFlash))
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function
        ''' <summary>
        ''' Get a collection of Flash as a dataset
        ''' </summary>
        <WebMethod(Description:="Get a collection of Flash as a dataset")> _
        Public Function GetFlashDS(ByVal PortalID As Integer) As DataSet
            ' A refused call returns Nothing rather than an empty DataSet, so clients must handle
            ' a null result.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return (objHub.Flash.GetFlashDS(PortalID))
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function
        ''' <summary>
        ''' Get a collection of Flash as a transport object array
        ''' </summary>
        <WebMethod(Description:="Get a collection of Flash as a transport object array")> _
        Public Function GetFlashOBJ(ByVal PortalID As Integer) As BrivaVan.Transport.Flash()
            ' PortalID is forwarded untouched. When authentication is refused the array result is
            ' Nothing, not an empty array.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return (objHub.Flash.GetFlashOBJ(PortalID))
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function
        ''' <summary>
        ''' Get a Flash as a dataset
        ''' </summary>
        <WebMethod(Description:="Get a Flash as a dataset")> _
        Public Function GetSingleFlashDS(ByVal IDFlash As Integer) As DataSet
            ' A refused call returns Nothing, which clients see the same way as a lookup that
            ' produced no DataSet.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return (objHub.Flash.GetSingleFlashDS(IDFlash))
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function
        ''' <summary>
        ''' Get a Flash as a transport object
        ''' </summary>
        <WebMethod(Description:="Get a Flash as a transport object")> _
        Public Function GetSingleFlashOBJ(ByVal IDFlash As Integer) As BrivaVan.Transport.Flash
            ' Returns Nothing when Authenticater() is False.
            If Authenticater() Then
                Try
                    SetConnection()
                    Return (objHub.Flash.GetSingleFlashOBJ(IDFlash))
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function

        ''' <summary>
        ''' Partial is bracketed because it is a VB keyword. All seven filter arguments are
        ''' forwarded in order, and Nothing comes back when the request is not authenticated.
        ''' </summary>
        <WebMethod(Description:="Get AllFlash as a Dataset")> _
        Public Function GetAllFlash(ByVal GroupTypeValue As Integer, ByVal NumberofRecs As Integer, ByVal [Partial] As String, ByVal PortalID As Integer, ByVal ListTypeID As Integer, ByVal ShowStatus As Boolean, ByVal ShowAll As Boolean) As DataSet
            If Authenticater() Then
                Try
                    SetConnection()
                    Return objHub.Flash.GetAllFlash(GroupTypeValue, NumberofRecs, [Partial], PortalID, ListTypeID, ShowStatus, ShowAll)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            End If
        End Function
    End Class

End Namespace
