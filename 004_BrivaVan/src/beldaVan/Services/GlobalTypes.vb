' Publishes the GlobalTypes operations of BrivaVan.Data.Hub as ASMX SOAP methods: adding,
' updating, saving, deleting and flipping release state, list and single-record reads as DataSet
' or transport objects, and lookups by number, group or section. Each method checks the inherited
' Authenticater(), calls SetConnection() to build the shared Hub on first use, then forwards its
' arguments to objHub.GlobalType and returns that result unchanged. Exceptions from either step
' become a SoapException with the Server fault code. If Authenticater() returns False, nothing is
' called and the return type's default comes back: False, 0 or Nothing.
Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel

Namespace beldaVan.Services

   ''' <summary>
   ''' The GlobalTypes Web Service.
   ''' </summary>
   <System.Web.Services.WebService(Namespace:="http://tempuri.org/services/globaltypes")> _
   Public Class GlobalTypes
      Inherits beldaVan.Services.BaseClass

      ''' <summary>
      ''' Lazily created Hub shared by all methods of this instance. Every method reaches it through
      ''' SetConnection(), and only after authentication has passed.
      ''' </summary>
      Private objHub As BrivaVan.Data.Hub

#Region " Web Services Designer Generated Code "

      ''' <summary>
      ''' Has to be called before objHub is used. Each web method calls it inside its Try, so errors
      ''' while constructing the Hub are turned into SOAP faults as well.
      ''' </summary>
      Private Sub SetConnection()
         ' Only the first call on an instance creates the Hub. Later calls keep the existing one,
         ' even if Context.Items would now hold a different string.
         If objHub Is Nothing Then
            ' The connection string comes from the current request's Context.Items under
            ' "connectionString". That entry has to be placed there before this service runs.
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
      ''' The components container is disposed only on an explicit Dispose (disposing True).
      ''' MyBase.Dispose runs in both cases.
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
      ''' Delete a GlobalTypes
      ''' </summary>
      <WebMethod(Description:="Delete a GlobalTypes")> _
      Public Function DeleteGlobalTypes(ByVal IDGlobalTypes As Integer) As Boolean
         ' On refusal the function ends without a Return and yields False, the same value an
         ' unsuccessful delete can produce.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.DeleteGlobalTypes(IDGlobalTypes))
            Catch ex As Exception
               ' The fault carries only ex.Message. The inner exception and stack trace stay on
               ' the server.
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function
      ''' <summary>
      ''' Add a GlobalTypes
      ''' </summary>
      <WebMethod(Description:="Add a GlobalTypes")> _
      Public Function AddGlobalTypes(ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal) As Integer
         ' A refused call returns 0.
         If Authenticater() Then
            Try
               SetConnection()
               ' Seventeen values are forwarded positionally, so the order here must match the
               ' data-layer signature exactly. baseValue is the only Decimal, and imgIcon and
               ' imgMedIcon are plain strings.
               Return (objHub.GlobalType.AddGlobalTypes(Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

      ''' <summary>
      ''' Save a collection of GlobalTypess
      ''' </summary>
      <WebMethod(Description:="Save a collection of GlobalTypess")> _
      Public Function SaveAllGlobalTypes(ByRef objGlobalTypes() As beldaVan.Transport.GlobalTypes) As Integer
         ' Because the array is ByRef, ASP.NET returns its final state in the SOAP response, so
         ' edits the data layer makes to the elements reach the client. A refused call returns 0.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.SaveAllGlobalTypes(objGlobalTypes))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function
      ''' <summary>
      ''' Save a GlobalTypes
      ''' </summary>
      <WebMethod(Description:="Save a GlobalTypes")> _
      Public Function SaveGlobalTypes(ByRef objGlobalTypes As beldaVan.Transport.GlobalTypes) As Integer
         ' Same ByRef round trip for a single GlobalTypes object. A refused call returns 0.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.SaveGlobalTypes(objGlobalTypes))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function
      ''' <summary>
      ''' Update a GlobalTypes
      ''' </summary>
      <WebMethod(Description:="Update a GlobalTypes")> _
      Public Function UpdateGlobalTypes(ByVal IDGlobalTypes As Integer, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal) As Boolean
         If Authenticater() Then
            Try
               SetConnection()
               ' Same positional forwarding as AddGlobalTypes, with IDGlobalTypes prepended. The
               ' Boolean result passes through unchanged.
               Return (objHub.GlobalType.UpdateGlobalTypes(IDGlobalTypes, Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function
      ''' <summary>
      ''' Flip status for a GlobalTypes
      ''' </summary>
      <WebMethod(Description:="Flip status for a GlobalTypes")> _
      Public Function FlipGlobalTypesRelease(ByVal IDGlobalTypes As Integer) As Integer
         ' The web method is named FlipGlobalTypesRelease, while the Hub method it calls is
         ' FlipGlobalTypeRelease. Renaming either side needs the other checked. A refused call
         ' returns 0.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.FlipGlobalTypeRelease(IDGlobalTypes))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function
      ''' <summary>
      ''' Get a collection of GlobalTypes as a dataset
      ''' </summary>
      <WebMethod(Description:="Get a collection of GlobalTypes as a dataset")> _
      Public Function GetGlobalTypesDS(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As DataSet
         If Authenticater() Then
            Try
               SetConnection()
               ' The DS-suffixed web method maps to the Hub's GetGlobalTypes. All four filters are
               ' forwarded in order.
               Return (objHub.GlobalType.GetGlobalTypes(GroupType, PortalId, IsSort, ReleaseOnly))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function
      ''' <summary>
      ''' Get a collection of GlobalTypes as a transport object array
      ''' </summary>
      <WebMethod(Description:="Get a collection of GlobalTypes as a transport object array")> _
      Public Function GetGlobalTypesOBJ(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As beldaVan.Transport.GlobalTypes()
         ' Same filters as GetGlobalTypesDS, but the result is a transport-object array. A refused
         ' call returns Nothing.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetGlobalTypesOBJ(GroupType, PortalId, IsSort, ReleaseOnly))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function
      ''' <summary>
      ''' Get a GlobalTypes as a dataset
      ''' </summary>
      <WebMethod(Description:="Get a GlobalTypes as a dataset")> _
      Public Function GetSingleGlobalTypesDS(ByVal IDGlobalTypes As Integer) As DataSet
         ' A refused call returns Nothing.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetSingleGlobalTypesDS(IDGlobalTypes))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function
      ''' <summary>
      ''' Get a GlobalTypes as a transport object
      ''' </summary>
      <WebMethod(Description:="Get a GlobalTypes as a transport object")> _
      Public Function GetSingleGlobalTypesOBJ(ByVal IDGlobalTypes As Integer) As beldaVan.Transport.GlobalTypes
         ' Returns Nothing when Authenticater() is False.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetSingleGlobalTypesOBJ(IDGlobalTypes))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

      ''' <summary>
      ''' Get a GlobalTypes next number
      ''' </summary>
      <WebMethod(Description:="Get a GlobalTypes next number")> _
      Public Function GetGlobalTypesNextNumber(ByVal GroupType As Integer) As Integer
         ' The number is computed by the data layer for the given GroupType. A refused call
         ' returns 0, which the caller cannot distinguish from a 0 result.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetGlobalTypesNextNumber(GroupType))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

      ''' <summary>
      ''' Get child GlobalTypes by group type
      ''' </summary>
      <WebMethod(Description:="Get child GlobalTypes by group type")> _
      Public Function GetChildGlobalTypesByGroupDS(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As DataSet
         ' GroupType is an Integer, so VB overload resolution binds this call to the Integer-first
         ' GetChildGlobalTypesDS. Changing the parameter's type would silently switch overloads.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetChildGlobalTypesDS(GroupType, PortalId, IsSort, ReleaseOnly))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

      ''' <summary>
      ''' Get child GlobalTypes by section
      ''' </summary>
      <WebMethod(Description:="Get child GlobalTypes by section")> _
      Public Function GetChildGlobalTypesBySectionDS(ByVal SectionName As String, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As DataSet
         ' SectionName is a String, which selects the String-first overload of the same
         ' GetChildGlobalTypesDS used by GetChildGlobalTypesByGroupDS. The overload is chosen at
         ' compile time from the argument type.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetChildGlobalTypesDS(SectionName, PortalId, IsSort, ReleaseOnly))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

      ''' <summary>
      ''' Get GlobalTypes by Number
      ''' </summary>
      <WebMethod(Description:="Get GlobalTypes by Number")> _
      Public Function GetGlobalTypeByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, ByVal PortalId As Integer) As Integer
         ' Returns the data layer's Integer for this number, group and portal. A refused call
         ' returns 0.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetGlobalTypeByNumber(aNumber, GroupType, PortalId))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

      ''' <summary>
      ''' Get GlobalList by Number
      ''' </summary>
      <WebMethod(Description:="Get GlobalList by Number")> _
      Public Function GetGlobalListByNumber(ByVal aNumber As Integer, ByVal PortalId As Integer) As Integer
         ' Same pattern as GetGlobalTypeByNumber, but without a group filter. A refused call
         ' returns 0.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetGlobalListByNumber(aNumber, PortalId))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

      ''' <summary>
      ''' Get GlobalType by ID as Dataset
      ''' </summary>
      <WebMethod(Description:="Get GlobalType by ID as Dataset")> _
      Public Function GetGlobalTypesByID(ByVal IDGlobalTypes As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As DataSet
         ' IsSort and ReleaseOnly are forwarded unchanged. A refused call returns Nothing.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetGlobalTypesByID(IDGlobalTypes, IsSort, ReleaseOnly))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

      ''' <summary>
      ''' Get a GlobalTypes title and value by number
      ''' </summary>
      <WebMethod(Description:="Get GlobalType by ID as Dataset")> _
      Public Function GetGlobalTitleByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, ByVal PortalId As Integer, ByRef Value As String) As String
         ' Value is ByRef. Whatever the data layer writes into it is returned to the SOAP client
         ' next to the title string. If authentication fails, Value comes back as sent and the
         ' title is Nothing.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetGlobalTitleByNumber(aNumber, GroupType, PortalId, Value))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

      ''' <summary>
      ''' Get complete GlobalTypes as Dataset
      ''' </summary>
      <WebMethod(Description:="Get complete GlobalTypes as Dataset")> _
      Public Function GetGlobalTypesCompleteDS(ByVal PortalId As Integer) As DataSet
         ' Takes only PortalId, and Nothing is returned when the request is not authenticated.
         If Authenticater() Then
            Try
               SetConnection()
               Return (objHub.GlobalType.GetGlobalTypesCompleteDS(PortalId))
            Catch ex As Exception
               Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
            End Try
         End If
      End Function

   End Class

End Namespace
