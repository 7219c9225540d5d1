' Exposes tab-bar records as ASMX SOAP operations over four record kinds (tab lists, tab links,
' tabs and tab items), plus a few lookup queries. Every web method follows the same path. It asks
' the inherited Authenticater for permission, makes sure the shared Hub exists through
' SetConnection, forwards its arguments unchanged to the matching member of objHub.Tab, and
' returns that result as is. Any exception raised on the way is rethrown as a SOAP server fault
' that carries only the original message. The one piece of shared state is objHub, built lazily
' from the connectionString entry in the request's Context.Items, so that entry must be filled in
' before the first authorised call reaches the hub.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports beldaVan.Services
Imports BrivaVan.Transport
Imports BrivaVan.Data

Namespace BrivaVan.Services
	''' <summary>
	''' This XML namespace qualifies every SOAP message and the generated WSDL. Changing it breaks
	''' client proxies that were generated against the current value.
	''' </summary>
	<WebService(Namespace:="http://tempuri.org/Services/TabBar")> _
	Public Class TabBar
		Inherits beldaVan.Services.BaseClass

		''' <summary>
		''' Hub shared by all web methods of this object. It stays Nothing until SetConnection runs,
		''' which is why every method calls SetConnection before touching it. ASMX builds a new
		''' service object for each request, so in practice the hub lives for one request.
		''' </summary>
		Dim objHub As Hub

		#Region " Component Designer generated code "

		''' <summary>
		''' Runs the base-class constructor first, then InitializeComponent, so the components
		''' container exists before Dispose can look at it.
		''' </summary>
		Public Sub New()
			MyBase.New()
			InitializeComponent()
		End Sub

		''' <summary>
		''' Container created in InitializeComponent and released in Dispose. Nothing in this class
		''' adds anything to it.
		''' </summary>
		Private components As System.ComponentModel.IContainer

		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			components = New System.ComponentModel.Container()
		End Sub

		''' <summary>
		''' Standard dispose pattern: the container is released only when disposing is True, which
		''' means an explicit Dispose rather than finalisation. The base class is disposed on both
		''' paths.
		''' </summary>
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				' Null check keeps Dispose from failing if the container was never created.
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If
			' Runs whether or not disposing is True, so the base class gets to clean up its own
			' state on either path.
			MyBase.Dispose(disposing)
		End Sub

		#End Region

		#Region " Web Services"
		''' <summary>
		''' Creates the hub only on the first call and reuses it afterwards, so every web method can
		''' call this unconditionally. The web methods spell it setConnection, which is the same
		''' method because VB names are case-insensitive. Context.Items holds per-request values, so
		''' whatever stores the connectionString key must run earlier in the same request, or the
		''' Hub is built without a usable connection string.
		''' </summary>
		Private Sub SetConnection()
			If objHub Is Nothing Then
				objHub = New Hub(CStr(Context.Items("connectionString")))
			End If
		End Sub

		''' <summary>
		''' Pattern shared by every web method below. When Authenticater returns False, the empty
		''' Else lets the function end without a Return, so VB hands back the return type's default
		''' value: False for Boolean, 0 for Integer, and Nothing for DataSet and object results. For
		''' example, a refused DeleteTabList(7) answers False, which a caller cannot tell apart from
		''' a hub that returned False.
		''' </summary>
		<WebMethod(Description:="Delete a TabList")> _
		Public Function DeleteTabList(IDTabList as Integer) as Boolean
			' Authenticater is inherited from the base class. The hub is never created or called
			' unless it returns True.
			If Authenticater() Then
				Try
					' Placed inside the Try, so a failure while building the hub is also turned
					' into a SOAP fault instead of escaping as a raw exception.
					setConnection
					Return objHub.Tab.DeleteTabList(IDTabList)
				Catch Ex as Exception
					' Only the message survives. The exception type, inner exception and stack
					' trace are dropped, and ServerFaultCode tells the client that the failure lay
					' on the server side, not in its request.
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Arguments go to the hub by position, in exactly the declared order. With dozens of
		''' adjacent String and Integer parameters, swapping two of the same type in either
		''' signature still compiles but sends values to the wrong fields. Any change to this list
		''' must therefore be mirrored one-for-one in the hub method. The Integer returned is the
		''' hub's, or 0 when authentication is refused.
		''' </summary>
		<WebMethod(Description:="Add a TabList")> _
		Public Function AddTabList(CreatedByUsersID as Integer, CreatedDate as DateTime, Title as String, PortalID as Integer, BackgroundColor as String, BackgroundImage as String, ButtonColor as String, ButtonInnerHighlightColor as String, ButtonInnerShadowColor as String, ButtonOuterHighlightColor as String, ButtonOuterShadowColor as String, ClearPixelImage as String, IconHeight as Integer, IconWidth as Integer, ItemSpacing as Integer, LoadingText as String, InnerHighlightColor as String, InnerShadowColor as String, OuterHighlightColor as String, OuterShadowColor as String, ScrollDownActiveImage as String, ScrollDownDisabledImage as String, ScrollDownEnabledImage as String, ScrollUpActiveImage as String, ScrollUpDisabledImage as String, ScrollUpEnabledImage as String, AutoSizeToFrame as Boolean, BorderSize as Integer, ButtonBorderSize as Integer, ButtonHeight as Integer, PanelHeight as String, PanelTop as Integer, PanelWidth as String, ButtonFontAlign as Integer, ButtonFontColor as String, ButtonFontFamily as String, ButtonFontSize as String, ButtonFontWeight as String, ButtonFontPadLeft as Integer, ButtonFontStyle as String, ButtonFontPadRight as Integer, ItemFontAlign as Integer, ItemFontColor as String, ItemFontFamily as String, ItemFontSize as String, ItemFontWeight as String, ItemFontPadLeft as Integer, ItemFontStyle as String, ItemFontPadRight as Integer, HoverFontAlign as Integer, HoverFontColor as String, HoverFontFamily as String, HoverFontSize as String, HoverFontWeight as String, HoverFontPadLeft as Integer, HoverFontStyle as String, HoverFontPadRight as Integer, ZIndex as Integer, DividerHeight as Integer, DividerColor as String, Effect as Integer, ExpandMode as Integer, ButtonBackgroundImage as String, SelectButtonBackgroundImage as String, FollowYScroll as Boolean, GenPrefix as String, SectionHeight as Integer, BHoverFontAlign as Integer, BHoverFontColor as String, BHoverFontFamily as String, BHoverFontSize as String, BHoverFontWeight as String, BHoverFontPadLeft as Integer, BHoverFontStyle as String, BHoverFontPadRight as Integer, IsEdit as Integer, BorderColor as String, CssClass as String, DefaultTabCssOff as String, DefaultTabCssOn as String, DefaultItemCssOff as String, DefaultItemCssOn as String, IconPosition as Integer, ScrollMode as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.AddTabList(CreatedByUsersID, CreatedDate, Title, PortalID, BackgroundColor, BackgroundImage, ButtonColor, ButtonInnerHighlightColor, ButtonInnerShadowColor, ButtonOuterHighlightColor, ButtonOuterShadowColor, ClearPixelImage, IconHeight, IconWidth, ItemSpacing, LoadingText, InnerHighlightColor, InnerShadowColor, OuterHighlightColor, OuterShadowColor, ScrollDownActiveImage, ScrollDownDisabledImage, ScrollDownEnabledImage, ScrollUpActiveImage, ScrollUpDisabledImage, ScrollUpEnabledImage, AutoSizeToFrame, BorderSize, ButtonBorderSize, ButtonHeight, PanelHeight, PanelTop, PanelWidth, ButtonFontAlign, ButtonFontColor, ButtonFontFamily, ButtonFontSize, ButtonFontWeight, ButtonFontPadLeft, ButtonFontStyle, ButtonFontPadRight, ItemFontAlign, ItemFontColor, ItemFontFamily, ItemFontSize, ItemFontWeight, ItemFontPadLeft, ItemFontStyle, ItemFontPadRight, HoverFontAlign, HoverFontColor, HoverFontFamily, HoverFontSize, HoverFontWeight, HoverFontPadLeft, HoverFontStyle, HoverFontPadRight, ZIndex, DividerHeight, DividerColor, Effect, ExpandMode, ButtonBackgroundImage, SelectButtonBackgroundImage, FollowYScroll, GenPrefix, SectionHeight, BHoverFontAlign, BHoverFontColor, BHoverFontFamily, BHoverFontSize, BHoverFontWeight, BHoverFontPadLeft, BHoverFontStyle, BHoverFontPadRight, IsEdit, BorderColor, CssClass, DefaultTabCssOff, DefaultTabCssOn, DefaultItemCssOff, DefaultItemCssOn, IconPosition, ScrollMode)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' A ByRef array on a web method becomes an in/out SOAP parameter. The array, as it stands
		''' after the hub's save, is serialised back to the caller along with the Integer result.
		''' </summary>
		<WebMethod(Description:="Save a collection of TabLists")> _
		Public Function SaveAllTabList(ByRef objTabList() as TabList) as Integer
			If Authenticater() Then
				Try
					setConnection
					' Anything the hub changes in the array, including replacing the array
					' reference, reaches the client only through this ByRef parameter.
					Return objHub.Tab.SaveAllTabList(objTabList)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Single-object counterpart of SaveAllTabList. The TabList is likewise sent back to the
		''' caller through the ByRef parameter after the hub has handled it.
		''' </summary>
		<WebMethod(Description:="Save a TabList")> _
		Public Function SaveTabList(ByRef objTabList as TabList) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.SaveTabList(objTabList)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Takes the same fields as AddTabList, with the key IDTabList in front. The Boolean comes
		''' straight from the hub, and False is also what a refused authentication yields.
		''' </summary>
		<WebMethod(Description:="Update a TabList")> _
		Public Function UpdateTabList(IDTabList as Integer, CreatedByUsersID as Integer, CreatedDate as DateTime, Title as String, PortalID as Integer, BackgroundColor as String, BackgroundImage as String, ButtonColor as String, ButtonInnerHighlightColor as String, ButtonInnerShadowColor as String, ButtonOuterHighlightColor as String, ButtonOuterShadowColor as String, ClearPixelImage as String, IconHeight as Integer, IconWidth as Integer, ItemSpacing as Integer, LoadingText as String, InnerHighlightColor as String, InnerShadowColor as String, OuterHighlightColor as String, OuterShadowColor as String, ScrollDownActiveImage as String, ScrollDownDisabledImage as String, ScrollDownEnabledImage as String, ScrollUpActiveImage as String, ScrollUpDisabledImage as String, ScrollUpEnabledImage as String, AutoSizeToFrame as Boolean, BorderSize as Integer, ButtonBorderSize as Integer, ButtonHeight as Integer, PanelHeight as String, PanelTop as Integer, PanelWidth as String, ButtonFontAlign as Integer, ButtonFontColor as String, ButtonFontFamily as String, ButtonFontSize as String, ButtonFontWeight as String, ButtonFontPadLeft as Integer, ButtonFontStyle as String, ButtonFontPadRight as Integer, ItemFontAlign as Integer, ItemFontColor as String, ItemFontFamily as String, ItemFontSize as String, ItemFontWeight as String, ItemFontPadLeft as Integer, ItemFontStyle as String, ItemFontPadRight as Integer, HoverFontAlign as Integer, HoverFontColor as String, HoverFontFamily as String, HoverFontSize as String, HoverFontWeight as String, HoverFontPadLeft as Integer, HoverFontStyle as String, HoverFontPadRight as Integer, ZIndex as Integer, DividerHeight as Integer, DividerColor as String, Effect as Integer, ExpandMode as Integer, ButtonBackgroundImage as String, SelectButtonBackgroundImage as String, FollowYScroll as Boolean, GenPrefix as String, SectionHeight as Integer, BHoverFontAlign as Integer, BHoverFontColor as String, BHoverFontFamily as String, BHoverFontSize as String, BHoverFontWeight as String, BHoverFontPadLeft as Integer, BHoverFontStyle as String, BHoverFontPadRight as Integer, IsEdit as Integer, BorderColor as String, CssClass as String, DefaultTabCssOff as String, DefaultTabCssOn as String, DefaultItemCssOff as String, DefaultItemCssOn as String, IconPosition as Integer, ScrollMode as Integer) as Boolean
			If Authenticater() Then
				Try
					setConnection
					' Positional forwarding: IDTabList first, then the AddTabList order. Both hub
					' signatures have to stay aligned with these parameter lists.
					Return objHub.Tab.UpdateTabList(IDTabList, CreatedByUsersID, CreatedDate, Title, PortalID, BackgroundColor, BackgroundImage, ButtonColor, ButtonInnerHighlightColor, ButtonInnerShadowColor, ButtonOuterHighlightColor, ButtonOuterShadowColor, ClearPixelImage, IconHeight, IconWidth, ItemSpacing, LoadingText, InnerHighlightColor, InnerShadowColor, OuterHighlightColor, OuterShadowColor, ScrollDownActiveImage, ScrollDownDisabledImage, ScrollDownEnabledImage, ScrollUpActiveImage, ScrollUpDisabledImage, ScrollUpEnabledImage, AutoSizeToFrame, BorderSize, ButtonBorderSize, ButtonHeight, PanelHeight, PanelTop, PanelWidth, ButtonFontAlign, ButtonFontColor, ButtonFontFamily, ButtonFontSize, ButtonFontWeight, ButtonFontPadLeft, ButtonFontStyle, ButtonFontPadRight, ItemFontAlign, ItemFontColor, ItemFontFamily, ItemFontSize, ItemFontWeight, ItemFontPadLeft, ItemFontStyle, ItemFontPadRight, HoverFontAlign, HoverFontColor, HoverFontFamily, HoverFontSize, HoverFontWeight, HoverFontPadLeft, HoverFontStyle, HoverFontPadRight, ZIndex, DividerHeight, DividerColor, Effect, ExpandMode, ButtonBackgroundImage, SelectButtonBackgroundImage, FollowYScroll, GenPrefix, SectionHeight, BHoverFontAlign, BHoverFontColor, BHoverFontFamily, BHoverFontSize, BHoverFontWeight, BHoverFontPadLeft, BHoverFontStyle, BHoverFontPadRight, IsEdit, BorderColor, CssClass, DefaultTabCssOff, DefaultTabCssOn, DefaultItemCssOff, DefaultItemCssOn, IconPosition, ScrollMode)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Returns the hub's Integer unchanged. A refused caller gets 0.
		''' </summary>
		<WebMethod(Description:="Copy a TabList")> _
		Public Function CopyTabList(IDTabList as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.CopyTabList(IDTabList)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Each read comes in a DataSet variant and a transport-object variant. Both call the same
		''' hub object with the same key and differ only in which hub member they use.
		''' </summary>
		<WebMethod(Description:="Get a collection of TabList as a dataset")> _
		Public Function GetTabListDS(PortalID as Integer) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabListDS(PortalID)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' ASMX serialises the TabList array as XML. A refused call returns Nothing, which reaches
		''' the client as a null array rather than an empty one.
		''' </summary>
		<WebMethod(Description:="Get a collection of TabList as a transport object array")> _
		Public Function GetTabListOBJ(PortalID as Integer) as TabList()
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabListOBJ(PortalID)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Looks up one list by its IDTabList key rather than by PortalID as the collection reads
		''' do.
		''' </summary>
		<WebMethod(Description:="Get a TabList as a dataset")> _
		Public Function GetSingleTabListDS(IDTabList as Integer) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetSingleTabListDS(IDTabList)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Object form of GetSingleTabListDS. A refused call yields Nothing, not an empty TabList.
		''' </summary>
		<WebMethod(Description:="Get a TabList as a transport object")> _
		Public Function GetSingleTabListOBJ(IDTabList as Integer) as TabList
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetSingleTabListOBJ(IDTabList)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' TabLink operations start here, following the same authenticate, connect, forward and
		''' wrap pattern, keyed by IDTabLink.
		''' </summary>
		<WebMethod(Description:="Delete a TabLink")> _
		Public Function DeleteTabLink(IDTabLink as Integer) as Boolean
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.DeleteTabLink(IDTabLink)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Forwards thirteen fields by position. preHTML and postHTML are plain Strings passed
		''' through with no handling in this layer.
		''' </summary>
		<WebMethod(Description:="Add a TabLink")> _
		Public Function AddTabLink(TabID as Integer, TabListID as Integer, AltTitle as String, Sort as Integer, Release as Integer, DividerHeight as Integer, DividerColor as String, preHTML as String, postHTML as String, TabCssOff as String, TabCssOn as String, DefaultItemCssOff as String, DefaultItemCssOn as String) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.AddTabLink(TabID, TabListID, AltTitle, Sort, Release, DividerHeight, DividerColor, preHTML, postHTML, TabCssOff, TabCssOn, DefaultItemCssOff, DefaultItemCssOn)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' ByRef makes the TabLink array in/out, so the caller receives the array as the hub leaves
		''' it.
		''' </summary>
		<WebMethod(Description:="Save a collection of TabLinks")> _
		Public Function SaveAllTabLink(ByRef objTabLink() as TabLink) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.SaveAllTabLink(objTabLink)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Single-object save. The TabLink is returned to the caller through the ByRef parameter,
		''' and the Integer result comes from the hub.
		''' </summary>
		<WebMethod(Description:="Save a TabLink")> _
		Public Function SaveTabLink(ByRef objTabLink as TabLink) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.SaveTabLink(objTabLink)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' IDTabLink comes before the AddTabLink fields, which follow in the same order as in
		''' AddTabLink.
		''' </summary>
		<WebMethod(Description:="Update a TabLink")> _
		Public Function UpdateTabLink(IDTabLink as Integer, TabID as Integer, TabListID as Integer, AltTitle as String, Sort as Integer, Release as Integer, DividerHeight as Integer, DividerColor as String, preHTML as String, postHTML as String, TabCssOff as String, TabCssOn as String, DefaultItemCssOff as String, DefaultItemCssOn as String) as Boolean
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.UpdateTabLink(IDTabLink, TabID, TabListID, AltTitle, Sort, Release, DividerHeight, DividerColor, preHTML, postHTML, TabCssOff, TabCssOn, DefaultItemCssOff, DefaultItemCssOn)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Returns the hub's Integer directly. This layer neither reads nor changes the release
		''' value itself.
		''' </summary>
		<WebMethod(Description:="Flip status for a TabLink")> _
		Public Function FlipTabLinkRelease(IDTabLink as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.FlipTabLinkRelease(IDTabLink)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Copy request keyed by IDTabLink. The Integer is the hub's answer, or 0 when
		''' authentication is refused.
		''' </summary>
		<WebMethod(Description:="Copy a TabLink")> _
		Public Function CopyTabLink(IDTabLink as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.CopyTabLink(IDTabLink)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' ShowAll is passed through untouched. What it includes or filters out is decided entirely
		''' by the hub.
		''' </summary>
		<WebMethod(Description:="Get a collection of TabLink as a dataset")> _
		Public Function GetTabLinkDS(TabListID as Integer, ShowAll as Boolean) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabLinkDS(TabListID, ShowAll)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Object-array form of GetTabLinkDS, with the same two arguments in the same order.
		''' </summary>
		<WebMethod(Description:="Get a collection of TabLink as a transport object array")> _
		Public Function GetTabLinkOBJ(TabListID as Integer, ShowAll as Boolean) as TabLink()
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabLinkOBJ(TabListID, ShowAll)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Reads a single link as a DataSet by its IDTabLink key.
		''' </summary>
		<WebMethod(Description:="Get a TabLink as a dataset")> _
		Public Function GetSingleTabLinkDS(IDTabLink as Integer) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetSingleTabLinkDS(IDTabLink)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Object form of GetSingleTabLinkDS. Nothing comes back when authentication is refused.
		''' </summary>
		<WebMethod(Description:="Get a TabLink as a transport object")> _
		Public Function GetSingleTabLinkOBJ(IDTabLink as Integer) as TabLink
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetSingleTabLinkOBJ(IDTabLink)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Tab operations start here, keyed by IDTab and following the same wrapper pattern.
		''' </summary>
		<WebMethod(Description:="Delete a Tab")> _
		Public Function DeleteTab(IDTab as Integer) as Boolean
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.DeleteTab(IDTab)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Forwards eighteen fields by position. AuthorizedRoles arrives as a single String and is
		''' passed on as is, with no parsing here.
		''' </summary>
		<WebMethod(Description:="Add a Tab")> _
		Public Function AddTab(TabOrder as Integer, PortalID as Integer, TabName as String, MobileTabName as String, AuthorizedRoles as String, ShowMobile as Boolean, TabImgOff as String, TabImgOn as String, Release as Integer, TypeType as Integer, MaxItems as Integer, GroupsID as Integer, SectionID as Integer, TabCssOff as String, TabCssOn as String, DefaultItemCssOff as String, DefaultItemCssOn as String, RequireLogin as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.AddTab(TabOrder, PortalID, TabName, MobileTabName, AuthorizedRoles, ShowMobile, TabImgOff, TabImgOn, Release, TypeType, MaxItems, GroupsID, SectionID, TabCssOff, TabCssOn, DefaultItemCssOff, DefaultItemCssOn, RequireLogin)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' ByRef makes the Tab array an in/out SOAP parameter, returned to the caller after the
		''' hub's save.
		''' </summary>
		<WebMethod(Description:="Save a collection of Tabs")> _
		Public Function SaveAllTab(ByRef objTab() as Tab) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.SaveAllTab(objTab)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Single Tab save. The object goes back to the caller through the ByRef parameter.
		''' </summary>
		<WebMethod(Description:="Save a Tab")> _
		Public Function SaveTab(ByRef objTab as Tab) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.SaveTab(objTab)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' IDTab leads, followed by the AddTab fields in AddTab's order. All of them are forwarded
		''' by position.
		''' </summary>
		<WebMethod(Description:="Update a Tab")> _
		Public Function UpdateTab(IDTab as Integer, TabOrder as Integer, PortalID as Integer, TabName as String, MobileTabName as String, AuthorizedRoles as String, ShowMobile as Boolean, TabImgOff as String, TabImgOn as String, Release as Integer, TypeType as Integer, MaxItems as Integer, GroupsID as Integer, SectionID as Integer, TabCssOff as String, TabCssOn as String, DefaultItemCssOff as String, DefaultItemCssOn as String, RequireLogin as Integer) as Boolean
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.UpdateTab(IDTab, TabOrder, PortalID, TabName, MobileTabName, AuthorizedRoles, ShowMobile, TabImgOff, TabImgOn, Release, TypeType, MaxItems, GroupsID, SectionID, TabCssOff, TabCssOn, DefaultItemCssOff, DefaultItemCssOn, RequireLogin)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' The SOAP name and the hub member differ: clients call FlipTabsRelease, but this forwards
		''' to objHub.Tab.FlipTabsVisible. Renaming either side has to keep that pairing in mind.
		''' </summary>
		<WebMethod(Description:="Flip status for a Tab")> _
		Public Function FlipTabsRelease(IDTab as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.FlipTabsVisible(IDTab)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Copy request keyed by IDTab. The Integer result comes from the hub, or is 0 on refusal.
		''' </summary>
		<WebMethod(Description:="Copy a Tab")> _
		Public Function CopyTab(IDTab as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.CopyTab(IDTab)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' All tabs for a portal as a DataSet, keyed by PortalID like the tab-list reads.
		''' </summary>
		<WebMethod(Description:="Get a collection of Tab as a dataset")> _
		Public Function GetTabDS(PortalID as Integer) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabDS(PortalID)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Object-array form of GetTabDS. Nothing comes back on refusal.
		''' </summary>
		<WebMethod(Description:="Get a collection of Tab as a transport object array")> _
		Public Function GetTabOBJ(PortalID as Integer) as Tab()
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabOBJ(PortalID)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Reads one Tab as a DataSet by its IDTab key.
		''' </summary>
		<WebMethod(Description:="Get a Tab as a dataset")> _
		Public Function GetSingleTabDS(IDTab as Integer) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetSingleTabDS(IDTab)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Object form of GetSingleTabDS.
		''' </summary>
		<WebMethod(Description:="Get a Tab as a transport object")> _
		Public Function GetSingleTabOBJ(IDTab as Integer) as Tab
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetSingleTabOBJ(IDTab)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' TabItem operations start here, keyed by IDTabItem.
		''' </summary>
		<WebMethod(Description:="Delete a TabItem")> _
		Public Function DeleteTabItem(IDTabItem as Integer) as Boolean
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.DeleteTabItem(IDTabItem)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Forwards twenty-one fields by position. TabID and tTabID are separate Integer parameters
		''' at different positions, so the compiler would not catch a swap between them in this call
		''' or in the hub signature.
		''' </summary>
		<WebMethod(Description:="Add a TabItem")> _
		Public Function AddTabItem(TabID as Integer, Title as String, Sort as Integer, TabType as Integer, TabItemID as Integer, tIcon as String, tIconOn as String, tImage as String, tImageOn as String, tURL as String, AuthorizedRoles as String, tInternal as Boolean, tTabID as Integer, tElementsID as Integer, tPortalID as Integer, AppendVars as String, Release as Integer, RequireLogin as Integer, ItemCssOff as String, ItemCssOn as String, urlTarget as String) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.AddTabItem(TabID, Title, Sort, TabType, TabItemID, tIcon, tIconOn, tImage, tImageOn, tURL, AuthorizedRoles, tInternal, tTabID, tElementsID, tPortalID, AppendVars, Release, RequireLogin, ItemCssOff, ItemCssOn, urlTarget)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' ByRef makes the TabItem array in/out, so the caller receives it as the hub leaves it.
		''' </summary>
		<WebMethod(Description:="Save a collection of TabItems")> _
		Public Function SaveAllTabItem(ByRef objTabItem() as TabItem) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.SaveAllTabItem(objTabItem)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Single TabItem save, round-tripped to the caller through the ByRef parameter.
		''' </summary>
		<WebMethod(Description:="Save a TabItem")> _
		Public Function SaveTabItem(ByRef objTabItem as TabItem) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.SaveTabItem(objTabItem)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' IDTabItem leads, followed by the AddTabItem fields in the same order.
		''' </summary>
		<WebMethod(Description:="Update a TabItem")> _
		Public Function UpdateTabItem(IDTabItem as Integer, TabID as Integer, Title as String, Sort as Integer, TabType as Integer, TabItemID as Integer, tIcon as String, tIconOn as String, tImage as String, tImageOn as String, tURL as String, AuthorizedRoles as String, tInternal as Boolean, tTabID as Integer, tElementsID as Integer, tPortalID as Integer, AppendVars as String, Release as Integer, RequireLogin as Integer, ItemCssOff as String, ItemCssOn as String, urlTarget as String) as Boolean
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.UpdateTabItem(IDTabItem, TabID, Title, Sort, TabType, TabItemID, tIcon, tIconOn, tImage, tImageOn, tURL, AuthorizedRoles, tInternal, tTabID, tElementsID, tPortalID, AppendVars, Release, RequireLogin, ItemCssOff, ItemCssOn, urlTarget)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Returns the hub's Integer directly, without inspecting it here.
		''' </summary>
		<WebMethod(Description:="Flip status for a TabItem")> _
		Public Function FlipTabItemRelease(IDTabItem as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.FlipTabItemRelease(IDTabItem)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Copy request keyed by IDTabItem. The result is 0 when authentication is refused.
		''' </summary>
		<WebMethod(Description:="Copy a TabItem")> _
		Public Function CopyTabItem(IDTabItem as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.CopyTabItem(IDTabItem)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Reads items by a single TabID, whereas GetTabItemByTabListDS reaches them through a tab
		''' list key. ShowAll is forwarded unchanged.
		''' </summary>
		<WebMethod(Description:="Get a collection of TabItem as a dataset")> _
		Public Function GetTabItemDS(TabID as Integer, ShowAll as Boolean) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabItemDS(TabID, ShowAll)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Object-array form of GetTabItemDS, with the same arguments.
		''' </summary>
		<WebMethod(Description:="Get a collection of TabItem as a transport object array")> _
		Public Function GetTabItemOBJ(TabID as Integer, ShowAll as Boolean) as TabItem()
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabItemOBJ(TabID, ShowAll)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Reads one TabItem as a DataSet by its IDTabItem key.
		''' </summary>
		<WebMethod(Description:="Get a TabItem as a dataset")> _
		Public Function GetSingleTabItemDS(IDTabItem as Integer) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetSingleTabItemDS(IDTabItem)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Object form of GetSingleTabItemDS. Nothing comes back on refusal.
		''' </summary>
		<WebMethod(Description:="Get a TabItem as a transport object")> _
		Public Function GetSingleTabItemOBJ(IDTabItem as Integer) as TabItem
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetSingleTabItemOBJ(IDTabItem)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Returns the hub's Integer for the portal. A refused call also yields 0, so 0 alone does
		''' not show which case occurred.
		''' </summary>
		<WebMethod(Description:="Get Edit Tab List")> _
		Public Function GetEditTabList(PortalID as Integer) as Integer
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetEditTabList(PortalID)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Partial is bracketed because it is a VB keyword. The brackets only escape the name, so
		''' SOAP clients still see a parameter called Partial. All three arguments are forwarded in
		''' the declared order.
		''' </summary>
		<WebMethod(Description:="Get All Tabs as a DataSet")> _
		Public Function GetAllTabs(NumberofRecs as Integer, [Partial] as String, PortalID as Integer) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetAllTabs(NumberofRecs, [Partial], PortalID)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Link details for one tab list as a DataSet, keyed by TabListID.
		''' </summary>
		<WebMethod(Description:="Get Tab Link Details as a DataSet")> _
		Public Function GetTabLinkDetailsDS(TabListID as Integer) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabLinkDetailsDS(TabListID)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Tab items gathered through a tab list key instead of a single TabID. ShowAll is
		''' forwarded unchanged, and its effect is decided by the hub.
		''' </summary>
		<WebMethod(Description:="Get Tab Item By Tab List as a DataSet")> _
		Public Function GetTabItemByTabListDS(TabListID as Integer, ShowAll as Boolean) as DataSet
			If Authenticater() Then
				Try
					setConnection
					Return objHub.Tab.GetTabItemByTabListDS(TabListID, ShowAll)
				Catch Ex as Exception
					Throw New SoapException(Ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		#End Region

	End Class
End Namespace
