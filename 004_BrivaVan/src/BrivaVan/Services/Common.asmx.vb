Option Strict Off
Imports System
Imports System.Runtime.Remoting
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports beldaVan.Core.Support


Namespace BrivaVan.Services
''' <summary>
''' The face list is built only for callers that pass Authenticater; nothing is read for anyone
''' else.
''' </summary>
<WebService(Namespace:="http://tempuri.org/Services/CommonUtils")> _
Public Class CommonUtils
    Inherits beldaVan.Services.BaseClass

#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()
    End Sub

    'This call is required by the Web Services Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    'Required by the Web Services Designer 
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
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

    'Controller level that will not survive past the current service call
    Private objControlUtils As beldaVan.Support.DropDowns

    ''' <summary>
    ''' Creates the DropDowns helper once per instance, from the request's connection string and
    ''' context. Later calls reuse it.
    ''' </summary>
    Private Sub SetConnection()
        If objControlUtils Is Nothing Then
            objControlUtils = New beldaVan.Support.DropDowns(CStr(Me.Context.Items("connectionString")), Me.Context)
        End If
    End Sub
    
#End Region

    <WebMethod(Description:="Get Face Dropdown")> _
    Public Function FaceDropdown(ByVal SelectedFace As Integer, ByVal portalID As Integer, ByVal NoText As String, ByVal AllText As String) As SerialEntry()

        ' Sent as an array of SerialEntry, the type the client proxy reads: the XML serializer cannot
        ' write a SerialHashTable, whose default property looks entries up by key, not by position.
        Dim voErrors As SerialEntry()

        If Me.Authenticater() Then

            Try
                ' This call sits inside the Try, so a failure building the helper also reaches the
                ' caller as a SoapException.
                Me.SetConnection()

                ' The DropDownList exists only to be filled by FaceDropDown. The caller receives
                ' just the entries built from the result.
                voErrors = New ArrayList(New SerialHashTable(objControlUtils.FaceDropDown(New System.Web.UI.WebControls.DropDownList, SelectedFace, portalID, NoText, AllText))).ToArray(GetType(SerialEntry))
            Catch ex As Exception
                Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
        Else

        End If

        ' This is Nothing when Authenticater fails, and no fault is raised.
        Return voErrors
    End Function
End Class

End Namespace
