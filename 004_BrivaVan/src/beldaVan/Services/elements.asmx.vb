Imports System.Web.Services
Imports System.ComponentModel
Imports beldaVan.Data
Imports beldaVan.Transport
Imports System.Data
Imports BrivaVan.Data

Namespace beldaVan.Services
''' <summary>
''' ASMX web service that fronts the Element data operations of objHub. Every web method follows the
''' same steps. It checks the inherited Authenticater, makes sure objHub exists, hands the call to
''' objHub.Element, and turns any exception into a SOAP server fault. An unauthenticated call raises
''' no fault. It returns the default for its return type instead: False, 0 or Nothing.
''' </summary>
<System.Web.Services.WebServiceAttribute(Namespace:="http://tempuri.org/Services/Elements")> _
Public Class Elements
  Inherits BaseClass

#Region " Web Services Designer Generated Code "

  ''' <summary>
  ''' ASMX builds a new instance of this class for each request, so objHub and the other fields
  ''' never outlive one call.
  ''' </summary>
  Public Sub New()
    ' VB requires the base constructor call to be the first statement, so BaseClass finishes its
    ' own setup before InitializeComponent creates the designer container.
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
  ''' Only the designer container is released here. objHub is left to the base class and the garbage
  ''' collector.
  ''' </summary>
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    'CODEGEN: This procedure is required by the Web Services Designer
    'Do not modify it using the code editor.
    If disposing Then
      ' The container is created in InitializeComponent, which the constructor always calls, so
      ' this check only matters if that call is removed.
      If Not (components Is Nothing) Then
        ' Container.Dispose disposes whatever components were added to it. InitializeComponent
        ' adds none, so only the empty container itself is released here.
        components.Dispose()
      End If
    End If
    ' Base disposal runs whether or not the container existed, so keep this call outside the If.
    MyBase.Dispose(disposing)
  End Sub

#End Region

#Region "Members"
  Private objUtils As PriteLix.Support.DBConvertNulls
  Private objControlUtils As beldaVan.Support.DropDowns
  Private objPageUtils As beldaVan.Support.Utilities
  ''' <summary>
  ''' Stays Nothing until SetConnection assigns it. Every data call in this class goes through its
  ''' Element member, so all of them in one instance share one Hub and the connection string it was
  ''' built with.
  ''' </summary>
  Private objHub As BrivaVan.Data.Hub
#End Region


#Region "Methods"

  ''' <summary>
  ''' Creates the Hub on first use and reuses it for the rest of the request. The connection string
  ''' is read from Context.Items, so it must be in place there before any web method runs. A Hub
  ''' built here keeps whatever value was present on that first call.
  ''' </summary>
  Private Sub SetConnection()
    ' The Nothing test makes repeated calls harmless. The first call in an instance builds the Hub
    ' and any later call leaves it alone. If the connectionString key is missing, Context.Items
    ' returns Nothing, and that is handed to the Hub constructor without a check here.
    If objHub Is Nothing Then
      ' Context is the current HttpContext. Context.Items holds values for this request only, so
      ' the key must be set again on every request.
      objHub = New BrivaVan.Data.Hub(Context.Items("connectionString"))
    End If
  End Sub

#Region "Addresses"

#Region "SkinStyleAttr"

  ''' <summary>
  ''' Each entity region has the same set of methods: Delete, Add, SaveAll, Save, Update, Flip,
  ''' Copy, and DataSet and object getters. Every method name must be unique, because ASMX will not
  ''' expose two web methods under one message name. That is why the DataSet and transport-object
  ''' variants have different names instead of overloads.
  ''' </summary>
  <WebMethod(Description:="Delete a SkinStyleAttr")> _
  Public Function DeleteSkinStyleAttr(ByVal IDSkinStyleAttr As Integer) As Boolean

    ' The data layer is touched only after this check passes. If it fails, execution falls to the
    ' empty Else and the function ends, returning False for this Boolean method.
    If Authenticater() Then

      ' The Try covers only the connection setup and the delegated call. An exception thrown by
      ' Authenticater itself reaches ASMX without this wrapping.
      Try
        ' Must come before any use of objHub. Without it, objHub is Nothing on the first call of
        ' each request.
        SetConnection()
        ' The Boolean comes straight from objHub.Element. A False from the data layer and a
        ' refused call look the same to the client, because both end as False in the response.
        Return objHub.Element.DeleteSkinStyleAttr(IDSkinStyleAttr)
      Catch ex As Exception
        ' The fault carries only ex.Message with the Server fault code. The inner exception and
        ' stack trace do not reach the client, so callers see the text of whatever the data layer
        ' threw.
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' The arguments are passed to the Hub in the same order they are declared. Several neighbouring
  ''' parameters share a type, so reordering one list without the other would still compile but
  ''' store values in the wrong fields.
  ''' </summary>
  <WebMethod(Description:="Add a SkinStyleAttr")> _
  Public Function AddSkinStyleAttr(ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Integer

    ' Failing this check returns 0, so callers cannot tell a refused call from a data-layer result
    ' of 0.
    If Authenticater() Then

      ' SetConnection sits inside the Try, so an exception while building the Hub reaches the
      ' client as the same Server fault as an exception from the Add itself.
      Try
        SetConnection()
        ' Nine arguments in declaration order. StyleColor, StyleFile, StyleValue and
        ' StyleDefinition are four Strings in a row, the run most easily misordered. String
        ' arguments are passed exactly as received and none is checked for Nothing or length.
        Return objHub.Element.AddSkinStyleAttr(SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
      Catch ex As Exception
        ' Only ex.Message is copied into the new fault. The type and inner exception of the
        ' original are dropped at this point, so any logging of the full exception has to happen
        ' before this Throw.
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' ByRef parameters are serialized back to the client in the SOAP response. Any changes the data
  ''' layer makes to the array or its objects reach the caller. Changing this to ByVal would change
  ''' both the WSDL and what clients receive.
  ''' </summary>
  <WebMethod(Description:="Save a collection of SkinStyleAttrs")> _
  Public Function SaveAllSkinStyleAttr(ByRef objSkinStyleAttr() As SkinStyleAttr) As Integer

    ' A refused call returns 0, and the array is still echoed back as the client sent it.
    If Authenticater() Then

      Try
        SetConnection()
        ' The array reference from the request goes to SaveAllSkinStyleAttr as is, with no check
        ' for Nothing or zero length. How an empty or missing array is treated is left to the data
        ' layer. The Integer it returns becomes the response value.
        Return objHub.Element.SaveAllSkinStyleAttr(objSkinStyleAttr)
      Catch ex As Exception
        ' A fault replaces the whole response, so when the save throws, the client receives
        ' neither the Integer nor the array. Changes the data layer made to objects before failing
        ' are not sent back.
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' ByRef again: the transport object goes back in the response after the save, so the client
  ''' receives it in whatever state the save left it.
  ''' </summary>
  <WebMethod(Description:="Save a SkinStyleAttr")> _
  Public Function SaveSkinStyleAttr(ByRef objSkinStyleAttr As SkinStyleAttr) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' ASMX serializes objSkinStyleAttr in whatever state it is in after this call. For
        ' example, if the data layer sets any member during the save, the client sees the new
        ' value in its copy.
        Return objHub.Element.SaveSkinStyleAttr(objSkinStyleAttr)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' The Update methods take the record ID first and then the same fields as Add, in the same
  ''' order. Keep the two signatures aligned when a field is added.
  ''' </summary>
  <WebMethod(Description:="Update a SkinStyleAttr")> _
  Public Function UpdateSkinStyleAttr(ByVal IDSkinStyleAttr As Integer, ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Boolean

    ' A refused Update returns False without reaching the data layer, so no field of the row is
    ' touched.
    If Authenticater() Then

      Try
        SetConnection()
        ' IDSkinStyleAttr selects the row, and the nine values after it follow AddSkinStyleAttr's
        ' order. The data layer's Boolean is returned unchanged.
        Return objHub.Element.UpdateSkinStyleAttr(IDSkinStyleAttr, SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' The Flip methods take only an ID and return whatever Integer the data layer reports. The
  ''' service adds no checks of its own.
  ''' </summary>
  <WebMethod(Description:="Flip status for a SkinStyleAttr")> _
  Public Function FlipSkinStyleAttrRelease(ByVal IDSkinStyleAttr As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' The service neither reads the current state of the record nor checks the ID. What the
        ' flip changes and the Integer it returns both come from the data layer.
        Return objHub.Element.FlipSkinStyleAttrRelease(IDSkinStyleAttr)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Copy takes only the ID of the source record. What the copy includes is decided entirely by
  ''' objHub.Element.
  ''' </summary>
  <WebMethod(Description:="Copy a SkinStyleAttr")> _
  Public Function CopySkinStyleAttr(ByVal IDSkinStyleAttr As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns the data layer's Integer for the copy. A refused call also returns 0, so a 0
        ' from this method alone does not show whether CopySkinStyleAttr ran.
        Return objHub.Element.CopySkinStyleAttr(IDSkinStyleAttr)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' DataSet results are serialized with their schema. Clients bound to this method therefore
  ''' depend on the column set the data layer returns.
  ''' </summary>
  <WebMethod(Description:="Get a collection of SkinStyleAttr as a dataset")> _
  Public Function GetSkinStyleAttrDS() As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' No arguments go to the data layer, so the DataSet holds whatever GetSkinStyleAttrDS
        ' selects. The service adds no filter, paging or row limit.
        Return objHub.Element.GetSkinStyleAttrDS()
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Transport arrays are XML serialized from their public members. Changing those members in the
  ''' transport class changes this method's WSDL.
  ''' </summary>
  <WebMethod(Description:="Get a collection of SkinStyleAttr as a transport object array")> _
  Public Function GetSkinStyleAttrOBJ() As SkinStyleAttr()

    If Authenticater() Then

      Try
        SetConnection()
        ' The array is returned as the data layer built it. Nothing, whether it comes from the
        ' data layer or from a refused call, is sent as is and is not turned into an empty array.
        Return objHub.Element.GetSkinStyleAttrOBJ()
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' A refused call returns Nothing, which a client sees as an empty result rather than a fault.
  ''' </summary>
  <WebMethod(Description:="Get a SkinStyleAttr as a dataset")> _
  Public Function GetSingleSkinStyleAttrDS(ByVal IDSkinStyleAttr As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' The ID goes on unchecked. Zero, negative or unknown IDs all reach
        ' GetSingleSkinStyleAttrDS, which decides what DataSet, if any, comes back.
        Return objHub.Element.GetSingleSkinStyleAttrDS(IDSkinStyleAttr)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Object counterpart of GetSingleSkinStyleAttrDS. It takes the same ID, returns one
  ''' SkinStyleAttr, and returns Nothing for a refused call.
  ''' </summary>
  <WebMethod(Description:="Get a SkinStyleAttr as a transport object")> _
  Public Function GetSingleSkinStyleAttrOBJ(ByVal IDSkinStyleAttr As Integer) As SkinStyleAttr

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetSingleSkinStyleAttrOBJ(IDSkinStyleAttr)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "SkinStyles"

  ''' <summary>
  ''' Same pass-through pattern as the SkinStyleAttr region, keyed by IDSkinStyles.
  ''' </summary>
  <WebMethod(Description:="Delete a SkinStyles")> _
  Public Function DeleteSkinStyles(ByVal IDSkinStyles As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns the Boolean from DeleteSkinStyles. SkinStyleAttr records carry a SkinStylesID,
        ' but nothing in this method looks at them before the delete. Any dependency rule belongs
        ' to the data layer.
        Return objHub.Element.DeleteSkinStyles(IDSkinStyles)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' SkinsID and ConfigStylesID are adjacent Integers, and Title and Name are adjacent Strings. A
  ''' swap inside either pair still compiles and would put each value in the other's field.
  ''' </summary>
  <WebMethod(Description:="Add a SkinStyles")> _
  Public Function AddSkinStyles(ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Five arguments in declaration order. The Integer from AddSkinStyles becomes the response
        ' value, or 0 when the call is refused.
        Return objHub.Element.AddSkinStyles(SkinsID, ConfigStylesID, Title, Name, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' ByRef array, echoed back in the response like the other SaveAll methods.
  ''' </summary>
  <WebMethod(Description:="Save a collection of SkinStyless")> _
  Public Function SaveAllSkinStyles(ByRef objSkinStyles() As SkinStyles) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Passes the ByRef array on unchanged. The response carries both the returned Integer and
        ' the array as it stands after the call.
        Return objHub.Element.SaveAllSkinStyles(objSkinStyles)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' ByRef object, echoed back in the response like the other Save methods.
  ''' </summary>
  <WebMethod(Description:="Save a SkinStyles")> _
  Public Function SaveSkinStyles(ByRef objSkinStyles As SkinStyles) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Same ByRef echo as SaveSkinStyleAttr. The state of objSkinStyles after SaveSkinStyles is
        ' what the client receives.
        Return objHub.Element.SaveSkinStyles(objSkinStyles)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Six arguments: IDSkinStyles, then the five AddSkinStyles fields in the same order.
  ''' </summary>
  <WebMethod(Description:="Update a SkinStyles")> _
  Public Function UpdateSkinStyles(ByVal IDSkinStyles As Integer, ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' A False from UpdateSkinStyles and a refused call both reach the client as False.
        Return objHub.Element.UpdateSkinStyles(IDSkinStyles, SkinsID, ConfigStylesID, Title, Name, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Takes only IDSkinStyles. The Integer comes from FlipSkinStylesRelease unchanged, and 0 is
  ''' returned when the call is refused.
  ''' </summary>
  <WebMethod(Description:="Flip status for a SkinStyles")> _
  Public Function FlipSkinStylesRelease(ByVal IDSkinStyles As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.FlipSkinStylesRelease(IDSkinStyles)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' One Integer in, one Integer out. What the copy carries is settled entirely by CopySkinStyles.
  ''' </summary>
  <WebMethod(Description:="Copy a SkinStyles")> _
  Public Function CopySkinStyles(ByVal IDSkinStyles As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.CopySkinStyles(IDSkinStyles)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' No filter at all. The FaceGroups, Faces and Skins list methods, by contrast, take PortalID and
  ''' ShowAll.
  ''' </summary>
  <WebMethod(Description:="Get a collection of SkinStyles as a dataset")> _
  Public Function GetSkinStylesDS() As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetSkinStylesDS()
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Same unfiltered call as GetSkinStylesDS, with the result returned as an array of SkinStyles
  ''' transport objects.
  ''' </summary>
  <WebMethod(Description:="Get a collection of SkinStyles as a transport object array")> _
  Public Function GetSkinStylesOBJ() As SkinStyles()

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetSkinStylesOBJ()
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Single record by IDSkinStyles as a DataSet. A refused call returns Nothing.
  ''' </summary>
  <WebMethod(Description:="Get a SkinStyles as a dataset")> _
  Public Function GetSingleSkinStylesDS(ByVal IDSkinStyles As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetSingleSkinStylesDS(IDSkinStyles)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Single SkinStyles object by ID. A refusal and a Nothing from the data layer both reach the
  ''' client as Nothing.
  ''' </summary>
  <WebMethod(Description:="Get a SkinStyles as a transport object")> _
  Public Function GetSingleSkinStylesOBJ(ByVal IDSkinStyles As Integer) As SkinStyles

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetSingleSkinStylesOBJ(IDSkinStyles)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "Elements"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDElements. Elements is also the name of this service
  ''' class, so the transport type is written fully qualified wherever it appears.
  ''' </summary>
  <WebMethod(Description:="Delete a Elements")> _
  Public Function DeleteElements(ByVal IDElements As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Deletes by IDElements and returns the data layer's Boolean. FaceLink, PageLink and
        ' PageState all take an ElementsID, but this method does nothing with them itself. Any
        ' cascade is up to DeleteElements.
        Return objHub.Element.DeleteElements(IDElements)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' The longest signature in the service. Each parameter name becomes an element in the SOAP
  ''' request, so renaming one breaks existing clients even though the VB code still compiles.
  ''' </summary>
  <WebMethod(Description:="Add a Elements")> _
  Public Function AddElements(
            ByVal ElOrder As Integer,
            ByVal TabID As Integer,
            ByVal ElName As String,
            ByVal MobileElName As String,
            ByVal AuthorizedRoles As String,
            ByVal ShowMobile As Boolean,
            ByVal ElImgOff As String,
            ByVal ElImgOn As String,
            ByVal PortalID As Integer,
            ByVal Release As Integer,
            ByVal ElColLeft As String,
            ByVal ElColRight As String,
            ByVal ElColCenter As String,
            ByVal ElCSSLeft As String,
            ByVal ElCSSRight As String,
            ByVal ElCSSCenter As String,
            ByVal ElCSSHeader As String,
            ByVal ElCSSFooter As String,
            ByVal ElURL As String,
            ByVal TitleBarID As Integer,
            ByVal ElType As Integer,
            ByVal ElItemID As Integer,
            ByVal RequireLogin As Integer,
            ByVal ReturnTo As Integer,
            ByVal ElStatus As Integer,
            ByVal Title As String,
            ByVal Description As String,
            ByVal TabListID As Integer,
            ByVal StatusBarID As Integer,
            ByVal MenuBarID As Integer,
            ByVal IsSecure As Boolean,
            ByVal LinkInternal As Boolean,
            ByVal LinkTabID As Integer,
            ByVal LinkelID As Integer,
            ByVal LinkPortalID As Integer,
            ByVal SearchText As String,
            ByVal MetaDesc As String,
            ByVal MetaKeyword As String,
            ByVal MetaAbstract As String,
            ByVal MetaAuthor As String,
            ByVal MetaRevisit As Integer,
            ByVal MetaRobots As Integer,
            ByVal MetaCopyright As String,
            ByVal MetaExpire As Integer,
            ByVal IsStart As Boolean,
            ByVal MetaRefresh As Integer,
            ByVal MetaLocation As String,
            ByVal PageTop As Integer,
            ByVal PageOnLoad As String,
            ByVal PageOnRefresh As String,
            ByVal SkinsID As Integer,
            ByVal FacesID As Integer,
            ByVal PageTypeID As Integer,
            ByVal ElColHeader As String,
            ByVal ElColFooter As String,
            ByVal ElColALeft As Integer,
            ByVal ElColARight As Integer,
            ByVal ElColACenter As Integer,
            ByVal ElColAHeader As Integer,
            ByVal ElColAFooter As Integer,
            ByVal ElColVLeft As Integer,
            ByVal ElColVCenter As Integer,
            ByVal ElColVRight As Integer,
            ByVal ElColVHeader As Integer,
            ByVal ElColVFooter As Integer,
            ByVal lockFormat As Integer,
            ByVal AutoKeyword As Integer,
            ByVal PopupBarID As Integer) As Integer

    ' A refused call returns 0.
    If Authenticater() Then

      ' The Try opens before SetConnection, so a failure while building the Hub and a failure in
      ' the 68-argument insert both become one Server fault.
      Try
        SetConnection()
        ' The 68 arguments are matched by position, not by name. Many are consecutive Integers or
        ' Strings, so a swap in either list goes unnoticed by the compiler. Keep this list in step
        ' with both the parameter list above and the Hub method.
        Return objHub.Element.AddElements(
          ElOrder,
          TabID,
          ElName,
          MobileElName,
          AuthorizedRoles,
          ShowMobile,
          ElImgOff,
          ElImgOn,
          PortalID,
          Release,
          ElColLeft,
          ElColRight,
          ElColCenter,
          ElCSSLeft,
          ElCSSRight,
          ElCSSCenter,
          ElCSSHeader,
          ElCSSFooter,
          ElURL,
          TitleBarID,
          ElType,
          ElItemID,
          RequireLogin,
          ReturnTo,
          ElStatus,
          Title,
          Description,
          TabListID,
          StatusBarID,
          MenuBarID,
          IsSecure,
          LinkInternal,
          LinkTabID,
          LinkelID,
          LinkPortalID,
          SearchText,
          MetaDesc,
          MetaKeyword,
          MetaAbstract,
          MetaAuthor,
          MetaRevisit,
          MetaRobots,
          MetaCopyright,
          MetaExpire,
          IsStart,
          MetaRefresh,
          MetaLocation,
          PageTop,
          PageOnLoad,
          PageOnRefresh,
          SkinsID,
          FacesID,
          PageTypeID,
          ElColHeader,
          ElColFooter,
          ElColALeft,
          ElColARight,
          ElColACenter,
          ElColAHeader,
          ElColAFooter,
          ElColVLeft,
          ElColVCenter,
          ElColVRight,
          ElColVHeader,
          ElColVFooter,
          lockFormat,
          AutoKeyword,
          PopupBarID)
      Catch ex As Exception
        ' One fault text covers all 68 inputs, so ex.Message is the only clue a client gets to
        ' which value the data layer rejected.
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' The array type is written with its namespace so it is not resolved to this service class.
  ''' </summary>
  <WebMethod(Description:="Save a collection of Elementss")> _
  Public Function SaveAllElements(ByRef objElements() As beldaVan.Transport.Elements) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' The element type is the transport Elements class. SaveAllElements receives the very
        ' array that ASMX deserialized, and its Integer result is the response value.
        Return objHub.Element.SaveAllElements(objElements)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' The parameter is ByRef, so the saved object goes back to the caller.
  ''' </summary>
  <WebMethod(Description:="Save a Elements")> _
  Public Function SaveElements(ByRef objElements As beldaVan.Transport.Elements) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Passes the single transport object by reference. ASMX writes its post-save state back
        ' into the response next to the Integer.
        Return objHub.Element.SaveElements(objElements)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Matches AddElements with IDElements in front. Any field added to AddElements needs the same
  ''' position here and in the call below.
  ''' </summary>
  <WebMethod(Description:="Update a Elements")> _
  Public Function UpdateElements(ByVal IDElements As Integer,
            ByVal ElOrder As Integer,
            ByVal TabID As Integer,
            ByVal ElName As String,
            ByVal MobileElName As String,
            ByVal AuthorizedRoles As String,
            ByVal ShowMobile As Boolean,
            ByVal ElImgOff As String,
            ByVal ElImgOn As String,
            ByVal PortalID As Integer,
            ByVal Release As Integer,
            ByVal ElColLeft As String,
            ByVal ElColRight As String,
            ByVal ElColCenter As String,
            ByVal ElCSSLeft As String,
            ByVal ElCSSRight As String,
            ByVal ElCSSCenter As String,
            ByVal ElCSSHeader As String,
            ByVal ElCSSFooter As String,
            ByVal ElURL As String,
            ByVal TitleBarID As Integer,
            ByVal ElType As Integer,
            ByVal ElItemID As Integer,
            ByVal RequireLogin As Integer,
            ByVal ReturnTo As Integer,
            ByVal ElStatus As Integer,
            ByVal Title As String,
            ByVal Description As String,
            ByVal TabListID As Integer,
            ByVal StatusBarID As Integer,
            ByVal MenuBarID As Integer,
            ByVal IsSecure As Boolean,
            ByVal LinkInternal As Boolean,
            ByVal LinkTabID As Integer,
            ByVal LinkelID As Integer,
            ByVal LinkPortalID As Integer,
            ByVal SearchText As String,
            ByVal MetaDesc As String,
            ByVal MetaKeyword As String,
            ByVal MetaAbstract As String,
            ByVal MetaAuthor As String,
            ByVal MetaRevisit As Integer,
            ByVal MetaRobots As Integer,
            ByVal MetaCopyright As String,
            ByVal MetaExpire As Integer,
            ByVal IsStart As Boolean,
            ByVal MetaRefresh As Integer,
            ByVal MetaLocation As String,
            ByVal PageTop As Integer,
            ByVal PageOnLoad As String,
            ByVal PageOnRefresh As String,
            ByVal SkinsID As Integer,
            ByVal FacesID As Integer,
            ByVal PageTypeID As Integer,
            ByVal ElColHeader As String,
            ByVal ElColFooter As String,
            ByVal ElColALeft As Integer,
            ByVal ElColARight As Integer,
            ByVal ElColACenter As Integer,
            ByVal ElColAHeader As Integer,
            ByVal ElColAFooter As Integer,
            ByVal ElColVLeft As Integer,
            ByVal ElColVCenter As Integer,
            ByVal ElColVRight As Integer,
            ByVal ElColVHeader As Integer,
            ByVal ElColVFooter As Integer,
            ByVal lockFormat As Integer,
            ByVal AutoKeyword As Integer,
            ByVal PopupBarID As Integer) As Boolean

    ' A refused call returns False.
    If Authenticater() Then

      ' As in AddElements, this one Try covers both SetConnection and the positional call.
      Try
        SetConnection()
        ' Positional call like the one in AddElements. The first argument is the record ID and the
        ' rest follow the Add order.
        Return objHub.Element.UpdateElements(
         IDElements,
         ElOrder,
         TabID,
         ElName,
         MobileElName,
         AuthorizedRoles,
         ShowMobile,
         ElImgOff,
         ElImgOn,
         PortalID,
         Release,
         ElColLeft,
         ElColRight,
         ElColCenter,
         ElCSSLeft,
         ElCSSRight,
         ElCSSCenter,
         ElCSSHeader,
         ElCSSFooter,
         ElURL,
         TitleBarID,
         ElType,
         ElItemID,
         RequireLogin,
         ReturnTo,
         ElStatus,
         Title,
         Description,
         TabListID,
         StatusBarID,
         MenuBarID,
         IsSecure,
         LinkInternal,
         LinkTabID,
         LinkelID,
         LinkPortalID,
         SearchText,
         MetaDesc,
         MetaKeyword,
         MetaAbstract,
         MetaAuthor,
         MetaRevisit,
         MetaRobots,
         MetaCopyright,
         MetaExpire,
         IsStart,
         MetaRefresh,
         MetaLocation,
         PageTop,
         PageOnLoad,
         PageOnRefresh,
         SkinsID,
         FacesID,
         PageTypeID,
         ElColHeader,
         ElColFooter,
         ElColALeft,
         ElColARight,
         ElColACenter,
         ElColAHeader,
         ElColAFooter,
         ElColVLeft,
         ElColVCenter,
         ElColVRight,
         ElColVHeader,
         ElColVFooter,
         lockFormat,
         AutoKeyword,
         PopupBarID)
      Catch ex As Exception
        ' The service gives no sign of how far the update got before the exception. Only
        ' ex.Message reaches the client.
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Works like the other Flip methods. IDElements goes in, the data layer's Integer comes out, and
  ''' 0 is returned when refused.
  ''' </summary>
  <WebMethod(Description:="Flip status for a Elements")> _
  Public Function FlipElementsRelease(ByVal IDElements As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.FlipElementsRelease(IDElements)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Unlike the other Copy methods, this one passes a second argument as an empty string. Callers
  ''' of this web method cannot supply that value.
  ''' </summary>
  <WebMethod(Description:="Copy a Elements")> _
  Public Function CopyElements(ByVal IDElements As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Only IDElements comes from the request. The second argument is a fixed literal, and the
        ' Integer that CopyElements returns is passed on unchanged.
        Return objHub.Element.CopyElements(IDElements, "")
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' ShowAll and ShowTabName go to the data layer unchanged. The service applies no filtering of
  ''' its own.
  ''' </summary>
  <WebMethod(Description:="Get a collection of Elements as a dataset")> _
  Public Function GetElementsDS(ByVal TabID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ShowTabName As Boolean) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' TabID and PortalID are adjacent Integers, and ShowAll and ShowTabName are adjacent
        ' Booleans. Each pair must keep this order to match the data layer, and GetElementsOBJ
        ' passes the same four values in the same order.
        Return objHub.Element.GetElementsDS(TabID, PortalID, ShowAll, ShowTabName)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Same filters as GetElementsDS, returned as Elements transport objects instead of a DataSet.
  ''' </summary>
  <WebMethod(Description:="Get a collection of Elements as a transport object array")> _
  Public Function GetElementsOBJ(ByVal TabID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ShowTabName As Boolean) As beldaVan.Transport.Elements()

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns an array of the fully qualified transport type. A refused call returns Nothing
        ' instead of an array.
        Return objHub.Element.GetElementsOBJ(TabID, PortalID, ShowAll, ShowTabName)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Single Elements record as a DataSet, selected by IDElements with no check here.
  ''' </summary>
  <WebMethod(Description:="Get a Elements as a dataset")> _
  Public Function GetSingleElementsDS(ByVal IDElements As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetSingleElementsDS(IDElements)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a Elements as a transport object")> _
  Public Function GetSingleElementsOBJ(ByVal IDElements As Integer) As beldaVan.Transport.Elements

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns the one transport object from the data layer, or Nothing when the check fails.
        ' The ID is not validated here.
        Return objHub.Element.GetSingleElementsOBJ(IDElements)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "FaceGroups"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDFaceGroups.
  ''' </summary>
  <WebMethod(Description:="Delete a FaceGroups")> _
  Public Function DeleteFaceGroups(ByVal IDFaceGroups As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns the Boolean from DeleteFaceGroups. The service checks no related records before
        ' calling it.
        Return objHub.Element.DeleteFaceGroups(IDFaceGroups)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' CreatedDate and fgGUID come from the caller as given. Nothing here fills in the current time
  ''' or a new GUID.
  ''' </summary>
  <WebMethod(Description:="Add a FaceGroups")> _
  Public Function AddFaceGroups(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Eleven arguments. iName, Title and Description are three Strings in a row, and imgFile
        ' and fgGUID are two more. CreatedDate is a DateTime, a value type, so it can never be
        ' Nothing.
        Return objHub.Element.AddFaceGroups(CreatedByUsersID, CreatedDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' SaveAll for FaceGroups: a ByRef array goes in, an Integer comes out, and the array is echoed
  ''' back.
  ''' </summary>
  <WebMethod(Description:="Save a collection of FaceGroupss")> _
  Public Function SaveAllFaceGroups(ByRef objFaceGroups() As FaceGroups) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.SaveAllFaceGroups(objFaceGroups)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a FaceGroups")> _
  Public Function SaveFaceGroups(ByRef objFaceGroups As FaceGroups) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Passes the object by reference, so its post-save state is written back to the client.
        Return objHub.Element.SaveFaceGroups(objFaceGroups)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Takes the same fields as AddFaceGroups after the ID, including CreatedDate, so the caller must
  ''' send the stored value to keep it.
  ''' </summary>
  <WebMethod(Description:="Update a FaceGroups")> _
  Public Function UpdateFaceGroups(ByVal IDFaceGroups As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Twelve arguments: IDFaceGroups first, then the eleven AddFaceGroups fields in order.
        ' fgGUID is sent on every update, and whatever value the client puts there goes to the
        ' data layer.
        Return objHub.Element.UpdateFaceGroups(IDFaceGroups, CreatedByUsersID, CreatedDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Flip status for a FaceGroups")> _
  Public Function FlipFaceGroupsRelease(ByVal IDFaceGroups As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' IDFaceGroups in, Integer out. Nothing about the ID is checked here.
        Return objHub.Element.FlipFaceGroupsRelease(IDFaceGroups)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Copy for FaceGroups. The Integer result and everything the copy includes come from
  ''' CopyFaceGroups.
  ''' </summary>
  <WebMethod(Description:="Copy a FaceGroups")> _
  Public Function CopyFaceGroups(ByVal IDFaceGroups As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.CopyFaceGroups(IDFaceGroups)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of FaceGroups as a dataset")> _
  Public Function GetFaceGroupsDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' PortalID and ShowAll go to the data layer in this order. The service applies neither one
        ' itself. The Faces and Skins list methods take the same pair.
        Return objHub.Element.GetFaceGroupsDS(PortalID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of FaceGroups as a transport object array")> _
  Public Function GetFaceGroupsOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As FaceGroups()

    If Authenticater() Then

      Try
        SetConnection()
        ' Same PortalID and ShowAll as GetFaceGroupsDS, with the result returned as FaceGroups
        ' transport objects.
        Return objHub.Element.GetFaceGroupsOBJ(PortalID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Single FaceGroups record by ID as a DataSet, or Nothing when refused.
  ''' </summary>
  <WebMethod(Description:="Get a FaceGroups as a dataset")> _
  Public Function GetSingleFaceGroupsDS(ByVal IDFaceGroups As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetSingleFaceGroupsDS(IDFaceGroups)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Single FaceGroups record by ID as a transport object. Both a refusal and a Nothing from the
  ''' data layer arrive as Nothing.
  ''' </summary>
  <WebMethod(Description:="Get a FaceGroups as a transport object")> _
  Public Function GetSingleFaceGroupsOBJ(ByVal IDFaceGroups As Integer) As FaceGroups

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetSingleFaceGroupsOBJ(IDFaceGroups)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "FaceLayout"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDFaceLayout.
  ''' </summary>
  <WebMethod(Description:="Delete a FaceLayout")> _
  Public Function DeleteFaceLayout(ByVal IDFaceLayout As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns the Boolean from DeleteFaceLayout. FaceLink records carry a FaceLayoutID, but
        ' nothing here looks at them before the delete.
        Return objHub.Element.DeleteFaceLayout(IDFaceLayout)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' fRow and fCol are Integers, but fWidth and fHeight are Strings, so size values arrive as text
  ''' and go to the data layer without parsing.
  ''' </summary>
  <WebMethod(Description:="Add a FaceLayout")> _
  Public Function AddFaceLayout(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal FacesID As Integer, ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, ByVal DefaultPane As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Twelve arguments in declaration order. PaneName, fWidth, fHeight and cssClass form a run
        ' of four Strings, and any swap among them still compiles.
        Return objHub.Element.AddFaceLayout(CreatedByUsersID, CreatedDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a collection of FaceLayouts")> _
  Public Function SaveAllFaceLayout(ByRef objFaceLayout() As FaceLayout) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' ByRef FaceLayout array. The response carries the Integer and the array as it stands
        ' after the save.
        Return objHub.Element.SaveAllFaceLayout(objFaceLayout)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a FaceLayout")> _
  Public Function SaveFaceLayout(ByRef objFaceLayout As FaceLayout) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Single FaceLayout passed by reference. Its state after SaveFaceLayout is what goes back.
        Return objHub.Element.SaveFaceLayout(objFaceLayout)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Update a FaceLayout")> _
  Public Function UpdateFaceLayout(ByVal IDFaceLayout As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal FacesID As Integer, ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, ByVal DefaultPane As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' IDFaceLayout, then the twelve Add values, for thirteen arguments in all.
        ' CreatedByUsersID and CreatedDate are sent on every update as well.
        Return objHub.Element.UpdateFaceLayout(IDFaceLayout, CreatedByUsersID, CreatedDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Flip status for a FaceLayout")> _
  Public Function FlipFaceLayoutRelease(ByVal IDFaceLayout As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns the Integer from FlipFaceLayoutRelease. The ID is not checked here.
        Return objHub.Element.FlipFaceLayoutRelease(IDFaceLayout)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Copy a FaceLayout")> _
  Public Function CopyFaceLayout(ByVal IDFaceLayout As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' The Integer result comes from CopyFaceLayout unchanged, and 0 is returned when the call
        ' is refused.
        Return objHub.Element.CopyFaceLayout(IDFaceLayout)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' FacesID, ElementsID and ShowAll are passed on unchanged. Any meaning given to zero or other
  ''' values comes from the data layer.
  ''' </summary>
  <WebMethod(Description:="Get a collection of FaceLayout as a dataset")> _
  Public Function GetFaceLayoutDS(ByVal FacesID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' FacesID and ElementsID are side-by-side Integers. Passing them in swapped order would
        ' still compile and send each ID in the other's place.
        Return objHub.Element.GetFaceLayoutDS(FacesID, ElementsID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of FaceLayout as a transport object array")> _
  Public Function GetFaceLayoutOBJ(ByVal FacesID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As FaceLayout()

    If Authenticater() Then

      Try
        SetConnection()
        ' Same three inputs as GetFaceLayoutDS, in the same order, returned as FaceLayout objects.
        Return objHub.Element.GetFaceLayoutOBJ(FacesID, ElementsID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a FaceLayout as a dataset")> _
  Public Function GetSingleFaceLayoutDS(ByVal IDFaceLayout As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' Single FaceLayout record as a DataSet, with IDFaceLayout passed on unchecked.
        Return objHub.Element.GetSingleFaceLayoutDS(IDFaceLayout)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a FaceLayout as a transport object")> _
  Public Function GetSingleFaceLayoutOBJ(ByVal IDFaceLayout As Integer) As FaceLayout

    If Authenticater() Then

      Try
        SetConnection()
        ' Single FaceLayout transport object, or Nothing when refused or when the data layer
        ' returns none.
        Return objHub.Element.GetSingleFaceLayoutOBJ(IDFaceLayout)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "FaceLink"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDFaceLink.
  ''' </summary>
  <WebMethod(Description:="Delete a FaceLink")> _
  Public Function DeleteFaceLink(ByVal IDFaceLink As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' DeleteFaceLink's Boolean is returned as is.
        Return objHub.Element.DeleteFaceLink(IDFaceLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Eight parameters: the two creation fields, FaceLayoutID and ElementsID, the three Strings
  ''' oWidth, oHeight and oClass, then Release.
  ''' </summary>
  <WebMethod(Description:="Add a FaceLink")> _
  Public Function AddFaceLink(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' FaceLayoutID and ElementsID are adjacent Integers. A swap here would send a layout ID in
        ' the element ID's place without any compile error.
        Return objHub.Element.AddFaceLink(CreatedByUsersID, CreatedDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a collection of FaceLinks")> _
  Public Function SaveAllFaceLink(ByRef objFaceLink() As FaceLink) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' The FaceLink array goes on by reference and comes back in the response after the save.
        Return objHub.Element.SaveAllFaceLink(objFaceLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a FaceLink")> _
  Public Function SaveFaceLink(ByRef objFaceLink As FaceLink) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Same single-object ByRef echo as the other Save methods.
        Return objHub.Element.SaveFaceLink(objFaceLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Update a FaceLink")> _
  Public Function UpdateFaceLink(ByVal IDFaceLink As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Nine arguments: IDFaceLink plus the eight Add values in the same order.
        Return objHub.Element.UpdateFaceLink(IDFaceLink, CreatedByUsersID, CreatedDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Flip status for a FaceLink")> _
  Public Function FlipFaceLinkRelease(ByVal IDFaceLink As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from FlipFaceLinkRelease, or 0 on refusal.
        Return objHub.Element.FlipFaceLinkRelease(IDFaceLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Copy a FaceLink")> _
  Public Function CopyFaceLink(ByVal IDFaceLink As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from CopyFaceLink, or 0 on refusal. The two cases cannot be told apart from the
        ' value alone.
        Return objHub.Element.CopyFaceLink(IDFaceLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' FaceLayoutID, ElementsID and ShowAll are passed on unchanged.
  ''' </summary>
  <WebMethod(Description:="Get a collection of FaceLink as a dataset")> _
  Public Function GetFaceLinkDS(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' FaceLayoutID, ElementsID and ShowAll go on in this order, and GetFaceLinkOBJ repeats it
        ' exactly.
        Return objHub.Element.GetFaceLinkDS(FaceLayoutID, ElementsID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of FaceLink as a transport object array")> _
  Public Function GetFaceLinkOBJ(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As FaceLink()

    If Authenticater() Then

      Try
        SetConnection()
        ' Same three filters as GetFaceLinkDS, returned as FaceLink objects.
        Return objHub.Element.GetFaceLinkOBJ(FaceLayoutID, ElementsID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a FaceLink as a dataset")> _
  Public Function GetSingleFaceLinkDS(ByVal IDFaceLink As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' Single FaceLink record as a DataSet by ID.
        Return objHub.Element.GetSingleFaceLinkDS(IDFaceLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a FaceLink as a transport object")> _
  Public Function GetSingleFaceLinkOBJ(ByVal IDFaceLink As Integer) As FaceLink

    If Authenticater() Then

      Try
        SetConnection()
        ' Single FaceLink transport object by ID, or Nothing.
        Return objHub.Element.GetSingleFaceLinkOBJ(IDFaceLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "Faces"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDFaces.
  ''' </summary>
  <WebMethod(Description:="Delete a Faces")> _
  Public Function DeleteFaces(ByVal IDFaces As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns DeleteFaces's Boolean. Elements and FaceLayout both take a FacesID, but neither
        ' is checked before the delete.
        Return objHub.Element.DeleteFaces(IDFaces)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' fGUID and CreatedDate are taken from the caller as given.
  ''' </summary>
  <WebMethod(Description:="Add a Faces")> _
  Public Function AddFaces(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Fifteen arguments. PageOnLoad, PageOnRefresh, LayoutSrc, fGUID and imgFile close the
        ' list as five Strings in a row. Title and Description, and DeskTopStart and MobileStart,
        ' are two more String pairs.
        Return objHub.Element.AddFaces(CreatedByUsersID, CreatedDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a collection of Facess")> _
  Public Function SaveAllFaces(ByRef objFaces() As Faces) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' ByRef Faces array, saved and echoed back with the Integer result.
        Return objHub.Element.SaveAllFaces(objFaces)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a Faces")> _
  Public Function SaveFaces(ByRef objFaces As Faces) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Single Faces object by reference. Its post-save state goes back to the caller.
        Return objHub.Element.SaveFaces(objFaces)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Update a Faces")> _
  Public Function UpdateFaces(ByVal IDFaces As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Sixteen arguments: IDFaces, then the fifteen Add values in their order.
        Return objHub.Element.UpdateFaces(IDFaces, CreatedByUsersID, CreatedDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Flip status for a Faces")> _
  Public Function FlipFacesRelease(ByVal IDFaces As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from FlipFacesRelease, or 0 when refused.
        Return objHub.Element.FlipFacesRelease(IDFaces)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Copy a Faces")> _
  Public Function CopyFaces(ByVal IDFaces As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from CopyFaces, or 0 when refused.
        Return objHub.Element.CopyFaces(IDFaces)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of Faces as a dataset")> _
  Public Function GetFacesDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' PortalID, then ShowAll, as for FaceGroups and Skins. Neither is applied by the service.
        Return objHub.Element.GetFacesDS(PortalID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of Faces as a transport object array")> _
  Public Function GetFacesOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As Faces()

    If Authenticater() Then

      Try
        SetConnection()
        ' Same two filters as GetFacesDS, returned as Faces objects.
        Return objHub.Element.GetFacesOBJ(PortalID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a Faces as a dataset")> _
  Public Function GetSingleFacesDS(ByVal IDFaces As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' Single Faces record as a DataSet by IDFaces.
        Return objHub.Element.GetSingleFacesDS(IDFaces)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a Faces as a transport object")> _
  Public Function GetSingleFacesOBJ(ByVal IDFaces As Integer) As Faces

    If Authenticater() Then

      Try
        SetConnection()
        ' Single Faces transport object by ID, or Nothing.
        Return objHub.Element.GetSingleFacesOBJ(IDFaces)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "Skins"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDSkins.
  ''' </summary>
  <WebMethod(Description:="Delete a Skins")> _
  Public Function DeleteSkins(ByVal IDSkins As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns DeleteSkins's Boolean. SkinStyles and FaceGroups carry a SkinsID, but this
        ' method does not look at them.
        Return objHub.Element.DeleteSkins(IDSkins)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Add a Skins")> _
  Public Function AddSkins(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Fourteen arguments. TextColor through imgFile are six Strings in a row after Release,
        ' and BackgroundColor stands alone before PortalID. Color values pass as text with no
        ' format check here.
        Return objHub.Element.AddSkins(CreatedByUsersID, CreatedDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a collection of Skinss")> _
  Public Function SaveAllSkins(ByRef objSkins() As Skins) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' ByRef Skins array, saved and echoed back with the Integer result.
        Return objHub.Element.SaveAllSkins(objSkins)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a Skins")> _
  Public Function SaveSkins(ByRef objSkins As Skins) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Single Skins object by reference. Its post-save state is what the client receives.
        Return objHub.Element.SaveSkins(objSkins)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Update a Skins")> _
  Public Function UpdateSkins(ByVal IDSkins As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Fifteen arguments: IDSkins, then the fourteen AddSkins fields in the same order.
        Return objHub.Element.UpdateSkins(IDSkins, CreatedByUsersID, CreatedDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Flip status for a Skins")> _
  Public Function FlipSkinsRelease(ByVal IDSkins As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from FlipSkinsRelease, or 0 on refusal.
        Return objHub.Element.FlipSkinsRelease(IDSkins)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Copy a Skins")> _
  Public Function CopySkins(ByVal IDSkins As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from CopySkins, or 0 on refusal.
        Return objHub.Element.CopySkins(IDSkins)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of Skins as a dataset")> _
  Public Function GetSkinsDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' PortalID and ShowAll are passed in this order. Any filtering is done by GetSkinsDS.
        Return objHub.Element.GetSkinsDS(PortalID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of Skins as a transport object array")> _
  Public Function GetSkinsOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As Skins()

    If Authenticater() Then

      Try
        SetConnection()
        ' Same filters as GetSkinsDS, returned as Skins objects.
        Return objHub.Element.GetSkinsOBJ(PortalID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a Skins as a dataset")> _
  Public Function GetSingleSkinsDS(ByVal IDSkins As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' Single Skins record as a DataSet by IDSkins.
        Return objHub.Element.GetSingleSkinsDS(IDSkins)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a Skins as a transport object")> _
  Public Function GetSingleSkinsOBJ(ByVal IDSkins As Integer) As Skins

    If Authenticater() Then

      Try
        SetConnection()
        ' Single Skins transport object by ID, or Nothing.
        Return objHub.Element.GetSingleSkinsOBJ(IDSkins)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "PageLink"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDPageLink.
  ''' </summary>
  <WebMethod(Description:="Delete a PageLink")> _
  Public Function DeletePageLink(ByVal IDPageLink As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns DeletePageLink's Boolean unchanged.
        Return objHub.Element.DeletePageLink(IDPageLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Add a PageLink")> _
  Public Function AddPageLink(ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' All five arguments are Integers, so the compiler cannot catch any reordering among
        ' PageChainsID, ElementsID, Sort, PageAverage and Release.
        Return objHub.Element.AddPageLink(PageChainsID, ElementsID, Sort, PageAverage, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a collection of PageLinks")> _
  Public Function SaveAllPageLink(ByRef objPageLink() As PageLink) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' ByRef PageLink array, saved and echoed back with the Integer result.
        Return objHub.Element.SaveAllPageLink(objPageLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a PageLink")> _
  Public Function SavePageLink(ByRef objPageLink As PageLink) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Single PageLink by reference. Its post-save state goes back.
        Return objHub.Element.SavePageLink(objPageLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Update a PageLink")> _
  Public Function UpdatePageLink(ByVal IDPageLink As Integer, ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Six Integers: IDPageLink, then the five Add values. As in AddPageLink, no type
        ' difference guards their order.
        Return objHub.Element.UpdatePageLink(IDPageLink, PageChainsID, ElementsID, Sort, PageAverage, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Flip status for a PageLink")> _
  Public Function FlipPageLinkRelease(ByVal IDPageLink As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from FlipPageLinkRelease, or 0 on refusal.
        Return objHub.Element.FlipPageLinkRelease(IDPageLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Copy a PageLink")> _
  Public Function CopyPageLink(ByVal IDPageLink As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from CopyPageLink, or 0 on refusal.
        Return objHub.Element.CopyPageLink(IDPageLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Takes no filter, so the whole collection comes back in one response.
  ''' </summary>
  <WebMethod(Description:="Get a collection of PageLink as a dataset")> _
  Public Function GetPageLinkDS() As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' Parameterless call, like GetSkinStyleAttrDS. The DataSet is whatever GetPageLinkDS
        ' selects.
        Return objHub.Element.GetPageLinkDS()
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of PageLink as a transport object array")> _
  Public Function GetPageLinkOBJ() As PageLink()

    If Authenticater() Then

      Try
        SetConnection()
        ' Same unfiltered call, returned as PageLink objects.
        Return objHub.Element.GetPageLinkOBJ()
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a PageLink as a dataset")> _
  Public Function GetSinglePageLinkDS(ByVal IDPageLink As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' Single PageLink record as a DataSet by ID.
        Return objHub.Element.GetSinglePageLinkDS(IDPageLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a PageLink as a transport object")> _
  Public Function GetSinglePageLinkOBJ(ByVal IDPageLink As Integer) As PageLink

    If Authenticater() Then

      Try
        SetConnection()
        ' Single PageLink transport object by ID, or Nothing.
        Return objHub.Element.GetSinglePageLinkOBJ(IDPageLink)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "PageChains"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDPageChains.
  ''' </summary>
  <WebMethod(Description:="Delete a PageChains")> _
  Public Function DeletePageChains(ByVal IDPageChains As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns DeletePageChains's Boolean. PageLink and UserChains carry a PageChainsID, but
        ' neither is checked here.
        Return objHub.Element.DeletePageChains(IDPageChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Add a PageChains")> _
  Public Function AddPageChains(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal IsAuto As Integer, ByVal Release As Integer, ByVal PortalID As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Seven arguments. Title and AuthorizedRoles are adjacent Strings, and IsAuto, Release and
        ' PortalID are three Integers at the end. AuthorizedRoles is passed on as given and is not
        ' read by the service.
        Return objHub.Element.AddPageChains(CreatedByUsersID, CreatedDate, Title, AuthorizedRoles, IsAuto, Release, PortalID)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a collection of PageChainss")> _
  Public Function SaveAllPageChains(ByRef objPageChains() As PageChains) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' ByRef PageChains array, saved and echoed back with the Integer result.
        Return objHub.Element.SaveAllPageChains(objPageChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a PageChains")> _
  Public Function SavePageChains(ByRef objPageChains As PageChains) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Single PageChains object by reference. Its post-save state goes back.
        Return objHub.Element.SavePageChains(objPageChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Update a PageChains")> _
  Public Function UpdatePageChains(ByVal IDPageChains As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal IsAuto As Integer, ByVal Release As Integer, ByVal PortalID As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Eight arguments: IDPageChains, then the seven Add values in the same order.
        Return objHub.Element.UpdatePageChains(IDPageChains, CreatedByUsersID, CreatedDate, Title, AuthorizedRoles, IsAuto, Release, PortalID)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Flip status for a PageChains")> _
  Public Function FlipPageChainsRelease(ByVal IDPageChains As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from FlipPageChainsRelease, or 0 on refusal.
        Return objHub.Element.FlipPageChainsRelease(IDPageChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Copy a PageChains")> _
  Public Function CopyPageChains(ByVal IDPageChains As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from CopyPageChains, or 0 on refusal.
        Return objHub.Element.CopyPageChains(IDPageChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' The data-layer method takes an argument, but this web method exposes none and always passes
  ''' -1. Clients cannot choose another value.
  ''' </summary>
  <WebMethod(Description:="Get a collection of PageChains as a dataset")> _
  Public Function GetPageChainsDS() As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' The fixed -1 must match what GetPageChainsOBJ passes, so that both variants return the
        ' same set.
        Return objHub.Element.GetPageChainsDS(-1)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Passes the same fixed -1 as GetPageChainsDS.
  ''' </summary>
  <WebMethod(Description:="Get a collection of PageChains as a transport object array")> _
  Public Function GetPageChainsOBJ() As PageChains()

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetPageChainsOBJ(-1)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a PageChains as a dataset")> _
  Public Function GetSinglePageChainsDS(ByVal IDPageChains As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' Single PageChains record as a DataSet. Unlike the list methods, the ID here comes from
        ' the request.
        Return objHub.Element.GetSinglePageChainsDS(IDPageChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a PageChains as a transport object")> _
  Public Function GetSinglePageChainsOBJ(ByVal IDPageChains As Integer) As PageChains

    If Authenticater() Then

      Try
        SetConnection()
        ' Single PageChains transport object by ID, or Nothing.
        Return objHub.Element.GetSinglePageChainsOBJ(IDPageChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "UserChains"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDUserChains.
  ''' </summary>
  <WebMethod(Description:="Delete a UserChains")> _
  Public Function DeleteUserChains(ByVal IDUserChains As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns DeleteUserChains's Boolean unchanged.
        Return objHub.Element.DeleteUserChains(IDUserChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Add a UserChains")> _
  Public Function AddUserChains(ByVal PageChainsID As Integer, ByVal UsersID As Integer, ByVal TotalTime As Integer, ByVal Release As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Four Integers, so no type difference guards against misordering PageChainsID, UsersID,
        ' TotalTime and Release.
        Return objHub.Element.AddUserChains(PageChainsID, UsersID, TotalTime, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a collection of UserChainss")> _
  Public Function SaveAllUserChains(ByRef objUserChains() As UserChains) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' ByRef UserChains array, saved and echoed back with the Integer result.
        Return objHub.Element.SaveAllUserChains(objUserChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a UserChains")> _
  Public Function SaveUserChains(ByRef objUserChains As UserChains) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Single UserChains object by reference. Its post-save state goes back.
        Return objHub.Element.SaveUserChains(objUserChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Update a UserChains")> _
  Public Function UpdateUserChains(ByVal IDUserChains As Integer, ByVal PageChainsID As Integer, ByVal UsersID As Integer, ByVal TotalTime As Integer, ByVal Release As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Five Integers: IDUserChains, then the four Add values in the same order.
        Return objHub.Element.UpdateUserChains(IDUserChains, PageChainsID, UsersID, TotalTime, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Flip status for a UserChains")> _
  Public Function FlipUserChainsRelease(ByVal IDUserChains As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from FlipUserChainsRelease, or 0 on refusal.
        Return objHub.Element.FlipUserChainsRelease(IDUserChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Copy a UserChains")> _
  Public Function CopyUserChains(ByVal IDUserChains As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from CopyUserChains, or 0 on refusal.
        Return objHub.Element.CopyUserChains(IDUserChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Takes no filter, so the whole collection comes back in one response.
  ''' </summary>
  <WebMethod(Description:="Get a collection of UserChains as a dataset")> _
  Public Function GetUserChainsDS() As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' VB allows the call without parentheses. This is the same parameterless call as
        ' GetUserChainsOBJ.
        Return objHub.Element.GetUserChainsDS
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of UserChains as a transport object array")> _
  Public Function GetUserChainsOBJ() As UserChains()

    If Authenticater() Then

      Try
        SetConnection()
        Return objHub.Element.GetUserChainsOBJ
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a UserChains as a dataset")> _
  Public Function GetSingleUserChainsDS(ByVal IDUserChains As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' Single UserChains record as a DataSet by ID.
        Return objHub.Element.GetSingleUserChainsDS(IDUserChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a UserChains as a transport object")> _
  Public Function GetSingleUserChainsOBJ(ByVal IDUserChains As Integer) As UserChains

    If Authenticater() Then

      Try
        SetConnection()
        ' Single UserChains transport object by ID, or Nothing.
        Return objHub.Element.GetSingleUserChainsOBJ(IDUserChains)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region


#Region "PageState"

  ''' <summary>
  ''' Same pass-through pattern, keyed by IDPageState.
  ''' </summary>
  <WebMethod(Description:="Delete a PageState")> _
  Public Function DeletePageState(ByVal IDPageState As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Returns DeletePageState's Boolean unchanged.
        Return objHub.Element.DeletePageState(IDPageState)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Add a PageState")> _
  Public Function AddPageState(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModulesID As Integer, ByVal Sort As Integer, ByVal psPaneName As String, ByVal psCollapsible As Integer, ByVal psDockable As Integer, ByVal Release As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Ten arguments. UsersID, ElementsID, ModulesID and Sort are four Integers in a row, and
        ' psCollapsible, psDockable and Release are three more after psPaneName.
        Return objHub.Element.AddPageState(CreatedByUsersID, CreatedDate, UsersID, ElementsID, ModulesID, Sort, psPaneName, psCollapsible, psDockable, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a collection of PageStates")> _
  Public Function SaveAllPageState(ByRef objPageState() As PageState) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' ByRef PageState array, saved and echoed back with the Integer result.
        Return objHub.Element.SaveAllPageState(objPageState)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Save a PageState")> _
  Public Function SavePageState(ByRef objPageState As PageState) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Single PageState object by reference. Its post-save state goes back.
        Return objHub.Element.SavePageState(objPageState)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Update a PageState")> _
  Public Function UpdatePageState(ByVal IDPageState As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModulesID As Integer, ByVal Sort As Integer, ByVal psPaneName As String, ByVal psCollapsible As Integer, ByVal psDockable As Integer, ByVal Release As Integer) As Boolean

    If Authenticater() Then

      Try
        SetConnection()
        ' Eleven arguments: IDPageState, then the ten Add values in the same order.
        Return objHub.Element.UpdatePageState(IDPageState, CreatedByUsersID, CreatedDate, UsersID, ElementsID, ModulesID, Sort, psPaneName, psCollapsible, psDockable, Release)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Flip status for a PageState")> _
  Public Function FlipPageStateRelease(ByVal IDPageState As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from FlipPageStateRelease, or 0 on refusal.
        Return objHub.Element.FlipPageStateRelease(IDPageState)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Copy a PageState")> _
  Public Function CopyPageState(ByVal IDPageState As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' Integer from CopyPageState, or 0 on refusal.
        Return objHub.Element.CopyPageState(IDPageState)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' ElementsID, UsersID and ShowAll are passed on unchanged.
  ''' </summary>
  <WebMethod(Description:="Get a collection of PageState as a dataset")> _
  Public Function GetPageStateDS(ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal ShowAll As Boolean) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' ElementsID comes before UsersID here, while AddPageState takes UsersID before
        ' ElementsID. Both are Integers, so the order in each call has to be checked by eye.
        Return objHub.Element.GetPageStateDS(ElementsID, UsersID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a collection of PageState as a transport object array")> _
  Public Function GetPageStateOBJ(ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal ShowAll As Boolean) As PageState()

    If Authenticater() Then

      Try
        SetConnection()
        ' Same three filters as GetPageStateDS, in the same order, returned as PageState objects.
        Return objHub.Element.GetPageStateOBJ(ElementsID, UsersID, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a PageState as a dataset")> _
  Public Function GetSinglePageStateDS(ByVal IDPageState As Integer) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' Single PageState record as a DataSet by ID.
        Return objHub.Element.GetSinglePageStateDS(IDPageState)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  <WebMethod(Description:="Get a PageState as a transport object")> _
  Public Function GetSinglePageStateOBJ(ByVal IDPageState As Integer) As PageState

    If Authenticater() Then

      Try
        SetConnection()
        ' Single PageState transport object by ID, or Nothing.
        Return objHub.Element.GetSinglePageStateOBJ(IDPageState)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region

#End Region

#Region "Module Functions"

  ''' <summary>
  ''' A Sub, so the response carries no value. A refused call does nothing and reports nothing, and
  ''' the client cannot tell whether the order was written.
  ''' </summary>
  <WebMethod(Description:="Update Element Order")> _
  Public Sub UpdateElOrder(ByVal ElementId As Integer, ByVal ElOrder As Integer)

    ' There is no Else here. A refused call goes straight to End Sub, and the client gets an empty
    ' response, the same as after a successful update.
    If Authenticater() Then

      Try
        SetConnection()
        ' No result is returned. Success can only be inferred from the absence of a SOAP fault.
        objHub.Element.UpdateElOrder(ElementId, ElOrder)
      Catch ex As Exception
        ' Apart from an empty response, a fault is the only outcome a client can observe from this
        ' Sub.
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    End If

  End Sub

  ''' <summary>
  ''' Returns the Integer from GetTabByElementsID, or 0 when the check fails.
  ''' </summary>
  <WebMethod(Description:="Get Table By Elements ID")> _
  Public Function GetTabByElementsID(ByVal IDElements As Integer) As Integer
    ' Same check, connection and fault steps as the other methods, written without blank lines. A
    ' refused call returns 0.
    If Authenticater() Then
      Try
        SetConnection()
        ' IDElements is passed on, and the Integer returned is whatever GetTabByElementsID reports
        ' for that element.
        Return objHub.Element.GetTabByElementsID(IDElements)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try
    Else
    End If
  End Function

  ''' <summary>
  ''' RequirePack is an Integer here but ShowAll elsewhere is Boolean. Both are passed through
  ''' exactly as received.
  ''' </summary>
  <WebMethod(Description:="Count Elements By Configuration")> _
  Public Function CountElementsByConfig(ByVal IDConfig As Integer, ByVal RequirePack As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' IDConfig and RequirePack are both Integers, so swapping them still compiles. A refused
        ' call returns 0, which is also a plausible count, so a 0 alone does not show whether the
        ' check passed.
        Return objHub.Element.CountElementsByConfig(IDConfig, RequirePack)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Takes the same ShowAll and ShowTabName flags as GetElementsDS, but selects by PageTypeID
  ''' instead of TabID.
  ''' </summary>
  <WebMethod(Description:="Get Elements By Types In A DataSet")> _
Public Function GetElementsByTypeDS(ByVal PageTypeID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ShowTabName As Boolean) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' PageTypeID takes the place TabID has in GetElementsDS. The other three arguments follow
        ' in the same order.
        Return objHub.Element.GetElementsByTypeDS(PageTypeID, PortalID, ShowAll, ShowTabName)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' ConfigID and RequirePack are the same inputs CountElementsByConfig takes, so the two methods
  ''' can be used together to count and then list.
  ''' </summary>
  <WebMethod(Description:="Get Elements By Configuration In A DataSet")> _
Public Function GetElementsByConfigIDDS(ByVal ConfigID As Integer, ByVal RequirePack As Integer, ByVal ShowAll As Boolean) As DataSet

    If Authenticater() Then

      Try
        SetConnection()
        ' ConfigID, RequirePack and ShowAll go on in declaration order. The Integer RequirePack
        ' and the Boolean ShowAll keep their types all the way to the data layer.
        Return objHub.Element.GetElementsByConfigIDDS(ConfigID, RequirePack, ShowAll)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

  ''' <summary>
  ''' Returns an Integer from GetFaceByModule, or 0 when the check fails.
  ''' </summary>
  <WebMethod(Description:="Get Face ID By Modules ID")> _
Public Function GetFaceByModule(ByVal IDModules As Integer) As Integer

    If Authenticater() Then

      Try
        SetConnection()
        ' IDModules goes to GetFaceByModule, and its Integer comes back. 0 is returned when the
        ' check fails.
        Return objHub.Element.GetFaceByModule(IDModules)
      Catch ex As Exception
        Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
      End Try

    Else

    End If

  End Function

#End Region

#End Region

End Class
End Namespace
